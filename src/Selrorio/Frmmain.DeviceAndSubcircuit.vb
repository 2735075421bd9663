Option Compare Text

#Region "Imports"

Imports PartLayout

#End Region

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles a tee-junction shunt arm shortening on the selected microstrip line. The first click
    ''' subtracts a computed distance from the length and stores it in shuntArmReduction1. The next
    ''' click adds that stored distance back. For example, a length of 0.010 becomes 0.0095 with a
    ''' reduction of 0.0005, then returns to 0.010.
    ''' </summary>
    Private Sub UpdateShuntArmReduction(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShuntArmReductionToolStripMenuItem.Click
        Dim shuntArmReductionVariable, h, effectivePermittivity, shuntArmReductionDistance As Single
        Dim partObject As partObjectClass
        Dim j As Integer

        Try
            Dim partText As String = ""

            If currentpartObject.part.partType = Microstriplinee Then
                If currentpartObject.part.ShuntArmTeeJunctionReduction1Flag = False Then    'check if already shunt arm reduction has been implemented
                    ' The InputBox string is converted to Single on assignment. An empty entry
                    ' from Cancel, or non-numeric text, throws here, and the Catch below reports
                    ' it.
                    shuntArmReductionVariable = InputBox("Please enter distance from centre of shunt arm to edge of the narrower input line in mm.")
                    ' The distance goes through width ratio, then effective permittivity, then the
                    ' final formula, and that result is used as the reduction distance.
                    h = MicrostripMath.ComputeMicrostripWidthRatio(shuntArmReductionVariable, Permittivity)
                    effectivePermittivity = MicrostripMath.ComputeEffectivePermittivity(Permittivity, h)
                    shuntArmReductionDistance = MicrostripMath.ComputeConductorLossConstant(effectivePermittivity, boardThickness, shuntArmReductionVariable, currentpartObject.part.Value)
                    ' Lengths are shown multiplied by 1000 with an "mm" suffix, so they are held
                    ' in metres. Dividing by 1000 brings the computed distance to that scale
                    ' before it is subtracted.
                    shuntArmReductionDistance = shuntArmReductionDistance / 1000
                    currentpartObject.part.shuntArmReduction1 = shuntArmReductionDistance
                    currentpartObject.part.length = currentpartObject.part.length - shuntArmReductionDistance
                    ' CInt(100 * x) / 100 rounds to two decimals, so 50.126 ohm shows as 50.13. A
                    ' width of 0.0012345 becomes 123.45 before CInt, then shows as 1.23 mm.
                    partText = currentpartObject.part.partTypeNumber & " : " & CInt(100 * currentpartObject.part.Value) / 100 & " ohm  @ " & _
                        CInt(100 * currentpartObject.part.theta) / 100 & " deg :  " & CInt(100 * currentpartObject.part.width * 1000) / 100 & "mm wide x " & CInt(100 * currentpartObject.part.length * 1000) / 100 & "mm long"
                    ' The flag is set only after the length is changed, so the next click takes
                    ' the restore branch instead of subtracting again.
                    currentpartObject.part.ShuntArmTeeJunctionReduction1Flag = True
                    ShuntArmReductionToolStripMenuItem.Checked = True
                    ' Copies the new length, reduction and flag to the entry in parts with the
                    ' same partTypeNumber. The loop stops at the first match, so j keeps that
                    ' index for the list box update.
                    For j = 0 To parts.Count - 1
                        partObject = parts(j)   ' find corresponding part in arraylist
                        If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                            partObject.part.length = currentpartObject.part.length
                            partObject.part.shuntArmReduction1 = shuntArmReductionDistance
                            partObject.part.ShuntArmTeeJunctionReduction1Flag = True
                            parts(j) = partObject
                            Exit For
                        End If
                    Next
                Else
                    ' Restores the length by adding back the distance saved when the reduction was
                    ' applied.
                    currentpartObject.part.length = currentpartObject.part.length + currentpartObject.part.shuntArmReduction1
                    partText = currentpartObject.part.partTypeNumber & " : " & CInt(100 * currentpartObject.part.Value) / 100 & " ohm  @ " & _
                        CInt(100 * currentpartObject.part.theta) / 100 & " deg :  " & CInt(100 * currentpartObject.part.width * 1000) / 100 & "mm wide x " & CInt(100 * currentpartObject.part.length * 1000) / 100 & "mm long"
                    currentpartObject.part.ShuntArmTeeJunctionReduction1Flag = False
                    ShuntArmReductionToolStripMenuItem.Checked = False
                    For j = 0 To parts.Count - 1
                        partObject = parts(j)   ' find corresponding part in arraylist
                        If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                            partObject.part.length = currentpartObject.part.length
                            partObject.part.ShuntArmTeeJunctionReduction1Flag = False
                            parts(j) = partObject
                            Exit For
                        End If
                    Next
                End If
                ' Rewrites the list box row at the index found in parts, so the row shows the
                ' updated length.
                partsListBox.Items.Item(j) = partText
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain.vb ShuntArmReductionToolStripMenuItem_Click :- ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads a saved subcircuit and places it through the normal paste path instead of adding it
    ''' straight to the parts list.
    ''' </summary>
    Private Sub LoadSubcircuitFile(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToClipboardToolStripMenuItem.Click
        OpenFileDialog1.Title = "Open subcircuit to clipboard."

        OpenFileDialog1.FileName = openSaveName

        ' Call the ShowDialog method to show the dialog box.
        Dim userClickedOKFlag As DialogResult = OpenFileDialog1.ShowDialog
        ' Process input if the user clicked OK.
        If userClickedOKFlag = Windows.Forms.DialogResult.OK Then

            Try

                Dim deviceFlag As Boolean
                Using FileStream1 As New System.IO.FileStream(OpenFileDialog1.FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Dim BinaryReader1 As New System.IO.BinaryReader(FileStream1)
                'clear current part to an empty part before deserialisation
                currentpartObject.multipleDevice.partArray.Clear()
                currentpartObject.multipleDevice.padArray.padArrayList.Clear()

                deviceFlag = GerberWriter.PasteFromStream(BinaryReader1)

                BinaryReader1.Close()
                FileStream1.Close()
                End Using
                ' A False result from PasteFromStream means the file held a subcircuit. The paste
                ' state is set up (paste mode, counter reset, clipboard-open flag) before the
                ' paste handler runs, so that handler treats the loaded data as a fresh paste.
                If deviceFlag = False Then
                    currentpartObject.part.partType = Subcircuitt
                    copyCut = CopyCutEnum.paste
                    PasteCounter = 0
                    openAsClipBoardFlag = True
                    PasteToolStripButton_Click(sender, e)
                    deviceSubCircuitFlag = True
                Else
                    ' For a device file, the current part is reset to the empty part and nothing
                    ' is pasted.
                    currentpartObject = currentpartEmpty
                End If
            Catch Ex As Exception
                ChartUtilities.ShowErrorMessage("Frmmain.vb OpenToClipboardToolStripMenuItem_Click :- ", Ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads a whole part object from a file and appends it to the parts list and list box as a new
    ''' subcircuit entry.
    ''' </summary>
    Private Sub LoadPartFromFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenAsDeviceToolStripMenuItem.Click
        OpenFileDialog1.Title = "Open subcircuit device."
        OpenFileDialog1.FileName = openSaveName

        ' Call the ShowDialog method to show the dialog box.
        Dim userClickedOKFlag As DialogResult = OpenFileDialog1.ShowDialog
        ' Process input if the user clicked OK.
        If userClickedOKFlag = Windows.Forms.DialogResult.OK Then
            Try
                Using FileStream1 As New System.IO.FileStream(OpenFileDialog1.FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Dim BinaryReader2 As New System.IO.BinaryReader(FileStream1)
                Dim tempPartObject As partObjectClass
                tempPartObject = GerberWriter.ReadPartObject2(BinaryReader2)

                Dim partsCount As Integer = parts.Add(tempPartObject)
                ' pNumber is read right after this call and used as the new part's type number.
                partsFrm.FindNextpartNumber()
                'This renumbers part types (can't have two of the same number)
                tempPartObject.part.partTypeNumber = pNumber
                tempPartObject.part.partType = Subcircuitt

                Dim singledeviceObject As partObjectClass
                Dim partText As String
                Dim i As Integer
                Dim j As Integer = 1

                ' Each sub-part is given the new type number and a part number counting up from 1.
                ' With three sub-parts they get 1, 2 and 3.
                For i = 0 To tempPartObject.multipleDevice.partArray.Count - 1
                    singledeviceObject = tempPartObject.multipleDevice.partArray.Item(i)
                    singledeviceObject.part.partTypeNumber = pNumber
                    singledeviceObject.part.partNumber = j
                    j = j + 1
                    tempPartObject.multipleDevice.partArray.Item(i) = singledeviceObject
                Next

                ' Width and length are multiplied by 1000 for display and rounded to thousandths.
                ' A value that does not parse becomes 0.
                partText = pNumber & " : " & _
                    "S : " & tempPartObject.part.fileName & _
                    " " & PartPlacement.RoundToThousandth(BoardOperations.ParseFloatOrZero(CStr(tempPartObject.part.width * 1000))) & "x" & PartPlacement.RoundToThousandth(BoardOperations.ParseFloatOrZero(CStr(tempPartObject.part.length * 1000))) & ResourceStrings.GetString(7957)

                partsListBox.Items.Add(partText)

                BinaryReader2.Close()
                FileStream1.Close()
                End Using
            Catch Ex As Exception
                ChartUtilities.ShowErrorMessage("Frmmain.vb OpenAsDeviceToolStripMenuItem_Click :- ", Ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' This handler and the next differ only in the Boolean passed to
    ''' BoardOperations.SaveSubcircuit.
    ''' </summary>
    Private Sub EnableSaveOverwriteCheck(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SParametersToolStripMenuItem2.Click
        BoardOperations.SaveSubcircuit(SaveFileDialog1, True)
    End Sub

    Private Sub DisableSaveOverwriteCheck(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDTDParametersToolStripMenuItem.Click
        BoardOperations.SaveSubcircuit(SaveFileDialog1, False)
    End Sub

    Private Sub ExecuteMainAction(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetListToolStripMenuItem.Click
        Try
            BoardOperations.ShowNetList()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain.vb NetListToolStripMenuItem_Click :- ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the version text as Major.Minor.Build.Revision from the running assembly, for example
    ''' 1.2.3.4.
    ''' </summary>
    Private Sub ShowAboutBox(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim aboutText As String = "Selrorio "
        aboutText = aboutText & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major & "." & _
                    System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor _
                    & "." & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build & "." & _
                    System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision & vbNewLine
        aboutText = aboutText & vbNewLine
        aboutText = aboutText & Chr(169) & " John Doe, 2006.  All rights reserved."
        MessageBox.Show(aboutText)

    End Sub

    ''' <summary>
    ''' This handler and the next keep the two chart menu checks mutually exclusive.
    ''' smithAdmittanceFlag is True for the Smith chart and False for the admittance chart.
    ''' </summary>
    Private Sub SelectSmithChart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmithToolStripMenuItem.Click
        smithAdmittanceFlag = True
        SmithToolStripMenuItem.Checked = True
        AdmittanceToolStripMenuItem.Checked = False
    End Sub

    Private Sub SelectAdmittanceChart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdmittanceToolStripMenuItem.Click
        smithAdmittanceFlag = False
        SmithToolStripMenuItem.Checked = False
        AdmittanceToolStripMenuItem.Checked = True
    End Sub

    Private Sub TogglePartNumbers(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PartNumbersToolStripMenuItem.Click

        viewPartNumbersFlag = Not viewPartNumbersFlag

        If viewPartNumbersFlag = True Then
            PartNumbersToolStripMenuItem.Checked = True
        Else
            PartNumbersToolStripMenuItem.Checked = False
        End If
        ' Refreshing the picture box repaints the board, so the new part-number setting shows at
        ' once.
        PictureBox1.Refresh()
    End Sub

    Private Sub ShowDebugWindow(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' A closed form is disposed and cannot be shown again, so a new instance is created in
        ' that case.
        If IsNothing(My.Forms.DebugForm) OrElse My.Forms.DebugForm.IsDisposed Then
            My.Forms.DebugForm = New DebugForm()
        End If
        My.Forms.DebugForm.Show()
        My.Forms.DebugForm.Activate()
        My.Forms.DebugForm.BringToFront()

    End Sub

    ''' <summary>
    ''' Only flips bodeFlag and its check mark. No repaint is requested here.
    ''' </summary>
    Private Sub ToggleBodePlot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XAxisLogPlotToolStripMenuItem.Click
        bodeFlag = Not bodeFlag

        If bodeFlag = True Then
            XAxisLogPlotToolStripMenuItem.Checked = True
        Else
            XAxisLogPlotToolStripMenuItem.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Asks which device in the selected device array to inspect and shows that device's
    ''' S-parameter text in a separate form.
    ''' </summary>
    Private Sub EditDeviceParameters(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SParameterTextToolStripMenuItem.Click

        If Not (IsNothing(partsListBox.SelectedItem) Or IsNothing(currentpartObject)) Then
            Dim partListText As String = partsListBox.SelectedItem
            Dim singleDeviceObject As DeviceClass
            Dim deviceNumber As Integer = 0

            ' Only list box rows whose text contains the Devicee marker are treated as devices.
            If partListText.Contains(Devicee) Then


                If currentpartObject.multipleDevice.deviceArray.Count > 0 Then

                    Dim lastDeviceIndex As Integer = currentpartObject.multipleDevice.deviceArray.Count - 1
                    ' deviceNumber starts at 0, so the first pass never beeps. After a bad entry,
                    ' deviceNumber is out of range and the next pass beeps before asking again.
                    Do
                        If Not (lastDeviceIndex >= deviceNumber And deviceNumber >= 0) Then
                            Beep()

                        End If
                        ' With a single device, lastDeviceIndex is 0, so the prompt is skipped and
                        ' device 0 is used.
                        If lastDeviceIndex <= 0 Then
                            Exit Do
                        End If

                        Dim deviceNumberString As String = InputBox("Please enter device count from last device (1 to " & CStr(lastDeviceIndex + 1) & ") current = " & CStr(lastDeviceIndex + 1), "Device Count?", "")
                        If deviceNumberString <> "" Then
                            Try
                                ' The user enters a 1-based number, so with three devices an entry
                                ' of 3 gives index 2. Non-numeric text sets deviceNumber to -1,
                                ' which keeps the loop going.
                                deviceNumber = CInt(deviceNumberString) - 1
                            Catch ex As Exception
                                deviceNumber = -1
                            End Try
                        Else
                            Beep()
                            ChartUtilities.ShowMessage("Frmmain.vb SParameterTextToolStripMenuItem_Click:-  Cancel pressed!")
                            Exit Sub
                        End If

                    Loop Until lastDeviceIndex >= deviceNumber And deviceNumber >= 0

                    singleDeviceObject = currentpartObject.multipleDevice.deviceArray.Item(deviceNumber)
                    My.Forms.SParameterTextForm.RichTextBox1.Text = singleDeviceObject.sParameterText

                    ' A closed SParameterTextForm is disposed, so it is recreated before being
                    ' shown.
                    If IsNothing(My.Forms.SParameterTextForm) OrElse My.Forms.SParameterTextForm.IsDisposed Then
                        My.Forms.SParameterTextForm = New SParameterTextForm()
                    End If
                    My.Forms.SParameterTextForm.Show()
                    My.Forms.SParameterTextForm.Activate()
                    My.Forms.SParameterTextForm.BringToFront()
                Else
                    Beep()
                    MessageBox.Show("Please add a device to make a device array.")
                End If
            Else
                Beep()
                Dim dr As DialogResult = MessageBox.Show("Please select a device in the parts list box.")
            End If
        Else
            Beep()
            Dim dr As DialogResult = MessageBox.Show("Please select a device in the parts list box and then click device button.")
        End If

    End Sub

    ''' <summary>
    ''' Mirrors a diagonal microstrip about the X axis. Point1 is swapped with point3 and point2
    ''' with point4, with Y negated. For example, point1 (2,3) and point3 (5,-1) become (5,1) and
    ''' (2,-3).
    ''' </summary>
    Private Sub RotateDiagonalTaperRight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipVerticalToolStripMenuItem.Click

        If currentpartObject.part.partType = DiagonalMicrostriplinee Then
            ' PointF is a structure, so tempPoint keeps the old coordinates after point1 is
            ' overwritten.
            Dim tempPoint As PointF = currentpartObject.part.point1

            currentpartObject.part.point1.X = currentpartObject.part.point3.X
            currentpartObject.part.point1.Y = -currentpartObject.part.point3.Y
            currentpartObject.part.point3.X = tempPoint.X
            currentpartObject.part.point3.Y = -tempPoint.Y

            tempPoint = currentpartObject.part.point2

            currentpartObject.part.point2.X = currentpartObject.part.point4.X
            currentpartObject.part.point2.Y = -currentpartObject.part.point4.Y
            currentpartObject.part.point4.X = tempPoint.X
            currentpartObject.part.point4.Y = -tempPoint.Y

            ' The rotation code is set before the normalise, offset and adjust calls, which run in
            ' that order on the reshaped points.
            currentpartObject.part.rotation = 5
            partsFrm.NormaliseDiagonalTaperLine(currentpartObject)
            partsFrm.DiagonalMicrostriplineOffset(currentpartObject)
            diagonalMicrostripline.AdjustVertical(currentpartObject, False)
        End If

    End Sub

    ''' <summary>
    ''' Mirrors a diagonal microstrip about the Y axis. Point1 is swapped with point4 and point2
    ''' with point3, with X negated. For example, point1 (2,3) and point4 (-6,1) become (6,1) and
    ''' (-2,3).
    ''' </summary>
    Private Sub RotateDiagonalTaperLeft(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlipHorizontalToolStripMenuItem.Click

        If currentpartObject.part.partType = DiagonalMicrostriplinee Then
            Dim tempPoint As PointF = currentpartObject.part.point1
            currentpartObject.part.point1.X = -currentpartObject.part.point4.X
            currentpartObject.part.point1.Y = currentpartObject.part.point4.Y
            currentpartObject.part.point4.X = -tempPoint.X
            currentpartObject.part.point4.Y = tempPoint.Y

            tempPoint = currentpartObject.part.point2
            currentpartObject.part.point2.X = -currentpartObject.part.point3.X
            currentpartObject.part.point2.Y = currentpartObject.part.point3.Y
            currentpartObject.part.point3.X = -tempPoint.X
            currentpartObject.part.point3.Y = tempPoint.Y

            currentpartObject.part.rotation = 3
            partsFrm.NormaliseDiagonalTaperLine(currentpartObject)
            partsFrm.DiagonalMicrostriplineOffset(currentpartObject)

            diagonalMicrostripline.AdjustHorizontal(currentpartObject, False)
        End If
    End Sub

    Private Sub CheckLicense(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LicenseToolStripMenuItem.Click
        'Selrorio licence

        Try

            ' Any licence object already held is released before a new one is loaded.
            ReleaseLicense()

            Dim crypto As New LogicNP.CryptoLicensing.CryptoLicense

            crypto.ValidationKey = "YOUR_VALIDATION_KEY"
            crypto.LicenseServiceURL = "http://licensing.example/licservice.dll"

            crypto.StorageMode = LogicNP.CryptoLicensing.LicenseStorageMode.ToRegistry

            ' If no licence is stored in the registry, a default licence code is set and saved, so
            ' later runs can load it.
            If Not crypto.Load() Then
                crypto.LicenseCode = "YOUR_LICENSE_CODE"
                Dim saved As Boolean = crypto.Save()
            End If

            Dim ret As Boolean = crypto.ShowEvaluationInfoDialog(ResourceStrings.GetString(35561), "Sample Custom Application", LogicNP.CryptoLicensing.EvaluationDialogPane.Details)

            ' One particular status value closes the application. Otherwise the menus and title
            ' follow whether the licence is an evaluation or a purchased one.
            If crypto.Status = 134217725 Then
                Application.Exit()
            Else
                If crypto.IsEvaluationLicense = True Then
                    ' An evaluation licence turns off saving as a device, export, and both netlist
                    ' outputs.
                    SaveAsDeviceToolStripMenuItem.Enabled = False
                    ExportToolStripMenuItem.Enabled = False
                    CircuitToolStripMenuItem1.Enabled = False ' 2D netlist frequency domain
                    CircuitPreviewToolStripMenuItem1.Enabled = False ' 3D netlist time domain
                    ' + binds tighter than &, so the day is added before the text is joined. With
                    ' 4 remaining days the title shows "Selrorio demo : 5".
                    Titletext = "Selrorio demo : " & CDbl(CStr(crypto.RemainingUsageDays)) + 1

                ElseIf crypto.Status = 0 Then     'if bought software from licensing site
                    ' The licence holder's name is the user data before its last underscore, with
                    ' remaining underscores turned into spaces. For example, "Alpha_Beta_42" gives
                    ' "Alpha Beta".
                    Dim index As Integer = crypto.UserData.LastIndexOf("_")
                    Frmmain.licenseName = Strings.Left(crypto.UserData, index)
                    Frmmain.licenseName = Replace(Frmmain.licenseName, "_", " ")
                    SaveAsDeviceToolStripMenuItem.Enabled = True
                    ExportToolStripMenuItem.Enabled = True
                    CircuitToolStripMenuItem1.Enabled = True ' 2D netlist frequency domain
                    CircuitPreviewToolStripMenuItem1.Enabled = True ' 3D netlist time domain
                    tenDemo = 10
                    demoMode = False
                    Frmmain.Titletext = "Selrorio : " & licenseName

                End If
                ' The window title combines the licence title with the current file title.
                Me.Text = Titletext & " : " & TitleFileText

            End If

            ' The licence object is disposed once its state has been applied to the form.
            crypto.Dispose()

        Catch Ex As Exception
            ChartUtilities.ShowErrorMessage("Frmmain.vb LicenseToolStripMenuItem_Click :- ", Ex)
        End Try
    End Sub

End Class
End Namespace

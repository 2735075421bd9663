' Moves board and part parameters between this form's controls and the fields of Frmmain in both
' directions. On Load and on each GotFocus, LoadDataIntoPartsListBox copies the main form's parts
' list and writes Frmmain values into the text boxes. On closing, SaveParametersOnClosing parses
' the boxes back with the inverse conversions and resizes the microstrip port line from them,
' while four LostFocus handlers push single values at once. doLumped turns a typed component value
' into Frmmain.lumped, and the device and footprint buttons load a device file or open
' FootPrintForm. Option Compare Text makes string comparisons with =, <> and Select Case
' case-insensitive.
Option Compare Text

Imports PartLayout

Namespace Selrorio
Partial Public Class partsForm
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Writes the form back into Frmmain on every close, so the values LoadDataIntoPartsListBox
    ''' showed return through the inverse conversions.
    ''' </summary>
    Private Sub SaveParametersOnClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any exception skips every assignment after it, shows a message and cancels a close by the user,
        ' so the edits stay on the form to be corrected.
        Try

            ' LoadDataIntoPartsListBox fills this box with the loss tangent, a separator, the
            ' frequency divided by lossTangentMultiplier and then lossTangentMultiplierString;
            ' this call reads that text with those three Frmmain fields, and if it throws nothing
            ' below is written.
            ChartUtilities.ParseValueWithUnit(LossTangentTextBox.Text, Frmmain.lossTangentMultiplier, Frmmain.lossTangentMultiplierString, Frmmain.lossTangentFrequency)


            LossTangentLabel.ForeColor = Color.Black

            ' Each numeric box goes through ParseFloatOrZero, and empty boxes are not skipped
            ' here, unlike in the LostFocus handlers below.
            Frmmain.Permittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
            Frmmain.CharacteristicImpedance = BoardOperations.ParseFloatOrZero(CharacteristicImpedanceTextBox.Text)
            Frmmain.boardThickness = BoardOperations.ParseFloatOrZero(hTextBox.Text)
            Frmmain.copperThickness = BoardOperations.ParseFloatOrZero(ThicknessTextBox.Text)
            Frmmain.copperResistance = BoardOperations.ParseFloatOrZero(ResistanceTextBox.Text)
            ' The box holds the frequency divided by frequencyRange, so it is multiplied back;
            ' with frequencyRange 1000, text 2.4 stores 2400 and the next load shows 2.4 again.
            ' This also replaces any value the design-frequency LostFocus handler set.
            Frmmain.componentSweepfreq = BoardOperations.ParseFloatOrZero(SimulationFrequencyTextBox.Text) * Frmmain.frequencyRange
            Frmmain.coupling = BoardOperations.ParseFloatOrZero(CouplingTextBox.Text)
            Frmmain.lumpedName = (LumpedTextBox.Text)
            ' CInt rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4.
            Frmmain.portNumber = CInt(BoardOperations.ParseFloatOrZero(PortNumberTextBox.Text))
            Frmmain.deviceName = (DeviceTextBox.Text)
            Frmmain.footPrintName = FootPrintTextBox.Text
            Frmmain.impedance = BoardOperations.ParseFloatOrZero(ImpedanceTextBox.Text)
            Frmmain.angle = BoardOperations.ParseFloatOrZero(AngleTextBox.Text)

            ' The combo entry held in resource string 11660 is stored as an empty footprint name;
            ' the comparison ignores case.
            If LumpedComboBox.SelectedItem = ResourceStrings.GetString(11660) Then
                Frmmain.lumpedFootPrint = ""

            Else
                Frmmain.lumpedFootPrint = LumpedComboBox.SelectedItem

            End If


            ' Both thicknesses are divided by 1000 before synthesis and the width is multiplied by
            ' 1000 afterward, so width comes back on the same scale as the box values; a thickness
            ' of 35 is passed as 0.035.
            Frmmain.fdtdPortMicrostripline.t = Frmmain.copperThickness / 1000
            Frmmain.fdtdPortMicrostripline.theta = 360
            ' Source and load impedance are both set to the characteristic impedance, and theta is
            ' fixed at 360 on each close.
            Frmmain.fdtdPortMicrostripline.Zo = Frmmain.CharacteristicImpedance
            Frmmain.fdtdPortMicrostripline.Zl = Frmmain.CharacteristicImpedance
            Frmmain.fdtdPortMicrostripline.Er = Frmmain.Permittivity
            Frmmain.fdtdPortMicrostripline.d = Frmmain.boardThickness / 1000
            Frmmain.fdtdPortMicrostripline.frequency = Frmmain.componentSweepfreq
            Frmmain.fdtdPortMicrostripline.Synthesize()
            ' Width is read back only after Synthesize, once every input above is in place.
            Frmmain.fdtdPortMicrostripline.width = Frmmain.fdtdPortMicrostripline.width * 1000

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74844), ex)
            ' Only a close started by the user is cancelled; closes for other reasons, such as
            ' Windows shutdown, proceed even after an error.
            If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
        End Try



    End Sub

    ''' <summary>
    ''' Despite its name this runs on GotFocus, so each time the form receives focus the boxes are
    ''' refilled from Frmmain and edits not yet written back by a LostFocus handler or by closing
    ''' are replaced.
    ''' </summary>
    Private Sub OnPartsFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

        Try
            LoadDataIntoPartsListBox()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74853), ex)

        End Try

    End Sub
    ''' <summary>
    ''' Callers catch any exception thrown here and show their own message.
    ''' </summary>
    Public Sub LoadDataIntoPartsListBox()
        Dim item As String
        ' Clearing first keeps repeated calls, from Load and every GotFocus, from duplicating the
        ' list.
        partsListBox.Items.Clear()
        For Each item In AppAccessors.Forms.MainForm.partsListBox.Items
            partsListBox.Items.Add(item)
        Next

        ' Length and width restart from resource defaults on every call, so values typed there
        ' earlier are not kept.
        LengthTextBox.Text = ResourceStrings.GetString(12046)
        WidthTextBox.Text = ResourceStrings.GetString(12112)


        ErTextBox.Text = Frmmain.Permittivity
        CharacteristicImpedanceTextBox.Text = Frmmain.CharacteristicImpedance
        hTextBox.Text = Frmmain.boardThickness
        ThicknessTextBox.Text = Frmmain.copperThickness
        ResistanceTextBox.Text = Frmmain.copperResistance
        ' Divided by frequencyRange, the inverse of the multiplication done on close.
        SimulationFrequencyTextBox.Text = Frmmain.componentSweepfreq / Frmmain.frequencyRange
        LossTangentTextBox.Text = Frmmain.lossTangent & ResourceStrings.GetString(55979) & Frmmain.lossTangentFrequency / Frmmain.lossTangentMultiplier & Frmmain.lossTangentMultiplierString
        CouplingTextBox.Text = Frmmain.coupling
        ' With an empty partsSelectListBox this throws and the rest of the method is skipped.
        partsSelectListBox.SelectedIndex = 0


        ' Only the separator between the rounded real and imaginary parts depends on the sign;
        ' zero takes the else branch. Both forms end with resource string 7818, which doLumped
        ' looks for to take its complex path.
        If Frmmain.matchingPart.im > 0 Then
            LumpedTextBox.Text = AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(CSng(Frmmain.matchingPart.re)) & ResourceStrings.GetString(15733) & AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(CSng(Frmmain.matchingPart.im)) & ResourceStrings.GetString(7818)
        Else
            LumpedTextBox.Text = AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(CSng(Frmmain.matchingPart.re)) & ResourceStrings.GetString(7516) & AppAccessors.Forms.MainForm.fdtd.ConvertTo3DP(CSng(Frmmain.matchingPart.im)) & ResourceStrings.GetString(7818)
        End If



        PortNumberTextBox.Text = Frmmain.portNumber
        DeviceTextBox.Text = Frmmain.deviceName
        FootPrintTextBox.Text = Frmmain.footPrintName
        ImpedanceTextBox.Text = Frmmain.impedance
        AngleTextBox.Text = Frmmain.angle
        LumpedComboBox.SelectedItem = Frmmain.lumpedFootPrint
        DeviceButton.Enabled = False
        AnalyzeButton.Enabled = False
        SynthesizeButton.Enabled = False

    End Sub
    Private Sub OnRefreshPartsList(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            LoadDataIntoPartsListBox()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74862), ex)
        End Try

    End Sub
    ''' <summary>
    ''' Fills Frmmain.lumped from st and returns True on failure, False on success.
    ''' </summary>
    Public Function doLumped(ByVal st As String, ByVal realImaginaryFlag As Boolean) As Boolean
        Dim i As Integer
        Dim word As String
        Dim word1 As String
        Dim comp As ComplexNumbersModule.ComplexNumber


        Try
            ' err lives outside this method and is reset so each call reports only its own
            ' outcome; prefixLetter and frequency are reset too, but RCL is not, so text without a
            ' type letter keeps the RCL of the previous call.
            err = False
            Frmmain.lumped.prefixLetter = ""
            Frmmain.lumped.frequency = 0
            ' String.Contains stays case-sensitive under Option Compare Text, so only exact marker
            ' strings select the complex path.
            If st.Contains(ResourceStrings.GetString(7818)) Or st.Contains(ResourceStrings.GetString(7821)) Then
                comp = BoardOperations.ParseComplexNumber(st)
                Frmmain.lumped.value = comp.re
                Frmmain.lumped.valueImaginary = comp.im
                Frmmain.lumped.RCL = ResourceStrings.GetString(7818)
            Else

                i = 1
                word = st.Trim(" ")
                ' And binds tighter than Or and neither short-circuits, so the loop continues
                ' while the character is an in-range digit (codes 48 to 57) or a dot. An empty st
                ' makes Asc fail on the first test, and the handler below returns True.
                While i <= word.Length And (Asc(Mid(word, i, 1)) >= 48 And Asc(Mid(word, i, 1)) <= 57) Or (Asc(Mid(word, i, 1)) = 46)
                    i = i + 1
                    ' Reaching the end means only digits and dots with no suffix, such as "47",
                    ' which is reported as an error below.
                    If i > word.Length Then
                        err = True
                        Exit While
                    End If
                End While

                If Not err Then


                    ' For "4.7" followed by a suffix character, i stops at 4, so value gets "4.7"
                    ' through implicit conversion and word1 is the suffix.
                    Frmmain.lumped.value = Mid(word, 1, i - 1)
                    word1 = Mid(word, i, 1)
                    ' Prefix stays 1 and prefixLetter empty when no case matches; the first
                    ' matching case wins, compared without regard to case.
                    Frmmain.lumped.prefix = 1
                    Select Case word1
                        Case ResourceStrings.GetString(21477)
                            Frmmain.lumped.prefix = 0.000000000000001
                            Frmmain.lumped.prefixLetter = word1
                        Case ResourceStrings.GetString(21480)
                            Frmmain.lumped.prefix = 0.000000000001
                            Frmmain.lumped.prefixLetter = word1
                        Case ResourceStrings.GetString(21483)
                            Frmmain.lumped.prefix = 0.000000001
                            Frmmain.lumped.prefixLetter = word1
                        Case ResourceStrings.GetString(21486)
                            Frmmain.lumped.prefix = 0.000001
                            Frmmain.lumped.prefixLetter = word1
                        Case ResourceStrings.GetString(21489)
                            Frmmain.lumped.prefix = 0.001
                            Frmmain.lumped.prefixLetter = word1
                        Case ResourceStrings.GetString(74871), ResourceStrings.GetString(2604)
                            Frmmain.lumped.prefix = 1000
                            Frmmain.lumped.prefixLetter = word1
                        Case ResourceStrings.GetString(21492)
                            Frmmain.lumped.prefix = 1000000
                            Frmmain.lumped.prefixLetter = word1
                        Case ResourceStrings.GetString(21495)
                            Frmmain.lumped.prefix = 1000000000
                            Frmmain.lumped.prefixLetter = word1
                        Case ResourceStrings.GetString(21498)
                            Frmmain.lumped.prefix = 1000000000000.0
                            Frmmain.lumped.prefixLetter = word1
                        ' A bare type letter in place of a prefix keeps prefix 1 and stores that
                        ' letter, uppercased, as RCL.
                        Case ResourceStrings.GetString(17367), ResourceStrings.GetString(14686), ResourceStrings.GetString(14629)
                            Frmmain.lumped.prefixLetter = ResourceStrings.GetString(7947)
                            Frmmain.lumped.RCL = word1.ToUpper
                    End Select

                    ' Only one character after the prefix is examined and anything later is
                    ' ignored; with none, RCL keeps its earlier value.
                    If i < word.Length Then 'check for RCL
                        i = i + 1
                        word1 = Mid(word, i, 1)
                        word1 = word1.ToUpper
                        If word1 = ResourceStrings.GetString(17367) Or word1 = ResourceStrings.GetString(14686) Or word1 = ResourceStrings.GetString(14629) Then
                            Frmmain.lumped.RCL = word1
                        Else
                            ' Any other character here marks the input invalid without a message.
                            err = True

                        End If
                    End If


                Else

                    ChartUtilities.ShowMessage(ResourceStrings.GetString(74874))


                End If

            End If

            ' The complex path returns False unless ParseComplexNumber throws.
            Return err

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74919), ex)
            Return True

        End Try

    End Function
    Private Sub OnDeviceButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeviceButton.Click

        Dim portNumber As Integer
        Try


            ' This flag blocks repeat clicks. It is cleared when the dialog is cancelled or an
            ' exception occurs inside the dialog block; after a load, later clicks do nothing and
            ' FootPrintButton stays disabled.
            If deviceButtonClickFlag = True Then
                Exit Sub
            Else
                Dim thisPartObject As New partObjectClass

                deviceButtonClickFlag = True
                FootPrintButton.Enabled = False

                ' The freshly filled part is replaced by the first entry of devicePartArrayList
                ' when one exists.
                FillInBlanksOfCurrentpart(thisPartObject)
                If Frmmain.devicePartArrayList.Count > 0 Then
                    thisPartObject = CType(Frmmain.devicePartArrayList(0), partObjectClass)
                End If

                ' The list is rebuilt around that one part and Frmmain.device is replaced before
                ' the dialog opens, so a cancelled dialog still leaves both reset.
                Frmmain.devicePartArrayList.Clear()


                Frmmain.device = New DeviceClass(10, 10)
                ' ArrayList.Add returns the new entry's index, which is 0 after the Clear above.
                portNumber = Frmmain.devicePartArrayList.Add(thisPartObject)

                OpenFileDialog1.Title = ResourceStrings.GetString(33534)
                OpenFileDialog1.FileName = ""

                Try
                    If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                        AppAccessors.Forms.MainForm.fileLocation = OpenFileDialog1.FileName


                        Dim ii As Integer
                        ii = AppAccessors.Forms.MainForm.fileLocation.Length
                        ' Scans back to the last separator (resource string 30409); ii ends at its
                        ' 1-based position, or 0 when there is none.
                        While ii > 0 AndAlso Mid(AppAccessors.Forms.MainForm.fileLocation, ii, 1) <> ResourceStrings.GetString(30409)
                            ii = ii - 1

                        End While

                        ' For a 20-character path whose last separator is at position 12, the file
                        ' name is the final 8 characters and the folder the first 12, separator
                        ' included; fileLocation then keeps only the folder.
                        DeviceTextBox.Text = Microsoft.VisualBasic.Right(AppAccessors.Forms.MainForm.fileLocation, AppAccessors.Forms.MainForm.fileLocation.Length - ii)
                        Frmmain.currentpartObject.part.fileName = DeviceTextBox.Text
                        Frmmain.currentpartObject.part.locationOfFile = Microsoft.VisualBasic.Left(AppAccessors.Forms.MainForm.fileLocation, ii)
                        AppAccessors.Forms.MainForm.fileLocation = Frmmain.currentpartObject.part.locationOfFile
                        AppAccessors.Forms.MainForm.deviceNumber = 1
                        BoardOperations.ParseDeviceFile(Frmmain.currentpartObject.part.fileName, Frmmain.currentpartObject.part.locationOfFile, Frmmain.device, AppAccessors.Forms.MainForm.deviceNumber)

                        Frmmain.device.deviceAdded = True
                        Frmmain.deviceAddedFlag = True

                        footPrintSelectedFlag = False
                    Else
                        ' Cancelling clears the guard and re-enables both buttons so another file
                        ' can be chosen.
                        deviceButtonClickFlag = False
                        DeviceButton.Enabled = True
                        FootPrintButton.Enabled = True
                        Frmmain.deviceAddedFlag = False
                    End If
                Catch exx As Exception
                    ' A failure while choosing or parsing the file undoes the guard the same way
                    ' and shows only the exception text.
                    deviceButtonClickFlag = False
                    DeviceButton.Enabled = True
                    FootPrintButton.Enabled = True
                    Frmmain.deviceAddedFlag = False
                    Dim iii As DialogResult = MessageBox.Show(exx.Message)
                End Try
            End If

        Catch ex As Exception
            ' An exception before the inner Try, such as from FillInBlanksOfCurrentpart, ends here
            ' with deviceButtonClickFlag still set and FootPrintButton disabled.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74928), ex)

        End Try
    End Sub


    Private Sub OnDesignFrequencyChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DesignFrequencyTextBox.LostFocus

        ' An empty box leaves componentSweepfreq unchanged; other text is scaled by
        ' frequencyRange, and closing later overwrites it from SimulationFrequencyTextBox.
        If DesignFrequencyTextBox.Text <> "" Then Frmmain.componentSweepfreq = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange

    End Sub
    Private Sub OnDielectricConstantChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ErTextBox.LostFocus

        ' As in the other LostFocus handlers, clearing the box keeps the previous Frmmain value
        ' until closing writes it from the box.
        If ErTextBox.Text <> "" Then Frmmain.Permittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)

    End Sub
    Private Sub OnCharacteristicImpedanceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CharacteristicImpedanceTextBox.LostFocus

        If CharacteristicImpedanceTextBox.Text <> "" Then Frmmain.CharacteristicImpedance = BoardOperations.ParseFloatOrZero(CharacteristicImpedanceTextBox.Text)

    End Sub
    Private Sub OnBoardThicknessChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles hTextBox.LostFocus

        If hTextBox.Text <> "" Then Frmmain.boardThickness = BoardOperations.ParseFloatOrZero(hTextBox.Text)

    End Sub

    Private Sub OnFootPrintButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FootPrintButton.Click

        Try
            ' A new FootPrintForm is made when none exists or the previous one was disposed, as a
            ' form shown with Show is once closed; otherwise the open one is reused.
            If IsNothing(AppAccessors.Forms.MainForm.footPrintForm) Then
                Dim cascadeDevice As New MultipleDeviceClass
                AppAccessors.Forms.MainForm.footPrintForm = New FootPrintForm

            Else
                If AppAccessors.Forms.MainForm.footPrintForm.IsDisposed Then
                    Dim cascadeDevice As New MultipleDeviceClass
                    AppAccessors.Forms.MainForm.footPrintForm = New FootPrintForm
                End If
            End If


            partArrayList.Clear()

            AppAccessors.Forms.MainForm.footPrintForm.addedFlag = True

            ' Only parts whose type is Frmmain.Devicee or Frmmain.Antennaa are handed over; others
            ' open the form with nothing added.
            If Frmmain.currentpartObject.part.partType = Frmmain.Devicee Or Frmmain.currentpartObject.part.partType = Frmmain.Antennaa Then

                AppAccessors.Forms.MainForm.footPrintForm.Add = Frmmain.currentpartObject

            End If

            ' Show is modeless, so the lines below run at once and clear the footprint selection
            ' before the user picks one.
            AppAccessors.Forms.MainForm.footPrintForm.Show()
            footPrintSelectedFlag = False
            FootPrintTextBox.Text = ""

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74937), ex)

        End Try
    End Sub
    Private Sub OnRefreshClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiagonalTaperComboBox.SelectedIndexChanged
        ' Runs on every index change of DiagonalTaperComboBox, including changes made by code.
        ApplyDiagonalTaperState()
    End Sub
End Class
End Namespace

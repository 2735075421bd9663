' Validates a footprint's pads against the chosen part type, names multi-winding parts from their
' pad values and hands the result to the shared parts form. ApplyFootPrint makes sure the parts
' form exists and is shown, then runs a connection check. For transformers and mutual inductors it
' walks the pads to count windings and to compare P-N against N-N values, recording a numeric
' status. Status 0 calls FindTheMaxDimensionsOfPart, which rewrites pad offsets relative to the
' first pad, measures the bounding box and fills the parts form; any other status only shows a
' message.
Option Compare Text
Imports PartLayout
Namespace Selrorio
Partial Public Class FootPrintForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' padPortNumber is the status code, where 0 means accepted. Each failing check overwrites it,
    ''' so the last failing check wins and the Select at the end turns it into a single message.
    ''' </summary>
    Private Sub ApplyFootPrint(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles SendButton.Click
        Try
            Dim i As Int32
            Dim isDevice As Boolean
            Dim padPortNumber As Integer = 0
            Dim portName As String = ""
            Dim deviceNumbers As Int32
            Dim deviceError As Boolean
            'Checking to see if the part form is open.
            If MainForm.partsFrm Is Nothing Then
                MainForm.partsFrm = New partsForm
            ElseIf MainForm.partsFrm.IsDisposed Then
                ' A disposed form still gives a non-Nothing reference but cannot be shown again,
                ' so it is replaced as well.
                MainForm.partsFrm = New partsForm
            End If
            MainForm.partsFrm.Show()
            MainForm.partsFrm.Activate()
            MainForm.partsFrm.BringToFront()
            ' Cleared so that an accepted part is the only entry in the list afterwards.
            devicePartArrayList.Clear()
            ' A part type of 0 uses one check and every other type uses the transformer and mutual
            ' variant. The result is only consulted in the Device branch.
            If _partType = 0 Then
                deviceError = CheckFoootPrintHasAllConnections(partObj)
            Else
                deviceError = CheckFoootPrintHasAllConnectionsTrans_Mut(partObj)
            End If
            MainForm.partsFrm.DeviceButton.Enabled = False
            Dim portNameString As String
            portNameString = partObj.part.fileName
            Select Case _partType
                Case PartTypeEnum.Device
                    MainForm.partsFrm.partsSelectListBox.SelectedIndex = 7
                    ' isDevice is not assigned in this method and stays False, so this condition
                    ' comes down to deviceError being True.
                    If Not (isDevice = False And deviceError = False) Then
                        padPortNumber = 1
                    End If
                Case PartTypeEnum.IdealTransformer

                    ' portNumber starts at 0 and counts only pads of devices 0 to 2; pads with any
                    ' other device number are skipped entirely.
                    Dim portNumber As Single
                    Dim deviceValue(2) As Single
                    Dim pNValue(2) As Single
                    Dim nNValue(2) As Single
                    Dim thePad As PadClass

                    For Each thePad In partObj.multipleDevice.padArray.padArrayList
                        If (thePad.deviceNumber = 0) Or (thePad.deviceNumber = 1) Or (thePad.deviceNumber = 2) Then
                            portNumber = portNumber + 1.0
                            ' A zero-valued pad is reported as not connected. The name and device
                            ' of the last such pad are kept for message 7.
                            If thePad.value = 0.0 Then
                                padPortNumber = 7
                                portName = thePad.portName
                                deviceNumbers = thePad.deviceNumber
                            End If
                            ' Option Compare Text makes these port name matches ignore case.
                            Select Case thePad.portName
                                Case "P-N"
                                    pNValue(thePad.deviceNumber) = thePad.value
                                Case "N-N"
                                    nNValue(thePad.deviceNumber) = thePad.value
                                Case Else
                                    'do nothing
                            End Select
                            ' Ends holding the value of whichever pad of that device came last,
                            ' which equals both values when P-N and N-N match.
                            deviceValue(thePad.deviceNumber) = thePad.value
                        End If
                    Next
                    ' Each device has a P-N and an N-N pad, so half the counted pads is the number
                    ' of windings. For example, 6 pads give 3. An odd count such as 5 gives 2.5,
                    ' which matches neither naming branch below and is reported as a mismatch.
                    portNumber = portNumber / 2
                    ' For example, 2 counted pads give 1 winding and status 2, while 8 pads give 4
                    ' windings and status 3.
                    If portNumber < 2 Then
                        padPortNumber = 2
                    ElseIf portNumber > 3 Then
                        padPortNumber = 3
                    ElseIf portNumber <> Math.Floor(portNumber) Then
                        padPortNumber = 4
                    End If
                    ' These run after the count checks, so a value mismatch overrides them, and a
                    ' device 2 mismatch wins over the others. An absent third device keeps both
                    ' entries at 0 and so raises no mismatch.
                    If pNValue(0) <> nNValue(0) Then
                        padPortNumber = 4
                    End If
                    If pNValue(1) <> nNValue(1) Then
                        padPortNumber = 5
                    End If
                    If pNValue(2) <> nNValue(2) Then
                        padPortNumber = 6
                    End If
                    ' For example, winding values 10 and 20 give the name "10_20". A count that is
                    ' not exactly 2 or 3 leaves the name unchanged.
                    If portNumber = 2 Then
                        partObj.part.fileName = CStr(deviceValue(0)) & "_" & CStr(deviceValue(1))
                        partObj.multipleDevice.deviceNumber = 2
                    ElseIf portNumber = 3 Then
                        partObj.part.fileName = CStr(deviceValue(0)) & "_" & CStr(deviceValue(1)) & "_" & CStr(deviceValue(2))
                        partObj.multipleDevice.deviceNumber = 3
                    End If
                    ' The part type and list selection are set even when the status is nonzero.
                    partObj.part.partType = IdealTransformerr
                    MainForm.partsFrm.partsSelectListBox.SelectedIndex = 15

                Case PartTypeEnum.MutualInductors

                    Dim portNumber As Single
                    Dim deviceValue(2) As Single
                    Dim pNValue(2) As Single
                    Dim nNValue(2) As Single
                    Dim couplingFactor(2) As Single
                    Dim thePad As PadClass

                    ' Copied before the pad loop. A two-winding name uses only the first factor.
                    couplingFactor(0) = partObj.part.couplingFactor(0) 'coupling factor 1
                    couplingFactor(1) = partObj.part.couplingFactor(1) 'coupling factor 2
                    couplingFactor(2) = partObj.part.couplingFactor(2) 'coupling factor 3

                    For Each thePad In partObj.multipleDevice.padArray.padArrayList

                        If (thePad.deviceNumber = 0) Or (thePad.deviceNumber = 1) Or (thePad.deviceNumber = 2) Then
                            portNumber = portNumber + 1.0
                            If thePad.value = 0.0 Then
                                padPortNumber = 8
                                portName = thePad.portName
                                deviceNumbers = thePad.deviceNumber
                            End If
                            Select Case thePad.portName
                                Case "P-N"
                                    pNValue(thePad.deviceNumber) = thePad.value
                                Case "N-N"
                                    nNValue(thePad.deviceNumber) = thePad.value
                                Case Else
                                    'do nothing
                            End Select
                            deviceValue(thePad.deviceNumber) = thePad.value

                        End If
                    Next

                    ' The same halving and range checks as the transformer branch, but value
                    ' mismatches report 12 to 14 instead of 4 to 6.
                    portNumber = portNumber / 2
                    If portNumber < 2 Then
                        padPortNumber = 2
                    ElseIf portNumber > 3 Then
                        padPortNumber = 3
                    ElseIf portNumber <> Math.Floor(portNumber) Then
                        padPortNumber = 12
                    End If
                    If pNValue(0) <> nNValue(0) Then
                        padPortNumber = 12
                    End If
                    If pNValue(1) <> nNValue(1) Then
                        padPortNumber = 13
                    End If
                    If pNValue(2) <> nNValue(2) Then
                        padPortNumber = 14
                    End If
                    If portNumber = 2 Then
                        ' For example, inductors 5 and 7 with coupling 0.5 give "5", the prefix
                        ' string, "_7", the prefix string, then "_0.5".
                        partObj.part.fileName = CStr(deviceValue(0)) & inductorPrefixString & "_" & CStr(deviceValue(1)) & inductorPrefixString & "_" & CStr(couplingFactor(0))
                        partObj.multipleDevice.deviceNumber = 2
                    ElseIf portNumber = 3 Then
                        partObj.part.fileName = CStr(deviceValue(0)) & inductorPrefixString & "_" & CStr(deviceValue(1)) & inductorPrefixString & "_" & CStr(deviceValue(2)) & inductorPrefixString & "_" & CStr(couplingFactor(0)) & "_" & CStr(couplingFactor(1)) & "_" & CStr(couplingFactor(2))
                        partObj.multipleDevice.deviceNumber = 3
                    End If
                    partObj.part.prefix = inductorPrefix
                    partObj.part.prefixLetter = inductorPrefixString
                    partObj.part.partType = MutualInductorss
                    MainForm.partsFrm.partsSelectListBox.SelectedIndex = 16


            End Select
            ' Only status 0 stores and measures the part; every other status just shows its
            ' message and leaves the part as modified above.
            Select Case padPortNumber
                Case 0
                    ' the pad has one part of this port at least
                    'Find the dimensions of the part
                    FindTheMaxDimensionsOfPart(partObj, 7)
                    'store the part
                    devicePartArrayList.Add(partObj)
                    ' deviceNumber is used as a 1-based index here. The transformer branches set
                    ' it to 2 or 3; for a Device it is whatever the part already held.
                    If partObj.multipleDevice.deviceArray.Count > 0 Then
                        MainForm.partsFrm.AddDevice = partObj.multipleDevice.deviceArray(partObj.multipleDevice.deviceNumber - 1)
                    End If
                    'saves the padarray
                    padArrayFrm.numberOfPorts = partObj.multipleDevice.padArray.padArrayList.Count
                    MainForm.partsFrm.BringToFront()
                Case 1
                    'Message box should display the protId and isDevice = false
                    ChartUtilities.ShowMessage("Pad has the following port that is incorrect: " & CStr(i + 1))
                Case 2
                    ChartUtilities.ShowMessage("Pad has less than 2, the minimum number of ports is 2.")
                Case 3
                    ChartUtilities.ShowMessage("Pad has more than 8, the maximum number of ports is 8.")
                Case 4
                    ChartUtilities.ShowMessage("Pad's second and forth ports don't match or are incorrect.")
                Case 5
                    ChartUtilities.ShowMessage("Pad's third and fifth ports don't match or are incorrect.")
                Case 6
                    ChartUtilities.ShowMessage("Pad's fourth and six ports don't match or are incorrect.")
                Case 7
                    ' Adding 1 turns the zero-based device number into the port number the user
                    ' sees.
                    ChartUtilities.ShowMessage("Pad has " & portName & " port " & CStr(deviceNumbers + 1) & " that is not connected.")
                Case 8
                    ChartUtilities.ShowMessage("Pad has " & portName & " port " & CStr(deviceNumbers + 1) & " that is not connected.")
                Case 9
                    ChartUtilities.ShowMessage("Pad port are not unique.")
                Case 10
                    ChartUtilities.ShowMessage("Pad's port are not unique.")
                Case 11
                    ChartUtilities.ShowMessage("Pad's port are not unique.")
                Case 12
                    ChartUtilities.ShowMessage("Pad's second and forth ports don't match or are incorrect.")
                Case 13
                    ChartUtilities.ShowMessage("Pad's third and fifth ports don't match or are incorrect.")
                Case 14
                    ChartUtilities.ShowMessage("Pad's fourth and six ports don't match or are incorrect.")

            End Select
        Catch caughtException As Exception
            ' Any exception in validation or measuring ends here. Changes already made, such as a
            ' new fileName, are kept.
            ChartUtilities.ShowErrorMessage("An exception was caught during the saving of this part. The exception is: ", caughtException)
        End Try
    End Sub

    ''' <summary>
    ''' Pads are read, updated and written back into the list at the same index, and the part's size
    ''' and the parts form fields are filled from the resulting bounding box.
    ''' </summary>
    Sub FindTheMaxDimensionsOfPart(ByRef partObj As partObjectClass, ByVal partSelectedNumber As Integer)
        Dim j As Integer
        Dim padObj As PadClass
        Dim centerPoint As PointF
        Dim shortRect As RectangleF
        Dim minPoint As PointF
        ' Min and max both start at 0,0, so the box always reaches the point 0,0. A single pad at
        ' X=100 with width 50 therefore gives a width of 150, not 50.
        minPoint.X = 0.0
        minPoint.Y = 0.0
        Dim maxPoint As PointF
        maxPoint.X = 0.0
        maxPoint.Y = 0.0
        ' The flag is cleared and the text emptied first, so a part with no pads leaves the flag
        ' False and a zero size.
        MainForm.partsFrm.footPrintSelectedFlag = False
        'This should redraw the arrows
        MainForm.partsFrm.FootPrintTextBox.Text = ""
        If partObj.multipleDevice.padArray.padArrayList.Count > 0 Then
            MainForm.partsFrm.footPrintSelectedFlag = True
            padObj = partObj.multipleDevice.padArray.padArrayList(0)
            shortRect = padObj.rectangle
            ' Origin is added here and again for each pad, so it cancels and each offset is the
            ' pad's position minus the first pad's. For example, a first pad at X=100 and another
            ' at X=250 give offsets 0 and 150.
            centerPoint.X = padObj.rectangle.X + origin.X
            centerPoint.Y = padObj.rectangle.Y + origin.Y
            For j = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                padObj = partObj.multipleDevice.padArray.padArrayList(j)
                'Should add the np x and y to the footprint
                padObj.rectangleOffset.X = padObj.rectangle.X + origin.X - centerPoint.X
                padObj.rectangleOffset.Y = padObj.rectangle.Y + origin.Y - centerPoint.Y
                padObj.portNamePosOffset.X = padObj.portNamePos.X + origin.X - centerPoint.X
                padObj.portNamePosOffset.Y = padObj.portNamePos.Y + origin.Y - centerPoint.Y
                padObj.connectionPointOffset.X = padObj.connectionPoint.X + origin.X - centerPoint.X
                padObj.connectionPointOffset.Y = padObj.connectionPoint.Y + origin.Y - centerPoint.Y
                ' Every pad is left unselected in the stored footprint.
                padObj.selectedPadFlag = False
                partObj.multipleDevice.padArray.padArrayList(j) = padObj
                ' This is the pad's own width. For a pad with X=100 and Width=50 it gives 50,
                ' so the right edge counted is 100+50=150.
                shortRect.Width = Math.Abs(padObj.rectangle.Width)
                shortRect.Height = Math.Abs(padObj.rectangle.Height)
                If padObj.rectangle.X < minPoint.X Then
                    minPoint.X = padObj.rectangle.X
                End If
                If (padObj.rectangle.X + shortRect.Width) > maxPoint.X Then
                    maxPoint.X = padObj.rectangle.X + shortRect.Width
                End If
                ' Y is the pad's top edge and the pad reaches down to Y minus its height.
                If (padObj.rectangle.Y - shortRect.Height) < minPoint.Y Then
                    minPoint.Y = padObj.rectangle.Y - shortRect.Height
                End If
                If padObj.rectangle.Y > maxPoint.Y Then
                    maxPoint.Y = padObj.rectangle.Y
                End If


            Next
        End If
        ' The box is measured in pad rectangle units and divided by 1000 for the part's width and
        ' length.
        shortRect.Width = maxPoint.X - minPoint.X
        shortRect.Height = maxPoint.Y - minPoint.Y
        shortRect.X = 0.0
        shortRect.Y = 0.0
        partObj.part.width = shortRect.Width / 1000
        partObj.part.length = shortRect.Height / 1000
        ' Half the box size, measured from the box's corner and not from minPoint.
        partObj.multipleDevice.padArray.centerPointString.X = shortRect.Width / 2
        partObj.multipleDevice.padArray.centerPointString.Y = shortRect.Height / 2

        ' The clone is taken after the offsets are written, so the copy carries them.
        padArrayFrm = partObj.multipleDevice.padArray.Clone
        MainForm.partsFrm.FootPrintTextBox.Text = partObj.multipleDevice.padArray.name
        MainForm.partsFrm.DeviceTextBox.Text = partObj.part.fileName
        ' The custom format groups digits with literal spaces and rounds the fraction, so 1500
        ' shows as " 001 500".
        MainForm.partsFrm.WidthTextBox.Text = shortRect.Width.ToString(" 000 000")
        MainForm.partsFrm.LengthTextBox.Text = shortRect.Height.ToString(" 000 000")
        MainForm.partsFrm.partRect.Width = shortRect.Width / 1000
        MainForm.partsFrm.partRect.Height = shortRect.Height / 1000
        ' shortRect X and Y were zeroed, so the position is just the part size times partScale.
        MainForm.partsFrm.partRect.X = shortRect.X + MainForm.partsFrm.partRect.Width * partScale
        MainForm.partsFrm.partRect.Y = shortRect.Y + MainForm.partsFrm.partRect.Height * partScale
        MainForm.partsFrm.drawFootPrintFlag = partObj.multipleDevice.drawFootPrintFlag
    End Sub


End Class
End Namespace

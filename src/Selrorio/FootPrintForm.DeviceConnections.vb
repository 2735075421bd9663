' Checks that the pads of a multi-device footprint carry the port names each device needs. It also
' handles the form buttons that add a device from a file, step through the devices, remove one,
' and turn a four-port device into a three-port one. The devices live in
' partObj.multipleDevice.deviceArray and are shown through currentDeviceNumber, a 1-based position
' that is 0 when nothing is selected; the stored device sits at index number minus 1. Adding a
' device clears convertDeviceflag and a conversion sets it, so each added device can be converted
' once. Both checks set deviceNumber to -1 on pads they cannot place, report missing pads through
' ChartUtilities.ShowMessage keys, and return True when any pad is missing.
Option Compare Text
Imports PartLayout
Namespace Selrorio
    Partial Public Class FootPrintForm
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Returns True when at least one device still lacks a required pad, and False when every
        ''' device is complete, including when the footprint has no devices. For each device it
        ''' scans every pad, notes which port names that device's pads carry, then applies the rule
        ''' for its port count. Only the first missing pad of a device is reported, as ShowMessage
        ''' with a key such as "pin3" followed by the 1-based device number. Pads are changed in
        ''' place, so part is modified even though only a Boolean comes back.
        ''' </summary>
        Public Function CheckFoootPrintHasAllConnections(ByRef part As partObjectClass) As Boolean

            Dim pin As PadClass
            ' The threePort flags are set only by the three-port branch, for the numbered naming
            ' with input1, output1 and input2.
            Dim threePortOutput1 As Boolean
            Dim threePortInput1 As Boolean
            Dim threePortInput2 As Boolean
            ' These two flags are set only by the two-port branch, for pads named input1 and
            ' output1.
            Dim pinPort4Input As Boolean
            Dim pinPort4Output As Boolean
            Dim pinPort1Input As Boolean
            Dim pinPort1Output As Boolean
            Dim pinPort2Input As Boolean
            Dim pinPort2Output As Boolean
            Dim pinNum As String
            Dim lookAtDevice As DeviceClass
            Dim needConnection() As Boolean
            Dim noOfDevices As Integer
            Dim deviceNum As Integer
            Dim devicePortNum As Integer


            ' With no devices both loops are skipped and the method returns False.
            noOfDevices = part.multipleDevice.deviceArray.Count

            ' Indexed by deviceNum + 1, so slot 0 is never used and the array holds one more entry
            ' than there are devices.
            ReDim needConnection(0 To noOfDevices)
            'first check if there is enough points
            '
            'move through all the devices on the footprint
            For deviceNum = 0 To noOfDevices - 1
                lookAtDevice = part.multipleDevice.deviceArray(deviceNum)
                ' The found-port flags are cleared for each device, so a pad found while checking
                ' one device never counts toward the next.
                threePortInput1 = False
                threePortInput2 = False
                threePortOutput1 = False
                pinPort4Input = False
                pinPort4Output = False
                pinPort1Input = False
                pinPort1Output = False
                pinPort2Input = False
                pinPort2Output = False
                'move through all the pads in the footprint
                For devicePortNum = 0 To part.multipleDevice.padArray.padArrayList.Count - 1
                    pin = part.multipleDevice.padArray.padArrayList(devicePortNum)
                    ' Option Compare Text makes the string tests below case-insensitive as well,
                    ' so "Input2" and "INPUT2" name the same port.
                    pinNum = pin.portName.ToLower
                    ' Every pad is visited for every device. A pad of this device that lacks one of
                    ' its port names gets deviceNumber -1; pads of other devices are left alone.
                    Select Case lookAtDevice.noOfPorts
                        ' Four-port devices use one naming only: input, output, input2 and
                        ' output2.
                        Case DeviceClass.NumberOfPorts.FourPort
                            'four port device
                            If ((pinNum = "input") And pin.deviceNumber = deviceNum) Then
                                pinPort1Input = True
                            ElseIf ((pinNum = "output") And pin.deviceNumber = deviceNum) Then
                                pinPort1Output = True
                            ElseIf ((pinNum = "input2") And pin.deviceNumber = deviceNum) Then
                                pinPort2Input = True
                            ElseIf ((pinNum = "output2") And pin.deviceNumber = deviceNum) Then
                                pinPort2Output = True
                            ElseIf (pin.deviceNumber = deviceNum) Then
                                pin.deviceNumber = -1
                            End If

                        ' Three-port devices accept two namings: input1, output1 and input2, each
                        ' also with a trailing a, or else input, output and input2.
                        Case DeviceClass.NumberOfPorts.ThreePort
                            'three port device
                            If ((pinNum = "input1" Or pinNum = "input1a") And pin.deviceNumber = deviceNum) Then
                                threePortInput1 = True
                            ElseIf ((pinNum = "output1" Or pinNum = "output1a") And pin.deviceNumber = deviceNum) Then
                                threePortOutput1 = True
                            ElseIf ((pinNum = "input2" Or pinNum = "input2a") And pin.deviceNumber = deviceNum) Then
                                threePortInput2 = True
                            ElseIf ((pinNum = "input") And pin.deviceNumber = deviceNum) Then
                                pinPort1Input = True
                            ElseIf ((pinNum = "output") And pin.deviceNumber = deviceNum) Then
                                pinPort1Output = True
                            ElseIf ((pinNum = "input2") And pin.deviceNumber = deviceNum) Then
                                pinPort2Input = True
                            ElseIf (pin.deviceNumber = deviceNum) Then
                                pin.deviceNumber = -1
                            End If

                        ' Two-port devices accept input1 and output1, or input and output.
                        Case DeviceClass.NumberOfPorts.TwoPort
                            'two port device
                            If ((pinNum = "input1") And pin.deviceNumber = deviceNum) Then
                                pinPort4Input = True
                            ElseIf ((pinNum = "output1") And pin.deviceNumber = deviceNum) Then
                                pinPort4Output = True
                            ElseIf ((pinNum = "input") And pin.deviceNumber = deviceNum) Then
                                pinPort1Input = True
                            ElseIf ((pinNum = "output") And pin.deviceNumber = deviceNum) Then
                                pinPort1Output = True
                            ElseIf (pin.deviceNumber = deviceNum) Then
                                pin.deviceNumber = -1
                            End If

                        ' One-port devices need only a pad named input.
                        Case DeviceClass.NumberOfPorts.OnePort
                            'one port device
                            If (pinNum = "input" And pin.deviceNumber = deviceNum) Then
                                pinPort1Input = True
                            ElseIf (pin.deviceNumber = deviceNum) Then
                                pin.deviceNumber = -1
                            End If
                    End Select
                    ' Stores the pad back at the same index, so a deviceNumber set to -1 is kept
                    ' whether PadClass is a class or a structure; a pad marked -1 no longer
                    ' matches any later device either.
                    part.multipleDevice.padArray.padArrayList(devicePortNum) = pin

                Next
                ' True when neither numbered pad was found, which selects the plain input/output
                ' naming for three- and two-port devices.
                Dim noPortConnectedFlag As Boolean
                'has all the pins bee asigned to a port
                Select Case lookAtDevice.noOfPorts
                    Case DeviceClass.NumberOfPorts.FourPort
                        'four port device
                        If ((pinPort1Input And pinPort1Output And pinPort2Input And pinPort2Output) = False) Then
                            needConnection(deviceNum + 1) = True
                            If (pinPort1Input = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin0" & CStr(deviceNum + 1))
                            ElseIf (pinPort1Output = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin1" & CStr(deviceNum + 1))
                            ElseIf (pinPort2Input = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin2" & CStr(deviceNum + 1))
                            ElseIf (pinPort2Output = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin3" & CStr(deviceNum + 1))
                            End If
                        End If

                    Case DeviceClass.NumberOfPorts.ThreePort
                        'three port device
                        ' input2 belongs to both namings, so input1 and output1 alone choose them.
                        If (threePortOutput1 Or threePortInput1) Then
                            noPortConnectedFlag = False
                        Else : noPortConnectedFlag = True
                        End If
                        ' Numbered naming: input2, input1 and output1 are needed, reported as
                        ' pin4, pin5 and pin6. Example: device index 2 with only input1 and
                        ' output1 shows "pin43".
                        If (((threePortInput2 And threePortOutput1 And threePortInput1) = False) And (noPortConnectedFlag = False)) Then
                            needConnection(deviceNum + 1) = True
                            If (threePortInput2 = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin4" & CStr(deviceNum + 1))
                            ElseIf (threePortInput1 = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin5" & CStr(deviceNum + 1))
                            ElseIf (threePortOutput1 = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin6" & CStr(deviceNum + 1))
                            End If
                        ElseIf (((pinPort1Input And pinPort1Output And threePortInput2) = False) And (noPortConnectedFlag = True)) Then
                            ' Plain naming: input, output and input2 are needed, reported as pin0,
                            ' pin1 and pin2 like the four-port keys.
                            needConnection(deviceNum + 1) = True
                            If (pinPort1Input = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin0" & CStr(deviceNum + 1))
                            ElseIf (pinPort1Output = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin1" & CStr(deviceNum + 1))
                            ElseIf (threePortInput2 = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin2" & CStr(deviceNum + 1))
                            End If
                        End If
                    ' Same naming choice as for three ports: any input1 or output1 pad selects the
                    ' numbered pair, reported as pin22 and pin23; otherwise input and output are
                    ' needed and reported as pin0 and pin1.
                    Case DeviceClass.NumberOfPorts.TwoPort
                        'two port device
                        If (pinPort4Input Or pinPort4Output) Then
                            noPortConnectedFlag = False
                        Else : noPortConnectedFlag = True
                        End If
                        ' Example: a two-port device at index 0 with only an output1 pad sets
                        ' needConnection(1) and shows "pin221".
                        If (((pinPort4Input And pinPort4Output) = False) And (noPortConnectedFlag = False)) Then
                            needConnection(deviceNum + 1) = True
                            If (pinPort4Input = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin22" & CStr(deviceNum + 1))
                            ElseIf (pinPort4Output = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin23" & CStr(deviceNum + 1))
                            End If
                        ElseIf (((pinPort1Input And pinPort1Output) = False) And (noPortConnectedFlag = True)) Then
                            needConnection(deviceNum + 1) = True
                            If (pinPort1Input = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin0" & CStr(deviceNum + 1))
                            ElseIf (pinPort1Output = False) Then
                                ' pin is missing
                                ChartUtilities.ShowMessage("pin1" & CStr(deviceNum + 1))
                            End If
                        End If
                        'one port device
                    Case DeviceClass.NumberOfPorts.OnePort

                        ' A missing input is the only failure for a one-port device, reported as
                        ' pin0.
                        If ((pinPort1Input = False)) Then
                            ' pin is missing
                            needConnection(deviceNum + 1) = True
                            ChartUtilities.ShowMessage("pin0" & CStr(deviceNum + 1))
                        End If

                End Select
            Next

            Dim needToConnectFlag As Boolean

            needToConnectFlag = False
            ' Any flagged slot from 1 to noOfDevices makes the result True; the loop stops at the
            ' first one.
            For deviceNum = 0 To noOfDevices - 1
                If (needConnection(deviceNum + 1) = True) Then
                    needToConnectFlag = True
                    Exit For
                End If
            Next
            Return needToConnectFlag


        End Function


        ''' <summary>
        ''' Checks a footprint of up to three devices, numbered 0 to 2, each of which needs a pad
        ''' named input and one named output. Unlike the general check it reports both missing pads
        ''' of a device rather than only the first. Pads with other names but a device number in
        ''' range are left as they are. Returns True when any device up to the highest number seen
        ''' lacks a pad.
        ''' </summary>
        Public Function CheckFoootPrintHasAllConnectionsTrans_Mut(ByRef part As partObjectClass) As Boolean

            Dim pin As PadClass

            ' Flags per device number 0, 1 and 2; pads outside that range are never recorded here.
            Dim pinPort1Input(0 To 2) As Boolean
            Dim pinPort1Output(0 To 2) As Boolean
            Dim pinNum As String
            ' Starts at 0, so device 0 is always checked: a footprint with no input or output pads
            ' reports both as missing for device 1 and returns True.
            Dim maxDeviceNum As Integer
            Dim devicePortNum As Integer
            Dim needToConnectFlag As Boolean
            Dim needconnect(0 To 2) As Boolean

            Dim deviceTypeName As String = ""

            ' Inserted between the message key and the device number; for any other part type it
            ' stays empty, giving keys such as "pin41".
            If (_partType = PartTypeEnum.MutualInductors) Then
                deviceTypeName = "Transformer"
            ElseIf (_partType = PartTypeEnum.IdealTransformer) Then
                deviceTypeName = "Transformer"
            End If


            For devicePortNum = 0 To part.multipleDevice.padArray.padArrayList.Count - 1

                pin = part.multipleDevice.padArray.padArrayList(devicePortNum)
                pinNum = pin.portName.ToLower

                ' Only pads numbered 0 to 2 count, and maxDeviceNum grows to the highest of them,
                ' so a device number below it with no pads is reported as missing.
                If ((pinNum = "input" And ((pin.deviceNumber = 0) Or (pin.deviceNumber = 1) Or (pin.deviceNumber = 2)))) Then

                    pinPort1Input(pin.deviceNumber) = True
                    maxDeviceNum = Math.Max(maxDeviceNum, pin.deviceNumber)

                ElseIf ((pinNum = "output" And ((pin.deviceNumber = 0) Or (pin.deviceNumber = 1) Or (pin.deviceNumber = 2)))) Then
                    pinPort1Output(pin.deviceNumber) = True
                    maxDeviceNum = Math.Max(maxDeviceNum, pin.deviceNumber)
                Else
                    ' Pads outside 0 to 2 are set to -1 and written back below; in-range pads with
                    ' other names keep their number.
                    If ((pin.deviceNumber < 0) Or (pin.deviceNumber > 2)) Then
                        pin.deviceNumber = -1
                    End If
                End If

                part.multipleDevice.padArray.padArrayList(devicePortNum) = pin

            Next devicePortNum

            ' Both tests run for each device, so a device with neither pad gets two messages.
            For devicePortNum = 0 To maxDeviceNum


                If (pinPort1Input(devicePortNum) = False) Then
                    needconnect(devicePortNum) = True
                    ChartUtilities.ShowMessage("pin4" & deviceTypeName & CStr(devicePortNum + 1))

                End If
                ' Example: pads input 0, output 0 and input 1 give maxDeviceNum 1, so device 1
                ' misses output and "pin5Transformer2" is shown for a mutual-inductor part.
                If (pinPort1Output(devicePortNum) = False) Then
                    needconnect(devicePortNum) = True
                    ChartUtilities.ShowMessage("pin5" & deviceTypeName & CStr(devicePortNum + 1))
                End If

            Next devicePortNum

            needToConnectFlag = False

            ' Stops at the first flagged device; with every device complete the result stays
            ' False.
            For devicePortNum = 0 To maxDeviceNum
                If (needconnect(devicePortNum) = True) Then
                    needToConnectFlag = True
                    Exit For
                End If
            Next devicePortNum

            Return needToConnectFlag

        End Function


        ''' <summary>
        ''' Adds a device: after the user picks a file, a new DeviceClass entry is appended, named
        ''' after the file, filled by BoardOperations.ParseDeviceFile and shown as the current
        ''' device. Cancelling the dialog changes nothing.
        ''' </summary>
        Private Sub OpenFootPrintClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddDeviceButton.Click

            Dim addObj As New partObjectClass
            Dim addDevice As New DeviceClass(10, 4)
            OpenFileDialog1.Title = "AddDevice"
            OpenFileDialog1.FileName = Frmmain.footPrintName & Frmmain.footPrintPath
            If Me.OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Try
                    ' Defaults are set on addObj.part, a new part object that is not partObj.
                    BoardOperations.InitPartDefaults(addObj.part, "Components\Devices\")
                    ' The new device becomes current, and its 1-based number is also stored on
                    ' multipleDevice.
                    currentDeviceNumber = currentDeviceNumber + 1
                    partObj.multipleDevice.deviceNumber = currentDeviceNumber
                    Dim i As Integer = partObj.multipleDevice.deviceArray.Add(addDevice)
                    DeviceNumberTextBox.Text = CStr(partObj.multipleDevice.deviceNumber)
                    DeviceParametersTextBox.Text = ""
                    ' Reads the entry at deviceNumber - 1. That is the entry just added only when
                    ' currentDeviceNumber equalled the device count before the click, as it does
                    ' after adding or after stepping to the last device.
                    addDevice = partObj.multipleDevice.deviceArray(partObj.multipleDevice.deviceNumber - 1)
                    partObj.part.partType = Frmmain.Devicee
                    ' The chosen full path becomes the footprint name, which also feeds the
                    ' dialog's FileName on the next click.
                    Frmmain.footPrintName = OpenFileDialog1.FileName

                    ' extract the filename from the filepath

                    Dim i1 As Integer = Frmmain.footPrintName.Length
                    ' Scans back to the last backslash; i1 ends at its 1-based position. Example:
                    ' "C:\dev\a.s2p" is 12 long with its last backslash at 7, giving "a.s2p" and
                    ' "C:\dev\" with the trailing backslash. A name without a backslash is kept whole
                    ' with an empty location.
                    Do While i1 > 0 AndAlso Mid(Frmmain.footPrintName, i1, 1) <> "\"
                        i1 = i1 - 1
                    Loop
                    DeviceParametersTextBox.Text = Strings.Right(Frmmain.footPrintName, Frmmain.footPrintName.Length - i1)
                    partObj.part.fileName = DeviceParametersTextBox.Text
                    partObj.part.locationOfFile = Strings.Left(Frmmain.footPrintName, i1)

                    'set the name of the  device to the filename otherwise devices with the same name 
                    '(true for some manufacturers ) makes it difficult to distingushy between devices.
                    addDevice.name = partObj.part.fileName
                    addDevice.location = partObj.part.locationOfFile

                    'need to change file path save to device directory
                    ' this inly works if the footprint directory is a sub direcotory of the file directory. 
                    ' i.e a difficult to resolve
                    AppAccessors.Forms2.MainForm.fileLocation = partObj.part.locationOfFile
                    ' ParseDeviceFile gets the file name, its folder, the device and its 0-based
                    ' index.
                    BoardOperations.ParseDeviceFile(partObj.part.fileName, partObj.part.locationOfFile, addDevice, partObj.multipleDevice.deviceNumber - 1)
                    addDevice.deviceAdded = True
                    partObj.multipleDevice.deviceArray(partObj.multipleDevice.deviceNumber - 1) = addDevice
                    ' Clearing the flag lets ConvertToThreePortClick convert the newly added
                    ' device once.
                    convertDeviceflag = False

                    Frmmain.deviceAddedFlag = True
                Catch ex As Exception
                    ' An exception after the Add leaves the raised counter and the appended entry
                    ' in place.
                    ChartUtilities.ShowErrorMessage("AddDeviceButtonclick_Error", ex)
                End Try

            End If
        End Sub



        ''' <summary>
        ''' Steps forward one device and shows its name. Example: with three devices and device 3
        ''' shown, the number goes to 4 and is set back to 3.
        ''' </summary>
        Private Sub NextDeviceClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceUpButton.Click
            Try
                Dim tmpDevice As DeviceClass = Nothing

                currentDeviceNumber = currentDeviceNumber + 1
                ' Stops at the last device. With no devices the number becomes 0 and no lookup is
                ' made.
                If (currentDeviceNumber > partObj.multipleDevice.deviceArray.Count) Then
                    currentDeviceNumber = partObj.multipleDevice.deviceArray.Count
                End If
                DeviceNumberTextBox.Text = CStr(currentDeviceNumber)
                If (partObj.multipleDevice.deviceArray.Count <> 0) Then
                    tmpDevice = partObj.multipleDevice.deviceArray(currentDeviceNumber - 1)
                    DeviceParametersTextBox.Text = tmpDevice.name
                End If
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("DeviceUpButtonclick_Error", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Steps back one device; when currentDeviceNumber is 0, meaning no device, the click does
        ''' nothing.
        ''' </summary>
        Private Sub PreviousDeviceClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceDownButton.Click
            Try

                Dim tmpDevice As DeviceClass

                If (currentDeviceNumber <> 0) Then
                    currentDeviceNumber = currentDeviceNumber - 1
                    ' Stops at 1, so pressing at device 1 keeps it shown.
                    If (currentDeviceNumber < 1) Then
                        currentDeviceNumber = 1
                    End If
                    DeviceNumberTextBox.Text = CStr(currentDeviceNumber)

                    tmpDevice = partObj.multipleDevice.deviceArray(currentDeviceNumber - 1)
                    DeviceParametersTextBox.Text = tmpDevice.name
                End If
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("DeviceDownButtonclick_Error", ex)
            End Try
        End Sub


        ''' <summary>
        ''' Removes the device whose number is shown in DeviceNumberTextBox, then lowers the current
        ''' number by one, clamped at 0, without showing the new current device's name. Example:
        ''' with three devices and 2 shown, index 1 is removed and 1 becomes current with an empty
        ''' parameters box.
        ''' </summary>
        Private Sub DeleteDeviceClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveDeviceButton.Click
            Try

                If (currentDeviceNumber <> 0) Then
                    ' The index comes from the text box, not from currentDeviceNumber; a number
                    ' outside the list makes RemoveAt throw, which the Catch below reports.
                    partObj.multipleDevice.deviceArray.RemoveAt(BoardOperations.ParseIntOrZero(DeviceNumberTextBox.Text) - 1)
                    currentDeviceNumber = currentDeviceNumber - 1
                    If (currentDeviceNumber < 0) Then
                        currentDeviceNumber = 0
                    End If
                    ' Keeps multipleDevice.deviceNumber equal to the current number, which
                    ' ConvertTo3Port and the add handler use as the 1-based index.
                    partObj.multipleDevice.deviceNumber = currentDeviceNumber
                    DeviceNumberTextBox.Text = CStr(currentDeviceNumber)
                    DeviceParametersTextBox.Text = ""
                End If
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("DeviceRemoveButtonclick_Error", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Replaces the device at multipleDevice.deviceNumber - 1 with a three-port version built
        ''' by ConvertTo3Port, and updates the port-count box and menu check. It beeps instead when
        ''' there are no devices, or when convertDeviceflag shows a conversion has already been done
        ''' since the last add.
        ''' </summary>
        Private Sub ConvertToThreePortClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortToolStripMenuItem.Click
            Dim tmpDevice As DeviceClass

            Try
                If ((partObj.multipleDevice.deviceArray.Count <> 0) And (convertDeviceflag = False)) Then
                    tmpDevice = ConvertTo3Port()
                    ' The flag is set before the result is used. If ConvertTo3Port returned
                    ' Nothing after its own error message, the next line throws, the Catch reports
                    ' it, and the flag stays True.
                    convertDeviceflag = True
                    tmpDevice.noOfPorts = DeviceClass.NumberOfPorts.ThreePort
                    tmpDevice.noOfNodes = 3
                    NumberOfPortsTextBox.Text = CStr(3)
                    EBCSGDLabel.Text = "ESDString"
                    ClearEbcsgdChecks()
                    PortToolStripMenuItem.Checked = True
                    ' The three-port device replaces the four-port entry at the same index.
                    partObj.multipleDevice.deviceArray(partObj.multipleDevice.deviceNumber - 1) = tmpDevice


                Else
                    Beep()
                End If
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("PortToolStripMenuItemClick_Error", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Builds a new three-port device from the device at multipleDevice.deviceNumber - 1
        ''' without changing that device. For every frequency point it reads columns 1 to 4 of the
        ''' source's sParameters, derives nine complex values and writes them to columns 1 to 9,
        ''' carrying the frequency in column 0. On any exception it shows an error and returns
        ''' Nothing, which callers must check.
        ''' </summary>
        Public Function ConvertTo3Port() As DeviceClass
            Try

                'converts 4 port singled ended meaures S paremeters to 3 port S parameters
                Dim tmp4Port As DeviceClass
                Dim tmp3Port As New DeviceClass(10, 4)
                Dim s21 As ComplexNumbersModule.ComplexNumber
                Dim s11 As ComplexNumbersModule.ComplexNumber
                Dim s31 As ComplexNumbersModule.ComplexNumber
                Dim s41 As ComplexNumbersModule.ComplexNumber
                Dim s12 As ComplexNumbersModule.ComplexNumber
                Dim s22 As ComplexNumbersModule.ComplexNumber
                Dim s32 As ComplexNumbersModule.ComplexNumber
                Dim s42 As ComplexNumbersModule.ComplexNumber
                Dim temp1 As ComplexNumbersModule.ComplexNumber
                Dim temp2 As ComplexNumbersModule.ComplexNumber
                Dim temp As ComplexNumbersModule.ComplexNumber
                Dim sum As ComplexNumbersModule.ComplexNumber
                Dim coeff As ComplexNumbersModule.ComplexNumber
                Dim line As ComplexNumbersModule.ComplexNumber
                Dim one As ComplexNumbersModule.ComplexNumber

                one.re = 1.0
                one.im = 0.0
                tmp4Port = partObj.multipleDevice.deviceArray(partObj.multipleDevice.deviceNumber - 1)

                tmp3Port.location = tmp4Port.location
                tmp3Port.name = tmp4Port.name

                ' Only name and location are copied from the source; the caller sets the port
                ' count.
                tmp3Port.Redimension(tmp4Port.noOfPoints, 9)
                tmp3Port.deviceAdded = True
                ' for each frequency point
                Dim i As Integer
                ' Runs to noOfPoints inclusive, so noOfPoints + 1 rows are read and written.
                For i = 0 To tmp4Port.noOfPoints
                    ' (4 port P c(I,J)= Sum(S21,S11,S31,S41)/4)
                    ' S11c = 2.0/(1.0+c) - 1.0

                    '  Sum(S21,S11,S31,S41)
                    sum.re = 0.0
                    sum.im = 0.0
                    Dim j As Integer
                    Dim k As Integer
                    Dim l As Integer

                    ' The nested loops only step j through 1, 2, 3 and 4, adding the four source
                    ' columns into sum.
                    j = 1
                    For k = 1 To 2
                        For l = 1 To 2
                            line.re = tmp4Port.sParameters(i, j).real
                            line.im = tmp4Port.sParameters(i, j).imaginary
                            sum = ComplexNumbersModule.ComplexAdd(sum, line)
                            j = j + 1
                        Next
                    Next
                    'sum/4.0
                    temp.re = 4.0
                    temp.im = 0.0
                    ' coeff = sum / (4 - sum); a sum equal to 4 makes this divisor zero.
                    temp1 = ComplexNumbersModule.ComplexSub(temp, sum)
                    coeff = ComplexNumbersModule.ComplexDiv(sum, temp1)

                    ' Sijc = (1+s11)/2
                    ' Sijc = Sjic
                    temp.re = (1.0 + coeff.re) / 2
                    temp.im = (coeff.im) / 2

                    line.re = tmp4Port.sParameters(i, 2).real
                    line.im = tmp4Port.sParameters(i, 2).imaginary

                    temp2 = ComplexNumbersModule.ComplexSub(one, line)
                    line.re = tmp4Port.sParameters(i, 4).real
                    line.im = tmp4Port.sParameters(i, 4).imaginary

                    temp2 = ComplexNumbersModule.ComplexSub(temp2, line)

                    ' s21 = temp * (1 - col2 - col4), using source columns 2 and 4.
                    s21 = ComplexNumbersModule.ComplexMult(temp, temp2)
                    line.re = tmp4Port.sParameters(i, 3).real
                    line.im = tmp4Port.sParameters(i, 3).imaginary

                    temp2 = ComplexNumbersModule.ComplexSub(one, line)
                    line.re = tmp4Port.sParameters(i, 4).real
                    line.im = tmp4Port.sParameters(i, 4).imaginary
                    temp2 = ComplexNumbersModule.ComplexSub(temp2, line)

                    ' s31 = temp * (1 - col3 - col4).
                    s31 = ComplexNumbersModule.ComplexMult(temp, temp2)
                    'S41' = S11'  S21'/(1+c)
                    sum = ComplexNumbersModule.ComplexMult(s31, s21)

                    temp1 = ComplexNumbersModule.ComplexAdd(one, coeff)
                    ' temp = s31 * s21 / (1 + coeff); a coeff equal to -1 makes this divisor zero.
                    temp = ComplexNumbersModule.ComplexDiv(sum, temp1)
                    line.re = tmp4Port.sParameters(i, 4).real
                    line.im = tmp4Port.sParameters(i, 4).imaginary

                    'S12' = S42+S12'=S14+S11' S41'
                    s12 = ComplexNumbersModule.ComplexAdd(line, temp)

                    'S22' = 1-S11'-S21'

                    temp2 = ComplexNumbersModule.ComplexSub(one, s31)
                    ' s22 = 1 - s31 - coeff; this and the values below are each 1 minus two
                    ' others, which fixes the row sums of the output.
                    s22 = ComplexNumbersModule.ComplexSub(temp2, coeff)

                    'S32' = 1-S11'-S31'
                    temp2 = ComplexNumbersModule.ComplexSub(one, coeff)
                    s32 = ComplexNumbersModule.ComplexSub(temp2, s21)

                    'S42' = 1-S11'-S41'
                    temp2 = ComplexNumbersModule.ComplexSub(one, s12)
                    s42 = ComplexNumbersModule.ComplexSub(temp2, s21)

                    'This is just S13, S23, S33 and S42 again but view from a different port (may make it
                    'clearer but total overkill)
                    temp2 = ComplexNumbersModule.ComplexSub(one, s12)
                    ' s11 = 1 - s12 - s31, so s11 + s12 + s31 is exactly 1.
                    s11 = ComplexNumbersModule.ComplexSub(temp2, s31)

                    temp2 = ComplexNumbersModule.ComplexSub(one, s11)
                    ' s41 = 1 - s11 - s32, built from values already derived above.
                    s41 = ComplexNumbersModule.ComplexSub(temp2, s32)

                    'copy all the Sparameters over
                    tmp3Port.sParameters(i, 0).frequency = tmp4Port.sParameters(i, 0).frequency
                    ' Column 0 carries the source frequency into both its frequency and mag
                    ' fields.
                    tmp3Port.sParameters(i, 0).mag = tmp4Port.sParameters(i, 0).frequency
                    ' Output layout per point: columns 1-3 hold s41, s42, s22; columns 4-6 hold
                    ' s11, s12, s31; columns 7-9 hold s32, s21, coeff. Each group adds to 1 + 0j
                    ' before rounding to Single. Example: four zero source columns give coeff 0,
                    ' temp 0.5, s21 = s31 = 0.5, s12 = 0.25, and groups (0.25, 0.25, 0.5), (0.25,
                    ' 0.25, 0.5), (0.5, 0.5, 0).
                    tmp3Port.sParameters(i, 1).real = CSng(s41.re)
                    tmp3Port.sParameters(i, 1).imaginary = CSng(s41.im)

                    tmp3Port.sParameters(i, 2).real = CSng(s42.re)
                    tmp3Port.sParameters(i, 2).imaginary = CSng(s42.im)
                    tmp3Port.sParameters(i, 3).real = CSng(s22.re)
                    tmp3Port.sParameters(i, 3).imaginary = CSng(s22.im)

                    tmp3Port.sParameters(i, 4).real = CSng(s11.re)
                    tmp3Port.sParameters(i, 4).imaginary = CSng(s11.im)
                    tmp3Port.sParameters(i, 5).real = CSng(s12.re)
                    tmp3Port.sParameters(i, 5).imaginary = CSng(s12.im)

                    tmp3Port.sParameters(i, 6).real = CSng(s31.re)
                    tmp3Port.sParameters(i, 6).imaginary = CSng(s31.im)
                    tmp3Port.sParameters(i, 7).real = CSng(s32.re)
                    tmp3Port.sParameters(i, 7).imaginary = CSng(s32.im)

                    tmp3Port.sParameters(i, 8).real = CSng(s21.re)
                    tmp3Port.sParameters(i, 8).imaginary = CSng(s21.im)
                    tmp3Port.sParameters(i, 9).real = CSng(coeff.re)
                    tmp3Port.sParameters(i, 9).imaginary = CSng(coeff.im)
                Next
                ' The finished device is passed to FillDeviceMagLog before it is returned.
                FillDeviceMagLog(tmp3Port)
                Return tmp3Port
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("DeviceConvertpartto3portButtonclick_Error", ex)
                Return Nothing
            End Try

        End Function

    End Class
End Namespace

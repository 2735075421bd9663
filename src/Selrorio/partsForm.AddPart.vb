' Handles the Add button of the parts form. It builds a new partObjectClass from the UI fields for
' the part type selected in partsSelectListBox, checks its dimensions, formats a one-line
' description string, and then either appends the part to Frmmain.parts and both parts list boxes
' or, in replace mode, overwrites the selected entry. Part numbering is shared with Frmmain
' through pNumber, pNumberOld and unusedpartsNumbers, so a snapshot of them is taken first and the
' failure paths and the exception handler write it back. Two local flags decide the outcome:
' result2 marks failed input or validation, and lengthy marks a part that must not be stored. When
' replacing, the placed copies on boardComponentsTop are then rebuilt from the new part.
Option Compare Text
Option Strict Off
Option Explicit On

Imports PartLayout

Namespace Selrorio
Partial Public Class partsForm
    Inherits System.Windows.Forms.Form
#Region "add lumped parts"

#Region "add button - adds current part that's described in the Lumped parts UI in the main display"
    ''' <summary>
    ''' Runs the whole add-or-replace flow for one click. Each Select branch fills partTempForm and
    ''' circuitString, or sets result2 or lengthy. A common block after the Select then stores every
    ''' part except devices and antennas, which their own branch stores inside its loop. Replace
    ''' mode finally pushes the new part onto matching board copies, and
    ''' BoardOperations.ResetCollisionNodes runs at the end of any run that does not throw.
    ''' </summary>
    Private Sub AddSelectedPart(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddButton.Click

        ' lengthy blocks storing even while result2 stays False, for example when length2 exceeds
        ' length, a device footprint is not added, or no footprint is chosen. Branches that set
        ' only lengthy restore the numbering themselves, because the rollback after the Select
        ' runs only when result2 is True.
        Dim lengthy As Boolean
        ' h1, w1 and w2 hold the diagonal and taper dimensions that cases 11 and 12 check and
        ' print after their Select branches. A Single that a branch never assigns stays 0.
        Dim h1 As Single
        Dim w1 As Single
        Dim w2 As Single

        ' Every exception thrown inside the branches goes to the Catch at the end, which restores
        ' the numbering snapshot.
        Try
            ' result2 is True when input or validation failed. It blocks storing and triggers the
            ' numbering rollback after the Select.
            Dim result2 As Boolean

            ' circuitString becomes the text shown for the part in both parts list boxes.
            Dim circuitString As String = ""
            Dim arrPos As Frmmain.PortNode = Nothing
            Dim partTempForm As New partObjectClass
            Dim complexString As String

            ' Cleared at the very start of every click, and no path below sets it back, including
            ' failed and aborted adds.
            Frmmain.savedFlag = False
            ' Takes a copy of Frmmain.unusedpartsNumbers. Every restore block below clears the
            ' live list and refills it from this copy, value by value.
            oldUnusedpartsNumbers.Clear()
            result2 = False
            pNumber = Frmmain.pNumber
            ' oldpNumber is captured before FindNextpartNumber can move Frmmain.pNumber, so
            ' failures can return to it.
            oldpNumber = pNumber

            Dim x1, pNum As Integer
            For x1 = 0 To Frmmain.unusedpartsNumbers.Count - 1
                pNum = Frmmain.unusedpartsNumbers(x1)
                oldUnusedpartsNumbers.Add(pNum)
            Next

            ' Replace mode reuses the number of the part selected in the list, so no new number is
            ' drawn. textInput then keeps the value it held before this click.
            If replaceFlag Then
                pNumber = partsListBoxSelectedNumber
            Else
                ' FindNextpartNumber must run before Frmmain.pNumber is read on the next line,
                ' which picks up the number it chose.
                FindNextpartNumber()
                pNumber = Frmmain.pNumber
                textInput = PortNumberTextBox.Text
            End If

            ' A fresh part starts with both copper-pour layer flags off. Cases that replace
            ' partTempForm with another object, such as the device loop, do not keep these
            ' assignments.
            partTempForm.part.topCopperPourFlag = False
            partTempForm.part.bottomCopperPourFlag = False
            ' The list index selects the part kind. The constants assigned below give the mapping:
            ' 0 lumped, 1 FillInRestOfCurrentpart, 2 coupled microstrip, 3 Openn, 4 Closedd, 5
            ' port, 6 junction, 7 and 14 device or antenna, 8 radial stub, 9 vias, 10 wire, 11
            ' diagonal, 12 taper, 13 label, 15 ideal transformer, 16 mutual inductors, and -1 when
            ' nothing is selected.
            Select Case Me.partsSelectListBox.SelectedIndex

                Case 0
                    ' The Boolean from doLumped is used directly as the failure flag. True skips
                    ' the whole branch and leads to the numbering rollback after the Select.
                    result2 = doLumped(LumpedTextBox.Text, True)
                    If Not result2 Then
                        FillInBlanksOfCurrentpart(partTempForm)
                        ' Frmmain.lumped is loaded with the selected footprint and the parsed
                        ' width, length and second width. The copies below read its fields back,
                        ' so this call must come first.
                        BoardOperations.SetLumpedDimensions(CStr(LumpedComboBox.SelectedItem), BoardOperations.ParseFloatOrZero(WidthTextBox.Text), BoardOperations.ParseFloatOrZero(LengthTextBox.Text), BoardOperations.ParseFloatOrZero(Width2TextBox.Text))

                        partTempForm.part.footPrint = Frmmain.lumped.footPrint
                        partTempForm.part.footPrintSelectedIndex = LumpedComboBox.SelectedIndex
                        Frmmain.lumped.partNumber = pNumber
                        partTempForm.part.partTypeNumber = pNumber
                        partTempForm.part.value = Frmmain.lumped.value
                        partTempForm.part.width = Frmmain.lumped.width
                        partTempForm.part.length = Frmmain.lumped.length
                        partTempForm.part.length2 = Frmmain.lumped.length2
                        ' A second length larger than the main length is rejected. For example,
                        ' length 2.0 with length2 2.5 shows the message and sets both result2 and
                        ' lengthy, while the rest of the branch still fills the part.
                        If Frmmain.lumped.length2 > Frmmain.lumped.length Then
                            ChartUtilities.ShowMessage(ResourceStrings.GetString(54351))
                            result2 = True
                            lengthy = True

                        End If
                        ' This type is overwritten by Frmmain.Lumpedd a few lines below.
                        partTempForm.part.partType = Frmmain.lumped.type

                        partTempForm.part.prefixLetter = Frmmain.lumped.prefixLetter
                        partTempForm.part.valueImaginary = Frmmain.lumped.valueImaginary
                        partTempForm.part.RCL = Frmmain.lumped.RCL
                        ' A zero prefix is stored as 1 and any other prefix is kept, so
                        ' lumped.prefix 0 gives 1 and 1000 gives 1000.
                        If Frmmain.lumped.prefix = 0 Then
                            partTempForm.part.prefix = 1
                        Else
                            partTempForm.part.prefix = Frmmain.lumped.prefix
                        End If
                        partTempForm.part.numberOfPorts = 2
                        partTempForm.part.partType = Frmmain.Lumpedd
                        ' SetBottomRightPos runs before rightPos and bottomPos are copied, so the
                        ' part receives the positions it computes.
                        Dim result1 As Boolean = Frmmain.lumped.SetBottomRightPos()

                        partTempForm.part.positionBottomRight.x = Frmmain.lumped.rightPos
                        partTempForm.part.positionBottomRight.y = Frmmain.lumped.bottomPos
                        ' The complex value text is built after value, valueImaginary, prefix and
                        ' RCL are on the part.
                        complexString = ReturnComplexString(partTempForm)

                        ' An infinite width or length shows a message and sets result2. Only the
                        ' first failing check reports, and only a finite pair reaches a
                        ' description string.
                        If Double.IsInfinity(partTempForm.part.width) Then

                            ChartUtilities.ShowMessage(ResourceStrings.GetString(73628))
                            result2 = True
                        ElseIf Double.IsInfinity(partTempForm.part.length) Then
                            ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                            result2 = True
                        ElseIf Frmmain.lumped.footPrint = ResourceStrings.GetString(11660) Then
                            circuitString = CStr(pNumber) & ResourceStrings.GetString(21525) & textInput & ResourceStrings.GetString(73763) & complexString & ResourceStrings.GetString(7947) & CStr(partTempForm.part.width * 1000.0F) & ResourceStrings.GetString(21024) & CStr(partTempForm.part.length * 1000.0F) & ResourceStrings.GetString(73772)
                        Else
                            Dim s As String
                            ' The footprint name is not repeated when the typed text already
                            ' contains it. Because Contains is case-sensitive, a match that
                            ' differs only in letter case still adds the name.
                            If textInput.Contains(CStr(LumpedComboBox.SelectedItem)) Then
                                s = ""
                            Else
                                s = CStr(LumpedComboBox.SelectedItem)
                            End If
                            circuitString = CStr(pNumber) & ResourceStrings.GetString(21525) & textInput & ResourceStrings.GetString(73763) & complexString & ResourceStrings.GetString(7947) & s & ResourceStrings.GetString(7947) & CStr(partTempForm.part.width * 1000.0F) & ResourceStrings.GetString(21024) & CStr(partTempForm.part.length * 1000.0F) & ResourceStrings.GetString(73772)
                        End If
                        ' Text offsets are computed last, from the finished part and its RCL
                        ' string.
                        DoStringOffsets(partTempForm.part, partTempForm.part.RCL)
                    End If

                Case 1

                    FillInBlanksOfCurrentpart(partTempForm)
                    ' FillInRestOfCurrentpart both completes the part and returns its description.
                    ' A return equal to resource string 73663 is treated as failure.
                    circuitString = FillInRestOfCurrentpart(partTempForm, pNumber)
                    If circuitString = ResourceStrings.GetString(73663) Then
                        result2 = True
                    End If
                Case 2
                    FillInBlanksOfCurrentpart(partTempForm)
                    partTempForm.part.partTypeNumber = pNumber
                    ' The impedances, coupling, type, theta and effective permittivities come from
                    ' MainForm.microCoupled as it currently stands, so it must already hold values
                    ' for the shown dimensions.
                    partTempForm.part.zoe = My.Forms.MainForm.microCoupled.EvenImpedance
                    partTempForm.part.zoo = My.Forms.MainForm.microCoupled.OddImpedance
                    partTempForm.part.Zo = My.Forms.MainForm.microCoupled.CharacteristicImpedance
                    partTempForm.part.coupling = My.Forms.MainForm.microCoupled.coupling
                    ' Text-box dimensions are divided by 1000 for storage, so "1.5" becomes
                    ' 0.0015. The description multiplies them by 1000 again.
                    partTempForm.part.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) / 1000
                    partTempForm.part.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000

                    ' This type stands only until the checks pass, when it is replaced by
                    ' Frmmain.Microstripcoupledd.
                    partTempForm.part.partType = My.Forms.MainForm.microCoupled.type

                    partTempForm.part.theta = My.Forms.MainForm.microCoupled.theta
                    partTempForm.part.separation = BoardOperations.ParseFloatOrZero(sTextBox.Text) / 1000 'spacing between microstrips
                    partTempForm.part.Ereff = My.Forms.MainForm.microCoupled.Ereff
                    ' The typed design frequency is scaled by Frmmain.frequencyRange. Cases 6, 8
                    ' and 9 do the same.
                    partTempForm.part.designFrequency = (BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange)
                    partTempForm.part.EreffEven = My.Forms.MainForm.microCoupled.EreffEven
                    partTempForm.part.EreffOdd = My.Forms.MainForm.microCoupled.EreffOdd
                    ' A coupled pair has four ports.
                    partTempForm.part.numberOfPorts = 4

                    ' Six quantities are checked for infinity in order, and the first infinite one
                    ' decides the message.
                    If Double.IsInfinity(partTempForm.part.width) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73628))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.length) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.zoe) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73791))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.zoo) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73822))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.coupling) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73853))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.separation) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73894))
                        result2 = True
                    Else
                        partTempForm.part.partType = Frmmain.Microstripcoupledd
                        ' CInt(x * 100) / 100 rounds to two decimals, with CInt rounding to the
                        ' nearest value. For example, zoe 50.456 gives CInt(5045.6) = 5046, which
                        ' prints as 50.46, and a width of 0.0015 gives 1.5.
                        circuitString = CStr(pNumber) & ResourceStrings.GetString(21068) & CStr(CInt(partTempForm.part.zoe * 100) / 100) & ResourceStrings.GetString(21000) & CStr(CInt(100 * partTempForm.part.zoo) / 100) & ResourceStrings.GetString(21000) & CStr(CInt(100 * partTempForm.part.coupling) / 100) & ResourceStrings.GetString(73939) & CStr(CInt(100 * partTempForm.part.width * 1000.0F) / 100) & ResourceStrings.GetString(21024) & CStr(CInt(100 * partTempForm.part.length * 1000.0F) / 100) & ResourceStrings.GetString(21083) & CStr(CInt(100 * partTempForm.part.separation * 1000.0F) / 100) & ResourceStrings.GetString(73948)
                    End If
                Case 3

                    FillInBlanksOfCurrentpart(partTempForm)
                    ' An open end has a fixed description made of the part number and a resource
                    ' string.
                    circuitString = CStr(pNumber) & ResourceStrings.GetString(73977)
                    partTempForm.part.partTypeNumber = pNumber
                    partTempForm.part.partType = Frmmain.Openn
                    partTempForm.part.rotation = 1
                    partTempForm.part.numberOfPorts = 1
                    ' Terminal-like parts get a fixed square of 16 * xScale / 1000. With xScale 10
                    ' that is 0.16 for both length and width.
                    partTempForm.part.length = 16 * Frmmain.xScale / 1000
                    partTempForm.part.width = 16 * Frmmain.xScale / 1000
                    partTempForm.part.orientationVertical = True
                    ' The current board size is copied onto the part as its clipboard circuit
                    ' size.
                    partTempForm.part.clipBoardCircuitWidth = Frmmain.circuitBoardWidth
                    partTempForm.part.clipBoardCircuitHeight = Frmmain.circuitBoardHeight
                Case 4

                    FillInBlanksOfCurrentpart(partTempForm)
                    ' A closed end has rotation 5, where the open end uses rotation 1, and
                    ' otherwise matches it.
                    circuitString = CStr(pNumber) & ResourceStrings.GetString(74004)
                    partTempForm.part.partTypeNumber = pNumber
                    partTempForm.part.partType = Frmmain.Closedd
                    partTempForm.part.rotation = 5
                    partTempForm.part.numberOfPorts = 1
                    partTempForm.part.length = 16 * Frmmain.xScale / 1000
                    partTempForm.part.width = 16 * Frmmain.xScale / 1000
                    partTempForm.part.orientationVertical = True
                    partTempForm.part.clipBoardCircuitWidth = Frmmain.circuitBoardWidth
                    partTempForm.part.clipBoardCircuitHeight = Frmmain.circuitBoardHeight

                Case 5

                    ' Non-numeric port text goes to the final Else, which sets result2 without a
                    ' message.
                    If IsNumeric(PortNumberTextBox.Text) Then
                        ' The port is added only when ContainsPortNumber returns False for the
                        ' typed number. A True result sets result2 and restores the numbering.
                        If BoardOperations.ContainsPortNumber(Frmmain.parts, BoardOperations.ParseIntOrZero(PortNumberTextBox.Text), ResourceStrings.GetString(36015)) = False Then
                            If replaceFlag Then
                                ' In replace mode the existing port entry is removed through
                                ' portNodeData before the new one is built.
                                BoardOperations.RemovePortPart(Frmmain.parts, Frmmain.portNodeData)
                            End If

                            FillInBlanksOfCurrentpart(partTempForm)
                            partTempForm.part.portNumber(1) = BoardOperations.ParseIntOrZero(PortNumberTextBox.Text)
                            circuitString = CStr(pNumber) & ResourceStrings.GetString(74053) & PortNumberTextBox.Text
                            partTempForm.part.partTypeNumber = pNumber
                            partTempForm.part.partType = Frmmain.Portt
                            partTempForm.part.rotation = 5
                            partTempForm.part.orientationVertical = True
                            partTempForm.part.numberOfPorts = 1
                            partTempForm.part.length = 16 * Frmmain.xScale / 1000
                            partTempForm.part.width = 16 * Frmmain.xScale / 1000
                            partTempForm.part.clipBoardCircuitWidth = Frmmain.circuitBoardWidth
                            partTempForm.part.clipBoardCircuitHeight = Frmmain.circuitBoardHeight
                            My.Forms.MainForm.ss = PortNumberTextBox.Text
                            ' The port number goes into portArrayList before both S-parameter
                            ' stores are resized, so the port count passed to Redimention includes
                            ' the new port.
                            Frmmain.portArrayList.Add(partTempForm.part.portNumber(1))
                            Frmmain.SParameterData.Redimention(My.Forms.MainForm.NoOfPointsTextBox.Text, Frmmain.portArrayList.Count, False, False)
                            Frmmain.FDTDSParameterData.Redimention(My.Forms.MainForm.NoOfPointsTextBox.Text, Frmmain.portArrayList.Count, False, False)

                            ' FindNextPortNodeCounter runs before portNodeCounter is read into the
                            ' new PortNode.
                            FindNextPortNodeCounter()
                            arrPos.arrayPosition = My.Forms.MainForm.portNodeCounter
                            arrPos.portNo = PortNumberTextBox.Text
                            Frmmain.portNodeData.Add(arrPos)

                            ' Hue is reset to 0 before the plot array list is rebuilt from the
                            ' S-parameter data and port nodes.
                            Frmmain.Hue = 0.0#
                            FillThePlotArrayList(Frmmain.SParameterData, Frmmain.portNodeData)

                            'add 1 to Port Number Text Box

                            PortNumberTextBox.Text = CInt(PortNumberTextBox.Text) + 1
                        Else
                            ' This rollback also sets Frmmain.pNumberOld. The block after the
                            ' Select repeats it because result2 is True.
                            result2 = True

                            Frmmain.pNumberOld = oldpNumber
                            pNumber = oldpNumber
                            Frmmain.unusedpartsNumbers.Clear()
                            Dim y1 As Integer
                            For y1 = 0 To oldUnusedpartsNumbers.Count - 1
                                pNum = oldUnusedpartsNumbers(y1)
                                Frmmain.unusedpartsNumbers.Add(pNum)
                            Next

                        End If
                    Else
                        result2 = True
                    End If
                Case 6

                    FillInBlanksOfCurrentpart(partTempForm)
                    If Double.IsInfinity(partTempForm.part.width) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73628))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.length) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                        result2 = True
                    Else
                        ' The junction description uses the width and length text exactly as
                        ' typed, without parsing or rounding.
                        circuitString = CStr(pNumber) & ResourceStrings.GetString(74090) & (WidthTextBox.Text) & ResourceStrings.GetString(14931) & (LengthTextBox.Text) & ResourceStrings.GetString(14940)
                    End If
                    partTempForm.part.partTypeNumber = pNumber
                    partTempForm.part.partType = Frmmain.Junctionn
                    partTempForm.part.numberOfPorts = 4
                    ' Junction dimensions are stored in the same divide-by-1000 form as the other
                    ' cases.
                    partTempForm.part.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) / 1000
                    partTempForm.part.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000
                    partTempForm.part.orientationVertical = False
                    partTempForm.part.discontinuityModelFlag = False
                    ' A junction is stored with cornerFlag set and discontinuityModelFlag cleared.
                    partTempForm.part.cornerFlag = True


                    partTempForm.part.designFrequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange

                ' Devices and antennas share one branch. Index 7 produces Frmmain.Devicee and
                ' index 14 produces Frmmain.Antennaa.
                Case 7, 14
                    'add new device****************************************************

                    If Frmmain.devicePartArrayList.Count <> 0 Then
                        ' A device file name and Frmmain.device.deviceAdded are both required.
                        ' Otherwise the Else branch below reports which one is missing.
                        If DeviceTextBox.Text <> "" And Frmmain.device.deviceAdded Then

                            deviceButtonClickFlag = False
                            ' The device and footprint buttons are re-enabled once an add
                            ' proceeds.
                            DeviceButton.Enabled = True
                            FootPrintButton.Enabled = True
                            FillInBlanksOfCurrentpart(partTempForm)
                            partTempForm.multipleDevice.deviceArray.Clear()
                            Dim deviceNo As Integer
                            ' Each entry in devicePartArrayList is processed and stored
                            ' separately. partTempForm is rebound to each entry, so the object
                            ' filled before the loop is not the one stored.
                            For deviceNo = 0 To Frmmain.devicePartArrayList.Count - 1
                                partTempForm = Frmmain.devicePartArrayList(deviceNo)
                                ' Without a footprint, the part's device list is reset to just
                                ' Frmmain.device, and its size is taken from the width and length
                                ' text divided by 1000.
                                If Not (footPrintSelectedFlag) Then
                                    partTempForm.multipleDevice.deviceArray.Clear()
                                    partTempForm.multipleDevice.deviceArray.Add(Frmmain.device)
                                    partTempForm.part.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) / 1000
                                    partTempForm.part.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000
                                ElseIf Not (Frmmain.deviceAddedFlag) Then
                                    ChartUtilities.ShowMessage(ResourceStrings.GetString(74111))
                                    pNumber = oldpNumber
                                    Frmmain.unusedpartsNumbers.Clear()
                                    Dim y1 As Integer
                                    For y1 = 0 To oldUnusedpartsNumbers.Count - 1
                                        pNum = oldUnusedpartsNumbers(y1)
                                        Frmmain.unusedpartsNumbers.Add(pNum)
                                    Next
                                    lengthy = True
                                End If

                                If lengthy = False Then
                                    Dim deviceString As String
                                    If (partsSelectListBox.SelectedIndex = 7) Then
                                        partTempForm.part.partType = Frmmain.Devicee
                                        deviceString = ResourceStrings.GetString(39200)
                                    Else
                                        partTempForm.part.partType = Frmmain.Antennaa
                                        deviceString = ResourceStrings.GetString(74238)
                                    End If

                                    If Double.IsInfinity(partTempForm.part.width) Then

                                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73628))
                                        result2 = True

                                    ElseIf Double.IsInfinity(partTempForm.part.length) Then
                                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                                        result2 = True
                                    Else
                                        ' Width and length are scaled by 1000, turned into text,
                                        ' parsed again and passed through RoundToThousandth before
                                        ' being printed.
                                        circuitString = CStr(pNumber) & deviceString & DeviceTextBox.Text & ResourceStrings.GetString(7947) & CStr(PartPlacement.RoundToThousandth(BoardOperations.ParseFloatOrZero(CStr(partTempForm.part.width * 1000.0F)))) & ResourceStrings.GetString(7950) & CStr(PartPlacement.RoundToThousandth(BoardOperations.ParseFloatOrZero(CStr(partTempForm.part.length * 1000.0F)))) & ResourceStrings.GetString(7957)
                                    End If

                                    partTempForm.part.partTypeNumber = pNumber
                                    ' The part's RCL field holds the LumpedTextBox text.
                                    partTempForm.part.RCL = LumpedTextBox.Text
                                    ' Device parts take their design frequency from
                                    ' Frmmain.componentSweepfreq, not from the design frequency
                                    ' text box.
                                    partTempForm.part.designFrequency = Frmmain.componentSweepfreq
                                    partTempForm.part.partTypeNumber = pNumber
                                    ' The port count comes from the loaded device, not from a
                                    ' fixed number.
                                    partTempForm.part.numberOfPorts = Frmmain.device.noOfPorts
                                    partTempForm.part.fileName = DeviceTextBox.Text
                                    ' The file location is copied from Frmmain.currentpartObject,
                                    ' so that object must describe the same file.
                                    partTempForm.part.locationOfFile = Frmmain.currentpartObject.part.locationOfFile
                                    partTempForm.part.rotation = 3
                                    partTempForm.part.footPrint = ResourceStrings.GetString(11660)
                                    ' Vertical orientation follows whether a footprint is
                                    ' selected.
                                    If footPrintSelectedFlag Then
                                        partTempForm.part.orientationVertical = True
                                    Else
                                        partTempForm.part.orientationVertical = False
                                    End If
                                    partTempForm.part.footPrintFlag = footPrintSelectedFlag
                                    partTempForm.part.copperPourNode1Flag = True
                                    partTempForm.part.copperPourNode2Flag = True
                                    partTempForm.part.copperPourNode3Flag = True
                                    partTempForm.part.copperPourNode4Flag = True
                                    DoStringOffsets(partTempForm.part, partTempForm.part.RCL)
                                    ' Device parts are stored here, one per loop entry, because
                                    ' the common store after the Select skips the Devicee and
                                    ' Antennaa types. In replace mode each entry is written to the
                                    ' same selected index.
                                    If replaceFlag And result2 = False Then

                                        Frmmain.parts(My.Forms.MainForm.partsListBox.SelectedIndex) = partTempForm
                                        My.Forms.MainForm.partsListBox.Items(My.Forms.MainForm.partsListBox.SelectedIndex) = circuitString
                                        partsListBox.Items(My.Forms.MainForm.partsListBox.SelectedIndex) = circuitString
                                    ElseIf result2 = False Then
                                        ' Frmmain.parts and both list boxes are appended together
                                        ' so their indices stay aligned.
                                        Dim p As Integer = Frmmain.parts.Add(partTempForm)

                                        Dim q1 As Integer = My.Forms.MainForm.partsListBox.Items.Add(circuitString)

                                        Dim q2 As Integer = partsListBox.Items.Add(circuitString)

                                    End If
                                End If
                            Next
                        Else
                            ' The empty file name is checked first. Either way result2 is set, and
                            ' the rollback after the Select runs again.
                            If DeviceTextBox.Text = "" Then
                                ChartUtilities.ShowMessage(ResourceStrings.GetString(74257))
                            ElseIf Not (Frmmain.device.deviceAdded) Then
                                ChartUtilities.ShowMessage(ResourceStrings.GetString(74356))
                            End If
                            result2 = True
                            Frmmain.pNumberOld = oldpNumber
                            Frmmain.unusedpartsNumbers.Clear()
                            Dim y1 As Integer
                            For y1 = 0 To oldUnusedpartsNumbers.Count - 1
                                pNum = oldUnusedpartsNumbers(y1)
                                Frmmain.unusedpartsNumbers.Add(pNum)
                            Next
                            pNumber = oldpNumber
                        End If
                    Else
                        ' With no device parts loaded, only lengthy is set, so this branch
                        ' restores the numbering itself.
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(74381))
                        lengthy = True
                        Frmmain.pNumberOld = oldpNumber
                        pNumber = oldpNumber
                        Frmmain.unusedpartsNumbers.Clear()
                        Dim y1 As Integer
                        For y1 = 0 To oldUnusedpartsNumbers.Count - 1
                            pNum = oldUnusedpartsNumbers(y1)
                            Frmmain.unusedpartsNumbers.Add(pNum)
                        Next
                    End If
                Case 8
                    FillInBlanksOfCurrentpart(partTempForm)
                    partTempForm.part.partTypeNumber = pNumber
                    partTempForm.part.numberOfPorts = 1
                    partTempForm.part.partType = Frmmain.Radial_Stubb
                    partTempForm.part.rotation = 1
                    ' The angle, inner radius, frequency, permittivity and characteristic
                    ' impedance are used as typed. Only the distance and length are divided by
                    ' 1000.
                    partTempForm.radialStub.theta = BoardOperations.ParseFloatOrZero(AngleTextBox.Text)
                    partTempForm.radialStub.InnerRadius = BoardOperations.ParseFloatOrZero(LumpedTextBox.Text)
                    partTempForm.radialStub.frequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text)
                    partTempForm.radialStub.RelativePermittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
                    partTempForm.radialStub.Distance = BoardOperations.ParseFloatOrZero(hTextBox.Text) / 1000
                    partTempForm.part.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000
                    partTempForm.radialStub.width = BoardOperations.ParseFloatOrZero(LumpedTextBox.Text)
                    ' The stub's designFrequency is scaled by frequencyRange while its frequency
                    ' field keeps the raw value. The raw value is the one printed in the
                    ' description.
                    partTempForm.radialStub.designFrequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
                    partTempForm.radialStub.CharacteristicImpedance = BoardOperations.ParseFloatOrZero(CharacteristicImpedanceTextBox.Text)
                    partTempForm.part.designFrequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
                    ' Synthesize runs after every input is set. The width and outer radius read
                    ' afterwards are the values it leaves.
                    partTempForm.radialStub.Synthesize()
                    ' The part width is the stub width multiplied by 1000, where the other cases
                    ' divide by 1000.
                    partTempForm.part.width = partTempForm.radialStub.width * 1000
                    partTempForm.part.orientationVertical = True
                    ' The radii print to two decimals through CInt(x * 100) / 100. For example,
                    ' 1.234 becomes 1.23. This case has no infinity check.
                    circuitString = CStr(pNumber) & ResourceStrings.GetString(74418) & CStr(partTempForm.radialStub.frequency) & ResourceStrings.GetString(74445) & CStr(partTempForm.radialStub.theta) & ResourceStrings.GetString(74456) & CStr(CInt(partTempForm.radialStub.InnerRadius * 100) / 100) & ResourceStrings.GetString(74481) & CStr(CInt(partTempForm.radialStub.OuterRadius * 100) / 100) & ResourceStrings.GetString(14931)
                Case 9
                    FillInBlanksOfCurrentpart(partTempForm)
                    partTempForm.part.partTypeNumber = pNumber
                    partTempForm.part.numberOfPorts = 2
                    partTempForm.part.partType = Frmmain.Viass
                    partTempForm.part.rotation = 1
                    partTempForm.part.orientationVertical = True
                    ' The via inputs come from several reused boxes. LumpedTextBox supplies the
                    ' diameter, DeviceTextBox the thickness and ResistanceTextBox the resistivity,
                    ' and each length-like value is divided by 1000.
                    partTempForm.vias.RelativePermittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
                    partTempForm.vias.SubstrateHeight = BoardOperations.ParseFloatOrZero(hTextBox.Text) / 1000

                    partTempForm.part.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000
                    partTempForm.part.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) / 1000
                    partTempForm.vias.diameter = BoardOperations.ParseFloatOrZero(LumpedTextBox.Text) / 1000
                    partTempForm.vias.LoadImpedance = BoardOperations.ParseFloatOrZero(ImpedanceTextBox.Text)
                    partTempForm.vias.CharacteristicImpedance = BoardOperations.ParseFloatOrZero(CharacteristicImpedanceTextBox.Text)
                    partTempForm.vias.Thickness = BoardOperations.ParseFloatOrZero(DeviceTextBox.Text) / 1000
                    partTempForm.vias.Resistivity = BoardOperations.ParseFloatOrZero(ResistanceTextBox.Text)
                    partTempForm.part.designFrequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
                    ' Synthesize is called once all via inputs are set and before the orientation
                    ' and copper-pour flags are assigned.
                    partTempForm.vias.Synthesize()
                    partTempForm.vias.orientationVertical = True
                    partTempForm.part.orientationVertical = True
                    ' The via's and the part's copper-pour flags both copy the shared
                    ' Frmmain.viasFlag.
                    partTempForm.vias.copperPourViasFlag = Frmmain.viasFlag
                    partTempForm.part.copperPourViasFlag = Frmmain.viasFlag
                    If Double.IsInfinity(partTempForm.part.width) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73628))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.length) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                        result2 = True
                    Else
                        ' The diameter is multiplied by 1000 back to the typed units, so "0.4" is
                        ' stored as 0.0004 and prints as 0.4.
                        circuitString = CStr(pNumber) & ResourceStrings.GetString(74496) & CStr(partTempForm.vias.diameter * 1000.0F) & ResourceStrings.GetString(74509) & CStr(PartPlacement.RoundToThousandth(partTempForm.part.width * 1000.0F)) & ResourceStrings.GetString(14931) & CStr(PartPlacement.RoundToThousandth(partTempForm.part.length * 1000.0F)) & ResourceStrings.GetString(14931)
                    End If

                Case 10


                    ' A wire is validated through doLumped like a lumped part, and True again
                    ' means failure.
                    result2 = doLumped(LumpedTextBox.Text, True)
                    If Not result2 Then
                        FillInBlanksOfCurrentpart(partTempForm)
                        BoardOperations.SetLumpedDimensions(CStr(LumpedComboBox.SelectedItem), BoardOperations.ParseFloatOrZero(WidthTextBox.Text), BoardOperations.ParseFloatOrZero(LengthTextBox.Text), BoardOperations.ParseFloatOrZero(Width2TextBox.Text))
                        partTempForm.part.footPrint = Frmmain.lumped.footPrint
                        partTempForm.part.footPrintSelectedIndex = LumpedComboBox.SelectedIndex
                        Frmmain.lumped.partNumber = pNumber
                        ' The typed width is also published as the shared Frmmain.wireHeight.
                        Frmmain.wireHeight = BoardOperations.ParseFloatOrZero(WidthTextBox.Text)
                        partTempForm.part.partTypeNumber = pNumber
                        partTempForm.part.value = Frmmain.lumped.value
                        partTempForm.part.width = Frmmain.lumped.width
                        partTempForm.part.length = Frmmain.lumped.length
                        partTempForm.part.length2 = Frmmain.lumped.length2
                        ' The lumped type is overwritten below by Frmmain.Wiree. A wire is not
                        ' subject to the length2 check that lumped parts get.
                        partTempForm.part.partType = Frmmain.lumped.type
                        partTempForm.part.prefixLetter = Frmmain.lumped.prefixLetter
                        partTempForm.part.valueImaginary = Frmmain.lumped.valueImaginary
                        partTempForm.part.RCL = Frmmain.lumped.RCL
                        If Frmmain.lumped.prefix = 0 Then
                            partTempForm.part.prefix = 1
                        Else
                            partTempForm.part.prefix = Frmmain.lumped.prefix
                        End If
                        partTempForm.part.numberOfPorts = 2
                        partTempForm.part.partType = Frmmain.Wiree
                        Frmmain.lumped.SetBottomRightPos()
                        partTempForm.part.positionBottomRight.x = Frmmain.lumped.rightPos
                        partTempForm.part.positionBottomRight.y = Frmmain.lumped.bottomPos
                        complexString = ReturnComplexString(partTempForm)

                        If Double.IsInfinity(partTempForm.part.width) Then

                            ChartUtilities.ShowMessage(ResourceStrings.GetString(73628))
                            result2 = True
                        ElseIf Double.IsInfinity(partTempForm.part.length) Then
                            ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                            result2 = True


                        ElseIf Frmmain.lumped.footPrint = ResourceStrings.GetString(11660) Then
                            ' With the matching footprint, the description shows width and length
                            ' scaled by 1000. Otherwise it appends the selected footprint name.
                            circuitString = CStr(pNumber) & ResourceStrings.GetString(74536) & complexString & ResourceStrings.GetString(7947) & CStr(partTempForm.part.width * 1000.0F) & ResourceStrings.GetString(21024) & CStr(partTempForm.part.length * 1000.0F) & ResourceStrings.GetString(73772)
                        Else
                            circuitString = pNumber & ResourceStrings.GetString(74536) & complexString & ResourceStrings.GetString(7947) & LumpedComboBox.SelectedItem
                        End If
                        DoStringOffsets(partTempForm.part, partTempForm.part.RCL)
                    End If

                Case 11

                    FillInBlanksOfCurrentpart(partTempForm)
                    ' The description from FillInRestOfCurrentpart is replaced on success by the
                    ' diagonal-line description below.
                    circuitString = FillInRestOfCurrentpart(partTempForm, pNumber)
                    partTempForm.part.partType = Frmmain.DiagonalMicrostriplinee
                    ' Corner points are read from the four text boxes only when the combo shows
                    ' this option. Otherwise the points left by FillInBlanksOfCurrentpart remain,
                    ' and h1 and w1 stay 0.
                    If DiagonalTaperComboBox.SelectedItem = ResourceStrings.GetString(66910) Then
                        partTempForm.part.point1 = BoardOperations.ParseCoordinates(WidthTextBox.Text)
                        partTempForm.part.point3 = BoardOperations.ParseCoordinates(LengthTextBox.Text)
                        partTempForm.part.point2 = BoardOperations.ParseCoordinates(Width2TextBox.Text)
                        partTempForm.part.point4 = BoardOperations.ParseCoordinates(sTextBox.Text)

                        NormaliseDiagonalTaperLine(partTempForm)
                        ' The point differences are divided by 10 to give h1 and w1. For example,
                        ' point1.x 0 and point4.x 50 give w1 = 5, which is stored as length 0.005.
                        h1 = Math.Abs(partTempForm.part.point2.y - partTempForm.part.point4.y) / 10
                        w1 = Math.Abs(partTempForm.part.point1.x - partTempForm.part.point4.x) / 10
                        partTempForm.part.length = w1 / 1000.0F
                        ' The width is the vertical span between point1 and point4 after
                        ' normalisation, divided by Frmmain.partScale.
                        partTempForm.part.width = Math.Abs(partTempForm.part.point1.y - partTempForm.part.point4.y) / Frmmain.partScale
                        ' Offsets are applied after length and width are set from the normalised
                        ' points.
                        DiagonalMicrostriplineOffset(partTempForm)
                    End If
                    ' diagonalOrTaperFlag is True for a diagonal line and False for the taper in
                    ' case 12.
                    partTempForm.part.diagonalOrTaperFlag = True
                    partTempForm.part.orientationVertical = False
                    partTempForm.part.rotation = 3
                    If Double.IsInfinity(h1) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(74549))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.length) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                        result2 = True
                    ElseIf Double.IsInfinity(w2) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(74586))
                        result2 = True
                    Else

                        ' Int truncates downward, so the values print with two decimals rounded
                        ' down. For example, h1 3.456 gives 345.6, then 345, then 3.45, where CInt
                        ' would give 3.46.
                        circuitString = CStr(pNumber) & ResourceStrings.GetString(16421) & CStr(Int(100 * h1) / (100)) & ResourceStrings.GetString(16452) & CStr(Int(100 * w2) / (100)) & ResourceStrings.GetString(16473) & CStr(Int(100 * w1) / (100)) & ResourceStrings.GetString(16494)
                    End If
                Case 12
                    FillInBlanksOfCurrentpart(partTempForm)
                    circuitString = FillInRestOfCurrentpart(partTempForm, pNumber)
                    partTempForm.part.partType = Frmmain.DiagonalMicrostriplinee
                    ' The taper shape is built either from three plain sizes or from four typed
                    ' corner points. If the combo text matches neither option, h1, w1 and w2 stay
                    ' 0 and the length becomes 0.
                    Select Case DiagonalTaperComboBox.SelectedItem
                        Case ResourceStrings.GetString(66881)
                            ' The narrow end starts at the origin. Before normalisation, Width2 2,
                            ' Length 5 and Width 1 give point4 (0, 20), point2 (-50, 5) and point1
                            ' (-50, 15). The Width end is centred on point4.y / 2 = 10.
                            partTempForm.part.point3.x = 0
                            partTempForm.part.point3.y = 0
                            partTempForm.part.point4.x = 0
                            partTempForm.part.point4.y = BoardOperations.ParseFloatOrZero(Width2TextBox.Text) * 10
                            partTempForm.part.point2.x = -BoardOperations.ParseFloatOrZero(LengthTextBox.Text) * 10
                            partTempForm.part.point2.y = -BoardOperations.ParseFloatOrZero(WidthTextBox.Text) * 5 + partTempForm.part.point4.y / 2
                            partTempForm.part.point1.x = partTempForm.part.point2.x
                            partTempForm.part.point1.y = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) * 5 + partTempForm.part.point4.y / 2
                            NormaliseDiagonalTaperLine(partTempForm)
                            ' The node positions are computed after normalisation. The second node
                            ' uses the normalised point4.y.
                            partTempForm.part.nodePosition1.x = -BoardOperations.ParseFloatOrZero(LengthTextBox.Text) * 10
                            partTempForm.part.nodePosition1.y = BoardOperations.ParseFloatOrZero(Width2TextBox.Text) * 5

                            partTempForm.part.nodePosition2.x = 0
                            partTempForm.part.nodePosition2.y = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) * 5 - partTempForm.part.point4.y / 2
                            ' The plain sizes are kept as typed for the description: h1 from
                            ' Width2, w2 from Width and w1 from Length.
                            h1 = BoardOperations.ParseFloatOrZero(Width2TextBox.Text)
                            w2 = BoardOperations.ParseFloatOrZero(WidthTextBox.Text)
                            w1 = BoardOperations.ParseFloatOrZero(LengthTextBox.Text)
                        Case ResourceStrings.GetString(66910)
                            partTempForm.part.point1 = BoardOperations.ParseCoordinates(WidthTextBox.Text)
                            partTempForm.part.point2 = BoardOperations.ParseCoordinates(Width2TextBox.Text)
                            partTempForm.part.point3 = BoardOperations.ParseCoordinates(LengthTextBox.Text)
                            partTempForm.part.point4 = BoardOperations.ParseCoordinates(sTextBox.Text)
                            NormaliseDiagonalTaperLine(partTempForm)
                            ' Each node sits at the midpoint between a pair of corners. point1.y 0
                            ' and point2.y 10 put nodePosition1.y at 5, while nodePosition2.x is
                            ' fixed at 0.
                            partTempForm.part.nodePosition1.x = partTempForm.part.point1.x + (partTempForm.part.point2.x - partTempForm.part.point1.x) / 2
                            partTempForm.part.nodePosition1.y = partTempForm.part.point1.y + (partTempForm.part.point2.y - partTempForm.part.point1.y) / 2

                            partTempForm.part.nodePosition2.x = 0
                            partTempForm.part.nodePosition2.y = partTempForm.part.point3.y + (partTempForm.part.point4.y - partTempForm.part.point3.y) / 2
                            ' As in the diagonal case, point differences are divided by 10. w2 is
                            ' the spread of the point3 to point4 end.
                            h1 = Math.Abs(partTempForm.part.point1.y - partTempForm.part.point4.y) / 10
                            w2 = Math.Abs(partTempForm.part.point3.y - partTempForm.part.point4.y) / 10
                            w1 = Math.Abs(partTempForm.part.point1.x - partTempForm.part.point4.x) / 10

                    End Select
                    ' Length and width are set after either option, from w1 and the normalised
                    ' point2 to point4 span.
                    partTempForm.part.length = w1 / 1000.0F
                    partTempForm.part.width = Math.Abs(partTempForm.part.point2.y - partTempForm.part.point4.y) / Frmmain.partScale
                    partTempForm.part.diagonalOrTaperFlag = False
                    partTempForm.part.orientationVertical = False
                    partTempForm.part.rotation = 3
                    If Double.IsInfinity(h1) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(74549))
                        result2 = True
                    ElseIf Double.IsInfinity(partTempForm.part.length) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                        result2 = True
                    ElseIf Double.IsInfinity(w2) Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(74586))
                        result2 = True
                    Else

                        circuitString = CStr(pNumber) & ResourceStrings.GetString(74623) & CStr(Int(100 * h1) / (100)) & ResourceStrings.GetString(16452) & CStr(Int(100 * w2) / (100)) & ResourceStrings.GetString(16473) & CStr(Int(100 * w1) / (100)) & ResourceStrings.GetString(16494)
                    End If

                Case 13

                    FillInBlanksOfCurrentpart(partTempForm)

                    ' The label text comes from PortNumberTextBox and is used both in the
                    ' description and as drawDescriptionString.
                    circuitString = CStr(pNumber) & ResourceStrings.GetString(74648) & PortNumberTextBox.Text
                    partTempForm.part.partTypeNumber = pNumber
                    partTempForm.part.partType = Frmmain.Labell
                    partTempForm.part.rotation = 5
                    partTempForm.part.orientationVertical = True
                    partTempForm.part.numberOfPorts = 1
                    partTempForm.part.length = 16 * Frmmain.xScale / 1000
                    partTempForm.part.width = 16 * Frmmain.xScale / 1000
                    ' The label's value is the shared Frmmain.CharacteristicImpedance.
                    partTempForm.part.value = Frmmain.CharacteristicImpedance
                    partTempForm.part.clipBoardCircuitWidth = Frmmain.circuitBoardWidth
                    partTempForm.part.clipBoardCircuitHeight = Frmmain.circuitBoardHeight
                    partTempForm.part.drawDescriptionString = PortNumberTextBox.Text

                Case 15 'ideal transformer

                    ' A footprint must be selected first. Otherwise only lengthy is set, so this
                    ' branch restores the part number and the unused-number list itself.
                    If footPrintSelectedFlag = False Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(74663))
                        pNumber = oldpNumber
                        Frmmain.unusedpartsNumbers.Clear()
                        Dim y1 As Integer
                        For y1 = 0 To oldUnusedpartsNumbers.Count - 1
                            pNum = oldUnusedpartsNumbers(y1)
                            Frmmain.unusedpartsNumbers.Add(pNum)
                        Next
                        lengthy = True
                    Else
                        FillInBlanksOfCurrentpart(partTempForm)
                        ' The transformer takes its file name and multipleDevice from the first
                        ' entry in devicePartArrayList, so that list must not be empty here.
                        Dim devicePartTemp As partObjectClass = Frmmain.devicePartArrayList(0)

                        circuitString = CStr(pNumber) & ResourceStrings.GetString(37438) & devicePartTemp.part.fileName & ResourceStrings.GetString(37477)
                        partTempForm.part.partTypeNumber = pNumber
                        partTempForm.part.fileName = devicePartTemp.part.fileName
                        partTempForm.part.partType = Frmmain.IdealTransformerr
                        partTempForm.part.rotation = 5
                        partTempForm.part.footPrintFlag = True
                        partTempForm.part.orientationVertical = True
                        ' Like mutual inductors, the transformer is a four-port part with the
                        ' fixed 16 * xScale / 1000 square size.
                        partTempForm.part.numberOfPorts = 4
                        partTempForm.part.length = 16 * Frmmain.xScale / 1000
                        partTempForm.part.width = 16 * Frmmain.xScale / 1000
                        partTempForm.part.clipBoardCircuitWidth = Frmmain.circuitBoardWidth
                        partTempForm.part.clipBoardCircuitHeight = Frmmain.circuitBoardHeight
                        partTempForm.part.drawDescriptionString = PortNumberTextBox.Text
                        partTempForm.multipleDevice = devicePartTemp.multipleDevice
                    End If

                Case 16 ' Mutual inductors
                    ' This has the same footprint precondition and self-restoring refusal as the
                    ' ideal transformer.
                    If footPrintSelectedFlag = False Then
                        ChartUtilities.ShowMessage(ResourceStrings.GetString(74663))
                        pNumber = oldpNumber
                        Frmmain.unusedpartsNumbers.Clear()
                        Dim y1 As Integer
                        For y1 = 0 To oldUnusedpartsNumbers.Count - 1
                            pNum = oldUnusedpartsNumbers(y1)
                            Frmmain.unusedpartsNumbers.Add(pNum)
                        Next
                        lengthy = True
                    Else

                        FillInBlanksOfCurrentpart(partTempForm)
                        ' Reads from the first device part, as for the ideal transformer. It also
                        ' copies the prefix, the prefix letter and three coupling factors.
                        Dim devicePartTemp As partObjectClass = Frmmain.devicePartArrayList(0)
                        circuitString = CStr(pNumber) & ResourceStrings.GetString(37502) & devicePartTemp.part.fileName
                        partTempForm.part.partTypeNumber = pNumber
                        partTempForm.part.fileName = devicePartTemp.part.fileName
                        partTempForm.part.partType = Frmmain.MutualInductorss
                        partTempForm.part.rotation = 5
                        partTempForm.part.footPrintFlag = True
                        partTempForm.part.orientationVertical = True
                        partTempForm.part.numberOfPorts = 4
                        partTempForm.part.length = 16 * Frmmain.xScale / 1000
                        partTempForm.part.width = 16 * Frmmain.xScale / 1000
                        partTempForm.part.clipBoardCircuitWidth = Frmmain.circuitBoardWidth
                        partTempForm.part.clipBoardCircuitHeight = Frmmain.circuitBoardHeight
                        partTempForm.part.drawDescriptionString = PortNumberTextBox.Text
                        partTempForm.multipleDevice = devicePartTemp.multipleDevice
                        partTempForm.part.prefix = devicePartTemp.part.prefix
                        partTempForm.part.prefixLetter = devicePartTemp.part.prefixLetter
                        ' Only couplingFactor entries 0 to 2 are copied, so the device part must
                        ' hold at least three.
                        partTempForm.part.couplingFactor(0) = devicePartTemp.part.couplingFactor(0)
                        partTempForm.part.couplingFactor(1) = devicePartTemp.part.couplingFactor(1)
                        partTempForm.part.couplingFactor(2) = devicePartTemp.part.couplingFactor(2)
                    End If
                ' Nothing is selected. Nothing is built, and the store below is skipped because
                ' SelectedIndex is -1.
                Case -1
            End Select

            ' This is the common store path. Devices and antennas were already stored in their
            ' loop, and a part that failed validation goes to the rollback branch instead.
            If partTempForm.part.partType <> Frmmain.Devicee And partTempForm.part.partType <> Frmmain.Antennaa And result2 = False Then
                If result2 = False And partsSelectListBox.SelectedIndex <> -1 Then


                    ' Every part stored here has all four copper-pour node flags set.
                    partTempForm.part.copperPourNode1Flag = True
                    partTempForm.part.copperPourNode2Flag = True
                    partTempForm.part.copperPourNode3Flag = True
                    partTempForm.part.copperPourNode4Flag = True
                    ' Replace mode indexes Frmmain.parts and both list boxes by the main form's
                    ' selection. The three collections must therefore stay parallel, with the same
                    ' part at the same index.
                    If replaceFlag And lengthy = False Then
                        Frmmain.parts(My.Forms.MainForm.partsListBox.SelectedIndex) = partTempForm
                        My.Forms.MainForm.partsListBox.Items(My.Forms.MainForm.partsListBox.SelectedIndex) = circuitString
                        partsListBox.Items(My.Forms.MainForm.partsListBox.SelectedIndex) = circuitString
                    ElseIf Not lengthy Then
                        ' Appends in the same order to Frmmain.parts and both list boxes, keeping
                        ' their indices aligned.
                        Dim p As Integer = Frmmain.parts.Add(partTempForm)

                        Dim q1 As Integer = My.Forms.MainForm.partsListBox.Items.Add(circuitString)

                        Dim q2 As Integer = partsListBox.Items.Add(circuitString)

                    End If
                End If
            ElseIf result2 = True Then
                ' The rollback for result2 restores the local and shared part numbers, the
                ' unused-number list and pNumberOld, so a failed add uses up no number.
                pNumber = oldpNumber
                Frmmain.pNumber = oldpNumber 'return to old number
                Frmmain.unusedpartsNumbers.Clear()
                Dim y1 As Integer
                For y1 = 0 To oldUnusedpartsNumbers.Count - 1
                    pNum = oldUnusedpartsNumbers(y1)
                    Frmmain.unusedpartsNumbers.Add(pNum)
                Next

                Frmmain.pNumberOld = oldpNumber
            End If
            ' When replacing, every placed copy in boardComponentsTop with the same partTypeNumber
            ' passes its label text, label offsets, position, node positions, nodes and
            ' orientation to the new part. The replaced part therefore stays where it was drawn,
            ' and its orientationVertical overrides the value set for the part type above. A part
            ' that failed validation replaces nothing.
            If replaceFlag And lengthy = False And result2 = False Then
                Dim x As partObjectClass
                Dim m As Integer
                For m = 0 To Frmmain.boardComponentsTop.Count - 1
                    x = Frmmain.boardComponentsTop(m)
                    If x.part.partTypeNumber = partTempForm.part.partTypeNumber Then
                        partTempForm.part.drawDescriptionString = x.part.drawDescriptionString 'save the label name
                        partTempForm.part.drawPosition1 = x.part.drawPosition1
                        partTempForm.part.drawPosition2 = x.part.drawPosition2
                        partTempForm.part.drawDescripitonStringOffsetPosHorizontal = x.part.drawDescripitonStringOffsetPosHorizontal
                        partTempForm.part.drawDescripitonStringOffsetPosVertical = x.part.drawDescripitonStringOffsetPosVertical
                        partTempForm.part.orientationVertical = x.part.orientationVertical
                        partTempForm.part.positionX = x.part.positionX
                        partTempForm.part.positionY = x.part.positionY
                        partTempForm.part.nodePosition1 = x.part.nodePosition1
                        partTempForm.part.nodePosition2 = x.part.nodePosition2
                        partTempForm.part.nodePosition3 = x.part.nodePosition3
                        partTempForm.part.nodePosition4 = x.part.nodePosition4
                        partTempForm.part.node1 = x.part.node1
                        partTempForm.part.node2 = x.part.node2
                        partTempForm.part.node3 = x.part.node3
                        partTempForm.part.node4 = x.part.node4
                        ' Each matching board copy receives its own clone. result2 is used here
                        ' only as the flag for FillPartsRecursive, after the storing decision is
                        ' already made.
                        Dim part1 As partObjectClass = partTempForm.Clone
                        result2 = True
                        BoardOperations.FillPartsRecursive(part1, result2)
                        ' The board entry is replaced in place, so m continues over the same
                        ' range.
                        Frmmain.boardComponentsTop(m) = part1

                    End If
                Next

            End If
            ' Runs on every click that does not throw, whether the add succeeded, failed
            ' validation or was refused.
            BoardOperations.ResetCollisionNodes()
        Catch ex As Exception
            ' Any exception from the branches ends up here. The numbering snapshot from the start
            ' of the click is written back to both the local and shared counters before the error
            ' is shown with its exception.
            pNumber = oldpNumber
            Frmmain.unusedpartsNumbers.Clear()
            Dim y1, pNum As Integer
            For y1 = 0 To oldUnusedpartsNumbers.Count - 1
                pNum = oldUnusedpartsNumbers(y1)
                Frmmain.unusedpartsNumbers.Add(pNum)
            Next

            Frmmain.pNumberOld = oldpNumber
            Frmmain.pNumber = oldpNumber
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(74782), ex)
        End Try

    End Sub
#End Region
#End Region
End Class
End Namespace

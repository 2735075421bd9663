' Keeps a design's part lists in step: it renumbers parts and part types across two lists and the
' parts list box, finds and removes port entries, marks parts with open nodes, clears or fills
' selection state, samples a device's Y parameters over a frequency sweep, edits the via
' separation and shows a netlist. Most routines read a part from its list slot, change it and
' store it back into that same slot. Several also update shared fields on Frmmain, such as the
' next part number, the port list and the via separation. With Option Compare Text, string
' comparisons here ignore case, including the part type tests against names such as Frmmain.Viass.
Option Compare Text
Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations
    ''' <summary>
    ''' Gives each part in the first list its index plus one as its part number, then does the same
    ''' for the second list. Vias that shared an old number all receive the same new number, in both
    ''' lists; a via already renumbered is not matched again by its new number.
    ''' </summary>
    Public Sub RenumberParts(ByRef boardComponents1 As ArrayList, ByRef boardComponents2 As ArrayList)
        Dim partObject As Selrorio.partObjectClass
        Dim partObject1 As Selrorio.partObjectClass
        Dim partNumberCount, partNumberCount1, viasNo As Integer
        ' Every part in both lists starts unflagged, so afterwards the flag marks exactly the
        ' parts given a new number in this call.
        For partNumberCount = 0 To boardComponents1.Count - 1
            partObject = boardComponents1(partNumberCount)
            partObject.part.renumberFlag = False
            boardComponents1(partNumberCount) = partObject
        Next
        For partNumberCount = 0 To boardComponents2.Count - 1
            partObject = boardComponents2(partNumberCount)
            partObject.part.renumberFlag = False
            boardComponents2(partNumberCount) = partObject
        Next
        For partNumberCount = 0 To boardComponents1.Count - 1
            partObject = boardComponents1(partNumberCount)
            If partObject.part.renumberFlag = False Then
                ' The old number is kept so that other vias carrying it can still be found after
                ' this part's number is overwritten.
                viasNo = partObject.part.partNumber
                partObject.part.partNumber = partNumberCount + 1
                partObject.part.renumberFlag = True
                boardComponents1(partNumberCount) = partObject
                If partObject.part.partType = Frmmain.Viass Then
                    ' Only later entries are searched, because earlier ones are already flagged.
                    ' Example: the first list holds a via numbered 5, a resistor and another via
                    ' numbered 5, and the second list holds a via numbered 5; the first via gets
                    ' 1, both other vias also get 1, the resistor gets 2, and number 3 goes
                    ' unused.
                    For partNumberCount1 = partNumberCount + 1 To boardComponents1.Count - 1
                        partObject1 = boardComponents1(partNumberCount1)
                        If (partObject1.part.partType = Frmmain.Viass) And partObject1.part.partNumber = viasNo And partObject1.part.renumberFlag = False Then
                            partObject1.part.partNumber = partNumberCount + 1
                            partObject1.part.renumberFlag = True
                            boardComponents1(partNumberCount1) = partObject1
                        End If
                    Next
                    ' The whole second list is searched, so a via there that shares the old number
                    ' takes the first list's new number and is then skipped by the second pass.
                    For partNumberCount1 = 0 To boardComponents2.Count - 1
                        partObject1 = boardComponents2(partNumberCount1)
                        If (partObject1.part.partType = Frmmain.Viass) And partObject1.part.partNumber = viasNo And partObject1.part.renumberFlag = False Then
                            partObject1.part.partNumber = partNumberCount + 1
                            partObject1.part.renumberFlag = True
                            boardComponents2(partNumberCount1) = partObject1
                        End If
                    Next
                End If
            End If
        Next
        ' The second list numbers from 1 again, by its own index; its vias are matched only
        ' against later entries of the second list.
        For partNumberCount = 0 To boardComponents2.Count - 1
            partObject = boardComponents2(partNumberCount)
            If partObject.part.renumberFlag = False Then
                viasNo = partObject.part.partNumber
                partObject.part.partNumber = partNumberCount + 1
                partObject.part.renumberFlag = True
                boardComponents2(partNumberCount) = partObject
                If partObject.part.partType = Frmmain.Viass Then
                    For partNumberCount1 = partNumberCount + 1 To boardComponents2.Count - 1
                        partObject1 = boardComponents2(partNumberCount1)
                        If (partObject1.part.partType = Frmmain.Viass) And partObject1.part.partNumber = viasNo And partObject1.part.renumberFlag = False Then
                            partObject1.part.partNumber = partNumberCount + 1
                            partObject1.part.renumberFlag = True
                            boardComponents2(partNumberCount1) = partObject1
                        End If
                    Next
                End If
            End If
        Next
        ' When the loop ends, partNumberCount holds the second list's Count, or 0 if that list is
        ' empty. With three parts there, the next part number becomes 4.
        Frmmain.unusedNumber.Clear()
        viasNo = partNumberCount
        Frmmain.nextpartNumber = partNumberCount + 1
    End Sub
    ''' <summary>
    ''' Shows undoRedoText as a message and returns True as soon as one Port part lists
    ''' portNoDeleted in any of its port slots 1 to 4. A number of 0 never matches, so for 0 the
    ''' result is always False.
    ''' </summary>
    Public Function ContainsPortNumber(ByRef boardComponents As ArrayList, ByVal portNoDeleted As Integer, ByVal undoRedoText As String) As Boolean
        Dim partObject As Selrorio.partObjectClass
        Dim delete_port As Boolean = False
        Dim portCount As Integer
        For Each partObject In boardComponents
            portCount = 1
            Do
                If (partObject.part.portNumber(portCount) = portNoDeleted) And (portNoDeleted <> 0) And (partObject.part.partType = Frmmain.Portt) Then
                    ChartUtilities.ShowMessage(undoRedoText)
                    delete_port = True
                    ' The board is repainted while the message shows, and painting writes the parts
                    ' back into the list, so the scan ends here rather than step on.
                    Exit For
                End If
                portCount += 1
            Loop While portCount <= 4
        Next
        Return delete_port
    End Function
    Public Sub RemovePortPart(ByRef boardComponents1 As ArrayList, ByRef boardComponents2 As ArrayList)
        Dim delete_port As Boolean
        Dim partObject As Selrorio.partObjectClass
        Dim partObject1 As Selrorio.partObjectClass
        Dim partCount, partCountTest, portCount As Integer
        ' partSelected must be a valid index into the first list, otherwise the ArrayList read
        ' throws.
        partObject1 = boardComponents1(AppAccessors.Forms.MainForm.partSelected)
        If partObject1.part.partType = Frmmain.Portt Then
            ' The first Port part whose slots 1 to 4 hold the selected part's slot 1 number is
            ' removed; this can be the selected part itself or an earlier one that shares the port
            ' number.
            For partCount = 0 To boardComponents1.Count - 1
                partObject = boardComponents1(partCount)
                portCount = 1
                Do
                    If (partObject.part.portNumber(portCount) = partObject1.part.portNumber(1)) And (partObject.part.partType = Frmmain.Portt) Then
                        delete_port = True
                        boardComponents1.RemoveAt(partCount)
                        ' The second list holds port nodes here, and only the first one with the
                        ' same port number is removed.
                        For partCountTest = 0 To boardComponents2.Count - 1
                            If CType(boardComponents2(partCountTest), Frmmain.PortNode).portNo = partObject1.part.portNumber(1) Then
                                boardComponents2.RemoveAt(partCountTest)
                                Exit For
                            End If
                        Next
                        ' The number is also dropped once from Frmmain.portArrayList; Exit Do
                        ' leaves the slot loop whether or not an entry was found.
                        For partCountTest = 0 To Frmmain.portArrayList.Count - 1
                            If CInt(Frmmain.portArrayList(partCountTest)) = partObject1.part.portNumber(1) Then
                                Frmmain.portArrayList.RemoveAt(partCountTest)
                                Exit Do
                            End If
                        Next
                        Exit Do
                    End If
                    portCount += 1
                Loop While portCount <= 4
                ' The scan stops after a single removal, because the loop bound was fixed before
                ' RemoveAt shortened the list.
                If delete_port Then
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Marks each part that has an open node as selected, beeps and writes a message naming it,
    ''' then returns True if any part was marked. A node value of 0 counts as unconnected. Each
    ''' message replaces the previous text, so the box ends up naming only the last part found.
    ''' </summary>
    Public Function SelectUnconnectedParts(ByRef boardComponents As ArrayList) As Boolean
        Dim partObject As Selrorio.partObjectClass
        Dim partCount As Integer
        Dim pinNo_selected As Boolean = False
        Dim node_pin As Integer
        For partCount = 0 To boardComponents.Count - 1
            partObject = boardComponents(partCount)
            Select Case partObject.part.partType
                Case Frmmain.Lumpedd, Frmmain.Devicee, Frmmain.Wiree
                    ' Devices with the footprint flag are not checked; other two-pin parts are
                    ' marked when either node is 0.
                    If (partObject.part.partType = Frmmain.Devicee) And partObject.part.footPrintFlag Then
                        'do nothing
                    Else
                        If (partObject.part.node1 = 0) Or (partObject.part.node2 = 0) Then
                            ' The first open pin is reported: node1 = 3 with node2 = 0 gives pin
                            ' 2, while both at 0 gives pin 1.
                            If partObject.part.node1 = 0 Then
                                node_pin = 1
                            ElseIf partObject.part.node2 = 0 Then
                                node_pin = 2
                            End If
                            partObject.part.selectedpart = True
                            boardComponents(partCount) = partObject
                            Beep()
                            pinNo_selected = True
                            AppAccessors.Forms.MainForm.MessageRichTextBox.Text = "Part " & partObject.part.partNumber & " " & partObject.part.partType & " pin " & node_pin & " is not connected"
                        End If
                    End If
                Case Frmmain.Microstriplinee, Frmmain.DiagonalMicrostriplinee
                    ' Line sections are marked only when both ends are open, so one connected end
                    ' is enough to pass.
                    If partObject.part.node1 = 0 And partObject.part.node2 = 0 Then
                        partObject.part.selectedpart = True
                        boardComponents(partCount) = partObject
                        Beep()
                        pinNo_selected = True
                        AppAccessors.Forms.MainForm.MessageRichTextBox.Text = "Part " & partObject.part.partNumber & " " & partObject.part.partType & " is not connected"
                    End If
                Case Frmmain.Microstripcoupledd, Frmmain.Junctionn
                    ' Coupled lines and junctions pass when any one of their four nodes is
                    ' connected.
                    If partObject.part.node1 = 0 And partObject.part.node2 = 0 And partObject.part.node3 = 0 And partObject.part.node4 = 0 Then
                        partObject.part.selectedpart = True
                        boardComponents(partCount) = partObject
                        Beep()
                        pinNo_selected = True
                        AppAccessors.Forms.MainForm.MessageRichTextBox.Text = "Part " & partObject.part.partNumber & " " & partObject.part.partType & " is not connected"
                    End If
                Case Frmmain.Portt, ResourceStrings.GetString(16163), Frmmain.Openn, Frmmain.Radial_Stubb
                    ' These types have a single node, so only node1 is tested.
                    If (partObject.part.node1 = 0) Then
                        partObject.part.selectedpart = True
                        boardComponents(partCount) = partObject
                        Beep()
                        pinNo_selected = True
                        AppAccessors.Forms.MainForm.MessageRichTextBox.Text = "Part " & partObject.part.partNumber & " " & partObject.part.partType & " is not connected"
                    End If
            End Select
        Next
        Return pinNo_selected
    End Function
    ''' <summary>
    ''' Clears the selection on every part, and for subcircuits also on the parts one level inside
    ''' them; deeper nesting is not visited.
    ''' </summary>
    Public Sub ClearPartSelection(ByRef boardComponents As ArrayList)
        Dim partObject, partObject1 As Selrorio.partObjectClass
        Dim partCount, mutipledevicepartcount As Integer
        For partCount = 0 To boardComponents.Count - 1
            partObject = boardComponents(partCount)
            If partObject.part.partType = Frmmain.Subcircuitt Then
                For mutipledevicepartcount = 0 To partObject.multipleDevice.partArray.Count - 1
                    partObject1 = partObject.multipleDevice.partArray(mutipledevicepartcount)
                    partObject1.part.selectedpart = False
                    partObject.multipleDevice.partArray(mutipledevicepartcount) = partObject1
                Next
            End If
            partObject.part.selectedpart = False
            boardComponents(partCount) = partObject
        Next
    End Sub
    ''' <summary>
    ''' Applies PartFill with the given state to the part and to every part nested below it,
    ''' recursing into children that have children of their own. Pads are recoloured inside the loop
    ''' over children, so a part with no nested parts keeps its pad colours. When selected is True
    ''' each pad takes the inactive cross colour; otherwise only pads with no colour yet receive it.
    ''' </summary>
    Public Sub FillPartsRecursive(ByRef partObject As Selrorio.partObjectClass, ByRef selected As Boolean)
        partObject.part.PartFill(selected)
        Dim padCheck As Integer
        Dim partObject1 As Selrorio.partObjectClass
        Dim padCheck1 As Integer
        Dim padObject As Selrorio.PadClass
        For padCheck = 0 To partObject.multipleDevice.partArray.Count - 1
            partObject1 = partObject.multipleDevice.partArray(padCheck)
            If partObject1.multipleDevice.partArray.Count > 0 Then
                FillPartsRecursive(partObject1, selected)
            Else
                partObject1.part.PartFill(selected)
                partObject.multipleDevice.partArray(padCheck) = partObject1
            End If
            For padCheck1 = 0 To partObject.multipleDevice.padArray.padArrayList.Count - 1
                padObject = partObject.multipleDevice.padArray.padArrayList(padCheck1)
                If selected Then
                    padObject.nodeColour = Frmmain.connectingCrossesInactive
                Else
                    If padObject.nodeColour Is Nothing Then
                        padObject.nodeColour = Frmmain.connectingCrossesInactive
                    End If
                End If
                partObject.multipleDevice.padArray.padArrayList(padCheck1) = padObject
            Next
        Next
    End Sub
    ''' <summary>
    ''' Samples the device at scanPoints + 1 frequencies, counting both ends. Example: fstart 1,
    ''' fstep 0.5 and scanPoints 2 give 1, 1.5 and 2, each multiplied by Frmmain.frequencyRange.
    ''' YParametersRange therefore needs a first dimension of at least scanPoints + 1.
    ''' </summary>
    Public Sub CalculateYParametersOverFrequency(ByRef devicee As Selrorio.DeviceClass, ByRef fstart As Single, ByRef fstep As Single, ByRef scanPoints As Integer)
        Dim pointCount, pointCountLessOne As Integer
        Dim frequency As Single
        pointCountLessOne = scanPoints
        For pointCount = 0 To pointCountLessOne
            frequency = (fstart + (pointCount * fstep)) * Frmmain.frequencyRange
            ' S and then Y are computed for this frequency. The four entries of the 2 by 2 matrix
            ' are copied into row pointCount before the next frequency overwrites YParameters.
            devicee.CalculateSParameters(frequency)
            devicee.CalculateYParameters()
            devicee.YParametersRange(pointCount, 1, 1) = devicee.YParameters(1, 1)
            devicee.YParametersRange(pointCount, 1, 2) = devicee.YParameters(1, 2)
            devicee.YParametersRange(pointCount, 2, 1) = devicee.YParameters(2, 1)
            devicee.YParametersRange(pointCount, 2, 2) = devicee.YParameters(2, 2)
        Next
    End Sub
    ''' <summary>
    ''' Gives each part in the first list its index plus one as its type number and rewrites the
    ''' matching line of the parts list box, and the open parts window's copy, to start with that
    ''' number. Parts in the second list that had the old number move to the new one. The list box
    ''' must hold at least as many lines as the first list, each with a number before a colon.
    ''' </summary>
    Public Sub RenumberPartTypes(ByRef boardComponents1 As ArrayList, ByRef boardComponents2 As ArrayList)
        Dim partNumberCount, partTypeNumberModifiedCount, CheckPartTypeNumber, existingPartTypeNumber As Integer
        Dim partObject As Selrorio.partObjectClass
        Dim partObject1 As Selrorio.partObjectClass
        Dim partTypeLine As String
        ' The second list is matched on its type numbers from before the renumbering, so a part
        ' already moved to a new number is not moved again.
        Dim oldTypeNumbers(boardComponents2.Count - 1) As Integer
        For partTypeNumberModifiedCount = 0 To boardComponents2.Count - 1
            partObject1 = boardComponents2(partTypeNumberModifiedCount)
            oldTypeNumbers(partTypeNumberModifiedCount) = partObject1.part.partTypeNumber
        Next
        For partNumberCount = 0 To boardComponents1.Count - 1
            partObject = boardComponents1(partNumberCount)
            existingPartTypeNumber = partObject.part.partTypeNumber
            partObject.part.partTypeNumber = partNumberCount + 1
            boardComponents1(partNumberCount) = partObject
            partTypeLine = AppAccessors.Forms.MainForm.partsListBox.Items(partNumberCount)
            ' InStr gives the colon's position. A line with no colon gives 0, and Left with a
            ' length of -1 then throws.
            CheckPartTypeNumber = InStr(partTypeLine, ":", CompareMethod.Text)
            Dim listPartTypeNumber As Integer = CInt(Strings.Left(partTypeLine, CheckPartTypeNumber - 1))
            ' Only the text after the colon is kept: "12:Resistor" has its colon at 3, keeps
            ' "Resistor" and becomes "1:Resistor" for the first part.
            partTypeLine = Strings.Right(partTypeLine, Len(partTypeLine) - CheckPartTypeNumber)
            partTypeLine = (partNumberCount + 1) & ":" & partTypeLine
            AppAccessors.Forms.MainForm.partsListBox.Items(partNumberCount) = partTypeLine
            If Not IsNothing(AppAccessors.Forms.MainForm.partsFrm) Then
                If Not AppAccessors.Forms.MainForm.partsFrm.IsDisposed Then
                    AppAccessors.Forms.MainForm.partsFrm.partsListBox.Items(partNumberCount) = partTypeLine
                End If
            End If
            For partTypeNumberModifiedCount = 0 To boardComponents2.Count - 1
                partObject1 = boardComponents2(partTypeNumberModifiedCount)
                ' Example: first-list types 2 and 1 become 1 and 2. A second-list part that
                ' started at 2 moves to 1 and stays there, and one that started at 1 moves to 2.
                If oldTypeNumbers(partTypeNumberModifiedCount) = existingPartTypeNumber Then
                    partObject1.part.partTypeNumber = partNumberCount + 1
                End If
                boardComponents2(partTypeNumberModifiedCount) = partObject1
            Next
        Next
        ' After the loop, partNumberCount equals the first list's Count, so pNumberOld is that
        ' count and pNumber is the next type number.
        Frmmain.pNumberOld = partNumberCount
        If Frmmain.pNumberOld < 0 Then Frmmain.pNumberOld = 0
        Frmmain.pNumber = partNumberCount + 1
        ' The type numbers are now 1 to Count with no gaps, so the unused-number pool is emptied
        ' before the board is redrawn.
        Frmmain.unusedpartsNumbers.Clear()
        AppAccessors.Forms.MainForm.PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Location is taken relative to PictureBox1 and offset by the picture box's position, so the
    ''' prompt opens near that point. The current separation is offered as the default in "X,Y"
    ''' form.
    ''' </summary>
    Public Sub EditViaSeparation(ByRef Location As Point)
        Dim complexNumber As Selrorio.ComplexNumbersModule.ComplexNumber
        Dim vias_separation_string As String
        Dim location1 As Point
        location1 = AppAccessors.Forms.MainForm.PictureBox1.Location
        location1.X = Location.X + location1.X
        location1.Y = Location.Y + location1.Y
        vias_separation_string = InputBox("Enter separation between two vias", Frmmain.Viass, Frmmain.viasSeparation.X & "," & Frmmain.viasSeparation.Y, location1.X, location1.Y)
        ' InputBox returns an empty string when cancelled, which leaves the separation unchanged.
        If Not vias_separation_string = "" Then
            complexNumber = AppAccessors.Forms.MainForm.AmpFrm.GetMagAngFromString(Replace(vias_separation_string, ",", Chr(176)))
            ' The answer comes in the "X,Y" form the question shows and the parser splits at a
            ' degree sign, so the comma is read as one. The real part of the parsed value becomes
            ' X and the imaginary part becomes Y.
            Frmmain.viasSeparation.X = complexNumber.re
            Frmmain.viasSeparation.Y = complexNumber.im
        End If
    End Sub
    ''' <summary>
    ''' Copies the top-layer parts into a new list, marking each with partPosition "newPosition",
    ''' builds the netlist text from that list and shows it in the netlist window.
    ''' </summary>
    Public Sub ShowNetList()
        Dim netlist As String
        Dim newComponentsList As New ArrayList
        Dim component As Selrorio.partObjectClass
        For Each component In Frmmain.boardComponentsTop
            component.part.partPosition = "newPosition"
            newComponentsList.Add(component)
        Next
        ' A new window is made when none exists or the previous one has been disposed; otherwise
        ' the open one is reused.
        If IsNothing(AppAccessors.Forms.NetListForm) Then
            AppAccessors.Forms.NetListForm = New Selrorio.NetListForm
        ElseIf AppAccessors.Forms.NetListForm.IsDisposed Then
            AppAccessors.Forms.NetListForm = New Selrorio.NetListForm
        End If
        ' The text is built before ClearNode5 runs on the same list.
        netlist = BuildNetlistText(newComponentsList)
        ClearNode5(newComponentsList)
        AppAccessors.Forms.NetListForm.NetListRichTextBox.Text = netlist
        AppAccessors.Forms.NetListForm.Show()
        AppAccessors.Forms.NetListForm.Activate()
        AppAccessors.Forms.NetListForm.BringToFront()
    End Sub
    ''' <summary>
    ''' Selects the partsListBox entry at the index of the first Frmmain.parts entry with the same
    ''' type number, so both collections are read with the same index.
    ''' </summary>
    Public Sub SelectPartOfSameType(ByRef partObject As Selrorio.partObjectClass)
        Dim partObject1 As Selrorio.partObjectClass
        Dim selectedpartnumber As Integer
        For selectedpartnumber = 0 To Frmmain.parts.Count - 1
            partObject1 = Frmmain.parts(selectedpartnumber)
            If (partObject.part.partTypeNumber = partObject1.part.partTypeNumber) Then
                ' The flag is raised only around SetSelected, so code that reads it while the
                ' selection changes sees True.
                Frmmain.partsListBoxDontUpdateFlag = True
                AppAccessors.Forms.MainForm.partsListBox.SetSelected(selectedpartnumber, True)
                Frmmain.partsListBoxDontUpdateFlag = False
                Exit For
            End If
        Next
    End Sub
End Module
End Namespace

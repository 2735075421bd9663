' Pastes a copied part group or subcircuit onto the board and reconciles its node numbers with the
' parts already on the board, plus three small text-to-number helpers. PasteParts places the
' pasted object with PartPlacement.PlacePart. On the click-window path it numbers the pasted group
' with NetlistOperations.AssignNodeNumbers, remaps shared connections through RemapNodesPartFirst
' for a subcircuit not saved as a device, and then draws. It then renumbers the whole board and
' clears every paste marker. The methods share module-level state: currentpartObject,
' connectedNumbersArrayList and the flags subcircuitPasteNodeFlag and
' boardClickWindowCollisionFlag. PropagatePasteNodes reads pasteFlag, oldPartNumber and
' boardClickWindowCollisionFlag, which is why PasteParts clears them at the end.
Option Compare Text
Imports Selrorio
Imports Selrorio.Frmmain
Imports System.Math
Namespace PartLayout
Partial Module BoardOperations

    'paste subcircuit from partslist
    Public Function PasteParts(ByRef mouseArgs As System.Windows.Forms.MouseEventArgs, _
                               ByRef parts As System.Collections.ArrayList, _
                               ByRef collisionFlag As Boolean) As System.Collections.ArrayList
        Dim clipRectangle As System.Drawing.Rectangle
        ' The clip rectangle is the default empty Rectangle. The Graphics comes from
        ' PictureBox1.CreateGraphics and is disposed near the end of this function, so paintArgs
        ' must not be used after that point.
        Dim paintArgs As New System.Windows.Forms.PaintEventArgs(AppAccessors.Forms.MainForm.PictureBox1.CreateGraphics(), clipRectangle)
        Dim tempArray1(4), tempArray2(4) As Integer
        Dim tempObject As Object = New Object

        ' subcircuitPasteNodeFlag is raised only for the PlacePart call and lowered right after
        ' it. The click-window path raises it again before drawing and lowers it before leaving
        ' the branch.
        subcircuitPasteNodeFlag = True
        doNotDrawTextboxFlag = False

        ' Places currentpartObject at the mouse X and Y against the board list, passing the
        ' collision state and cursor node position along with it.
        Call PartPlacement.PlacePart(currentpartObject, parts, LayoutBoxMain, collision, mouseArgs.X, mouseArgs.Y, collisionFlag, _
                           cursorNodePosition, 0)
        subcircuitPasteNodeFlag = False

        ' drawPasteBoardClickWindowFlag is cleared at the end of this branch, so the next paste
        ' takes the plain Else path unless something sets the flag again.
        If drawPasteBoardClickWindowFlag = True Then
            ' The pasted group is numbered against the board list before any remap, because
            ' RemapNodesPartFirst takes its new number from the highest node found in both lists.
            Dim multipleDeviceIndex As Integer = NetlistOperations.AssignNodeNumbers(parts, currentpartObject.multipleDevice.partArray, False, True, currentpartObject.part.saveAsDeviceFlag, False)

            ' Only a subcircuit pasted as loose parts (saveAsDeviceFlag False) has its connections
            ' in connectedNumbersArrayList merged onto a fresh node number.
            If currentpartObject.part.partType = Subcircuitt And currentpartObject.part.saveAsDeviceFlag = False Then
                Call RemapNodesPartFirst(parts, currentpartObject, connectedNumbersArrayList)
            End If

            copyCut = CopyCutEnum.paste
            deviceSubCircuitFlag = True
            subcircuitPasteNodeFlag = True
            ' The second argument is True on this path and False on the Else path; the other
            ' arguments match.
            Call PasteAndDrawParts(paintArgs, parts, True, True, True)

            ' For a subcircuit pasted as a device that hit a collision in the click window, every
            ' inner node is reset to 0 except the subcircuitSymbol markers. All four connection
            ' crosses are set to the inactive colour, leaving numbering to the board-wide passes
            ' that follow.
            If currentpartObject.part.partType = Subcircuitt And currentpartObject.part.saveAsDeviceFlag = True Then
                If boardClickWindowCollisionFlag = True Then
                    For index = 0 To currentpartObject.multipleDevice.partArray.Count - 1
                        Dim partObj As partObjectClass = CType(currentpartObject.multipleDevice.partArray.Item(index), partObjectClass)
                        If partObj.part.node1 <> nodeNumberEnum.subcircuitSymbol Then partObj.part.node1 = 0
                        If partObj.part.node2 <> nodeNumberEnum.subcircuitSymbol Then partObj.part.node2 = 0
                        If partObj.part.node3 <> nodeNumberEnum.subcircuitSymbol Then partObj.part.node3 = 0
                        If partObj.part.node4 <> nodeNumberEnum.subcircuitSymbol Then partObj.part.node4 = 0
                        partObj.part.nodeColour1 = connectingCrossesInactive
                        partObj.part.nodeColour2 = connectingCrossesInactive
                        partObj.part.nodeColour3 = connectingCrossesInactive
                        partObj.part.nodeColour4 = connectingCrossesInactive
                        currentpartObject.multipleDevice.partArray.Item(index) = partObj
                    Next

                End If

            End If
            ' The container's own four node numbers are zeroed whether or not the inner parts were
            ' reset.
            currentpartObject.part.node1 = 0
            currentpartObject.part.node2 = 0
            currentpartObject.part.node3 = 0
            currentpartObject.part.node4 = 0
            subcircuitPasteNodeFlag = False
            drawPasteBoardClickWindowFlag = False
        Else
            Call PasteAndDrawParts(paintArgs, parts, True, False, True)
        End If

        ' saveNode1 to saveNode4 are cleared on every board part before the renumbering passes
        ' below run.
        For index = 0 To parts.Count - 1
            Dim partObj As partObjectClass = CType(parts.Item(index), partObjectClass)
            partObj.part.saveNode1 = 0
            partObj.part.saveNode2 = 0
            partObj.part.saveNode3 = 0
            partObj.part.saveNode4 = 0
            parts.Item(index) = partObj
        Next

        ' A device subcircuit gets an extra pass with the third and fourth arguments False and
        ' True. It runs before the final pass, which always uses True and False.
        If currentpartObject.part.partType = Subcircuitt And currentpartObject.part.saveAsDeviceFlag = True Then
            NetlistOperations.AssignNodeNumbers(parts, parts, False, True, currentpartObject.part.saveAsDeviceFlag, False)
        End If

        NetlistOperations.AssignNodeNumbers(parts, parts, True, False, currentpartObject.part.saveAsDeviceFlag, False)

        ' With this flag cleared, PropagatePasteNodes does nothing until the flag is set again.
        boardClickWindowCollisionFlag = False
        ' Clearing pastePartFlag and oldPartNumber inside the pasted group, and pasteFlag on the
        ' board below, stops a later PropagatePasteNodes call from treating these parts as freshly
        ' pasted. That method picks parts by pasteFlag and matches them by oldPartNumber.
        For index = 0 To currentpartObject.multipleDevice.partArray.Count - 1
            Dim partObj As partObjectClass = CType(currentpartObject.multipleDevice.partArray.Item(index), partObjectClass)
            partObj.part.pastePartFlag = False
            partObj.part.oldPartNumber = 0
            currentpartObject.multipleDevice.partArray.Item(index) = partObj
        Next

        For index = 0 To parts.Count - 1
            Dim partObj As partObjectClass = CType(parts.Item(index), partObjectClass)
            partObj.part.pasteFlag = False
            partObj.part.pastePartFlag = False
            partObj.part.oldPartNumber = 0
            parts.Item(index) = partObj
        Next

        ' Released here because the Graphics was created directly from the picture box.
        paintArgs.Graphics.Dispose()
        Call ClearPartSelection(parts)

        ' Returns the same list object the caller passed in, now updated.
        Return parts

    End Function

    ''' <summary>
    ''' Merges every connection listed in nodeList onto one new node number, one higher than any
    ''' node used on the board or in the pasted group. Pasted parts are matched by currentPartNumber
    ''' and currentpartNode. Board parts are matched by junctionPartNumber and junctionNode when
    ''' junctionFlag is set, and by partNumber with partNode or padNumber otherwise.
    ''' </summary>
    Public Sub RemapNodesPartFirst(ByRef parts As System.Collections.ArrayList, ByRef pastedObject As partObjectClass, ByRef nodeList As System.Collections.ArrayList)

        ' maxNode starts at 0, so with empty lists the new number becomes 1, and negative node
        ' values never raise it.
        Dim maxNode As Integer
        Dim partObj As partObjectClass

        For Each partObj In parts
            ' Footprint devices keep their nodes on pads and other parts keep them in node1 to
            ' node4, so both kinds are scanned to find the true maximum.
            If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                Dim unusedPad As New PadClass

                For Each pad As PadClass In partObj.multipleDevice.padArray.padArrayList
                    maxNode = Max(pad.node, maxNode)
                Next
            Else
                maxNode = Max(partObj.part.node1, maxNode)
                maxNode = Max(partObj.part.node2, maxNode)
                maxNode = Max(partObj.part.node3, maxNode)
                maxNode = Max(partObj.part.node4, maxNode)
            End If
        Next

        For Each partObj In pastedObject.multipleDevice.partArray
            If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                Dim unusedPad As New PadClass

                For Each pad As PadClass In partObj.multipleDevice.padArray.padArrayList
                    maxNode = Max(pad.node, maxNode)
                Next
            Else
                maxNode = Max(partObj.part.node1, maxNode)
                maxNode = Max(partObj.part.node2, maxNode)
                maxNode = Max(partObj.part.node3, maxNode)
                maxNode = Max(partObj.part.node4, maxNode)
            End If
        Next

        ' maxNode is not increased again in the loops below, so all matched slots share this one
        ' value. For example, a board maximum of 12 and a pasted maximum of 15 give 16 for every
        ' matched connection.
        maxNode = maxNode + 1
        Dim nodeItem As nodeData
        Dim n As Integer
        For Each nodeItem In nodeList
            For n = 0 To pastedObject.multipleDevice.partArray.Count - 1
                partObj = CType(pastedObject.multipleDevice.partArray(n), partObjectClass)
                ' currentpartNode does two jobs. For footprint devices it is the pad node value to
                ' match; for other parts it selects slot 1 to 4, and any other value leaves the
                ' part unchanged.
                If partObj.part.partNumber = nodeItem.currentPartNumber Then
                    If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                        Dim pad As New PadClass

                        For padIndex = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                            pad = CType(partObj.multipleDevice.padArray.padArrayList(padIndex), PadClass)
                            If pad.node = nodeItem.currentpartNode Then
                                pad.node = maxNode
                            End If
                            partObj.multipleDevice.padArray.padArrayList(padIndex) = pad
                        Next
                    Else
                        Select Case nodeItem.currentpartNode
                            Case 1 'part
                                partObj.part.node1 = maxNode
                            Case 2
                                partObj.part.node2 = maxNode
                            Case 3
                                partObj.part.node3 = maxNode
                            Case 4
                                partObj.part.node4 = maxNode
                        End Select
                    End If
                End If
                pastedObject.multipleDevice.partArray.Item(n) = partObj
            Next
        Next
        For Each nodeItem In nodeList
            ' For junction entries, board footprint pads are matched against
            ' subcircuitPasteNodeNumber.nodeNumber rather than a field of the entry, and other
            ' parts use junctionNode as the slot.
            If nodeItem.junctionFlag = True Then
                For n = 0 To parts.Count - 1 'primary wires
                    partObj = CType(parts.Item(n), partObjectClass)
                    If partObj.part.partNumber = nodeItem.junctionPartNumber Then
                        'primary joined to junction
                        If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                            Dim pad As New PadClass

                            For padIndex = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                                pad = CType(partObj.multipleDevice.padArray.padArrayList(padIndex), PadClass)
                                If pad.node = subcircuitPasteNodeNumber.nodeNumber Then
                                    pad.node = maxNode
                                End If
                                partObj.multipleDevice.padArray.padArrayList(padIndex) = pad
                            Next
                        Else
                            Select Case nodeItem.junctionNode
                                Case 1
                                    partObj.part.node1 = maxNode
                                Case 2
                                    partObj.part.node2 = maxNode
                                Case 3
                                    partObj.part.node3 = maxNode
                                Case 4
                                    partObj.part.node4 = maxNode
                            End Select
                        End If

                    End If
                    parts.Item(n) = partObj
                Next
            Else
                ' Non-junction entries target the board part whose partNumber matches. Its pads
                ' are matched by padNumber, or its slot is chosen by partNode.
                For n = 0 To parts.Count - 1
                    partObj = CType(parts.Item(n), partObjectClass)
                    If partObj.part.partNumber = nodeItem.partNumber Then
                        If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                            Dim pad As New PadClass

                            For padIndex = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                                pad = CType(partObj.multipleDevice.padArray.padArrayList(padIndex), PadClass)
                                If pad.node = nodeItem.padNumber Then
                                    pad.node = maxNode
                                End If
                                partObj.multipleDevice.padArray.padArrayList(padIndex) = pad
                            Next
                        Else
                            Select Case nodeItem.partNode
                                Case 1
                                    partObj.part.node1 = maxNode
                                Case 2
                                    partObj.part.node2 = maxNode
                                Case 3
                                    partObj.part.node3 = maxNode
                                Case 4
                                    partObj.part.node4 = maxNode
                            End Select
                        End If
                    End If
                    parts.Item(n) = partObj
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same renumbering as RemapNodesPartFirst, with one difference. Footprint pads are matched by
    ''' node value alone without checking partNumber.
    ''' </summary>
    Public Sub RemapNodesPadFirst(ByRef parts As System.Collections.ArrayList, ByRef pastedObject As partObjectClass, ByRef nodeList As System.Collections.ArrayList)

        ' maxNode starts at 0 and takes the highest node across both lists, as in
        ' RemapNodesPartFirst; the single new value at maxNode + 1 is shared by every match.
        Dim maxNode As Integer
        Dim partObj As partObjectClass

        For Each partObj In parts
            If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                For Each pad As PadClass In partObj.multipleDevice.padArray.padArrayList
                    maxNode = Max(pad.node, maxNode)
                Next
            Else
                maxNode = Max(partObj.part.node1, maxNode)
                maxNode = Max(partObj.part.node2, maxNode)
                maxNode = Max(partObj.part.node3, maxNode)
                maxNode = Max(partObj.part.node4, maxNode)
            End If
        Next

        For Each partObj In pastedObject.multipleDevice.partArray
            If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                Dim unusedPad As New PadClass

                For Each pad As PadClass In partObj.multipleDevice.padArray.padArrayList
                    maxNode = Max(pad.node, maxNode)
                Next
            Else
                maxNode = Max(partObj.part.node1, maxNode)
                maxNode = Max(partObj.part.node2, maxNode)
                maxNode = Max(partObj.part.node3, maxNode)
                maxNode = Max(partObj.part.node4, maxNode)
            End If
        Next

        maxNode = maxNode + 1
        Dim nodeItem As nodeData
        Dim n As Integer
        ' In this pass, any footprint device in the pasted group whose pad node equals
        ' currentpartNode is renumbered, whatever its partNumber. Non-footprint parts still need a
        ' partNumber match and use currentpartNode as slot 1 to 4.
        For Each nodeItem In nodeList
            For n = 0 To pastedObject.multipleDevice.partArray.Count - 1
                partObj = CType(pastedObject.multipleDevice.partArray(n), partObjectClass)
                If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                    Dim pad As New PadClass

                    For padIndex = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                        pad = CType(partObj.multipleDevice.padArray.padArrayList(padIndex), PadClass)
                        If pad.node = nodeItem.currentpartNode Then
                            pad.node = maxNode
                        End If
                        partObj.multipleDevice.padArray.padArrayList(padIndex) = pad
                    Next
                Else

                    If partObj.part.partNumber = nodeItem.currentPartNumber Then
                        Select Case nodeItem.currentpartNode
                            Case 1 'part
                                partObj.part.node1 = maxNode
                            Case 2
                                partObj.part.node2 = maxNode
                            Case 3
                                partObj.part.node3 = maxNode
                            Case 4
                                partObj.part.node4 = maxNode
                        End Select
                    End If
                End If
                pastedObject.multipleDevice.partArray.Item(n) = partObj
            Next
        Next
        ' This pass does not read junctionFlag. For every entry, each board footprint pad holding
        ' subcircuitPasteNodeNumber.nodeNumber becomes maxNode, while non-footprint parts match by
        ' partNumber and take their slot from partNode.
        For Each nodeItem In nodeList
            For n = 0 To parts.Count - 1 'primary wires
                partObj = CType(parts.Item(n), partObjectClass)

                If partObj.part.partType = Devicee And partObj.part.footPrintFlag = True Then
                    Dim pad As New PadClass

                    For padIndex = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                        pad = CType(partObj.multipleDevice.padArray.padArrayList(padIndex), PadClass)
                        If pad.node = subcircuitPasteNodeNumber.nodeNumber Then
                            pad.node = maxNode
                        End If
                        partObj.multipleDevice.padArray.padArrayList(padIndex) = pad
                    Next
                Else
                    If partObj.part.partNumber = nodeItem.partNumber Then
                        Select Case nodeItem.partNode
                            Case 1
                                partObj.part.node1 = maxNode
                            Case 2
                                partObj.part.node2 = maxNode
                            Case 3
                                partObj.part.node3 = maxNode
                            Case 4
                                partObj.part.node4 = maxNode
                        End Select
                    End If
                End If
                parts.Item(n) = partObj
            Next
        Next
    End Sub

    ''' <summary>
    ''' Does nothing unless boardClickWindowCollisionFlag is set. A pasted part (pasteFlag) whose
    ''' oldPartNumber matches an entry copies one node from the board part named by the entry. A
    ''' non-pasted part named by an entry takes a new number counted up from startNode and shares it
    ''' with its pasted partner.
    ''' </summary>
    Public Sub PropagatePasteNodes(ByRef parts As System.Collections.ArrayList, ByRef nodeList As System.Collections.ArrayList, ByVal startNode As Integer)

        Dim currentPart As New partObjectClass
        Dim relatedPart As New partObjectClass

        If boardClickWindowCollisionFlag = True Then

            Dim newNode As Integer = startNode
            Dim relatedIndex As Integer

            For Each nodeItem As nodeData In nodeList
                For partIndex = 0 To parts.Count - 1
                    currentPart = CType(parts.Item(partIndex), partObjectClass)

                    If currentPart.part.pasteFlag = True Then
                        ' Entries whose currentPartNumber is 0 are skipped, so a pasted part with
                        ' oldPartNumber 0 never matches.
                        If currentPart.part.oldPartNumber = nodeItem.currentPartNumber And nodeItem.currentPartNumber <> 0 Then
                            Dim relatedPartNumber As Integer = nodeItem.partNumber

                            ' Stops at the first part whose partNumber equals the entry's
                            ' partNumber, which is then the source of the copied node.
                            For Each relatedPart In parts
                                If relatedPart.part.partNumber = relatedPartNumber Then Exit For
                            Next

                            ' partNode picks the source slot on the related part and
                            ' subcircuitNodeNumber picks the target slot on the pasted part. For
                            ' example, partNode 2 with subcircuitNodeNumber 3 sets
                            ' currentPart.node3 from relatedPart.node2; values outside 1 to 4 copy
                            ' nothing.
                            Select Case nodeItem.partNode
                                Case 1
                                    Select Case nodeItem.subcircuitNodeNumber
                                        Case 1
                                            currentPart.part.node1 = relatedPart.part.node1
                                        Case 2
                                            currentPart.part.node2 = relatedPart.part.node1
                                        Case 3
                                            currentPart.part.node3 = relatedPart.part.node1

                                        Case 4
                                            currentPart.part.node4 = relatedPart.part.node1
                                    End Select

                                Case 2
                                    Select Case nodeItem.subcircuitNodeNumber
                                        Case 1
                                            currentPart.part.node1 = relatedPart.part.node2
                                        Case 2
                                            currentPart.part.node2 = relatedPart.part.node2
                                        Case 3
                                            currentPart.part.node3 = relatedPart.part.node2
                                        Case 4
                                            currentPart.part.node4 = relatedPart.part.node2
                                    End Select

                                Case 3

                                    Select Case nodeItem.subcircuitNodeNumber
                                        Case 1
                                            currentPart.part.node1 = relatedPart.part.node3
                                        Case 2
                                            currentPart.part.node2 = relatedPart.part.node3
                                        Case 3
                                            currentPart.part.node3 = relatedPart.part.node3
                                        Case 4
                                            currentPart.part.node4 = relatedPart.part.node3
                                    End Select
                                Case 4
                                    Select Case nodeItem.subcircuitNodeNumber
                                        Case 1
                                            currentPart.part.node1 = relatedPart.part.node4
                                        Case 2
                                            currentPart.part.node2 = relatedPart.part.node4
                                        Case 3
                                            currentPart.part.node3 = relatedPart.part.node4
                                        Case 4
                                            currentPart.part.node4 = relatedPart.part.node4
                                    End Select

                            End Select
                        End If
                    ElseIf currentPart.part.partNumber = nodeItem.partNumber Then

                        ' The entry holds an index, and adding 1 gives the oldPartNumber to look
                        ' for. For example, index 4 matches the part whose oldPartNumber is 5.
                        Dim relatedPartNumber As Integer = nodeItem.currentPartSubcircuitIndex + 1
                        Dim partIsNew As Boolean = True

                        For relatedIndex = 0 To parts.Count - 1 'check for partnumber related
                            relatedPart = CType(parts.Item(relatedIndex), partObjectClass)
                            If relatedPart.part.oldPartNumber = relatedPartNumber Then
                                partIsNew = False
                                Exit For
                            End If
                        Next

                        ' The current part takes newNode even when no partner is found. The
                        ' counter advances only when a partner exists, so with startNode 20 an
                        ' unmatched part gets 20 and the next match also gets 20.
                        Select Case nodeItem.partPortNumber
                            Case 1
                                currentPart.part.node1 = newNode
                            Case 2
                                currentPart.part.node2 = newNode
                            Case 3
                                currentPart.part.node3 = newNode
                            Case 4
                                currentPart.part.node4 = newNode
                        End Select

                        If partIsNew = False Then

                            'with part new so joined to primary part
                            Select Case nodeItem.currentpartNode 'should be subcircuit connection
                                Case 1
                                    relatedPart.part.node1 = newNode
                                Case 2
                                    relatedPart.part.node2 = newNode
                                Case 3
                                    relatedPart.part.node3 = newNode
                                Case 4
                                    relatedPart.part.node4 = newNode
                            End Select
                            ' relatedIndex still points at the partner here, because the search
                            ' left the loop with Exit For as soon as it found a match.
                            parts.Item(relatedIndex) = relatedPart
                            newNode = newNode + 1

                        End If
                    End If
                    parts.Item(partIndex) = currentPart
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Splits the text at the first occurrence of the separator string from resource 7118. Any
    ''' later occurrence stays in the Y text and makes that conversion fail.
    ''' </summary>
    Public Function ParseCoordinates(ByVal text As String) As System.Drawing.PointF

        Dim separatorIndex As Integer = text.IndexOf(ResourceStrings.GetString(7118))
        Dim textLength As Integer = text.Length

        ' The zero result is used for empty text; text without the separator throws to the caller.
        ' Conversion failures in this function are not caught and reach the caller.
        If textLength <> 0 Then
            Dim valueText As String

            valueText = text.Substring(0, separatorIndex)
            ' Both values are scaled by 10, and Y is also negated. For example, parts "1.5" and
            ' "2" give the point (15, -20).
            ParseCoordinates.X = CType(valueText, Single) * 10
            valueText = text.Substring(separatorIndex + 1)
            ParseCoordinates.Y = -CType(valueText, Single) * 10
        Else
            ParseCoordinates.X = 0
            ParseCoordinates.Y = 0
        End If

    End Function

    ''' <summary>
    ''' Any exception from the conversion gives 0, including text that overflows an Integer, so a
    ''' caller cannot tell the text "0" apart from bad text. VB string-to-Integer conversion rounds
    ''' fractions to the nearest even number, so "2.5" gives 2 and "3.5" gives 4.
    ''' </summary>
    Public Function ParseIntOrZero(ByVal text As String) As Integer

        Try
            ParseIntOrZero = CType(text, Integer)

        Catch ex As Exception
            ParseIntOrZero = 0
        End Try

    End Function

    ''' <summary>
    ''' As with ParseIntOrZero, every conversion failure is caught and returns 0, which looks the
    ''' same as the text "0".
    ''' </summary>
    Public Function ParseFloatOrZero(ByVal text As String) As Single
        Try
            ParseFloatOrZero = CType(text, Single)

        Catch ex As Exception

            ParseFloatOrZero = 0
        End Try


    End Function

End Module
End Namespace

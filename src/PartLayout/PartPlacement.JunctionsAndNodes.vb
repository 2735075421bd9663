' Places parts on the board and wires their connections. It builds mirrored copies of a part,
' turns board coordinates into on-screen rectangles, nudges collided parts, and creates four-port
' junctions that join a new part to an existing one. A connection is a node number shared by two
' ports, and every number comes from a pool in Frmmain through AllocateNodeNumber.
' InitializeJunction must run before CreateJunction: it fills in the junction, gives it its
' numbers and sets MainForm.junctionExistFlag, which CreateJunction reads to decide whether to add
' the name to the parts lists. Option Compare Text makes the string comparisons here ignore case.
Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Diagnostics
Imports System.Reflection
Imports Selrorio
Imports Selrorio.Frmmain
Imports System.Math
Imports System.Timers
Imports System.Drawing


Namespace PartLayout
Partial Module PartPlacement

    ''' <summary>
    ''' Makes a copy of a part reflected left to right across the board. With viasFlag set, copies
    ''' go into the via lists of both the top and bottom copper pours; otherwise one newly numbered
    ''' copy joins the top components.
    ''' </summary>
    Public Sub AddMirroredPart(ByVal sourcePart As partObjectClass)

        Dim topCopy As partObjectClass
        Dim bottomCopy As partObjectClass

        topCopy = sourcePart.Clone


        Dim temp As Single
        BoardOperations.FillPartsRecursive(topCopy, True)


        UpdateDrawPositions(topCopy.part)

        temp = topCopy.part.nodePosition1.X

        ' Node X values are in tenths of circuitBoardWidth units, so each is divided by 10,
        ' reflected as width minus X, and scaled back. Nodes 1 and 2 also trade places, which
        ' keeps node 1 on the lower X side. Example: width 50, node1 100 and node2 200 give node1
        ' (50-20)*10 = 300 and node2 (50-10)*10 = 400.
        topCopy.part.nodePosition1.X = (circuitBoardWidth - (topCopy.part.nodePosition2.X / 10)) * 10
        topCopy.part.nodePosition2.X = (circuitBoardWidth - (temp / 10)) * 10



        If viasFlag Then

            copperPourTop.viasArraylist.Add(topCopy)

            bottomCopy = sourcePart.Clone

            BoardOperations.FillPartsRecursive(bottomCopy, True)

            UpdateDrawPositions(bottomCopy.part)
            ' Node numbers are cleared on the bottom copy only, so it starts with no connections.
            bottomCopy.part.node1 = 0
            bottomCopy.part.node2 = 0
            bottomCopy.part.node3 = 0
            bottomCopy.part.node4 = 0

            'reflects the node positions in a vertical line through the centre of the pcb
            temp = bottomCopy.part.nodePosition1.X

            bottomCopy.part.nodePosition1.X = (circuitBoardWidth - (bottomCopy.part.nodePosition2.X / 10)) * 10
            bottomCopy.part.nodePosition2.X = (circuitBoardWidth - (temp / 10)) * 10

            copperPourBottom.viasArraylist.Add(bottomCopy)

        Else
            ' FindNextNumber leaves the new number in partNumber, and both the copy and the source
            ' receive it, so the source part is renumbered as well.
            MainForm.FindNextNumber()
            topCopy.part.partNumber = partNumber

            sourcePart.part.partNumber = partNumber
            boardComponentsTop.Add(topCopy)
        End If


    End Sub


    ''' <summary>
    ''' Only nodes(1) and nodes(2) are checked; index 0 is never read. For each flagged node with
    ''' partNode 1, the part moves by the overlap scaled by 10000, and two qualifying entries shift
    ''' it twice. Example: a 0.002 by 0.001 overlap on a vertical part subtracts 20 from positionX
    ''' and adds 10 to positionY.
    ''' </summary>
    Public Sub ShiftCollidedParts(ByRef movedPart As partObjectClass, ByRef nodes() As nodeData, ByRef overlap As RectangleF)

        For i As Integer = 1 To 2 Step 1

            If nodes(i).hasCollided Then

                If movedPart.part.orientationVertical Then
                    If nodes(i).partNode = 1 Then

                        movedPart.part.positionX = movedPart.part.positionX - (overlap.Width * 10000)
                        movedPart.part.positionY = movedPart.part.positionY + (overlap.Height * 10000)

                    ElseIf nodes(i).partNode = 2 Then


                    End If
                Else
                    If nodes(i).partNode = 1 Then

                        ' A horizontal part swaps the axes: the overlap height moves X and the
                        ' overlap width moves Y, with the signs reversed from the vertical case.
                        movedPart.part.positionX = movedPart.part.positionX + (overlap.Height * 10000)
                        movedPart.part.positionY = movedPart.part.positionY - (overlap.Width * 10000)

                    ElseIf nodes(i).partNode = 2 Then


                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Converts a part's board position and size into screen rectangles and node points through
    ''' LayoutBoxMain. It has to run again whenever position, size, orientation or xScale change.
    ''' </summary>
    Public Sub UpdateDrawPositions(ByRef targetPart As partClass)

        ' Size is board size times partScale/10, divided by xScale. A vertical part maps width to
        ' Width and length to Height; a horizontal part swaps them. Example: width 20, partScale 1
        ' and xScale 2 give 20*1/10/2 = 1.
        If targetPart.orientationVertical Then

            'partScale is to allow the rest of the programme to run smooth and easy
            targetPart.drawPosition1.Width = (targetPart.width * partScale / 10) / xScale
            targetPart.drawPosition1.Height = (targetPart.length * partScale / 10) / xScale

            ' The rectangle ends at the converted position, so positionX and positionY mark its
            ' corner with the largest screen X and Y.
            targetPart.drawPosition1.X = LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.drawPosition1.Width
            targetPart.drawPosition1.Y = LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.drawPosition1.Height

        Else
            targetPart.drawPosition1.Height = (targetPart.width * partScale / 10) / xScale
            targetPart.drawPosition1.Width = (targetPart.length * partScale / 10) / xScale

            targetPart.drawPosition1.X = LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - targetPart.drawPosition1.Width
            targetPart.drawPosition1.Y = LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - targetPart.drawPosition1.Height

        End If

        ' A coupled microstrip gets a second strip of the same size, offset across the strip by
        ' width plus separation and scaled like the sizes.
        If targetPart.partType = Microstripcoupledd Then

            targetPart.drawPosition2.Width = targetPart.drawPosition1.Width
            targetPart.drawPosition2.Height = targetPart.drawPosition1.Height

            If targetPart.orientationVertical Then

                targetPart.drawPosition2.X = LayoutBoxMain.convertBoardToMouseX(targetPart.positionX) - ((targetPart.width + targetPart.separation) * partScale / 10) / xScale
                targetPart.drawPosition2.Y = LayoutBoxMain.convertBoardToMouseY(targetPart.positionY)

            Else

                targetPart.drawPosition2.X = LayoutBoxMain.convertBoardToMouseX(targetPart.positionX)
                targetPart.drawPosition2.Y = LayoutBoxMain.convertBoardToMouseY(targetPart.positionY) - ((targetPart.width + targetPart.separation) * partScale / 10) / xScale

            End If
        End If

        ' Every node point is converted the same way, whatever the orientation or number of ports.
        targetPart.drawNodePosition1.X = LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition1.X)
        targetPart.drawNodePosition1.Y = LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition1.Y)

        targetPart.drawNodePosition2.X = LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition2.X)
        targetPart.drawNodePosition2.Y = LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition2.Y)

        targetPart.drawNodePosition3.X = LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition3.X)
        targetPart.drawNodePosition3.Y = LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition3.Y)

        targetPart.drawNodePosition4.X = LayoutBoxMain.convertBoardToMouseX(targetPart.nodePosition4.X)
        targetPart.drawNodePosition4.Y = LayoutBoxMain.convertBoardToMouseY(targetPart.nodePosition4.Y)

    End Sub

    ''' <summary>
    ''' Joins one node of newPart to one node of existingPart by giving both the same newly
    ''' allocated number. A node index outside 1 to 4 leaves that part unchanged. A footprint part
    ''' keeps its nodes, and the number goes into deviceNodeNumber instead.
    ''' </summary>
    Public Sub AssignNodeNumbers(ByRef existingPart As partClass, ByRef newPart As partClass, ByVal newPartNode As Integer, ByVal existingPartNode As Integer, ByVal recordUndo As Boolean)



        'if there is already a device, then when the Junction is added to the parent, it adopts the deviceNodeNumber
        'deviceNodeNumber becomes important if the part being added has a device connected to the node.


        deviceNodeNumber = nodeNumber

        'sets a nodenumber
        AllocateNodeNumber()

        ' deviceNodeNumber first holds the number that was current before allocation. It is
        ' overwritten with the new number when either part is a footprint.
        If Not IsFootprintPart(newPart) Then

            Select Case newPartNode
                Case 1
                    newPart.node1 = nodeNumber
                Case 2
                    newPart.node2 = nodeNumber
                Case 3
                    newPart.node3 = nodeNumber
                Case 4
                    newPart.node4 = nodeNumber
            End Select
        Else
            deviceNodeNumber = nodeNumber
        End If

        If Not IsFootprintPart(existingPart) Then
            Select Case existingPartNode
                Case 1
                    existingPart.node1 = nodeNumber
                Case 2
                    existingPart.node2 = nodeNumber
                Case 3
                    existingPart.node3 = nodeNumber
                Case 4
                    existingPart.node4 = nodeNumber
            End Select
        Else
            deviceNodeNumber = nodeNumber
        End If
        ' The new part is recorded in MainForm.newComponents only when recordUndo is set.
        If recordUndo Then

            MainForm.newComponents.Add(newPart)

        End If

    End Sub


    ''' <summary>
    ''' Wires a junction using two node numbers. The first is shared by newPart's node and junction
    ''' node junctionNodeA; the second by existingPart's node and junctionNodeB. The junction's
    ''' partNumber and MainForm.junctionExistFlag must already be set by InitializeJunction. If A
    ''' and B are the same index, that node ends up with the second number.
    ''' </summary>
    Public Sub CreateJunction(ByRef junction As partObjectClass, _
                                                     ByVal junctionName As String, ByRef existingPart As partObjectClass, ByRef newPart As partClass, ByVal newPartNode As Integer, ByVal junctionNodeA As Integer, ByVal existingPartNode As Integer, ByVal junctionNodeB As Integer, ByVal intersections(,) As Single, ByRef collisionNode As nodeData)




        ' Clearing first leaves 0 on any junction node not named by junctionNodeA or
        ' junctionNodeB.
        junction.part.node1 = 0
        junction.part.node2 = 0
        junction.part.node3 = 0
        junction.part.node4 = 0

        'sets a nodenumber
        AllocateNodeNumber()

        If Not IsFootprintPart(newPart) Then

            Select Case newPartNode
                Case 1
                    newPart.node1 = nodeNumber
                Case 2
                    newPart.node2 = nodeNumber
                Case 3
                    newPart.node3 = nodeNumber
                Case 4
                    newPart.node4 = nodeNumber
            End Select
        Else
            deviceNodeNumber = nodeNumber
        End If

        Select Case junctionNodeA
            Case 1
                junction.part.node1 = nodeNumber
            Case 2
                junction.part.node2 = nodeNumber
            Case 3
                junction.part.node3 = nodeNumber
            Case 4
                junction.part.node4 = nodeNumber
        End Select

        'sets a nodenumber

        AllocateNodeNumber()

        ' A second allocation gives the existing part's side its own number, so the two parts
        ' connect only through the junction.
        If Not IsFootprintPart(existingPart.part) Then
            Select Case existingPartNode
                Case 1
                    existingPart.part.node1 = nodeNumber
                Case 2
                    existingPart.part.node2 = nodeNumber
                Case 3
                    existingPart.part.node3 = nodeNumber
                Case 4
                    existingPart.part.node4 = nodeNumber
            End Select
        Else
            deviceNodeNumber = nodeNumber
        End If

        Select Case junctionNodeB
            Case 1
                junction.part.node1 = nodeNumber
            Case 2
                junction.part.node2 = nodeNumber
            Case 3
                junction.part.node3 = nodeNumber
            Case 4
                junction.part.node4 = nodeNumber
        End Select


        ' Node positions are fetched after numbering. Segment A's ends become nodes 1 and 2, and
        ' segment B's ends become nodes 3 and 4.
        Dim returnValues As PointPair = LayoutBoxMain.JunctionNodeReturn(junction.part)


        junction.part.nodePosition1.X = returnValues.SegmentA.pointA.X
        junction.part.nodePosition1.Y = returnValues.SegmentA.pointA.Y

        junction.part.nodePosition2.X = returnValues.SegmentA.pointB.X
        junction.part.nodePosition2.Y = returnValues.SegmentA.pointB.Y

        junction.part.nodePosition3.X = returnValues.SegmentB.pointA.X
        junction.part.nodePosition3.Y = returnValues.SegmentB.pointA.Y

        junction.part.nodePosition4.X = returnValues.SegmentB.pointB.X
        junction.part.nodePosition4.Y = returnValues.SegmentB.pointB.Y

        ' The collision record now points at the junction's B node, the one tied to existingPart.
        collisionNode.junctionPartNumber = junction.part.partNumber
        collisionNode.junctionNode = junctionNodeB
        collisionNode.junctionFlag = True

        ' When an equal-sized junction type is already listed, no list entry is added. The
        ' junction still goes into boardComponentsTop below.
        If Not MainForm.junctionExistFlag Then

            AddPartToLists(junctionName, junction)
        End If

        IsPlacementPending = True

        boardComponentsTop.Add(junction)

    End Sub


    ''' <summary>
    ''' Resets a junction to default drawing values and gives it a type number shared by junctions
    ''' whose rounded width and length match. It also assigns a new part number, size and position,
    ''' and returns the list entry: type number, separator, size description.
    ''' </summary>
    Public Function InitializeJunction(ByRef junction As partObjectClass, ByVal junctionWidth As Single, ByVal junctionLength As Single, ByVal posX As Single, ByVal posY As Single) As String

        'make sure that a junction is not trying to be added twice to the same pair of lines
        Dim entryText As String
        Dim matchedText As String
        Dim part1 As New partClass
        Dim value As String
        Dim char1 As String
        Dim len1 As Integer
        'make up the relevant name from the width and length. This name will reoccur in the list if 
        'a junction has already been added ie in the case of vertical line junction and
        'a horizontal junction
        junction.part.RCL = ""
        junction.part.fileName = ""
        junction.part.locationOfFile = ""
        junction.part.footPrint = ""
        junction.part.prefixLetter = ""
        junction.part.drawString = ""
        junction.part.drawStringColour = Brushes.Black
        junction.part.nodeColour1 = connectingCrossesInactive
        junction.part.nodeColour2 = connectingCrossesInactive
        junction.part.nodeColour3 = connectingCrossesInactive
        junction.part.nodeColour4 = connectingCrossesInactive
        junction.part.drawColour = connectingCrossesInactive
        junction.part.drawStringBrush = Brushes.Black
        junction.part.drawStringFont = New Font(ResourceStrings.GetString(14881), 8)
        junction.part.drawDescriptionString = ""
        junction.part.offsetNodePositionFlag1 = True
        junction.part.offsetNodePositionFlag2 = True
        junction.part.offsetNodePositionFlag3 = True
        junction.part.offsetNodePositionFlag4 = True
        junction.part.copperPourNode1Flag = True
        junction.part.copperPourNode2Flag = True
        junction.part.copperPourNode3Flag = True
        junction.part.copperPourNode4Flag = True


        entryText = ""
        matchedText = ""
        ' Width and length are multiplied by 1000 and rounded to three decimals, so equal rounded
        ' sizes give the same text. Example: width 0.00123456 becomes 1.23456, then 1234.56 rounds
        ' to 1235, giving 1.235.
        value = ResourceStrings.GetString(14912) & RoundToThousandth(junctionWidth * 1000) & ResourceStrings.GetString(14931) & RoundToThousandth(junctionLength * 1000) & ResourceStrings.GetString(14940)


        MainForm.junctionExistFlag = False

        For Each entryText In MainForm.partsListBox.Items

            matchedText = entryText
            'locate where in the string reference the separator appears 
            len1 = 1
            ' len1 walks the entry 1-based up to the first separator character and stops at its
            ' position.
            char1 = Mid$(entryText, len1, 1)
            Do While len1 <= entryText.Length And char1 <> ResourceStrings.GetString(7947)

                len1 += 1
                char1 = Mid$(entryText, len1, 1)

            Loop

            'the text after the separator
            char1 = Strings.Right$(entryText, entryText.Length - len1)

            ' Only the first entry whose text after the separator matches is used, and the match
            ' ignores case.
            If char1 = value Then
                MainForm.junctionExistFlag = True
                Exit For
            End If

        Next


        ' A new type number comes from FindNextpartNumber through pNumber. Otherwise the digits
        ' before the separator are reused; for example, an entry whose separator is at position 3
        ' yields the type number from its first two characters.
        If MainForm.junctionExistFlag = False Then
            MainForm.partsFrm.FindNextpartNumber()
            Dim newTypeNumber As Integer = Selrorio.Frmmain.pNumber
            entryText = newTypeNumber & ResourceStrings.GetString(7947) & value
            junction.part.partTypeNumber = newTypeNumber
        Else
            ' Exit For leaves matchedText and len1 on the matching entry, so the reused type number is
            ' the text before that entry's separator.
            entryText = matchedText
            junction.part.partTypeNumber = CInt(Strings.Left$(entryText, len1 - 1))
        End If


        ' A new part number is taken on every call, even when the type number is reused.
        MainForm.FindNextNumber()
        junction.part.partNumber = partNumber
        junction.part.partType = Junctionn
        junction.part.numberOfPorts = 4

        junction.part.width = junctionWidth
        junction.part.length = junctionLength

        junction.part.positionX = posX
        junction.part.positionY = posY

        junction.part.orientationVertical = False
        junction.part.discontinuityModelFlag = False

        Return entryText
    End Function

    ''' <summary>
    ''' Adds the part to parts and its name to MainForm.partsListBox, the list InitializeJunction
    ''' searches. The name also goes to the parts form's list unless that list box has been
    ''' disposed.
    ''' </summary>
    Public Sub AddPartToLists(ByVal partName As String, ByVal newPart As partObjectClass)


        parts.Add(newPart)
        MainForm.partsListBox.Items.Add(partName)

        If Not MainForm.partsFrm.partsListBox.IsDisposed Then
            MainForm.partsFrm.partsListBox.Items.Add(partName)
        End If


    End Sub


    ''' <summary>
    ''' Hands out the next node number from the sorted unUsedNodeNo pool, keeping at least one spare
    ''' in it. Example: an empty pool with nodeNumber 5 yields 6 and leaves {7}. The next call grows
    ''' the pool to {7,8}, takes 7 and leaves {8}. A pool such as {3,9} just gives up its smallest
    ''' entry, 3.
    ''' </summary>
    Public Sub AllocateNodeNumber()

        'immediately sets a nodenumber
        If Selrorio.Frmmain.unUsedNodeNo.Count = 0 Then

            ' With the pool empty, the result is the incremented counter itself, and the number
            ' after it is banked as the spare.
            Selrorio.Frmmain.nodeNumber = Selrorio.Frmmain.nodeNumber + 1

            Selrorio.Frmmain.nextNodeNo = Selrorio.Frmmain.nodeNumber + 1
            Selrorio.Frmmain.unUsedNodeNo.Add(Selrorio.Frmmain.nextNodeNo)
            Return

        ElseIf Selrorio.Frmmain.unUsedNodeNo.Count = 1 Then

            Selrorio.Frmmain.nextNodeNo = Selrorio.Frmmain.nextNodeNo + 1
            Selrorio.Frmmain.unUsedNodeNo.Add(Selrorio.Frmmain.nextNodeNo)
            Selrorio.Frmmain.unUsedNodeNo.Sort()
        End If

        ' After sorting, the smallest entry is taken and removed so it cannot be handed out again.
        nodeNumber = Selrorio.Frmmain.unUsedNodeNo(0)
        Selrorio.Frmmain.unUsedNodeNo.Remove(nodeNumber)

        Selrorio.Frmmain.unUsedNodeNo.Sort()

    End Sub

    ''' <summary>
    ''' value = value is false only for NaN, which returns 0. CInt rounds exact halves to the even
    ''' neighbour, and a value*1000 beyond Integer range raises an overflow.
    ''' </summary>
    Public Function RoundToThousandth(ByVal value As Single) As Single

        If value = value Then
            Return CDbl(CInt(value * 1000)) / 1000.0
        End If

        Return 0
    End Function


End Module
End Namespace

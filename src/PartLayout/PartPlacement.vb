' Places layout parts against a neighbouring part's connection node and keeps a module-level
' snapshot of node positions. PositionConnectedPart and CreateAdjacentPart both branch on the
' node's currentpartNode. Nodes 1 and 2 go to PlacePartAtNode. Nodes 3 and 4 are positioned here:
' the neighbour's board coordinate is converted to screen units, an offset is added, and the
' result is converted back. CreateAdjacentPart places a shifted clone first, then moves the
' original one pitch past it and takes over the clone's node numbers through CopyNodes.
' SaveNodePositions and RestoreNodePositions share SavedNodePositions, so a restore returns
' whatever the last save stored.
Option Compare Text

Imports Selrorio

Namespace PartLayout
Partial Module PartPlacement
    Public SourcePart As New partClass
    Public ScratchPart As New partClass
    Public IsPlacementPending As Boolean
    Public ActiveNodeIndex As Integer
    Public DirtyBounds As RectangleF
    Public PartHistory As New ArrayList
    Public RedoHistory As New ArrayList

    ''' <summary>
    ''' Bounds (3, 1) give four rows of two values, indexed 0 to 3 by 0 to 1. Each call to
    ''' SaveNodePositions overwrites all eight entries, so the array holds only one snapshot at a
    ''' time.
    ''' </summary>
    Public SavedNodePositions(3, 1) As Integer


    ''' <summary>
    ''' Returns a five-element array, indexes 0 to 4, meant to be indexed by node number 1 to 4.
    ''' Every element is zero on return, whatever the part type.
    ''' </summary>
    Public Function CreateCollisionFlags(ByRef part As partClass) As Integer()

        Dim i As Integer
        Dim nodeCount As Integer
        Dim flags(4) As Integer

        ' A part type not listed here leaves nodeCount at 0, so the loop below does not run.
        Select Case part.partType
            Case Frmmain.Radial_Stubb, Frmmain.Antennaa
                nodeCount = 1

            Case Frmmain.Lumpedd, Frmmain.Microstriplinee
                nodeCount = 2

            Case Frmmain.Microstripcoupledd, Frmmain.Junctionn, Frmmain.Devicee, Frmmain.Subcircuitt
                nodeCount = 4

        End Select

        For i = 1 To nodeCount
            flags(i) = 0
        Next

        CreateCollisionFlags = flags

    End Function

    ''' <summary>
    ''' The caller's array must reach at least (3, 1), or an IndexOutOfRangeException is thrown.
    ''' From a larger array, only that four-by-two corner is copied.
    ''' </summary>
    Public Sub SaveNodePositions(ByRef positions As Integer(,))

        SavedNodePositions(0, 0) = positions(0, 0)
        SavedNodePositions(0, 1) = positions(0, 1)
        SavedNodePositions(1, 0) = positions(1, 0)
        SavedNodePositions(1, 1) = positions(1, 1)
        SavedNodePositions(2, 0) = positions(2, 0)
        SavedNodePositions(2, 1) = positions(2, 1)
        SavedNodePositions(3, 0) = positions(3, 0)
        SavedNodePositions(3, 1) = positions(3, 1)

    End Sub

    ''' <summary>
    ''' Writes the same eight entries back into the caller's array. If no save has been made, the
    ''' values written are zero.
    ''' </summary>
    Public Sub RestoreNodePositions(ByRef positions As Integer(,))

        positions(0, 0) = SavedNodePositions(0, 0)
        positions(0, 1) = SavedNodePositions(0, 1)
        positions(1, 0) = SavedNodePositions(1, 0)
        positions(1, 1) = SavedNodePositions(1, 1)
        positions(2, 0) = SavedNodePositions(2, 0)
        positions(2, 1) = SavedNodePositions(2, 1)
        positions(3, 0) = SavedNodePositions(3, 0)
        positions(3, 1) = SavedNodePositions(3, 1)

    End Sub


    ''' <summary>
    ''' For each of the first two nodes flagged hasCollided, collapses the part to zero length. Its
    ''' width is recomputed from the corner points at that end. For the node-1 end, the part's start
    ''' is also moved back by the old length.
    ''' </summary>
    Public Sub ApplyCollisionAdjustments(ByRef partObj As partObjectClass, ByRef nodes As Frmmain.nodeData())

        ' Only nodes(1) and nodes(2) are examined, so the array must reach index 2; index 0 and
        ' any nodes past 2 are ignored.
        For n = 1 To 2

            If nodes(n).hasCollided = True Then

                If partObj.part.orientationVertical = True Then


                    If nodes(n).currentpartNode = 1 Then
                        ' The shift must use length before it is zeroed two lines below. Example:
                        ' positionY 100, length 3, partScale 10 gives positionY 70. Width from
                        ' point2.X − point1.X = 50 gives 50 / 10 = 5.
                        partObj.part.positionY = partObj.part.positionY - partObj.part.length * Frmmain.partScale
                        partObj.part.width = (partObj.part.point2.X - partObj.part.point1.X) / Frmmain.partScale
                        partObj.part.length = 0

                    ElseIf nodes(n).currentpartNode = 2 Then
                        ' At the node-2 end, the start position stays put. Only the width, taken
                        ' from point3 and point4, and the zero length change.
                        partObj.part.width = (partObj.part.point3.X - partObj.part.point4.X) / Frmmain.partScale
                        partObj.part.length = 0
                    End If

                Else
                    If nodes(n).currentpartNode = 1 Then
                        partObj.part.width = (partObj.part.point2.Y - partObj.part.point1.Y) / Frmmain.partScale
                        ' Length is scaled by partScale before the shift, on horizontal and vertical
                        ' parts alike.
                        partObj.part.positionX = partObj.part.positionX - partObj.part.length * Frmmain.partScale
                        partObj.part.length = 0
                    ElseIf nodes(n).currentpartNode = 2 Then
                        partObj.part.width = (partObj.part.point3.Y - partObj.part.point4.Y) / Frmmain.partScale
                        partObj.part.length = 0
                    End If
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Moves partIn next to partOut at the node given by node.currentpartNode, then fills in node
    ''' flags and numbers. A currentpartNode other than 1 to 4 changes nothing.
    ''' </summary>
    Public Sub PositionConnectedPart(ByRef partIn As partObjectClass, ByRef partOut As partClass, ByRef targetObject As partObjectClass, ByRef node As Frmmain.nodeData)

        Dim pobj As New partObjectClass

        Select Case node.currentpartNode
            Case 1, 2
                ' Orientation is forced to vertical for the placement call and then set to False.
                ' partIn therefore leaves horizontal, whatever it was before.
                partIn.part.orientationVertical = True
                PlacePartAtNode(partIn, partOut, targetObject, node, node.currentpartNode, node.partNode)
                partIn.part.orientationVertical = False

            ' Offsets are worked in screen units, partScale / 10 / xScale per unit. Example:
            ' partOut.width 8, partIn.width 4, partScale 10, xScale 1 gives (8 − 4) × 10 / 10 / 1
            ' / 2 = 2. partIn is raised by 2 so it sits centred across partOut's width.
            Case 3
                'Change on Board Positions into positions on screen 
                partIn.part.positionY = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(partOut.positionY) - _
               (partOut.width - partIn.part.width) * Frmmain.partScale / 10 / Frmmain.xScale / 2)

                partIn.part.positionX = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(partOut.positionX) _
                    + partIn.part.width * Frmmain.partScale / 10 / Frmmain.xScale)


                'If porotrait, different calculation required
                If IsFootprintPart(partOut) Then
                    ' For a footprint part, the centring Y is replaced by one based on half the
                    ' length difference. The X set above is kept.
                    partIn.part.positionY = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(partOut.positionY) _
                     + (partIn.part.length - partOut.length) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                ElseIf partOut.partType = Frmmain.Labell Or partOut.partType = Frmmain.Portt Or partOut.partType = Frmmain.Closedd Or _
                    partOut.partType = Frmmain.Openn Then
                    ' Labels, ports and closed or open ends are anchored to nodePosition1 rather
                    ' than to positionX/positionY. partIn is centred on the node by half its own
                    ' length.
                    partIn.part.positionY = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(partOut.nodePosition1.Y) _
                    + partIn.part.length * Frmmain.partScale / 10 / Frmmain.xScale / 2)

                    partIn.part.positionX = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(partOut.nodePosition1.X) _
                    + partIn.part.width * Frmmain.partScale / 10 / Frmmain.xScale)
                End If

                ' Flags and node numbers are set only after the coordinates are final, with node
                ' index 3.
                SetCopperPourNodeFlags(partIn.part, partOut, 3, node.partNode)
                AssignNodeNumbers(partIn.part, partOut, node.partNode, 3, False)

            ' Unlike Case 3, X is not set before the branches, so every branch below sets its own
            ' X.
            Case 4
                'Change on Board Positions into positions on screen 
                partIn.part.positionY = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(partOut.positionY) - _
               (partOut.width - partIn.part.width) * Frmmain.partScale / 10 / Frmmain.xScale / 2)

                'If porotrait, different calculation required
                If IsFootprintPart(partOut) Then
                    ' partIn is placed to the left of the footprint by partOut's width, and then
                    ' recentred vertically on the length difference.
                    partIn.part.positionX = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(partOut.positionX) _
                        - partOut.width * Frmmain.partScale / 10 / Frmmain.xScale)

                    If IsFootprintPart(partOut) Then
                        partIn.part.positionY = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(partOut.positionY) _
                        + (partIn.part.length - partOut.length) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                    Else
                        partIn.part.positionY = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(partOut.positionY) _
                        + (partIn.part.width - partOut.length) / 2 * Frmmain.partScale / 10 / Frmmain.xScale)
                    End If


                ElseIf partOut.partType = Frmmain.Junctionn Then
                    partIn.part.positionX = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(partOut.positionX) _
                        - partOut.width * Frmmain.partScale / 10 / Frmmain.xScale)
                ElseIf partOut.partType = Frmmain.Labell Or partOut.partType = Frmmain.Portt Or partOut.partType = Frmmain.Closedd Or _
    partOut.partType = Frmmain.Openn Then
                    partIn.part.positionY = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(partOut.nodePosition1.Y) _
                    + partIn.part.length * Frmmain.partScale / 10 / Frmmain.xScale / 2)
                    ' Here X lands exactly on the node position, with no width offset.
                    partIn.part.positionX = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(partOut.nodePosition1.X))
                Else
                    ' Other part types are offset by partOut.length rather than its width.
                    partIn.part.positionX = AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(partOut.positionX) _
                        - partOut.length * Frmmain.partScale / 10 / Frmmain.xScale)
                End If

                SetCopperPourNodeFlags(partIn.part, partOut, 4, node.partNode)
                AssignNodeNumbers(partIn.part, partOut, node.partNode, 4, False)

        End Select

    End Sub

    ''' <summary>
    ''' Nodes 1 and 2 are handed straight to PlacePartAtNode. For nodes 3 and 4, a clone is moved
    ''' back one pitch and placed at node 1 or node 2 of the placement routine, still tagged with
    ''' index 3 or 4. partIn is then set one pitch past the clone's placed position.
    ''' </summary>
    Public Sub CreateAdjacentPart(ByRef partIn As partObjectClass, ByRef partOut As partClass, ByRef targetObject As partObjectClass, ByRef node As Frmmain.nodeData)

        Dim shiftedPart As New partObjectClass
        Dim nodeTemp As New Frmmain.nodeData


        Select Case node.currentpartNode
            Case 1, 2
                PlacePartAtNode(partIn, partOut, targetObject, node, node.currentpartNode, node.partNode)
                Exit Sub

            Case 3
                shiftedPart = partIn.Clone

                If shiftedPart.part.orientationVertical = True Then
                    ' Pitch is (width + separation) × partScale. Example: width 2, separation 1,
                    ' partScale 10 gives 30, so positionX 200 becomes 170 before placement.
                    shiftedPart.part.positionX = shiftedPart.part.positionX - (shiftedPart.part.width + shiftedPart.part.separation) * Frmmain.partScale

                    nodeTemp = node
                    ' The copy of node says node 1, so PlacePartAtNode uses the node-1 geometry,
                    ' while the explicit index argument stays 3.
                    nodeTemp.currentpartNode = 1

                    PlacePartAtNode(shiftedPart, partOut, targetObject, nodeTemp, 3, node.partNode)
                    ' The pitch removed before placement is added back, so partIn ends 30 past
                    ' wherever placement put the clone.
                    partIn.part.positionX = shiftedPart.part.positionX + (shiftedPart.part.width + shiftedPart.part.separation) * Frmmain.partScale


                    partIn.part.positionY = shiftedPart.part.positionY
                    ' partIn takes the node numbers assigned to the clone during placement.
                    CopyNodes(partIn, shiftedPart)
                Else

                    shiftedPart.part.positionY = shiftedPart.part.positionY - (shiftedPart.part.width + shiftedPart.part.separation) * Frmmain.partScale

                    nodeTemp = node
                    nodeTemp.currentpartNode = 1

                    PlacePartAtNode(shiftedPart, partOut, targetObject, nodeTemp, 3, node.partNode)

                    partIn.part.positionY = shiftedPart.part.positionY + (shiftedPart.part.width + shiftedPart.part.separation) * Frmmain.partScale
                    partIn.part.positionX = shiftedPart.part.positionX
                    CopyNodes(partIn, shiftedPart)
                End If

            Case 4

                ' Case 4 mirrors Case 3, but presents node 2 to PlacePartAtNode with index 4.
                shiftedPart = partIn.Clone

                If shiftedPart.part.orientationVertical = True Then

                    shiftedPart.part.positionX = shiftedPart.part.positionX - (shiftedPart.part.width + shiftedPart.part.separation) * Frmmain.partScale

                    nodeTemp = node
                    nodeTemp.currentpartNode = 2

                    PlacePartAtNode(shiftedPart, partOut, targetObject, nodeTemp, 4, node.partNode)
                    partIn.part.positionX = shiftedPart.part.positionX + (shiftedPart.part.width + shiftedPart.part.separation) * Frmmain.partScale

                    partIn.part.positionY = shiftedPart.part.positionY
                    CopyNodes(partIn, shiftedPart)
                Else


                    shiftedPart.part.positionY = shiftedPart.part.positionY - (shiftedPart.part.width + shiftedPart.part.separation) * Frmmain.partScale

                    nodeTemp = node
                    nodeTemp.currentpartNode = 2

                    PlacePartAtNode(shiftedPart, partOut, targetObject, nodeTemp, 4, node.partNode)
                    partIn.part.positionY = shiftedPart.part.positionY + (shiftedPart.part.width + shiftedPart.part.separation) * Frmmain.partScale
                    partIn.part.positionX = shiftedPart.part.positionX
                    CopyNodes(partIn, shiftedPart)
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Copies node1 to node4 from source.part onto partIn.part. Positions and sizes are left as
    ''' they are.
    ''' </summary>
    Public Sub CopyNodes(ByRef partIn As partObjectClass, ByRef source As partObjectClass)
        partIn.part.node1 = source.part.node1
        partIn.part.node2 = source.part.node2
        partIn.part.node3 = source.part.node3
        partIn.part.node4 = source.part.node4

    End Sub
End Module
End Namespace

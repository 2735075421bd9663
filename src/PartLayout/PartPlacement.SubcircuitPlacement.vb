' Snaps a part or subcircuit being placed or pasted onto the connection nodes of the board parts
' it collides with, then commits it to the board. The method works on clones of the placed part
' and walks every board part against the per-node collision records supplied by the caller. For
' each matching node it temporarily reshapes the geometry of both parts (diagonal lines, footprint
' pads, radial stubs), checks the orientation rules and hands off to a placement routine for the
' moving part's type. It then writes the shared node numbers back into both parts and restores the
' geometry. Module state such as PasteCounter, currentpartObject, subCircuitPoint, DirtyBounds,
' ActiveNodeIndex and the two history lists carries results between these steps and to later
' placements. If no error was raised, it repaints, waits for the repaint to finish, sets the node
' positions and adds the part to boardComponentsTop.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Selrorio.Frmmain

Namespace PartLayout
Partial Module PartPlacement
    ''' <summary>
    ''' boardParts is edited in place: entries may be replaced by updated parts or by the subcircuit
    ''' that owns them. collisionError is the only result flag the method sets. nodePositions holds
    ''' one row per node, with X in column 0 and Y in column 1. placementMode 0 follows the mouse
    ''' and gives the part a new number; placementMode 1 keeps the current position and turns on
    ''' junction drawing.
    ''' </summary>
    Public Sub PlaceSubcircuitWithCollisions(ByRef placedPart As Selrorio.partObjectClass, ByRef boardParts As System.Collections.ArrayList, ByVal targetWindow As Selrorio.PlotWindow, ByVal collisionData As Selrorio.Frmmain.collisionDataClass, ByVal mouseX As Integer, ByVal mouseY As Integer, ByRef collisionError As Boolean, ByVal nodePositions As Single(,), ByVal placementMode As Integer)
        Dim mouseBoardPoint As System.Drawing.PointF
        Dim padIndex As Integer
        Dim currentPadIndex As Integer
        Dim plot As Selrorio.PlotWindow
        Dim nodeIndex As Integer
        Dim searchIndex As Integer
        Dim partIndex As Integer
        Dim limit As Integer
        Dim diagonalBounds As System.Drawing.RectangleF
        Dim otherDiagonalBounds As System.Drawing.RectangleF
        Dim subcircuitIndex As Integer
        ' VB array bounds are inclusive, so this array has numberOfNodes + 1 entries and can be
        ' indexed from 0 to numberOfNodes like the records copied in below.
        Dim nodes(Selrorio.Frmmain.collision.numberOfNodes) As Selrorio.Frmmain.nodeData
        Dim collisionInfo As Selrorio.Frmmain.collisionDataClass = New Selrorio.Frmmain.collisionDataClass(Selrorio.Frmmain.collision.numberOfNodes)
        Dim otherPart As Selrorio.partClass = New Selrorio.partClass
        Dim historyPart As Selrorio.partClass = New Selrorio.partClass
        Dim subcircuitPartFound As Boolean
        Dim collisionFlags(Selrorio.Frmmain.collision.numberOfNodes) As Integer
        Dim subcircuitCollided As Boolean
        Dim offsetX As Single
        Dim offsetY As Single
        Dim boardPart As Selrorio.partObjectClass = New Selrorio.partObjectClass
        Dim subcircuitPartNumber As Integer
        Dim collidedPartNode As Integer
        Dim collidedPortNumber As Integer
        Dim collidedPartNumber As Integer
        Dim movingPart As Selrorio.partObjectClass = New Selrorio.partObjectClass
        Dim originalSubPart As Selrorio.partObjectClass = New Selrorio.partObjectClass
        Dim subcircuitCopy As Selrorio.partObjectClass = New Selrorio.partObjectClass
        Dim subcircuitPart As Selrorio.partObjectClass = New Selrorio.partObjectClass
        Dim sourceCopy As Selrorio.partObjectClass = New Selrorio.partObjectClass
        ' Only indexes 1 to 5 are used. They keep a subcircuit child's own node1 to node5 while
        ' the subcircuit's node numbers are copied over them.
        Dim savedNodes(5) As Integer
        Dim partConnected As Boolean = False
        ' Stays (0,0) until a node is connected. After each processed collision it is overwritten,
        ' so the subcircuit is finally positioned at the last connection made.
        Dim lastCollisionPoint As System.Drawing.PointF
        ' Left at its default (0,0), which the junction code uses to mean "not yet set". Only the
        ' first collision position of a moving junction is kept.
        Dim junctionPoint As System.Drawing.PointF
        Dim savedPartPosition As System.Drawing.PointF
        Dim stubLength As Single
        lastCollisionPoint.X = 0
        lastCollisionPoint.Y = 0
        boardClickWindowSubcircuitFlag = False
        ' Starts a fresh list of connected node records for this placement. Entries are added only
        ' when subcircuitPasteNodeFlag is set.
        connectedNumbersArrayList.Clear()
        sourceCopy = placedPart.Clone
        BoardOperations.FillPartsRecursive(sourceCopy, True)
        collisionInfo = collisionData
        plot = targetWindow
        ' All edits go to clones filled by FillPartsRecursive. The caller's placedPart variable is
        ' never reassigned.
        movingPart = placedPart.Clone
        BoardOperations.FillPartsRecursive(movingPart, True)
        ' A second filled clone keeps the whole subcircuit. movingPart may later be switched to
        ' one of its child parts, and this copy holds the children that get written back.
        subcircuitCopy = movingPart.Clone
        BoardOperations.FillPartsRecursive(subcircuitCopy, True)
        ' With Option Strict Off a nonzero Count converts to True. originalSubPart is the child at
        ' PasteCounter and is put back at the end when a non-device subcircuit is placed without
        ' any collision.
        If movingPart.multipleDevice.partArray.Count Then
            originalSubPart = movingPart.multipleDevice.partArray.Item(PasteCounter)
            BoardOperations.FillPartsRecursive(originalSubPart, True)
        End If
        movingPart.part.nodeColour1 = connectingCrossesInactive
        movingPart.part.nodeColour2 = connectingCrossesInactive
        movingPart.part.nodeColour3 = connectingCrossesInactive
        movingPart.part.nodeColour4 = connectingCrossesInactive
        boardClickWindowflag = False
        ' Mode 0 example: the part is at X 10, the mouse maps to board X 8 and cursorOffset.X is
        ' 1, so offsetX = 10 - 8 + 1 = 3. nodePositionPoint then lies 3 to the right of the first
        ' node position and is used later for Port and Label parts, while the part itself moves to
        ' 8 + 1 = 9.
        Select Case placementMode
            Case 0
                With mouseBoardPoint
                    .X = My.Forms.MainForm.convertMouseToBoardPositionX(mouseX)
                    .Y = My.Forms.MainForm.convertMouseToBoardPositionY(mouseY)
                End With
                offsetX = movingPart.part.positionX - mouseBoardPoint.X + cursorOffset.X
                offsetY = movingPart.part.positionY - mouseBoardPoint.Y + cursorOffset.Y
                movingPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(mouseX) + cursorOffset.X
                movingPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(mouseY) + cursorOffset.Y
                nodePositionPoint.X = nodePositions(0, 0) + offsetX
                nodePositionPoint.Y = nodePositions(0, 1) + offsetY
                ' Subcircuits keep their number. Any other part gets the next free number, which
                ' FindNextNumber leaves in partNumber.
                If movingPart.part.partType <> Subcircuitt Then
                    My.Forms.MainForm.FindNextNumber()
                    movingPart.part.partNumber = partNumber
                End If
                movingPart.part.selectedpart = True
                My.Forms.MainForm.junctionDrawFlag = False
            Case 1
                My.Forms.MainForm.junctionDrawFlag = True
        End Select
        ' Cleared here before any callee runs. The PlaceComponent branch near the end is taken
        ' only if a routine called in between sets it back to True.
        IsPlacementPending = False
        BoardOperations.ClearPartSelection(boardParts)
        ' With nothing on the board there is nothing to snap to, so only the collision flags for
        ' the moving part are built.
        If boardParts.Count = 0 Then 'No other parts to collide with
            collisionFlags = CreateCollisionFlags(movingPart.part)
        Else
            ' Clears the per-pad done marker on every pad of a moving footprint part so each
            ' collided pad can be processed once in this call. Each pad is read, changed and
            ' stored back into the list.
            If IsFootprintPart(movingPart.part) Then
                Dim resetPad As Selrorio.PadClass
                For nodeIndex = 0 To movingPart.multipleDevice.padArray.padArrayList.Count - 1
                    resetPad = movingPart.multipleDevice.padArray.padArrayList.Item(nodeIndex)
                    resetPad.padCollisionDoneFlag = False
                    movingPart.multipleDevice.padArray.padArrayList.Item(nodeIndex) = resetPad
                Next
            End If

            ' The caller's collision records are copied into the local nodes array. Their per-call
            ' bookkeeping fields are then reset, so flags left from an earlier placement cannot
            ' skip nodes here.
            If collisionInfo.hasCollided Then
                For nodeIndex = 0 To collision.numberOfNodes
                    nodes(nodeIndex) = collisionInfo.node(nodeIndex)
                Next

                For nodeIndex = 0 To collision.numberOfNodes 'Reset collision node arrays
                    collisionFlags(nodeIndex) = 0
                    nodes(nodeIndex).subcircuitCurrentPartDoneFlag = False
                    nodes(nodeIndex).subcircuitPortNumber = 0
                    nodes(nodeIndex).subcircuitNodeNumber = 0
                    nodes(nodeIndex).doneFlag = False
                Next

                ' A moving diagonal line is reduced to zero size during the node matching. Its
                ' real bounds are kept in diagonalBounds and restored after placement, but only if
                ' no error occurred.
                If movingPart.part.partType = DiagonalMicrostriplinee Then
                    diagonalBounds.X = movingPart.part.positionX
                    diagonalBounds.Y = movingPart.part.positionY
                    diagonalBounds.Width = movingPart.part.width
                    diagonalBounds.Height = movingPart.part.length
                    movingPart.part.width = 0
                    movingPart.part.length = 0
                End If
                collisionError = False
                ' Each iteration handles one board part. It adds exactly one entry to RedoHistory
                ' and one to PartHistory, so the history index matches the board index used in the
                ' write-back loop further down.
                For partIndex = 0 To boardParts.Count - 1
                    boardPart = boardParts.Item(partIndex)
                    boardPart.part.subCircuitFlag = False
                    otherPart = boardPart.part
                    SourcePart = otherPart
                    subcircuitPartFound = False
                    ' For a board subcircuit, the node records are searched for one that collided
                    ' with its number. The match redirects boardPart and otherPart to the collided
                    ' child, sets the child's subcircuit flag and copies the subcircuit's node1 to
                    ' node5 into the child. The child's own values go into savedNodes and are put
                    ' back after the board part is processed.
                    If boardPart.part.partType = Subcircuitt Then 'Current part is subcircuit so check if one of it's parts collided
                        subcircuitPart = boardPart.Clone
                        Call BoardOperations.FillPartsRecursive(subcircuitPart, True)

                        ' Footprint subcircuits search one record per pad and others search
                        ' records 0 to 4. The loop bound is inclusive, so a footprint with 6 pads
                        ' checks records 0 to 6.
                        If IsFootprintPart(subcircuitPart.part) Then
                            limit = subcircuitPart.multipleDevice.padArray.padArrayList.Count
                        Else
                            limit = 4
                        End If
                        For subNode As Integer = 0 To limit
                            If nodes(subNode).hasCollided And otherPart.partNumber = nodes(subNode).partNumber Then
                                subcircuitPartFound = True
                                subcircuitPartNumber = nodes(subNode).subCircuitPartNumber
                                boardPart = boardPart.multipleDevice.partArray.Item(subcircuitPartNumber)
                                boardPart.part.subCircuitFlag = True
                                collidedPortNumber = nodes(subNode).partPortNumber
                                collidedPartNode = nodes(subNode).partNode
                                savedNodes(1) = boardPart.part.node1
                                savedNodes(2) = boardPart.part.node2
                                savedNodes(3) = boardPart.part.node3
                                savedNodes(4) = boardPart.part.node4
                                savedNodes(5) = boardPart.part.node5

                                boardPart.part.node1 = subcircuitPart.part.node1
                                boardPart.part.node2 = subcircuitPart.part.node2
                                boardPart.part.node3 = subcircuitPart.part.node3
                                boardPart.part.node4 = subcircuitPart.part.node4
                                boardPart.part.node5 = subcircuitPart.part.node5

                                otherPart = boardPart.part
                                SourcePart = otherPart
                                collidedPartNumber = otherPart.partNumber

                                Exit For
                            End If
                        Next
                    Else
                        ' Non-subcircuit board parts use the placeholder, so later subcircuitPart
                        ' checks do not see a subcircuit left over from an earlier iteration.
                        subcircuitPart = currentpartEmpty
                    End If

                    ' A board diagonal line is also reduced to zero size. It is moved onto the
                    ' node position (1 or 2) named by a collided record, for either orientation,
                    ' so snapping happens against a point. The saved bounds are restored after the
                    ' node loop.
                    If boardPart.part.partType = DiagonalMicrostriplinee Then
                        otherDiagonalBounds.X = boardPart.part.positionX
                        otherDiagonalBounds.Y = boardPart.part.positionY
                        otherDiagonalBounds.Width = boardPart.part.width
                        otherDiagonalBounds.Height = boardPart.part.length
                        boardPart.part.width = 0
                        boardPart.part.length = 0

                        For nodeIndex = 1 To 4
                            If nodes(nodeIndex).hasCollided Then
                                If boardPart.part.orientationVertical Then
                                    If nodes(nodeIndex).partNode = 1 Then
                                        boardPart.part.positionY = boardPart.part.nodePosition1.Y
                                        boardPart.part.positionX = boardPart.part.nodePosition1.X
                                    ElseIf nodes(nodeIndex).partNode = 2 Then
                                        boardPart.part.positionY = boardPart.part.nodePosition2.Y
                                        boardPart.part.positionX = boardPart.part.nodePosition2.X
                                    End If
                                Else
                                    If nodes(nodeIndex).partNode = 1 Then
                                        boardPart.part.positionY = boardPart.part.nodePosition1.Y
                                        boardPart.part.positionX = boardPart.part.nodePosition1.X
                                    ElseIf nodes(nodeIndex).partNode = 2 Then
                                        boardPart.part.positionY = boardPart.part.nodePosition2.Y
                                        boardPart.part.positionX = boardPart.part.nodePosition2.X
                                    End If
                                End If
                            End If
                        Next
                        otherPart = boardPart.part
                        SourcePart = otherPart
                    End If
                    ' Board parts are checked on nodes 1 to 4. A footprint board part with more
                    ' than 4 pads is checked on one node per pad; for example, 6 pads means nodes
                    ' 1 to 6.
                    limit = 4
                    If IsFootprintPart(boardPart.part) And boardPart.multipleDevice.padArray.padArrayList.Count > 4 Then limit = boardPart.multipleDevice.padArray.padArrayList.Count
                    For nodeIndex = 1 To limit
                        subcircuitCollided = False

                        ' For a moving footprint, the part is re-centred on the mouse and its pads
                        ' are updated. The first collided pad not yet handled then becomes the
                        ' active pad. Its orientation picks the node and rotation:
                        ' vertical+upDownLeftRight gives node 1 / rotation 1, vertical otherwise
                        ' gives node 2 / rotation 5, horizontal+upDownLeftRight gives node 3 /
                        ' rotation 3, and horizontal otherwise gives node 4 / rotation 7.
                        If IsFootprintPart(movingPart.part) Then 'Device has pads
                            Dim collidedPad As Selrorio.PadClass
                            For padNode As Integer = 1 To limit
                                collidedPad = movingPart.multipleDevice.padArray.padArrayList.Item(nodes(padNode).currentPartPadNodeNumber)
                                If nodes(padNode).hasCollided Then
                                    movingPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(plot.mouseXPos)
                                    movingPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(plot.mouseYPos)
                                    ' The full part size is saved in DirtyBounds before the part
                                    ' is shrunk to pad size, so it can be restored once the pad's
                                    ' node number has been written.
                                    DirtyBounds.Width = movingPart.part.width
                                    DirtyBounds.Height = movingPart.part.length

                                    Call FootprintTools.UpdatePartPads(movingPart, DirtyBounds, 0, 0)

                                    If collidedPad.padCollisionDoneFlag = False Then
                                        currentPadIndex = nodes(padNode).currentPartPadNodeNumber
                                        ActiveNodeIndex = nodes(padNode).currentpartNode

                                        movingPart.part.orientationVertical = collidedPad.orientationVertical

                                        collidedPad.padCollisionDoneFlag = True
                                        If collidedPad.orientationVertical Then
                                            If collidedPad.upDownLeftRight Then
                                                nodes(padNode).currentpartNode = 1
                                                movingPart.part.rotation = 1
                                            Else
                                                nodes(padNode).currentpartNode = 2
                                                movingPart.part.rotation = 5
                                            End If
                                        Else
                                            If collidedPad.upDownLeftRight Then
                                                nodes(padNode).currentpartNode = 3
                                                movingPart.part.rotation = 3
                                            Else
                                                nodes(padNode).currentpartNode = 4
                                                movingPart.part.rotation = 7
                                            End If
                                        End If
                                        DirtyBounds.Width = movingPart.part.width
                                        DirtyBounds.Height = movingPart.part.length
                                        ' The part temporarily takes the size of the pad rectangle
                                        ' divided by 1000. Its position comes from the pad's board
                                        ' corner, which is converted to mouse space, shifted by
                                        ' the scaled size and converted back to board coordinates.
                                        movingPart.part.width = collidedPad.rectangle.Width / 1000
                                        movingPart.part.length = collidedPad.rectangle.Height / 1000
                                        movingPart.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseX(collidedPad.rectangle.X) + movingPart.part.width * partScale / 10 / xScale)
                                        movingPart.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Selrorio.Frmmain.LayoutBoxMain.convertBoardToMouseY(collidedPad.rectangle.Y) + movingPart.part.length * partScale / 10 / xScale)
                                        Exit For
                                    End If
                                End If
                            Next padNode
                        End If
                        ' When a subcircuit is being placed, the collided record names which child
                        ' part actually touched. movingPart becomes that child and PasteCounter
                        ' follows it. In the non-device branch, the subcircuit is refilled first
                        ' and a clone of the child is kept as originalSubPart.
                        If subcircuitCopy.part.partType = Subcircuitt Then
                            If nodes(nodeIndex).hasCollided Then

                                If nodes(nodeIndex).deviceFootPrintFlag Then
                                    'Device footprint match was found
                                    subcircuitIndex = nodes(nodeIndex).currentPartSubcircuitIndex
                                    movingPart = subcircuitCopy.multipleDevice.partArray.Item(subcircuitIndex)
                                    PasteCounter = subcircuitIndex
                                    subcircuitCollided = True
                                Else
                                    BoardOperations.FillPartsRecursive(subcircuitCopy, True)
                                    subcircuitCollided = True
                                    subcircuitIndex = nodes(nodeIndex).currentPartSubcircuitIndex
                                    PasteCounter = subcircuitIndex
                                    movingPart = subcircuitCopy.multipleDevice.partArray.Item(subcircuitIndex)
                                    originalSubPart = movingPart.Clone
                                    BoardOperations.FillPartsRecursive(originalSubPart, True)
                                End If

                                ' The child's position before snapping is kept so the subcircuit
                                ' can be put back there if no connection is made.
                                originalSubcircuitPosition.X = movingPart.part.positionX
                                originalSubcircuitPosition.Y = movingPart.part.positionY
                            End If
                        End If

                        ' For a board subcircuit saved as a device, the part number found during
                        ' the subcircuit search is kept. In every other case, the number comes
                        ' from the current node record.
                        If (subcircuitPart.part.partType = Subcircuitt And subcircuitPart.part.saveAsDeviceFlag = True) = False Then
                            collidedPartNumber = nodes(nodeIndex).partNumber
                        End If
                        ' Only node records that refer to the board part being examined go on to
                        ' connection handling.
                        If collidedPartNumber = otherPart.partNumber Then
                            ' For a footprint board part, each collided record that refers to it
                            ' selects a pad by its partNode. The part is turned to match that pad
                            ' using its own mapping: node 1 / rotation 1, node 2 / rotation 3,
                            ' node 3 / rotation 5, node 4 / rotation 7. It is then placed relative
                            ' to the pad's connection point, after its original position has been
                            ' saved.
                            If IsFootprintPart(otherPart) Then
                                Dim otherPad As Selrorio.PadClass
                                For otherNode As Integer = 0 To Math.Max(4, boardPart.multipleDevice.padArray.padArrayList.Count)
                                    'Update node location of both parts
                                    If otherPart.partNumber = nodes(otherNode).partNumber And nodes(otherNode).hasCollided Then
                                        padIndex = nodes(otherNode).partNode
                                        otherPad = boardPart.multipleDevice.padArray.padArrayList.Item(padIndex)
                                        savedPartPosition.X = otherPart.positionX
                                        savedPartPosition.Y = otherPart.positionY

                                        otherPart.orientationVertical = otherPad.orientationVertical
                                        If otherPad.orientationVertical Then
                                            If otherPad.upDownLeftRight Then
                                                nodes(otherNode).partNode = 1
                                                otherPart.rotation = 1
                                                otherPart.nodePosition1 = otherPad.connectionPoint
                                                otherPart.positionX = otherPad.connectionPoint.X + otherPad.rectangle.Width * 5
                                                otherPart.positionY = otherPad.connectionPoint.Y + otherPad.rectangle.Height * 10
                                            Else
                                                nodes(otherNode).partNode = 2
                                                otherPart.rotation = 3
                                                otherPart.nodePosition2 = otherPad.connectionPoint
                                                otherPart.positionX = otherPad.connectionPoint.X + otherPad.rectangle.Width * 5
                                                otherPart.positionY = otherPad.connectionPoint.Y
                                            End If
                                        Else
                                            If otherPad.upDownLeftRight Then
                                                nodes(otherNode).partNode = 3
                                                otherPart.rotation = 5
                                                otherPart.nodePosition3 = otherPad.connectionPoint
                                                otherPart.positionX = otherPad.connectionPoint.X + otherPad.rectangle.Width * 10
                                                otherPart.positionY = otherPad.connectionPoint.Y + otherPad.rectangle.Height * 5
                                            Else
                                                nodes(otherNode).partNode = 4
                                                otherPart.rotation = 7
                                                otherPart.nodePosition4 = otherPad.connectionPoint
                                                otherPart.positionX = otherPad.connectionPoint.X
                                                otherPart.positionY = otherPad.connectionPoint.Y + otherPad.rectangle.Height * 5
                                            End If
                                        End If

                                        ' Circle pads collapse the board part to a point at the
                                        ' connection point. Rectangle pads give it the pad
                                        ' rectangle's size divided by 1000. In both cases the real
                                        ' size is saved in DirtyBounds first.
                                        If Selrorio.Frmmain.DrawTypeEnum.circle = otherPad.drawtype Then
                                            DirtyBounds.Width = otherPart.width
                                            DirtyBounds.Height = otherPart.length
                                            otherPart.width = 0
                                            otherPart.length = 0

                                            otherPart.positionX = otherPad.connectionPoint.X
                                            otherPart.positionY = otherPad.connectionPoint.Y
                                        ElseIf Selrorio.Frmmain.DrawTypeEnum.rectangle = otherPad.drawtype Then
                                            DirtyBounds.Width = otherPart.width
                                            DirtyBounds.Height = otherPart.length
                                            otherPart.width = otherPad.rectangle.Width / 1000
                                            otherPart.length = otherPad.rectangle.Height / 1000
                                        End If

                                    End If
                                Next
                            End If
                            ' doneFlag makes each collided node connect only once per call. Moving
                            ' footprint parts clear it again after connecting.
                            If nodes(nodeIndex).hasCollided And nodes(nodeIndex).doneFlag = False Then
                                Dim adjacentPart As New Selrorio.partObjectClass
                                nodes(nodeIndex).doneFlag = True
                                ' Radial stubs have their width divided by 1000 while connecting
                                ' (for example 2000 becomes 2). For rotations 3 and 5 their length
                                ' is also zeroed. Both values are restored right after the
                                ' placement routine runs.
                                If otherPart.partType = Radial_Stubb Then
                                    otherPart.width = otherPart.width / 1000
                                    If otherPart.rotation = 3 Or otherPart.rotation = 5 Then
                                        stubLength = otherPart.length
                                        otherPart.length = 0
                                    Else
                                        stubLength = otherPart.length
                                    End If

                                End If
                                ' A board diagonal line accepts only a moving part with the same
                                ' orientation, except a junction. A mismatch sets collisionError
                                ' and shows resource message 14800.
                                If movingPart.part.orientationVertical <> otherPart.orientationVertical And otherPart.partType = DiagonalMicrostriplinee And movingPart.part.partType <> Junctionn Then
                                    collisionError = True
                                    ChartUtilities.SetMessageText(ResourceStrings.GetString(14800))
                                Else
                                    partConnected = True
                                    Dim connectionBlocked As Boolean = True

                                    ' If either part is an Open, Closed, Port or Label, the
                                    ' connection is allowed only when both orientations match. All
                                    ' other type pairs are allowed at this point.
                                    If otherPart.partType = Openn Or otherPart.partType = Closedd Or otherPart.partType = Portt Or otherPart.partType = Labell Then
                                        If movingPart.part.orientationVertical = False And otherPart.orientationVertical = False Then
                                            connectionBlocked = False
                                        End If
                                        If movingPart.part.orientationVertical = True And otherPart.orientationVertical = True Then
                                            connectionBlocked = False
                                        End If
                                    ElseIf movingPart.part.partType = Openn Or movingPart.part.partType = Closedd Or movingPart.part.partType = Portt Or movingPart.part.partType = Labell Then
                                        If movingPart.part.orientationVertical = False And otherPart.orientationVertical = False Then
                                            connectionBlocked = False
                                        End If
                                        If movingPart.part.orientationVertical = True And otherPart.orientationVertical = True Then
                                            connectionBlocked = False
                                        End If
                                    Else
                                        connectionBlocked = False
                                    End If

                                    ' A junction on the board always accepts a terminal-type
                                    ' moving part, whatever the orientations.
                                    If otherPart.partType = Junctionn And (movingPart.part.partType = Labell Or movingPart.part.partType = Portt Or movingPart.part.partType = Closedd Or movingPart.part.partType = Openn) Then
                                        connectionBlocked = False
                                    End If

                                    ' A moving junction may join a terminal-type board part only
                                    ' on these rotation/node pairs: 7 with node 3, 1 with node 1,
                                    ' 3 with node 4 and 5 with node 2. Every other pair is
                                    ' blocked.
                                    If movingPart.part.partType = Junctionn And (otherPart.partType = Labell Or otherPart.partType = Portt Or otherPart.partType = Closedd Or otherPart.partType = Openn) Then
                                        If otherPart.rotation = 7 And nodes(nodeIndex).currentpartNode = 3 Then
                                            connectionBlocked = False
                                        ElseIf otherPart.rotation = 1 And nodes(nodeIndex).currentpartNode = 1 Then
                                            connectionBlocked = False
                                        ElseIf otherPart.rotation = 3 And nodes(nodeIndex).currentpartNode = 4 Then
                                            connectionBlocked = False
                                        ElseIf otherPart.rotation = 5 And nodes(nodeIndex).currentpartNode = 2 Then
                                            connectionBlocked = False
                                        Else
                                            connectionBlocked = True
                                        End If
                                    End If

                                    If Not connectionBlocked Then
                                        ' The moving part's type picks the routine that positions
                                        ' it against the collided node. Subcircuit itself is not a
                                        ' case here, because by now movingPart has been switched
                                        ' to the child that touched.
                                        Select Case movingPart.part.partType
                                            Case Lumpedd, Microstriplinee, Wiree, Viass
                                                PlacePartAtNode(movingPart, otherPart, adjacentPart, nodes(nodeIndex), nodes(nodeIndex).currentpartNode, nodes(nodeIndex).partNode)
                                            Case Microstripcoupledd
                                                CreateAdjacentPart(movingPart, otherPart, adjacentPart, nodes(nodeIndex))

                                            Case Junctionn
                                                PositionConnectedPart(movingPart, otherPart, adjacentPart, nodes(nodeIndex))

                                            Case Radial_Stubb
                                                PlaceNodePart(movingPart, otherPart, adjacentPart, nodes(nodeIndex))

                                            Case DiagonalMicrostriplinee
                                                If movingPart.part.orientationVertical = otherPart.orientationVertical Then
                                                    RealignPartToNode(movingPart, otherPart, adjacentPart, nodes(nodeIndex))
                                                Else
                                                    collisionError = True
                                                    ChartUtilities.SetMessageText(ResourceStrings.GetString(14800))
                                                End If

                                            Case Devicee, Antennaa, IdealTransformerr, MutualInductorss
                                                PlacePartOnBoard(movingPart, otherPart, adjacentPart, nodes(nodeIndex), nodes(nodeIndex).currentpartNode, nodes(nodeIndex).partNode, currentPadIndex)
                                            Case Portt, Closedd, Openn, Labell

                                                DrawPart(movingPart, otherPart, nodes(nodeIndex))
                                        End Select
                                    Else
                                        ChartUtilities.SetMessageText(ResourceStrings.GetString(14800))
                                        collisionError = True
                                    End If
                                End If

                                ' The footprint board part's position, changed for pad matching
                                ' above, is put back before the loop moves on.
                                If IsFootprintPart(otherPart) Then
                                    otherPart.positionX = savedPartPosition.X
                                    otherPart.positionY = savedPartPosition.Y
                                End If
                                If otherPart.partType = Radial_Stubb Then
                                    otherPart.width = otherPart.width * 1000
                                    otherPart.length = stubLength
                                End If
                                lastCollisionPoint.X = movingPart.part.positionX
                                lastCollisionPoint.Y = movingPart.part.positionY
                                ' When pasting subcircuit nodes, the collided node and current
                                ' nodeNumber are recorded. The record is added to
                                ' connectedNumbersArrayList unless an entry equal to it under
                                ' nodeData's Equals is already there.
                                If subcircuitPasteNodeFlag = True Then
                                    subcircuitPasteNodeNumber.partNodeNumber = nodes(nodeIndex).partNode
                                    PasteCounter = nodes(nodeIndex).currentPartSubcircuitIndex
                                    subcircuitPasteNodeNumber.nodeNumber = nodeNumber
                                    nodes(nodeIndex).nodeNumber = nodeNumber
                                    Dim alreadyConnected As Boolean = False
                                    For Each connectedNode As Object In connectedNumbersArrayList
                                        If connectedNode.Equals(nodes(nodeIndex)) Then
                                            alreadyConnected = True
                                            Exit For
                                        End If
                                    Next
                                    If alreadyConnected = False Then
                                        connectedNumbersArrayList.Add(nodes(nodeIndex))
                                    End If

                                End If
                                ' Only the first connection point of a moving junction is kept. A
                                ' position of exactly (0,0) reads the same as "not set".
                                If movingPart.part.partType = Junctionn Then
                                    If junctionPoint.X = 0 And junctionPoint.Y = 0 Then
                                        junctionPoint.X = movingPart.part.positionX
                                        junctionPoint.Y = movingPart.part.positionY
                                    End If

                                End If

                                ' A moving footprint gives deviceNodeNumber to the active pad and
                                ' to the node slot chosen by ActiveNodeIndex, then gets its saved
                                ' size back. doneFlag is cleared so the same record can connect
                                ' again against later board parts.
                                If IsFootprintPart(movingPart.part) Then  'Device has pads
                                    nodes(nodeIndex).doneFlag = False
                                    Dim movingPad As Selrorio.PadClass
                                    movingPad = movingPart.multipleDevice.padArray.padArrayList.Item(currentPadIndex)
                                    movingPad.node = deviceNodeNumber
                                    movingPart.multipleDevice.padArray.padArrayList.Item(currentPadIndex) = movingPad

                                    Select Case ActiveNodeIndex
                                        Case 1
                                            movingPart.part.node1 = deviceNodeNumber
                                        Case 2
                                            movingPart.part.node2 = deviceNodeNumber
                                        Case 3
                                            movingPart.part.node3 = deviceNodeNumber
                                        Case 4
                                            movingPart.part.node4 = deviceNodeNumber
                                    End Select
                                    movingPart.part.width = DirtyBounds.Width
                                    movingPart.part.length = DirtyBounds.Height

                                    ' The updated child is stored back into the subcircuit copy
                                    ' whenever that copy has children. If a subcircuit child
                                    ' collided, the whole copy becomes currentpartObject.
                                    If subcircuitCopy.multipleDevice.partArray.Count Then
                                        subcircuitCopy.multipleDevice.partArray.Item(subcircuitIndex) = movingPart
                                    End If

                                    If subcircuitCollided = True Then
                                        subCircuitPoint.X = movingPart.part.positionX
                                        subCircuitPoint.Y = movingPart.part.positionY
                                        currentpartObject = subcircuitCopy
                                    End If
                                End If
                            End If

                            ' padIndex is the pad chosen by the last matching record in the
                            ' footprint loop above. Its port number picks which of node1 to node4
                            ' of the board part receives deviceNodeNumber.
                            If IsFootprintPart(otherPart) Then 'Update nodes on pads
                                Dim boardPad As Selrorio.PadClass
                                boardPad = boardPart.multipleDevice.padArray.padArrayList.Item(padIndex)
                                boardPad.node = deviceNodeNumber
                                boardPart.multipleDevice.padArray.padArrayList.Item(padIndex) = boardPad

                                Select Case boardPad.portNumber
                                    Case 1
                                        boardPart.part.node1 = deviceNodeNumber
                                    Case 2
                                        boardPart.part.node2 = deviceNodeNumber
                                    Case 3
                                        boardPart.part.node3 = deviceNodeNumber
                                    Case 4
                                        boardPart.part.node4 = deviceNodeNumber
                                End Select

                                ' A plain footprint part is written straight back to the board
                                ' list. For a device-saved subcircuit, the port node is set on the
                                ' subcircuit, the child is stored inside it, and the subcircuit
                                ' replaces the board entry.
                                If (subcircuitPart.part.partType = Subcircuitt And subcircuitPart.part.saveAsDeviceFlag = True) = False Then
                                    boardParts.Item(partIndex) = boardPart
                                Else
                                    Select Case boardPad.portNumber
                                        Case 1
                                            subcircuitPart.part.node1 = deviceNodeNumber
                                        Case 2
                                            subcircuitPart.part.node2 = deviceNodeNumber
                                        Case 3
                                            subcircuitPart.part.node3 = deviceNodeNumber
                                        Case 4
                                            subcircuitPart.part.node4 = deviceNodeNumber
                                    End Select
                                    subcircuitPart.multipleDevice.partArray.Item(subcircuitPartNumber) = boardPart
                                    boardParts.Item(partIndex) = subcircuitPart
                                End If

                                ' The size and position changed for pad matching are restored from
                                ' DirtyBounds and savedPartPosition.
                                otherPart.width = DirtyBounds.Width
                                otherPart.length = DirtyBounds.Height
                                otherPart.positionX = savedPartPosition.X
                                otherPart.positionY = savedPartPosition.Y
                            End If
                        End If

                        ' For each subcircuit node, the first connection records the child's port
                        ' number for that node and the current nodeNumber. These values are
                        ' applied to the subcircuit after the board loop.
                        If subcircuitCopy.part.partType = Subcircuitt And subcircuitCollided = True And nodes(nodeIndex).subcircuitCurrentPartDoneFlag = False Then
                            nodes(nodeIndex).subcircuitPortNumber = movingPart.part.portNumber(nodes(nodeIndex).currentpartNode)
                            nodes(nodeIndex).subcircuitNodeNumber = nodeNumber
                            nodes(nodeIndex).subcircuitCurrentPartDoneFlag = True
                        End If
                    Next

                    ' The board diagonal line gets its real position and size back, so the history
                    ' lists store it at full size.
                    If otherPart.partType = DiagonalMicrostriplinee Then
                        boardPart.part.positionX = otherDiagonalBounds.X
                        boardPart.part.positionY = otherDiagonalBounds.Y
                        boardPart.part.width = otherDiagonalBounds.Width
                        boardPart.part.length = otherDiagonalBounds.Height
                        otherPart = boardPart.part
                        SourcePart = otherPart
                    End If

                    ' The same object goes into both lists, since SourcePart was last set to
                    ' otherPart.
                    RedoHistory.Add(SourcePart)
                    PartHistory.Add(otherPart)
                    ' When a non-footprint subcircuit child collided, the child's own node numbers
                    ' are restored. Then only the collided child node and the matching subcircuit
                    ' port take nodeNumber. The child is written into the subcircuit and the
                    ' subcircuit replaces the board entry.
                    If Not (subcircuitPart Is Nothing) Then
                        If (subcircuitPart.part.partType = Subcircuitt And subcircuitPartFound = True) And Not IsFootprintPart(boardPart.part) Then
                            boardPart.part.node1 = savedNodes(1)
                            boardPart.part.node2 = savedNodes(2)
                            boardPart.part.node3 = savedNodes(3)
                            boardPart.part.node4 = savedNodes(4)
                            boardPart.part.node5 = savedNodes(5)

                            Select Case collidedPartNode
                                Case 1
                                    boardPart.part.node1 = nodeNumber
                                Case 2
                                    boardPart.part.node2 = nodeNumber
                                Case 3
                                    boardPart.part.node3 = nodeNumber
                                Case 4
                                    boardPart.part.node4 = nodeNumber
                            End Select

                            Select Case collidedPortNumber
                                Case 1
                                    subcircuitPart.part.node1 = nodeNumber
                                Case 2
                                    subcircuitPart.part.node2 = nodeNumber
                                Case 3
                                    subcircuitPart.part.node3 = nodeNumber
                                Case 4
                                    subcircuitPart.part.node4 = nodeNumber
                            End Select
                            subcircuitPart.multipleDevice.partArray.Item(subcircuitPartNumber) = boardPart
                            boardParts.Item(partIndex) = subcircuitPart
                        End If
                    End If
                Next

                ' Uses the flags left by the final iterations. Each history entry is matched to a
                ' board part by partNumber; a For loop that ends without Exit For leaves
                ' searchIndex equal to Count, which marks "not found". Matched non-subcircuit
                ' board parts take the part stored in PartHistory at that same index.
                If subcircuitPartFound = False And subcircuitCollided = False Then
                    For Each historyPart In RedoHistory
                        Dim listedPart As Selrorio.partObjectClass = Nothing
                        For searchIndex = 0 To boardParts.Count - 1
                            listedPart = boardParts.Item(searchIndex)
                            If historyPart.partNumber = listedPart.part.partNumber Then Exit For
                        Next searchIndex
                        If (listedPart.part.partType = Subcircuitt) = False And searchIndex <> boardParts.Count Then
                            listedPart.part = PartHistory.Item(searchIndex)
                            boardParts.Item(searchIndex) = listedPart
                        End If
                    Next

                End If
                ' Both history lists are module state and are emptied so the next placement starts
                ' without entries.
                RedoHistory.Clear()
                PartHistory.Clear()
            Else
                ' Without a collision, mode 0 only builds the collision flags and mode 1 only
                ' repaints.
                Select Case placementMode
                    Case 0
                        collisionFlags = CreateCollisionFlags(movingPart.part)
                    Case 1
                        My.Forms.MainForm.PictureBox1.Refresh()
                End Select
            End If
        End If


        If collisionError = False Then
            ' subCircuitPoint follows the part's final position. For a plain part the filled
            ' movingPart becomes currentpartObject; subcircuits are handled below.
            subCircuitPoint.X = movingPart.part.positionX
            subCircuitPoint.Y = movingPart.part.positionY
            If subcircuitCopy.part.partType <> Subcircuitt Then
                currentpartObject = movingPart
                BoardOperations.FillPartsRecursive(currentpartObject, True)
            End If

            ' The done flag is cleared before the refresh so the wait loop further down can tell
            ' when it becomes True again.
            My.Forms.MainForm.picturebox1RefreshDone = False
            My.Forms.MainForm.PictureBox1.Refresh()
            drawPasteBoardClickWindowFlag = False

            If subcircuitCopy.part.partType = Subcircuitt Then

                ' A non-device subcircuit placed without any collision gets its original child
                ' back at PasteCounter, undoing the child swap made earlier.
                If subcircuitCopy.part.saveAsDeviceFlag = False And collisionInfo.hasCollided = False Then 'Not a device
                    subcircuitCopy.multipleDevice.partArray.Item(PasteCounter) = originalSubPart
                End If

                currentpartObject = subcircuitCopy

                ' The subcircuit takes the child's original position. If any connection was made,
                ' it moves to the last connection point instead, and subCircuitPoint follows.
                movingPart.part.positionX = originalSubcircuitPosition.X
                movingPart.part.positionY = originalSubcircuitPosition.Y
                If partConnected = True Then
                    movingPart.part.positionX = lastCollisionPoint.X
                    movingPart.part.positionY = lastCollisionPoint.Y
                    subCircuitPoint = lastCollisionPoint
                End If
                currentpartObject.part.positionX = movingPart.part.positionX
                currentpartObject.part.positionY = movingPart.part.positionY

                ' Node values of -2 on the moving child become 0 on the subcircuit.
                If movingPart.part.node1 = -2 Then
                    currentpartObject.part.node1 = 0
                End If

                If movingPart.part.node2 = -2 Then
                    currentpartObject.part.node2 = 0
                End If

                If movingPart.part.node3 = -2 Then
                    currentpartObject.part.node3 = 0
                End If

                If movingPart.part.node4 = -2 Then
                    currentpartObject.part.node4 = 0
                End If

                ' For each node a subcircuit child connected on, a device subcircuit gets the node
                ' number on the matching port slot, and a plain subcircuit gets it on the child's
                ' own node slot. The child is then written back at PasteCounter.
                For nodeIndex = 1 To 4
                    If nodes(nodeIndex).subcircuitCurrentPartDoneFlag Then
                        If subcircuitCopy.part.saveAsDeviceFlag Then
                            Select Case nodes(nodeIndex).subcircuitPortNumber
                                Case 1
                                    currentpartObject.part.node1 = nodes(nodeIndex).nodeNumber
                                Case 2
                                    currentpartObject.part.node2 = nodes(nodeIndex).nodeNumber
                                Case 3
                                    currentpartObject.part.node3 = nodes(nodeIndex).nodeNumber
                                Case 4
                                    currentpartObject.part.node4 = nodes(nodeIndex).nodeNumber
                            End Select

                        Else
                            Select Case nodes(nodeIndex).currentpartNode
                                Case 1
                                    movingPart.part.node1 = nodes(nodeIndex).nodeNumber
                                Case 2
                                    movingPart.part.node2 = nodes(nodeIndex).nodeNumber
                                Case 3
                                    movingPart.part.node3 = nodes(nodeIndex).nodeNumber
                                Case 4
                                    movingPart.part.node4 = nodes(nodeIndex).nodeNumber
                            End Select
                        End If
                        subcircuitCopy.multipleDevice.partArray.Item(PasteCounter) = movingPart
                    End If
                Next

                drawPasteBoardClickWindowFlag = True


                ' For a device subcircuit, the child's node slot that was used for the active pad
                ' is set back to 0.
                If subcircuitCopy.part.saveAsDeviceFlag Then 'Is device
                    Select Case ActiveNodeIndex
                        Case 1
                            movingPart.part.node1 = 0
                        Case 2
                            movingPart.part.node2 = 0
                        Case 3
                            movingPart.part.node3 = 0
                        Case 4
                            movingPart.part.node4 = 0
                    End Select
                End If
            End If
            ' boardClickWindowCollisionFlag keeps whether this placement collided, and the
            ' collision state is then cleared for the next placement.
            boardClickWindowCollisionFlag = collisionInfo.hasCollided
            collisionInfo.hasCollided = False

            ' Runs the message loop until the repaint reports done or Escape is pressed. DoEvents
            ' lets the paint and key events run, and Sleep(1) stops the loop from spinning at full
            ' speed. The Escape flag is cleared on both sides so a stale key press cannot cut the
            ' wait short or carry over.
            escapeKeyPressedFlag = False
            Do Until My.Forms.MainForm.picturebox1RefreshDone = True Or escapeKeyPressedFlag = True
                Application.DoEvents()
                System.Threading.Thread.Sleep(1)
            Loop
            escapeKeyPressedFlag = False

            If (movingPart.part.partType <> Devicee Or movingPart.part.partType <> Antennaa Or movingPart.part.partType <> MutualInductorss) And movingPart.part.footPrintFlag = False Then
                ' Node positions are copied from nodePositions according to how many nodes the
                ' type uses: two for line-like parts, four for coupled lines, junctions and
                ' multi-port devices, and one for Open, Closed and radial stubs. Port and Label
                ' take the point worked out from the mode 0 cursor offset.
                Select Case movingPart.part.partType
                    Case Lumpedd, Microstriplinee, Wiree, Viass, DiagonalMicrostriplinee
                        movingPart.part.nodePosition1.X = nodePositions(0, 0)
                        movingPart.part.nodePosition1.Y = nodePositions(0, 1)
                        movingPart.part.nodePosition2.X = nodePositions(1, 0)
                        movingPart.part.nodePosition2.Y = nodePositions(1, 1)

                        movingPart.part.drawImageFlag = False

                    Case Microstripcoupledd, Junctionn, Devicee, Antennaa, IdealTransformerr, MutualInductorss

                        movingPart.part.nodePosition1.X = nodePositions(0, 0)
                        movingPart.part.nodePosition1.Y = nodePositions(0, 1)
                        movingPart.part.nodePosition2.X = nodePositions(1, 0)
                        movingPart.part.nodePosition2.Y = nodePositions(1, 1)
                        movingPart.part.nodePosition3.X = nodePositions(2, 0)
                        movingPart.part.nodePosition3.Y = nodePositions(2, 1)
                        movingPart.part.nodePosition4.X = nodePositions(3, 0)
                        movingPart.part.nodePosition4.Y = nodePositions(3, 1)

                        movingPart.part.drawImageFlag = False

                    Case Openn, Closedd

                        movingPart.part.nodePosition1.X = nodePositions(0, 0)
                        movingPart.part.nodePosition1.Y = nodePositions(0, 1)

                        movingPart.part.drawImageFlag = False

                    Case Radial_Stubb

                        movingPart.part.nodePosition1.X = nodePositions(0, 0)
                        movingPart.part.nodePosition1.Y = nodePositions(0, 1)

                        movingPart.part.drawImageFlag = False

                    Case Portt, Labell

                        movingPart.part.nodePosition1.X = nodePositionPoint.X
                        movingPart.part.nodePosition1.Y = nodePositionPoint.Y
                        movingPart.part.drawImageFlag = False


                End Select

            End If

            movingPart.part.nodeColour1 = connectingCrossesInactive
            movingPart.part.nodeColour2 = connectingCrossesInactive
            movingPart.part.nodeColour3 = connectingCrossesInactive
            movingPart.part.nodeColour4 = connectingCrossesInactive

            ' A via takes the current viasFlag on both its part and its vias record, unless the
            ' right-click flag is set.
            If movingPart.part.partType = Viass And rightClickPictureBox1Flag = False Then
                movingPart.part.copperPourViasFlag = viasFlag
                movingPart.vias.copperPourViasFlag = viasFlag
            End If

            ' A diagonal line gets back the bounds it had before it was reduced for matching. A
            ' junction that collided is moved to the first connection point recorded.
            If movingPart.part.partType = DiagonalMicrostriplinee And collisionError = False Then
                movingPart.part.length = diagonalBounds.Height
                movingPart.part.width = diagonalBounds.Width
            ElseIf movingPart.part.partType = Junctionn And boardClickWindowCollisionFlag = True And Not (junctionPoint.X = 0 And junctionPoint.Y = 0) Then
                movingPart.part.positionX = junctionPoint.X
                movingPart.part.positionY = junctionPoint.Y
            End If

            If IsPlacementPending = True Then
                If copyCut <> CopyCutEnum.paste Then
                    plot.PlaceComponent(movingPart, True)
                End If
            Else

                ' Outside paste mode, a filled clone with updated draw positions is added to the
                ' top layer, except for vias, which go through AddMirroredPart. A footprint part
                ' is added as a further clone whose pad list is rebuilt from the updated clone's
                ' pads.
                If copyCut <> CopyCutEnum.paste Then
                    Dim placedClone As Selrorio.partObjectClass = movingPart.Clone
                    BoardOperations.FillPartsRecursive(placedClone, True)
                    Call UpdateDrawPositions(placedClone.part)
                    If placedClone.part.partType = Viass Then
                        Call AddMirroredPart(movingPart)
                    ElseIf IsFootprintPart(placedClone.part) Then
                        Dim padCopy As Selrorio.PadClass

                        Dim padCopyPart As Selrorio.partObjectClass = movingPart.Clone
                        BoardOperations.FillPartsRecursive(padCopyPart, True)
                        padCopyPart.multipleDevice.padArray.padArrayList.Clear()
                        For padCopyIndex As Integer = 0 To placedClone.multipleDevice.padArray.padArrayList.Count - 1
                            padCopy = placedClone.multipleDevice.padArray.padArrayList.Item(padCopyIndex)
                            padCopyPart.multipleDevice.padArray.padArrayList.Add(padCopy)
                        Next

                        boardComponentsTop.Add(padCopyPart)
                    Else
                        boardComponentsTop.Add(placedClone)
                    End If
                End If
            End If

            ' A plain part's node numbers are cleared on currentpartObject so the next placement
            ' starts unconnected.
            If currentpartObject.part.partType <> Subcircuitt Then
                currentpartObject.part.node1 = 0
                currentpartObject.part.node2 = 0
                currentpartObject.part.node3 = 0
                currentpartObject.part.node4 = 0
            End If

            ' A subcircuit that did not collide leaves the whole subcircuit copy as
            ' currentpartObject.
            If subcircuitCopy.part.partType = Subcircuitt And subcircuitCollided = False Then
                currentpartObject = subcircuitCopy
            End If
        End If
    End Sub
End Module
End Namespace

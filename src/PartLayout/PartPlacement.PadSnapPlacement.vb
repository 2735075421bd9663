' Places a part on the layout board by snapping its pads onto the pads or nodes of parts it has
' collided with. PlacePart sends footprint parts to PlaceCollidedPart and all others to
' PlaceSubcircuitWithCollisions. PlaceCollidedPart also falls back to that routine when the shared
' collision record reports no hit. For each collided node it finds the touched part in
' newPartArray and briefly resizes both parts to pad size. It then decides from node directions
' and orientations whether they may join, gives both sides the same device node number, and
' restores their sizes. State is shared through Frmmain.collision, the module-level DirtyBounds
' and Frmmain.deviceNodeNumber, and Option Compare Text makes the string equality tests here,
' including the part-type checks against resource strings, ignore case.
Option Compare Text
Imports Selrorio

Namespace PartLayout
Partial Module PartPlacement

    ''' <summary>
    ''' A part counts as a footprint part only if it has one of the four listed types and its
    ''' footPrintFlag is set; a device with the flag cleared returns False.
    ''' </summary>
    Function IsFootprintPart(ByVal part As partClass) As Boolean
        Return (part.partType = Frmmain.Devicee Or part.partType = Frmmain.Antennaa Or part.partType = Frmmain.IdealTransformerr Or part.partType = Frmmain.MutualInductorss) And part.footPrintFlag
    End Function

    ''' <summary>
    ''' Dispatcher: footprint parts go through the pad-by-pad snapping in PlaceCollidedPart, and
    ''' everything else is handed unchanged to PlaceSubcircuitWithCollisions.
    ''' </summary>
    Sub PlacePart(ByRef partObject As partObjectClass, ByRef newPartArray As ArrayList, ByVal ltwBoxPartLayout As PlotWindow, ByVal collisionData1 As Frmmain.collisionDataClass, ByVal mouseXPos As Integer, ByVal mouseYPos As Integer, ByRef flipOrSpinFlag As Boolean, ByVal incrementValueXYCheck(,) As Single, ByVal partArrayIndex1 As Integer)
        If (IsFootprintPart(partObject.part) = True) Then
            PlaceCollidedPart(partObject, newPartArray, ltwBoxPartLayout, collisionData1, mouseXPos, mouseYPos, flipOrSpinFlag, incrementValueXYCheck, partArrayIndex1)
        Else
            PlaceSubcircuitWithCollisions(partObject, newPartArray, ltwBoxPartLayout, collisionData1, mouseXPos, mouseYPos, flipOrSpinFlag, incrementValueXYCheck, partArrayIndex1)
        End If
    End Sub

    ''' <summary>
    ''' Snaps each pad of the placed part to the collided node with the same index. Work is done on
    ''' a clone, so the caller's partObject only has its orientationVertical and rotation changed,
    ''' and those changes are visible to the caller through ByRef. The collisionData1 argument is
    ''' not read on the collision path, which reads the shared Frmmain.collision instead.
    ''' </summary>
    Sub PlaceCollidedPart(ByRef partObject As partObjectClass, ByRef newPartArray As ArrayList, ByVal ltwBoxPartLayout As PlotWindow, ByVal collisionData1 As Frmmain.collisionDataClass, ByVal mouseXPos As Integer, ByVal mouseYPos As Integer, ByRef flipOrSpinFlag As Boolean, ByVal incrementValueXYCheck(,) As Single, ByVal partArrayIndex1 As Integer)
        If (Frmmain.collision.hasCollided = True) Then
            Dim i As Integer, partIndex As Integer, subcircuitPartIndex As Integer
            Dim partArrayIndex2 As Integer
            Dim collisionData As Frmmain.nodeData
            Dim subcircuitPartReference As New partObjectClass
            Dim newPartObject As New partObjectClass
            Dim partObjectPadArray As New partObjectClass
            Dim nodePositionReference1 As Integer
            Dim partFound As Boolean
            Dim padReference As PadClass
            Dim partPadReference As PadClass
            Dim partObjectPadReference As partObjectClass
            Dim partObjectReference As partObjectClass
            Dim diagonalBounds As RectangleF
            Dim spaceAvailableFlag As Boolean
            Dim partJoined As Boolean = False
            Dim horizontal As Boolean
            Dim vertical As Boolean
            Dim padIndex As Integer

            nodePositionReference1 = 0
            partObjectPadReference = Nothing
            padReference = Nothing
            partPadReference = Nothing
            ' The clone holds every pad and node change; InitPartDefaults refreshes its defaults
            ' using the original prefix letter.
            partObjectReference = partObject.Clone
            InitPartDefaults(partObjectReference.part, partObject.part.prefixLetter)
            ClearPartSelection(newPartArray)

            For padIndex = 0 To partObjectReference.multipleDevice.padArray.padArrayList.Count - 1
                padReference = partObjectReference.multipleDevice.padArray.padArrayList.Item(padIndex)
                padReference.padCollisionDoneFlag = False
                partObjectReference.multipleDevice.padArray.padArrayList.Item(padIndex) = padReference
            Next

            For i = 0 To Frmmain.collision.node.GetUpperBound(0)
                ' The value works as a status code for this node: 0 means process it, 1 means the
                ' node did not collide, and 3 means no part in newPartArray has the node's part
                ' number.
                nodePositionReference1 = 0
                collisionData = Frmmain.collision.node(i)

                If (collisionData.hasCollided = False) Then
                    nodePositionReference1 = 1
                End If

                If (nodePositionReference1 = 0) Then
                    ' Exit For leaves partIndex and partObjectPadReference on the first matching
                    ' part, and later steps use both to read and write that entry. A miss on the
                    ' last entry leaves the status at 3, so the node is skipped.
                    For partIndex = 0 To newPartArray.Count - 1
                        partObjectPadReference = newPartArray.Item(partIndex)
                        If (partObjectPadReference.part.partNumber = collisionData.partNumber) Then
                            nodePositionReference1 = 0
                            Exit For
                        Else
                            nodePositionReference1 = 3
                        End If
                    Next
                End If

                If (nodePositionReference1 = 0) Then
                    Dim length2 As Single
                    If (partObjectPadReference.part.partType = Frmmain.Radial_Stubb) Then
                        partObjectPadReference.part.width = (partObjectPadReference.part.width / 1000)
                        If (partObjectPadReference.part.rotation = 3 Or partObjectPadReference.part.rotation = 5) Then
                            length2 = partObjectPadReference.part.length
                            partObjectPadReference.part.length = 0
                        Else
                            length2 = partObjectPadReference.part.length
                        End If
                    End If
                    padReference = partObjectReference.multipleDevice.padArray.padArrayList.Item(i)
                    If (padReference.padCollisionDoneFlag = False) Then
                        ' The clone starts at the layout box's current mouse position converted to
                        ' board units, not at the mouseXPos/mouseYPos arguments.
                        partObjectReference.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.mouseXPos)
                        partObjectReference.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.mouseYPos)

                        ' DirtyBounds carries the caller's part size into UpdatePartPads so that
                        ' the clone's pads are recomputed before pad i's orientation is read.
                        DirtyBounds.Width = partObject.part.width
                        DirtyBounds.Height = partObject.part.length
                        padReference.padCollisionDoneFlag = True
                        partObjectReference.multipleDevice.padArray.padArrayList.Item(i) = padReference
                        UpdatePartPads(partObjectReference, DirtyBounds, 0, 0)

                        partObjectReference.part.orientationVertical = padReference.orientationVertical
                        partObject.part.orientationVertical = padReference.orientationVertical
                        ' The pad's direction picks the node index on the placed part and the
                        ' caller's rotation: vertical with upDownLeftRight gives node 1 and
                        ' rotation 1, vertical without it gives node 2 and rotation 5, horizontal
                        ' with it gives node 3 and rotation 3, and horizontal without it gives
                        ' node 4 and rotation 7.
                        If (padReference.orientationVertical = True) Then
                            If (padReference.upDownLeftRight = True) Then
                                collisionData.currentpartNode = 1
                                partObject.part.rotation = 1
                            Else
                                collisionData.currentpartNode = 2
                                partObject.part.rotation = 5
                            End If
                        Else
                            If (padReference.upDownLeftRight = True) Then
                                collisionData.currentpartNode = 3
                                partObject.part.rotation = 3
                            Else
                                collisionData.currentpartNode = 4
                                partObject.part.rotation = 7
                            End If
                        End If

                        DirtyBounds.Width = partObject.part.width
                        DirtyBounds.Height = partObject.part.length

                        partObjectReference.part.width = (padReference.rectangle.Height / 1000)
                        partObjectReference.part.length = (padReference.rectangle.Width / 1000)

                        ' The pad corner is turned into mouse units, shifted by the caller's
                        ' scaled size and turned back into board units. For example, a width of 20
                        ' with partScale 5 and xScale 2 adds 20*5/10/2 = 5 mouse units.
                        partObjectReference.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(padReference.rectangle.X) + (((partObject.part.width * Frmmain.partScale) / 10) / Frmmain.xScale))
                        partObjectReference.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(padReference.rectangle.Y) + (((partObject.part.length * Frmmain.partScale) / 10) / Frmmain.xScale))

                    End If

                    If (partObjectPadReference.part.partType = Frmmain.Subcircuitt) Then
                        subcircuitPartReference = partObjectPadReference.Clone
                        FillPartsRecursive(subcircuitPartReference, True)
                    End If

                    If (partObjectPadReference.part.partType = Frmmain.DiagonalMicrostriplinee) Then
                        diagonalBounds.X = partObjectPadReference.part.positionX
                        diagonalBounds.Y = partObjectPadReference.part.positionY
                        diagonalBounds.Width = partObjectPadReference.part.width
                        diagonalBounds.Height = partObjectPadReference.part.length
                        partObjectPadReference.part.width = 0
                        partObjectPadReference.part.length = 0
                        If (collisionData.hasCollided = True) Then
                            If (partObjectPadReference.part.orientationVertical = True) Then
                                If (collisionData.partNode = 1) Then
                                    partObjectPadReference.part.positionY = partObjectPadReference.part.nodePosition1.Y
                                    partObjectPadReference.part.positionX = partObjectPadReference.part.nodePosition1.X
                                ElseIf (collisionData.partNode = 2) Then
                                    partObjectPadReference.part.positionY = partObjectPadReference.part.nodePosition2.Y
                                    partObjectPadReference.part.positionX = partObjectPadReference.part.nodePosition2.X
                                End If
                            Else
                                If (collisionData.partNode = 1) Then
                                    partObjectPadReference.part.positionY = partObjectPadReference.part.nodePosition1.Y
                                    partObjectPadReference.part.positionX = partObjectPadReference.part.nodePosition1.X
                                ElseIf (collisionData.partNode = 2) Then
                                    partObjectPadReference.part.positionY = partObjectPadReference.part.nodePosition2.Y
                                    partObjectPadReference.part.positionX = partObjectPadReference.part.nodePosition2.X
                                End If
                            End If
                        End If

                    End If
                    If (IsFootprintPart(partObjectPadReference.part) = True) Then
                        partPadReference = partObjectPadReference.multipleDevice.padArray.padArrayList.Item(collisionData.partNode)
                        partArrayIndex2 = collisionData.partNode
                        partObjectPadReference.part.orientationVertical = partPadReference.orientationVertical
                        ' The remapping here differs from the one for the placed part: vertical
                        ' pads give rotations 1 and 3 and horizontal pads give 5 and 7. The
                        ' matching nodePosition takes the pad's connection point.
                        If (partPadReference.orientationVertical = True) Then
                            If (partPadReference.upDownLeftRight = True) Then
                                collisionData.partNode = 1
                                partObjectPadReference.part.rotation = 1
                                partObjectPadReference.part.nodePosition1 = partPadReference.connectionPoint
                            Else
                                collisionData.partNode = 2
                                partObjectPadReference.part.rotation = 3
                                partObjectPadReference.part.nodePosition2 = partPadReference.connectionPoint
                            End If
                        Else
                            If (partPadReference.upDownLeftRight = True) Then
                                collisionData.partNode = 3
                                partObjectPadReference.part.rotation = 5
                                partObjectPadReference.part.nodePosition3 = partPadReference.connectionPoint
                            Else
                                collisionData.partNode = 4
                                partObjectPadReference.part.rotation = 7
                                partObjectPadReference.part.nodePosition4 = partPadReference.connectionPoint
                            End If
                        End If

                        Select Case partPadReference.drawtype
                            Case Frmmain.DrawTypeEnum.circle
                                DirtyBounds.Width = partObjectPadReference.part.width
                                DirtyBounds.Height = partObjectPadReference.part.length
                                partObjectPadReference.part.width = 0
                                partObjectPadReference.part.length = 0
                                partObjectPadReference.part.positionX = partPadReference.connectionPoint.X
                                partObjectPadReference.part.positionY = partPadReference.connectionPoint.Y

                            Case Frmmain.DrawTypeEnum.rectangle

                                DirtyBounds.Width = partObjectPadReference.part.width
                                DirtyBounds.Height = partObjectPadReference.part.length
                                partObjectPadReference.part.width = (partPadReference.rectangle.Width / 1000)
                                partObjectPadReference.part.length = (partPadReference.rectangle.Height / 1000)
                                partObjectPadReference.part.positionX = My.Forms.MainForm.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.convertBoardToMouseX(partPadReference.rectangle.X) + (((partObjectPadReference.part.width * Frmmain.partScale) / 10) / Frmmain.xScale))
                                partObjectPadReference.part.positionY = My.Forms.MainForm.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.convertBoardToMouseY(partPadReference.rectangle.Y) + (((partObjectPadReference.part.length * Frmmain.partScale) / 10) / Frmmain.xScale))

                        End Select

                    End If

                    Select Case partObjectPadReference.part.partType

                        Case Frmmain.Closedd, Frmmain.Openn, Frmmain.Portt, Frmmain.Labell

                            partObjectPadReference.part.nodePosition2 = partObjectPadReference.part.nodePosition1
                            partObjectPadReference.part.nodePosition3 = partObjectPadReference.part.nodePosition1
                            partObjectPadReference.part.nodePosition4 = partObjectPadReference.part.nodePosition1

                    End Select

                    If (partObjectPadReference.part.partType = ResourceStrings.GetString(1217)) Then
                        horizontal = partObjectPadReference.part.orientationVertical
                        vertical = partObjectReference.part.orientationVertical
                        partObjectReference.part.orientationVertical = False
                    End If

                    ' False here means the join goes ahead and True means it is refused.
                    ' Single-point parts and diagonal lines join only when both orientations
                    ' match, and every other type joins.
                    spaceAvailableFlag = True


                    If (partObjectPadReference.part.partType = Frmmain.Openn Or partObjectPadReference.part.partType = Frmmain.Closedd Or partObjectPadReference.part.partType = Frmmain.Portt Or partObjectPadReference.part.partType = Frmmain.Labell Or partObjectPadReference.part.partType = Frmmain.DiagonalMicrostriplinee) Then
                        If (partObjectReference.part.orientationVertical = False And partObjectPadReference.part.orientationVertical = False) Then
                            spaceAvailableFlag = False
                        ElseIf (partObjectReference.part.orientationVertical = True And partObjectPadReference.part.orientationVertical = True) Then
                            spaceAvailableFlag = False
                        End If
                    Else
                        spaceAvailableFlag = False
                    End If


                    ' A junction overrides the rule above: a join between a vertical node (1 or 2)
                    ' and a horizontal node (3 or 4), in either order, is refused. For example,
                    ' partNode 1 with currentpartNode 3 gives True, so the message is shown and
                    ' nothing is joined.
                    If (partObjectPadReference.part.partType = Frmmain.Junctionn) Then
                        If (collisionData.partNode = 1 And (collisionData.currentpartNode = 3 Or collisionData.currentpartNode = 4)) Then
                            spaceAvailableFlag = True
                        ElseIf (collisionData.partNode = 2 And (collisionData.currentpartNode = 3 Or collisionData.currentpartNode = 4)) Then
                            spaceAvailableFlag = True
                        ElseIf (collisionData.partNode = 3 And (collisionData.currentpartNode = 1 Or collisionData.currentpartNode = 2)) Then
                            spaceAvailableFlag = True
                        ElseIf (collisionData.partNode = 4 And (collisionData.currentpartNode = 1 Or collisionData.currentpartNode = 2)) Then
                            spaceAvailableFlag = True
                        Else
                            spaceAvailableFlag = False
                        End If
                    End If

                    If (spaceAvailableFlag = False) Then

                        ' PlacePartOnBoard receives the clone, the other part and both node
                        ' indices, so the node remapping above decides how the two are aligned.
                        PlacePartOnBoard(partObjectReference, partObjectPadReference.part, newPartObject, collisionData, collisionData.currentpartNode, collisionData.partNode, i)

                    Else
                        ' A refused join only shows resource message 14800 and sets the flag that
                        ' stops the text box from being drawn; nothing is written to either part.
                        SetMessageText(ResourceStrings.GetString(14800))
                        Frmmain.doNotDrawTextboxFlag = True
                    End If

                    If (spaceAvailableFlag = False) Then
                        partJoined = True
                        If (partObjectPadReference.part.partType = ResourceStrings.GetString(1217)) Then
                            partObjectPadReference.part.orientationVertical = horizontal
                            partObjectReference.part.orientationVertical = vertical
                        End If

                        If (partObjectPadReference.part.partType = Frmmain.Radial_Stubb) Then
                            partObjectPadReference.part.width = (partObjectPadReference.part.width * 1000)
                            partObjectPadReference.part.length = length2
                        End If


                        If (partObjectPadReference.part.partType = Frmmain.Closedd Or partObjectPadReference.part.partType = Frmmain.Openn Or partObjectPadReference.part.partType = Frmmain.Portt Or partObjectPadReference.part.partType = Frmmain.Labell) Then
                            partObjectPadReference.part.nodePosition2.X = 0
                            partObjectPadReference.part.nodePosition2.Y = 0
                            partObjectPadReference.part.nodePosition3.X = 0
                            partObjectPadReference.part.nodePosition3.Y = 0
                            partObjectPadReference.part.nodePosition4.X = 0
                            partObjectPadReference.part.nodePosition4.Y = 0
                        End If

                        ' Giving the pad and the clone's node slot for currentpartNode the current
                        ' Frmmain.deviceNodeNumber is what records the connection; the other part
                        ' gets the same number below.
                        padReference.node = Frmmain.deviceNodeNumber
                        partObjectReference.multipleDevice.padArray.padArrayList.Item(i) = padReference
                        Select Case collisionData.currentpartNode
                            Case 1
                                partObjectReference.part.node1 = Frmmain.deviceNodeNumber
                            Case 2
                                partObjectReference.part.node2 = Frmmain.deviceNodeNumber
                            Case 3
                                partObjectReference.part.node3 = Frmmain.deviceNodeNumber
                            Case 4
                                partObjectReference.part.node4 = Frmmain.deviceNodeNumber
                        End Select
                        ' The clone takes back the caller's part size, undoing the
                        ' pad-sized width and length set above.
                        partObjectReference.part.width = partObject.part.width
                        partObjectReference.part.length = partObject.part.length

                        If (IsFootprintPart(partObjectPadReference.part) = True) Then
                            ' The other part's pad is written back at its original index
                            ' (partArrayIndex2), while its node slot uses the remapped partNode.
                            partPadReference.node = Frmmain.deviceNodeNumber
                            partObjectPadReference.multipleDevice.padArray.padArrayList.Item(partArrayIndex2) = partPadReference
                            Select Case collisionData.partNode
                                Case 1
                                    partObjectPadReference.part.node1 = Frmmain.deviceNodeNumber
                                Case 2
                                    partObjectPadReference.part.node2 = Frmmain.deviceNodeNumber
                                Case 3
                                    partObjectPadReference.part.node3 = Frmmain.deviceNodeNumber
                                Case 4
                                    partObjectPadReference.part.node4 = Frmmain.deviceNodeNumber
                            End Select

                            ' When the collided part sits inside a subcircuit saved as a device,
                            ' the subcircuit's node for the pad's port number is also set, and the
                            ' subcircuit copy replaces the list entry.
                            If (subcircuitPartReference.part.partType = Frmmain.Subcircuitt And subcircuitPartReference.part.saveAsDeviceFlag = True) Then
                                Select Case padReference.portNumber
                                    Case 1
                                        subcircuitPartReference.part.node1 = Frmmain.deviceNodeNumber
                                    Case 2
                                        subcircuitPartReference.part.node2 = Frmmain.deviceNodeNumber
                                    Case 3
                                        subcircuitPartReference.part.node3 = Frmmain.deviceNodeNumber
                                    Case 4
                                        subcircuitPartReference.part.node4 = Frmmain.deviceNodeNumber
                                End Select

                                subcircuitPartReference.multipleDevice.partArray(subcircuitPartIndex) = partObjectPadReference
                                newPartArray.Item(partIndex) = subcircuitPartReference

                            Else
                                newPartArray.Item(partIndex) = partObjectPadReference
                            End If
                            ' This restores the size that the circle or rectangle branch saved in
                            ' DirtyBounds before resizing the part to the pad.
                            partObjectPadReference.part.width = DirtyBounds.Width
                            partObjectPadReference.part.length = DirtyBounds.Height
                        End If

                        If (partObjectPadArray.part.partType = Frmmain.Subcircuitt And partFound = True And Frmmain.collision.node(i).subcircuitCurrentPartDoneFlag = False) Then
                            Frmmain.collision.node(i).subcircuitPortNumber = partObject.part.portNumber(Frmmain.collision.node(i).currentpartNode)
                            Frmmain.collision.node(i).subcircuitNodeNumber = Frmmain.nodeNumber
                            Frmmain.collision.node(i).subcircuitCurrentPartDoneFlag = True
                        End If
                    End If


                    ' The diagonal line's saved geometry is put back on every processed node, so
                    ' its zero-size state lasts only for the join check.
                    If (partObjectPadReference.part.partType = Frmmain.DiagonalMicrostriplinee) Then
                        partObjectPadReference.part.positionX = diagonalBounds.X
                        partObjectPadReference.part.positionY = diagonalBounds.Y
                        partObjectPadReference.part.width = diagonalBounds.Width
                        partObjectPadReference.part.length = diagonalBounds.Height

                    End If

                    ' The matched part is stored back at its index for every processed node, so
                    ' the list entry ends as partObjectPadReference.
                    newPartArray.Item(partIndex) = partObjectPadReference
                End If


            Next
            ' The part is added when any node was joined or the last node's flag allows it. If no
            ' node reached the check, the flag keeps its default False and the clone is still
            ' added. A fresh clone is added so the list entry is separate from
            ' partObjectReference.
            If (spaceAvailableFlag = False Or partJoined = True) Then
                Dim newpartobject2 As New partObjectClass
                newpartobject2 = partObjectReference.Clone
                InitPartDefaults(newpartobject2.part, partObjectReference.part.prefixLetter)
                Dim newIndex As Integer = newPartArray.Add(newpartobject2)
            End If

            ' The picture box is redrawn once after all nodes have been processed.
            My.Forms.MainForm.PictureBox1.Refresh()
        Else
            ' With no collision, the shared Frmmain.collision record is passed on in place of
            ' collisionData1.
            PlaceSubcircuitWithCollisions(partObject, newPartArray, ltwBoxPartLayout, Frmmain.collision, mouseXPos, mouseYPos, flipOrSpinFlag, incrementValueXYCheck, partArrayIndex1)
        End If

    End Sub
End Module
End Namespace

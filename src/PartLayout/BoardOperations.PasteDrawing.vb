' Moves the part or subcircuit held by the main form so that it follows either the mouse or a
' fixed paste point, draws it, and after a paste click adds renumbered clones of it to the board
' component list. PasteAndDrawParts works out one offset point. It shifts the held copper pour,
' board outline, vias, pads and line-part nodes from their stored offset positions by that point,
' and grows a bounding rectangle that becomes the held part's position and size. The held part,
' paste counter, scales, part number and mode flags all live on the main form and are read or
' changed there. ClearPartDisplayData resets display fields on the children of a cloned subcircuit
' before it is added to the board. Option Compare Text makes any String comparison in this file
' with = or <> ignore case.
Option Compare Text

Imports System.Drawing.Imaging
Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations

    ''' <summary>
    ''' boardComponents receives the pasted clones. pasteClickFlag chooses between placing copies
    ''' (True) and only drawing the floating preview (False). deviceEditFlag, together with the main
    ''' form's subcircuit flag, selects the fixed paste point, and it also stops placed clones from
    ''' being drawn. copperActiveFlag is only passed on to the copper pour draw.
    ''' </summary>
    Public Sub PasteAndDrawParts(ByVal e As PaintEventArgs, ByRef boardComponents As ArrayList, ByRef pasteClickFlag As Boolean, ByRef deviceEditFlag As Boolean, ByRef copperActiveFlag As Boolean)
        Dim currentPartObject As New partObjectClass
        Dim i, j, k As Integer
        Dim offsetPoint As PointF
        Dim boardcomponentsflag As Boolean
        Dim groupNumber As Integer
        Dim groupCurrentPartObject As partObjectClass
        Dim padItem As PadClass
        Dim currentBoardRect As New RectangleF
        Dim newRect As RectangleF
        ' The rectangle stays empty at the origin until the first pad or line part seeds it
        ' further down.
        currentBoardRect.X = 0
        currentBoardRect.Y = 0
        currentBoardRect.Height = 0
        currentBoardRect.Width = 0
        ' The held object's partArray is the list of parts being moved; when it is empty nothing
        ' is held, so the whole paint step is skipped.
        If Frmmain.currentpartObject.multipleDevice.partArray.Count <> 0 Then '----------- draws device being moved on mouse move----

            'erase flag used to ensure we do not erase bubbles after paste if paste is not taken as inactive
            Frmmain.drawPasteFlag = False
            ' This flag makes the start index of this paste get recorded once, on the first clone,
            ' rather than once per part.
            boardcomponentsflag = False

            'make all boardcomponents inactive
            For i = 0 To boardComponents.Count - 1
                ' Clearing pasteFlag on every existing board component leaves only the clones
                ' added by this call marked as freshly pasted.
                currentPartObject = boardComponents(i)
                currentPartObject.part.pasteFlag = False
                boardComponents(i) = currentPartObject
            Next
            'this is the part that is clicked most recently
            If pasteClickFlag = True Then
                ' Fixed paste point, used when editing a device or subcircuit and the held part is
                ' an ordinary part not saved as a device. The offset puts the part's stored offset
                ' position on subCircuitPoint, e.g. subCircuitPoint (40,30) and offsetPosition
                ' (5,5) give offset (35,25).
                If (Frmmain.deviceSubCircuitFlag Or deviceEditFlag) And Frmmain.currentpartObject.part.saveAsDeviceFlag = False And Frmmain.currentpartObject.part.partType <> Frmmain.Subcircuitt Then
                    currentPartObject = Frmmain.currentpartObject
                    Dim tmpwidth As Single = currentPartObject.part.width
                    Dim tmpscale As Single = Frmmain.partScale
                    Dim tmplength As Single = currentPartObject.part.length
                    Dim tmpscalea As Single = Frmmain.partScale

                    'NW off set
                    offsetPoint.X = Frmmain.subCircuitPoint.X - currentPartObject.part.offsetPosition.X
                    offsetPoint.Y = Frmmain.subCircuitPoint.Y - currentPartObject.part.offsetPosition.Y
                    currentPartObject.part.positionX = Frmmain.subCircuitPoint.X
                    currentPartObject.part.positionY = Frmmain.subCircuitPoint.Y

                ElseIf Frmmain.currentpartObject.part.partType = Frmmain.Subcircuitt Then
                    ' For a held subcircuit the offset comes from the child chosen by
                    ' PasteCounter, so that child's offset position lands on subCircuitPoint;
                    ' PasteCounter must be a valid index into partArray.
                    currentPartObject = Frmmain.currentpartObject.multipleDevice.partArray(Frmmain.PasteCounter)
                    Dim tmpwidth As Single = currentPartObject.part.width
                    Dim tmpscale As Single = Frmmain.partScale
                    Dim tmplength As Single = currentPartObject.part.length
                    Dim tmpscalea As Single = Frmmain.partScale

                    'choice of off set - quite an important choice
                    'NW off set
                    offsetPoint.X = Frmmain.subCircuitPoint.X - currentPartObject.part.offsetPosition.X
                    offsetPoint.Y = Frmmain.subCircuitPoint.Y - currentPartObject.part.offsetPosition.Y
                    ' The child is marked with pastePartFlag and stored back in its slot only when
                    ' boardClickWindowCollisionFlag is set.
                    If Frmmain.boardClickWindowCollisionFlag Then
                        currentPartObject.part.pastePartFlag = True
                        Frmmain.currentpartObject.multipleDevice.partArray(Frmmain.PasteCounter) = currentPartObject
                    Else

                    End If
                Else
                    Dim tmpwidth As Single = Frmmain.currentpartObject.part.width
                    Dim tmpscale As Single = Frmmain.partScale
                    Dim tmplength As Single = Frmmain.currentpartObject.part.length
                    Dim tmpscalea As Single = Frmmain.partScale

                    'choice of off set - quite an important choice
                    'NW off set
                    offsetPoint.X = Frmmain.currentpartObject.part.positionX - Frmmain.currentpartObject.part.offsetPosition.X
                    offsetPoint.Y = Frmmain.currentpartObject.part.positionY - Frmmain.currentpartObject.part.offsetPosition.Y

                End If
            Else
                'If the mouse is not clicked and moved then the current part is saved as the current part in order to update the placement of that part to the move
                If Frmmain.currentpartObject.part.partType <> Nothing Then
                    ' With no click the part follows the mouse. The offset is the board position
                    ' of the mouse, minus the PasteCounter child's offset position, plus
                    ' cursorOffset, e.g. (120,80) - (20,10) + (2,-1) = (102,69). When partType is
                    ' Nothing, offsetPoint keeps its default (0,0).
                    currentPartObject = Frmmain.currentpartObject.multipleDevice.partArray(Frmmain.PasteCounter)
                    offsetPoint.X = (Frmmain.convertMouseToBoardPositionX(Frmmain.LayoutBoxMain.mouseXPos) - currentPartObject.part.offsetPosition.X + Frmmain.cursorOffset.X)
                    offsetPoint.Y = (Frmmain.convertMouseToBoardPositionY(Frmmain.LayoutBoxMain.mouseYPos) - currentPartObject.part.offsetPosition.Y + Frmmain.cursorOffset.Y)
                End If
            End If
            'copper pours move with component
            If Frmmain.currentpartObject.copperPour.copperArrayList.Count > 0 Then
                ' Each pour entry is an eight-point polygon. The displayed copy is rebuilt from
                ' the stored offset copy moved by offsetPoint, so repeated paints never pile up
                ' movement; with offset (35,25), point (0,0) becomes (35,25). The guard tests the
                ' displayed list, but the loop walks the offset list and writes index i of the
                ' displayed list, so the displayed list needs at least as many entries.
                For i = 0 To Frmmain.currentpartObject.offsetCopperPour.copperArrayList.Count - 1
                    Dim offsetRectangle(7) As PointF
                    Dim displayRectangle(7) As PointF
                    offsetRectangle = Frmmain.currentpartObject.offsetCopperPour.copperArrayList(i)
                    displayRectangle(0).X = offsetRectangle(0).X + offsetPoint.X
                    displayRectangle(0).Y = offsetRectangle(0).Y + offsetPoint.Y
                    displayRectangle(1).X = offsetRectangle(1).X + offsetPoint.X
                    displayRectangle(1).Y = offsetRectangle(1).Y + offsetPoint.Y
                    displayRectangle(2).X = offsetRectangle(2).X + offsetPoint.X
                    displayRectangle(2).Y = offsetRectangle(2).Y + offsetPoint.Y
                    displayRectangle(3).X = offsetRectangle(3).X + offsetPoint.X
                    displayRectangle(3).Y = offsetRectangle(3).Y + offsetPoint.Y
                    displayRectangle(4).X = offsetRectangle(4).X + offsetPoint.X
                    displayRectangle(4).Y = offsetRectangle(4).Y + offsetPoint.Y
                    displayRectangle(5).X = offsetRectangle(5).X + offsetPoint.X
                    displayRectangle(5).Y = offsetRectangle(5).Y + offsetPoint.Y
                    displayRectangle(6).X = offsetRectangle(6).X + offsetPoint.X
                    displayRectangle(6).Y = offsetRectangle(6).Y + offsetPoint.Y
                    displayRectangle(7).X = offsetRectangle(7).X + offsetPoint.X
                    displayRectangle(7).Y = offsetRectangle(7).Y + offsetPoint.Y
                    Frmmain.currentpartObject.copperPour.copperArrayList(i) = displayRectangle
                Next
            End If
            ' Board outline polygons are rebuilt from their offset copies in the same way and
            ' written to the same index of the displayed list.
            If Frmmain.currentpartObject.offsetCopperPour.boardArrayList.Count > 0 Then
                For i = 0 To Frmmain.currentpartObject.offsetCopperPour.boardArrayList.Count - 1
                    Dim offsetRectangle(7) As PointF
                    Dim displayRectangle(7) As PointF
                    offsetRectangle = Frmmain.currentpartObject.offsetCopperPour.boardArrayList(i)
                    displayRectangle(0).X = offsetRectangle(0).X + offsetPoint.X
                    displayRectangle(0).Y = offsetRectangle(0).Y + offsetPoint.Y
                    displayRectangle(1).X = offsetRectangle(1).X + offsetPoint.X
                    displayRectangle(1).Y = offsetRectangle(1).Y + offsetPoint.Y
                    displayRectangle(2).X = offsetRectangle(2).X + offsetPoint.X
                    displayRectangle(2).Y = offsetRectangle(2).Y + offsetPoint.Y
                    displayRectangle(3).X = offsetRectangle(3).X + offsetPoint.X
                    displayRectangle(3).Y = offsetRectangle(3).Y + offsetPoint.Y
                    displayRectangle(4).X = offsetRectangle(4).X + offsetPoint.X
                    displayRectangle(4).Y = offsetRectangle(4).Y + offsetPoint.Y
                    displayRectangle(5).X = offsetRectangle(5).X + offsetPoint.X
                    displayRectangle(5).Y = offsetRectangle(5).Y + offsetPoint.Y
                    displayRectangle(6).X = offsetRectangle(6).X + offsetPoint.X
                    displayRectangle(6).Y = offsetRectangle(6).Y + offsetPoint.Y
                    displayRectangle(7).X = offsetRectangle(7).X + offsetPoint.X
                    displayRectangle(7).Y = offsetRectangle(7).Y + offsetPoint.Y
                    Frmmain.currentpartObject.copperPour.boardArrayList(i) = displayRectangle
                Next
            End If
            'vias move with component
            If Frmmain.currentpartObject.offsetCopperPour.viasArraylist.Count > 0 Then
                ' Each via's position is rebuilt from its own offset position plus offsetPoint and
                ' stored at the same index in the displayed via list.
                For j = 0 To Frmmain.currentpartObject.offsetCopperPour.viasArraylist.Count - 1
                    Dim currentVias As partObjectClass = Frmmain.currentpartObject.offsetCopperPour.viasArraylist(j)
                    currentVias.part.positionX = currentVias.part.offsetPosition.X + offsetPoint.X
                    currentVias.part.positionY = currentVias.part.offsetPosition.Y + offsetPoint.Y
                    Frmmain.currentpartObject.copperPour.viasArraylist(j) = currentVias
                Next
            End If

            ' The moved pour, outline and vias are drawn before the parts, so the parts paint over
            ' them.
            Frmmain.copperPour.Draw(e, Frmmain.xScale, Frmmain.yScale, copperActiveFlag, Frmmain.currentpartObject.copperPour.copperArrayList, Frmmain.currentpartObject.copperPour.boardArrayList, Frmmain.currentpartObject.copperPour.viasArraylist, Frmmain.multipleViasArrayList)
            If Frmmain.currentpartObject.part.partType <> Nothing Then
                'draws the device
                For i = 0 To Frmmain.currentpartObject.multipleDevice.partArray.Count - 1
                    'draws the Subcircuitt components
                    currentPartObject = Frmmain.currentpartObject.multipleDevice.partArray(i)
                    groupCurrentPartObject = currentPartObject
                    'gets the count for the subcircuit
                    If currentPartObject.part.partType = Frmmain.Subcircuitt Then
                        ' A Subcircuitt entry expands into its children, with groupNumber as the
                        ' last child index. Other parts run the inner loop once, with k = 0. An
                        ' empty subcircuit gives -1 and skips the inner loop.
                        groupNumber = currentPartObject.multipleDevice.partArray.Count - 1
                    Else
                        groupNumber = 0
                    End If
                    For k = 0 To groupNumber
                        If groupCurrentPartObject.part.partType = Frmmain.Subcircuitt Then
                            ' groupCurrentPartObject keeps the subcircuit entry while
                            ' currentPartObject walks through its children.
                            currentPartObject = groupCurrentPartObject.multipleDevice.partArray(k)
                        End If
                        'moves the the pads
                        If PartPlacement.IsFootprintPart(currentPartObject.part) Then
                            ' Pad 0 is read with no check, so a footprint part must have at least
                            ' one pad.
                            padItem = currentPartObject.multipleDevice.padArray.padArrayList(0)
                            'NW dims
                            If i = 0 AndAlso k = 0 Then
                                ' Pad offsets are scaled by 10 and their Y is subtracted, flipping
                                ' its direction relative to board Y; offsetPoint (100,200) with
                                ' rectangleOffset (2,3) gives (120,170). Width and Height are
                                ' divided by 1000 only for the bounds. Only the first part of the
                                ' whole pass (i = 0, k = 0) seeds the rectangle.
                                currentBoardRect.X = offsetPoint.X + padItem.rectangleOffset.X * 10
                                currentBoardRect.Y = offsetPoint.Y - padItem.rectangleOffset.Y * 10
                                currentBoardRect.Width = padItem.rectangle.Width / 1000!
                                currentBoardRect.Height = padItem.rectangle.Height / 1000!
                            End If
                            For padIndex As Integer = 0 To currentPartObject.multipleDevice.padArray.padArrayList.Count - 1
                                padItem = currentPartObject.multipleDevice.padArray.padArrayList(padIndex)
                                ' Every pad's rectangle, label position and connection point are
                                ' placed by the same scale-by-10, flipped-Y rule. The stored pad
                                ' sizes are left as they are.
                                padItem.rectangle.X = offsetPoint.X + padItem.rectangleOffset.X * 10
                                padItem.rectangle.Y = offsetPoint.Y - padItem.rectangleOffset.Y * 10
                                padItem.portNamePos.X = offsetPoint.X + padItem.portNamePosOffset.X * 10
                                padItem.portNamePos.Y = offsetPoint.Y - padItem.portNamePosOffset.Y * 10
                                padItem.connectionPoint.X = offsetPoint.X + padItem.connectionPointOffset.X * 10
                                padItem.connectionPoint.Y = offsetPoint.Y - padItem.connectionPointOffset.Y * 10
                                newRect.X = padItem.rectangle.X
                                newRect.Y = padItem.rectangle.Y
                                newRect.Width = padItem.rectangle.Width / 1000!
                                newRect.Height = padItem.rectangle.Height / 1000!
                                ' Each pad's scaled rectangle is merged into the running bounds
                                ' through UnionBounds.
                                currentBoardRect = UnionBounds(currentBoardRect, newRect)
                                currentPartObject.multipleDevice.padArray.padArrayList(padIndex) = padItem
                            Next
                        Else
                            'draws the line components
                            currentPartObject.part.positionX = currentPartObject.part.offsetPosition.X + offsetPoint.X
                            currentPartObject.part.positionY = currentPartObject.part.offsetPosition.Y + offsetPoint.Y
                            currentPartObject.part.nodePosition1.X = currentPartObject.part.offsetNodePosition1.X + offsetPoint.X
                            currentPartObject.part.nodePosition1.Y = currentPartObject.part.offsetNodePosition1.Y + offsetPoint.Y
                            currentPartObject.part.nodePosition2.X = currentPartObject.part.offsetNodePosition2.X + offsetPoint.X
                            currentPartObject.part.nodePosition2.Y = currentPartObject.part.offsetNodePosition2.Y + offsetPoint.Y
                            currentPartObject.part.nodePosition3.X = currentPartObject.part.offsetNodePosition3.X + offsetPoint.X
                            currentPartObject.part.nodePosition3.Y = currentPartObject.part.offsetNodePosition3.Y + offsetPoint.Y
                            currentPartObject.part.nodePosition4.X = currentPartObject.part.offsetNodePosition4.X + offsetPoint.X
                            currentPartObject.part.nodePosition4.Y = currentPartObject.part.offsetNodePosition4.Y + offsetPoint.Y
                            newRect.X = currentPartObject.part.positionX
                            newRect.Y = currentPartObject.part.positionY
                            ' For the bounds, length and width swap for horizontal parts, e.g.
                            ' length 8 and width 2 give 8 wide and 2 high. Junctionn parts always
                            ' use width by length, whatever their orientation.
                            If currentPartObject.part.orientationVertical Then
                                newRect.Width = currentPartObject.part.width
                                newRect.Height = currentPartObject.part.length
                            Else
                                newRect.Width = currentPartObject.part.length
                                newRect.Height = currentPartObject.part.width
                            End If
                            If currentPartObject.part.partType = Frmmain.Junctionn Then
                                newRect.Width = currentPartObject.part.width
                                newRect.Height = currentPartObject.part.length
                            End If
                            ' Seeding with the first part keeps the bounds from starting at the
                            ' origin. If the first entry is an empty subcircuit, the i = 0, k = 0
                            ' pass never runs and the bounds start from the zero rectangle at
                            ' (0,0).
                            If i = 0 AndAlso k = 0 Then
                                currentBoardRect = newRect
                            End If
                            currentBoardRect = UnionBounds(currentBoardRect, newRect)
                            If groupCurrentPartObject.part.partType = Frmmain.Subcircuitt Then
                                ' The moved child is stored back into its subcircuit at index k.
                                groupCurrentPartObject.multipleDevice.partArray(k) = currentPartObject
                            End If
                        End If
                        ' pasteFlag is set before cloning, so each clone added to the board
                        ' carries it.
                        currentPartObject.part.pasteFlag = True
                        ' These values are overwritten on every inner pass, so after the loops
                        ' they hold the bounds of all parts processed; rectangle height goes into
                        ' length.
                        Frmmain.currentpartObject.part.positionX = currentBoardRect.X
                        Frmmain.currentpartObject.part.positionY = currentBoardRect.Y
                        Frmmain.currentpartObject.part.width = currentBoardRect.Width
                        Frmmain.currentpartObject.part.length = currentBoardRect.Height
                        'the paste and also the delete keys.
                        If pasteClickFlag Then
                            Dim boardPart As New partObjectClass
                            If boardcomponentsflag = False Then
                                boardcomponentsflag = True
                                ' This records the count before the first Add, which is the index
                                ' the first clone added in this call will take.
                                Frmmain.subcircuitPasteNodeNumber.partPositionInBoardcomponents = boardComponents.Count
                            End If
                            ' FindNextNumber runs for each part before Frmmain.partNumber is read
                            ' as that clone's new number.
                            Frmmain.FindNextNumber()
                            If currentPartObject.part.offsetNodePositionFlag1 Then
                                currentPartObject.part.nodePosition1 = currentPartObject.part.nodePosition1
                            End If
                            If currentPartObject.part.offsetNodePositionFlag2 Then
                                currentPartObject.part.nodePosition2 = currentPartObject.part.nodePosition2
                            End If
                            If currentPartObject.part.offsetNodePositionFlag3 Then
                                currentPartObject.part.nodePosition3 = currentPartObject.part.nodePosition3
                            End If
                            If currentPartObject.part.offsetNodePositionFlag4 Then
                                currentPartObject.part.nodePosition4 = currentPartObject.part.nodePosition4
                            End If

                            ' The clone, not the held part, goes to the board. Node values are
                            ' copied from the held part after FillPartsRecursive, and
                            ' oldPartNumber keeps the number from before renumbering.
                            boardPart = currentPartObject.Clone
                            FillPartsRecursive(boardPart, True)
                            boardPart.part.node1 = currentPartObject.part.node1
                            boardPart.part.node2 = currentPartObject.part.node2
                            boardPart.part.node3 = currentPartObject.part.node3
                            boardPart.part.node4 = currentPartObject.part.node4
                            boardPart.part.oldPartNumber = boardPart.part.partNumber
                            boardPart.part.partNumber = Frmmain.partNumber
                            ' The held part takes the same new number as its clone.
                            currentPartObject.part.partNumber = Frmmain.partNumber
                            ' Parts with subCircuitFlag are written back into the held list at
                            ' slot i and are not added one by one here.
                            If currentPartObject.part.subCircuitFlag And Frmmain.deviceSubCircuitFlag Then
                                currentPartObject.part.partNumber = Frmmain.partNumber
                                Frmmain.currentpartObject.multipleDevice.partArray(i) = currentPartObject
                            ElseIf currentPartObject.part.subCircuitFlag And Frmmain.deviceSubCircuitFlag = False Then
                                Frmmain.currentpartObject.multipleDevice.partArray(i) = currentPartObject
                            Else
                                ' In device edit mode the clone is still added to the board list
                                ' but is not drawn.
                                If Not deviceEditFlag Then
                                    Frmmain.LayoutBoxMain.drawComponent(e, boardPart, False, True, False, False)
                                End If
                                Dim addedIndex As Integer = boardComponents.Add(boardPart)
                            End If
                        Else
                            ' Preview only: the moved part is stored back, the cursor is switched
                            ' off and the part is drawn where it now sits; nothing is added to the
                            ' board.
                            Frmmain.currentpartObject.multipleDevice.partArray(i) = currentPartObject
                            Frmmain.cursorMode = Frmmain.cursorType.CursorOff
                            Frmmain.LayoutBoxMain.drawComponent(e, currentPartObject, False, True, False, False)
                        End If
                    Next
                Next

                ' After its children are placed, a held subcircuit is added as one whole object.
                ' The first matching branch wins, so the branches after the first apply only when
                ' deviceSubCircuitFlag is set.
                If Frmmain.currentpartObject.part.partType = Frmmain.Subcircuitt And pasteClickFlag Then
                    If Frmmain.currentpartObject.part.partType = Frmmain.Subcircuitt And Frmmain.deviceSubCircuitFlag = False Then
                        Dim boardPart As New partObjectClass
                        ' Normal board paste: the clone's children have their display data cleared
                        ' before it is added.
                        boardPart = Frmmain.currentpartObject.Clone
                        FillPartsRecursive(boardPart, True)
                        ClearPartDisplayData(boardPart)
                        Dim addedIndex As Integer = boardComponents.Add(boardPart)
                    ElseIf Frmmain.currentpartObject.part.partType = Frmmain.Subcircuitt And Frmmain.deviceSubCircuitFlag And Frmmain.copyCut <> Frmmain.CopyCutEnum.paste Then
                        'used when first showing a subcircuit for editing
                        Dim boardPart As New partObjectClass
                        ' Shown for editing: the clone takes the size of the computed bounds and
                        ' is marked as pasted.
                        boardPart = Frmmain.currentpartObject.Clone
                        FillPartsRecursive(boardPart, True)
                        boardPart.part.width = currentBoardRect.Width
                        boardPart.part.length = currentBoardRect.Height
                        boardPart.part.pasteFlag = True
                        Dim addedIndex As Integer = boardComponents.Add(boardPart)
                    ElseIf Frmmain.currentpartObject.part.partType = Frmmain.Subcircuitt And Frmmain.currentpartObject.part.saveAsDeviceFlag = True And Frmmain.copyCut = Frmmain.CopyCutEnum.paste And Frmmain.currentpartObject.part.clipBoardFlag = False Then ' this is a subcircuit symbol on the board being acted on, hence drawn, it happens only when a subcircutit is pasted in.
                        'used to put a copy of a subcircuit symbol back onto the board
                        Dim boardPart As New partObjectClass
                        boardPart = Frmmain.currentpartObject.Clone
                        FillPartsRecursive(boardPart, True)
                        boardPart.part.width = currentBoardRect.Width
                        boardPart.part.length = currentBoardRect.Height
                        boardPart.part.pasteFlag = True
                        ' The copy is placed up and left of the held position by the bounds scaled
                        ' by partScale, e.g. position (50,40), bounds 10 by 4 and partScale 2 give
                        ' (30,32).
                        boardPart.part.positionX = (Frmmain.currentpartObject.part.positionX - (currentBoardRect.Width * Frmmain.partScale))
                        boardPart.part.positionY = (Frmmain.currentpartObject.part.positionY - (currentBoardRect.Height * Frmmain.partScale))

                        Dim addedIndex As Integer = boardComponents.Add(boardPart)
                    ElseIf Frmmain.currentpartObject.part.partType = Frmmain.Subcircuitt And Frmmain.currentpartObject.part.saveAsDeviceFlag = True And Frmmain.copyCut = Frmmain.CopyCutEnum.paste And Frmmain.currentpartObject.part.clipBoardFlag = True Then ' this is a subcircuit symbol on the board being acted on, hence drawn, it happens only when a subcircutit is pasted in.
                        'used to put a copy of a subcircuit symbol back onto the board
                        Dim boardPart As New partObjectClass
                        ' A clipboard copy keeps its own position and size and is only marked as
                        ' pasted.
                        boardPart = Frmmain.currentpartObject.Clone
                        FillPartsRecursive(boardPart, True)
                        boardPart.part.pasteFlag = True

                        Dim addedIndex As Integer = boardComponents.Add(boardPart)
                    ElseIf Frmmain.copyCut <> Frmmain.CopyCutEnum.paste Then
                        Dim boardPart As New partObjectClass
                        boardPart = currentPartObject.Clone
                        FillPartsRecursive(boardPart, True)
                        ClearPartDisplayData(boardPart)
                        boardPart.part.pasteFlag = True
                        Dim addedIndex As Integer = boardComponents.Add(boardPart)

                    End If
                End If
            End If
            ' The flag is cleared again after drawing, as it was on entry.
            Frmmain.drawPasteFlag = False
        End If
    End Sub
    ''' <summary>
    ''' Only one level is walked, so children of children are not touched, and an empty partArray
    ''' does nothing. Each child gets inactive node colours, the copper pen, an Arial 8 font and
    ''' empty text and file fields, and is stored back in slot j.
    ''' </summary>
    Public Sub ClearPartDisplayData(ByRef devicePart As partObjectClass)
        Dim currentPartObject As partObjectClass
        For j As Integer = 0 To devicePart.multipleDevice.partArray.Count - 1
            'draws the Subcircuitt components
            currentPartObject = devicePart.multipleDevice.partArray(j)
            currentPartObject.part.nodeColour1 = Frmmain.connectingCrossesInactive
            currentPartObject.part.nodeColour2 = Frmmain.connectingCrossesInactive
            currentPartObject.part.nodeColour3 = Frmmain.connectingCrossesInactive
            currentPartObject.part.nodeColour4 = Frmmain.connectingCrossesInactive
            currentPartObject.part.drawColour = Frmmain.copperPen 'CC
            ' A new Font object is made for each child on every call.
            currentPartObject.part.drawStringFont = New Font("Arial", 8)
            currentPartObject.part.drawDescriptionString = "" 'part no
            currentPartObject.part.drawString = "" 'nodes
            currentPartObject.part.footPrint = ""
            currentPartObject.part.fileName = ""
            currentPartObject.part.locationOfFile = ""
            currentPartObject.part.RCL = ""
            devicePart.multipleDevice.partArray(j) = currentPartObject
        Next
    End Sub
    Public Sub IteratePartObjects(ByRef partList As ArrayList)

        For Each partObject As partObjectClass In partList

        Next

    End Sub

End Module
End Namespace

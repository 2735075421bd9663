' Handles clicks on the main board picture box by sending each click down one path chosen from
' form-wide state: PictureBox1mode, lineStretchFlag, viasFlag, copyCut, fdtdAntennaFlag, the mouse
' button and LayoutBoxMain.picboxCursor. The paths cover node joining and stretching, diagonal
' microstrip, copper pour boxes and vias, two-click copy or cut regions, paste, and picking up,
' rotating, deleting or placing a part held on the cursor. Most paths read or replace the shared
' currentpartObject, boardComponentsTop and copperPour objects, so the next click or mouse move
' sees what this click left behind. A local moveBoxFlag marks clicks that are only an intermediate
' step. An undo snapshot and an unconnected-node reset run at the end unless that flag is set or
' antenna mode is on. ClearDiscontinuities and SetDiscontinuities keep four discontinuity menu
' checkmarks in step with the part that was clicked. Option Compare Text makes string comparisons
' with = or Like in this file ignore case.
Option Compare Text

#Region "Imports"

Imports PartLayout

#End Region
Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

#Region "Public Declarations"


#End Region


    ''' <summary>
    ''' Wired to PictureBox1.MouseClick, so it runs once per completed click with e.X and e.Y in
    ''' picture-box pixels. Any exception from any branch is caught at the end and shown as an error
    ''' message, so a failed step leaves the board in whatever state it had reached.
    ''' </summary>
    Private Sub HandlePictureBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick

        ' Used twice: first as the raw click point for node joining or stretching, later reset to
        ' PictureBox1.Location as the base for placing the part name text box.
        Dim pnt As Point
        ' True means the click only advanced a multi-step action, such as a copper pour state
        ' change, a rotation or a refused placement. It then suppresses the undo snapshot and the
        ' unconnected-node reset at the end.
        Dim moveBoxFlag As Boolean
        ' Handed to PasteParts and PlacePart. After PlacePart it is read to decide whether a
        ' lumped part also gets a name label.
        Dim partCollisionFlag As Boolean

        ' A zero-size test rectangle at the click and a 50 by 50 square at the antenna centre,
        ' used when right-clicking in antenna mode with no part on the cursor.
        Dim copyCutRectangleTest1, copyCutRectangleTest2 As System.Drawing.Rectangle
        ' A zero-size rectangle at the click point acts as a point for the via hit test.
        Dim centerToMouse As RectangleF
        ' Same pair of test rectangles as the copy/cut ones, used when right-clicking in antenna
        ' mode with a part on the cursor.
        Dim FDTDAntennaCenterTest1 As Rectangle
        Dim FDTDAntennaCenterTest2 As Rectangle
        Dim vias As Boolean

        ' Starts False so any branch that never sets it ends in an undo snapshot.
        moveBoxFlag = False

        Try

            ' Cleared on every click, before any branch runs, even when the click changes nothing.
            savedFlag = False

            originSelectedFlag = False 'Reset the flag which indicates the origin is selected.

            'Gets the location of the start position of the nodes. 
            If (PictureBox1mode = PictureBoxMode.joinNodesFlag) Or (lineStretchFlag = True) Then

                ' Passed on in pixel coordinates, with no conversion to board units.
                pnt.X = e.X
                pnt.Y = e.Y

                ' If both join mode and lineStretchFlag are set, only the join runs.
                If PictureBox1mode = PictureBoxMode.joinNodesFlag Then
                    BoardOperations.JoinNearbyNodes(pnt, boardComponentsTop)
                Else
                    If lineStretchFlag = True Then
                        BoardOperations.DetectStretchNode(pnt, boardComponentsTop)
                    End If
                End If

            Else

                'Diagonal Microstripline Function inserts diagonalMicrostripline between two points.
                If PictureBox1mode = PictureBoxMode.diagonalMicrostriplineFlag Then

                    ' The whole diagonal microstrip click, including use of the cursor part, is
                    ' handled by that object. moveBoxFlag stays False, so an undo snapshot
                    ' follows.
                    diagonalMicrostripline.DoDiagonalMicrostriplineDoMouseClick(e, currentpartObject)

                Else

                    'Perform the copper pour functions               
                    If PictureBox1mode = PictureBoxMode.copperPourFlag Then

                        'If vias are being placed then insert the vias into an arraylist                   
                        If viasFlag = True Then

                            ' Vias are dropped only on a left click while a part is carried on the
                            ' cursor (picboxCursor True).
                            If e.Button = System.Windows.Forms.MouseButtons.Left And LayoutBoxMain.picboxCursor = True Then
                                'Store the values of the vias (draw and size).                       
                                Dim newVia As New partObjectClass
                                ' The object made by New is replaced at once by the clone of the
                                ' cursor part. Each click stores that clone and leaves
                                ' currentpartObject on the cursor for the next via.
                                newVia = currentpartObject.Clone

                                Dim partChange As Boolean
                                partChange = True

                                ' With partChange True the clone is filled in before it is added
                                ' to the top-side via list.
                                BoardOperations.FillPartsRecursive(newVia, partChange)
                                copperPourTop.viasArraylist.Add(newVia)

                            End If

                            'Collision Detection
                            If e.Button = System.Windows.Forms.MouseButtons.Right And LayoutBoxMain.picboxCursor = False Then
                                'Object can be deleted only after collision detection routine is run.

                                centerToMouse.X = e.X
                                ' Width and height of zero make the collision test a point-in-box
                                ' check at the click.
                                centerToMouse.Y = e.Y
                                centerToMouse.Width = 0
                                centerToMouse.Height = 0

                                ' Returns a box index, or -1 when nothing is hit.
                                copperPour.boxIndex = copperPour.CollisionDetectBox(centerToMouse)

                                ' The range check stops -1, or an index beyond the via list, from
                                ' reaching the list read and RemoveAt.
                                If copperPour.boxIndex >= 0 AndAlso copperPour.boxIndex < copperPour.viasArraylist.Count Then
                                ' The hit via is taken off the list and becomes the cursor part,
                                ' so it moves with the mouse. A later left click in this mode
                                ' stores a clone of it at the new spot.
                                currentpartObject = copperPour.viasArraylist(copperPour.boxIndex)
                                copperPour.viasArraylist.RemoveAt(copperPour.boxIndex)

                                ' Turning the cursor on makes the next left click take the
                                ' via-placing branch instead of this pick-up branch.
                                LayoutBoxMain.picboxCursor = True
                                cursorMode = cursorType.CursorOn
                                LayoutBoxMain.mouseXPos = e.X
                                LayoutBoxMain.mouseYPos = e.Y

                                ' The cursor part is moved straight to the click in board units,
                                ' plus any cursorOffset left from earlier, so it does not jump on
                                ' the next redraw.
                                currentpartObject.part.positionX = convertMouseToBoardPositionX(LayoutBoxMain.mouseXPos) + cursorOffset.X
                                currentpartObject.part.positionY = convertMouseToBoardPositionY(LayoutBoxMain.mouseYPos) + cursorOffset.Y

                                rightClickPictureBox1Flag = True

                                'Clear picturbox1
                                PicBoxMain.Clear(boardBrush.Color)
                                ' The picture box is cleared to the board colour and repainted, so
                                ' the removed via no longer shows at its old place.
                                PictureBox1.Refresh()
                                End If
                            End If

                        Else

                            ' Reset on every non-via copper pour click, left or right.
                            copperPour.debugStop = False

                            'Check to see if user is clicking on an object.
                            Dim centerToMouse2 As New RectangleF

                            ' Zero-size rectangle at the click, in pixels, shared by all the box
                            ' and drag-point hit tests below.
                            centerToMouse2.X = e.X
                            centerToMouse2.Y = e.Y
                            centerToMouse2.Width = 0
                            centerToMouse2.Height = 0

                            'Collision detect between mouse click area and the object.
                            If e.Button = System.Windows.Forms.MouseButtons.Right Then

                                ' A right click only opens the position window for the box under
                                ' the mouse. It never changes copperPour.mode.
                                copperPour.boxIndex = copperPour.CollisionDetectBox(centerToMouse2)

                                ' And evaluates both sides. Selection is skipped entirely while
                                ' multiple-via placement is on.
                                If copperPour.boxIndex <> -1 And viasMultipleFlag = False Then

                                    ' The window shows and saves back the box that was hit, so its
                                    ' first and third corners are handed on to it.
                                    Dim hitBox As PointF() = If(copperPour.copperColourDrawFlag = CopperPourClass.copperColourDrawFlagEnum.BoardPour, copperPour.boardArrayList(copperPour.boxIndex), copperPour.copperArrayList(copperPour.boxIndex))
                                    ' The box comes from boardArrayList or copperArrayList
                                    ' depending on copperColourDrawFlag. Points 0 and 2 are then
                                    ' copied into the two corner fields that the position window
                                    ' works on.
                                    copperPour.firstMousePos = hitBox(0)
                                    copperPour.secondMousePos = hitBox(2)

                                    'Open Rectangle Position Window for precision placement of Copper Pour.
                                    If IsNothing(RectanglePositionForm) OrElse RectanglePositionForm.IsDisposed Then 'open the form if it hasnt been opened before, or if the user had closed it.
                                        ' A single window instance is kept. A closed form is
                                        ' disposed and cannot be shown again, so a new one is
                                        ' built in that case.
                                        RectanglePositionForm = New RectanglePositionForm
                                    End If
                                    RectanglePositionForm.Show() 'show theform

                                    'End of right click Copper Pour methods. 
                                End If

                            Else

                                ' Left clicks step a state machine. firstPosition either selects
                                ' an existing box (moveBox) or starts a new one (secondPosition).
                                ' secondPosition moves to selectDragPoint. selectDragPoint saves
                                ' the pour on empty space, selects a box, or grabs corner 0 to 3.
                                ' moveDragPoint and moveBox return to selectDragPoint, and
                                ' savePour returns to firstPosition. Every step that only changes
                                ' mode sets moveBoxFlag, so no undo snapshot is taken until the
                                ' pour is saved.
                                Select Case copperPour.mode

                                    Case CopperPourClass.modeEnum.firstPosition

                                        ' The hit test uses pixel coordinates, while a new box
                                        ' corner below is stored in board units.
                                        copperPour.boxIndex = copperPour.CollisionDetectBox(centerToMouse2)

                                        ' When viasMultipleFlag is True this test always fails, so
                                        ' the click falls into the new-box branch.
                                        If (copperPour.boxIndex <> -1 And viasMultipleFlag = False) Then 'Checks if a box is clicked. Does not check if a box should be selected when the placement of vias is selected.
                                            copperPour.MoveBoxSelect(centerToMouse2, copperPour.boxIndex)
                                            copperPour.mode = CopperPourClass.modeEnum.moveBox
                                            moveBoxFlag = True

                                            'If no other copper polygons present then set the containsCopper flag to false.
                                            If copperPour.copperArrayList.Count = 0 And copperPour.boardArrayList.Count = 0 And copperPour.viasArraylist.Count = 0 Then

                                                containscopperPourFlagTop = False

                                            End If

                                        Else

                                            ' First corner of a new box, converted to board units.
                                            ' The mode now waits for the second corner.
                                            copperPour.mouseDownFlag = True
                                            copperPour.firstMousePos.X = convertMouseToBoardPositionX(e.X)
                                            copperPour.firstMousePos.Y = convertMouseToBoardPositionY(e.Y)
                                            copperPour.mode = CopperPourClass.modeEnum.secondPosition
                                            moveBoxFlag = True

                                        End If

                                        ' Runs after the box branch above, not instead of it. With
                                        ' this flag set, a first-position click both starts a new
                                        ' box and updates via separation at the click point.
                                        If (viasMultipleFlag = True) Then  'Place and save vias inside a box when this flag is set.

                                            Dim vias2 As Point
                                            vias2.X = e.X
                                            vias2.Y = e.Y

                                            ' Receives the click in pixel coordinates.
                                            BoardOperations.EditViaSeparation(vias2)

                                        End If

                                    ' The second click only advances the mode. The second corner
                                    ' is not read here.
                                    Case CopperPourClass.modeEnum.secondPosition
                                        copperPour.mode = CopperPourClass.modeEnum.selectDragPoint
                                        moveBoxFlag = True

                                    Case CopperPourClass.modeEnum.selectDragPoint               '3rd click
                                        'use 3rd click to select its dragpoint  or exit

                                        copperPour.index = copperPour.CollisionDetect(centerToMouse2) 'Check if the cursor is placed on a node
                                        ' -1 means no drag point is under the click, so the click
                                        ' is tested against whole boxes instead.
                                        If copperPour.index = -1 Then
                                            copperPour.boxIndex = copperPour.CollisionDetectBox(centerToMouse2)

                                            'User clicks inside of a box
                                            If copperPour.boxIndex = -1 Then

                                                ' Clicking empty space ends the polygon.
                                                ' SavePour(-1) stores it, the mode returns to
                                                ' firstPosition and the top side is marked as
                                                ' holding copper. moveBoxFlag stays False, so an
                                                ' undo snapshot follows.
                                                copperPour.SavePour(-1)
                                                copperPour.mode = CopperPourClass.modeEnum.firstPosition
                                                containscopperPourFlagTop = True

                                            Else
                                                ' Selecting a box here leaves it to later clicks in
                                                ' moveBox mode to move it.
                                                copperPour.MoveBoxSelect(centerToMouse2, copperPour.boxIndex)

                                                'Flag which signals that the box should be moved instead of being added as a new polygon (further in the program).
                                                copperPour.mode = CopperPourClass.modeEnum.moveBox
                                                moveBoxFlag = True

                                            End If

                                        Else
                                            ' A drag-point index outside 0 to 3 matches no case
                                            ' here. The mode stays as it is and the undo snapshot
                                            ' still runs.
                                            Select Case copperPour.index
                                                Case -1
                                                    'User clicks inside of a box
                                                    copperPour.boxIndex = copperPour.CollisionDetectBox(centerToMouse2)
                                                    If copperPour.boxIndex = -1 Then
                                                        'finished with this polygon

                                                        copperPour.SavePour(-1)
                                                        copperPour.mode = CopperPourClass.modeEnum.firstPosition

                                                    Else
                                                        copperPour.mode = CopperPourClass.modeEnum.moveBox

                                                        'Flag which signals that the box should be moved instead of being added as a new polygon (further in the program).
                                                        moveBoxFlag = True

                                                    End If
                                                ' The four corner drag points. The next click drops
                                                ' the dragged point and returns to selectDragPoint.
                                                Case 0, 1, 2, 3
                                                    'dragpoint selected
                                                    copperPour.mode = CopperPourClass.modeEnum.moveDragPoint
                                                    copperPour.movePointFlag = True
                                                    moveBoxFlag = True
                                            End Select
                                        End If

                                    ' Ends a corner drag.
                                    Case CopperPourClass.modeEnum.moveDragPoint
                                        copperPour.mode = CopperPourClass.modeEnum.selectDragPoint
                                        moveBoxFlag = True

                                    ' Ends a box move, returning to the default editing state.
                                    Case CopperPourClass.modeEnum.moveBox
                                        copperPour.mode = CopperPourClass.modeEnum.selectDragPoint 'Move box is executed in 2 steps by the user, then the state is changed. The default state is selectDragPoint, therefore the box move is complete.
                                        moveBoxFlag = True

                                    ' Goes back to waiting for the first corner of a new box.
                                    Case CopperPourClass.modeEnum.savePour
                                        copperPour.mode = CopperPourClass.modeEnum.firstPosition
                                        moveBoxFlag = True

                                    ' Any other mode does nothing, and moveBoxFlag stays False.
                                    Case Else
                                End Select

                            End If

                        End If

                    Else

                        'Copy
                        If copyCut = CopyCutEnum.copy Or (copyCut = CopyCutEnum.cut And PictureBox1mode = PictureBoxMode.none) Then

                            ' Copy always uses two clicks, and cut does so only when no other mode
                            ' is active. The first click fixes both region corners at the same
                            ' point and clears the selection, and the second click sets the end
                            ' corner and selects.
                            If cutCopyFirstClick = True Then
                                'Collision Detection

                                _cutCopyFirstPoint.X = e.X
                                ' For example, a first click at (120, 80) sets both corners to
                                ' (120, 80). A second click at (300, 210) then gives a region from
                                ' (120, 80) to (300, 210).
                                _cutCopyFirstPoint.Y = e.Y

                                _cutCopyEndPoint.X = e.X
                                _cutCopyEndPoint.Y = e.Y

                                ' The next click in this mode takes the Else branch and completes
                                ' the region.
                                cutCopyFirstClick = False

                                ' Clears the selection mark on every top-side part, so the coming
                                ' region selection starts from none.
                                For i = 0 To boardComponentsTop.Count - 1

                                    Dim part As partObjectClass
                                    part = boardComponentsTop.Item(i)
                                    part.part.selectedpart = False
                                    ' The part is written back into the list after its flag is
                                    ' changed.
                                    boardComponentsTop.Item(i) = part

                                Next


                            Else

                                ' Both corners are in pixels and are passed to SelectPartsInRegion
                                ' as given.
                                _cutCopyEndPoint.X = e.X
                                _cutCopyEndPoint.Y = e.Y

                                'Create the collision detection "rectangle".
                                currentpartObject = BoardOperations.SelectPartsInRegion(boardComponentsTop, _cutCopyFirstPoint, _cutCopyEndPoint)

                                ' The clipboard gets a clone, so later changes to
                                ' currentpartObject go through a separate reference.
                                clipBoard = currentpartObject.Clone

                                ' The clipboard flag is set only when the selection reports a
                                ' collision.
                                If currentpartObject.part.collisionFlag = True Then
                                    currentpartObject.part.clipBoardFlag = True
                                End If

                                ' Re-arms the first-click state so the next click starts a new
                                ' region.
                                cutCopyFirstClick = True

                                Dim redrawCounter As Integer
                                ' Node numbers are reassigned over the whole top side after the
                                ' selection.
                                redrawCounter = NetlistOperations.AssignNodeNumbers(boardComponentsTop, boardComponentsTop, True, False, False, False)

                            End If

                            'Copy
                        Else
                            ' Paste is handled only when no other picture box mode is active.
                            If copyCut = CopyCutEnum.paste And PictureBox1mode = PictureBoxMode.none Then

                                'If right click then snap the object to cursor (i.e. snap the object the back to the clipboard's object rather than pasting at the location of the mouse click.
                                If e.Button = System.Windows.Forms.MouseButtons.Right And LayoutBoxMain.picboxCursor = True Then


                                Else
                                    ' A right click while holding a part does nothing. Any other
                                    ' click pastes at the click, replaces the part list with the
                                    ' returned one and renumbers the parts.
                                    boardComponentsTop = BoardOperations.PasteParts(e, boardComponentsTop, partCollisionFlag)

                                    Dim discontinuityCouplingPartList As New ArrayList
                                    BoardOperations.RenumberParts(boardComponentsTop, boardComponentsTop)

                                End If

                            Else

                                'Remove the seleted object and place it on cursor. Insert it back into the Parts after MouseMoveEvent.

                                'Left mouse click
                                If e.Button = Windows.Forms.MouseButtons.Left And LayoutBoxMain.picboxCursor = False Then

                                    ' In antenna mode a left click with an empty cursor does
                                    ' nothing but reset cursorOffset.
                                    If fdtdAntennaFlag = False Then

                                        ' The menu checks are cleared first because
                                        ' SetDiscontinuities only sets them for microstrip and
                                        ' junction parts. Other part types would otherwise keep
                                        ' the previous part's ticks.
                                        ClearDiscontinuities()

                                        ' The returned object's count holds the hit part's list
                                        ' index, or a negative value when no part is under the
                                        ' click.
                                        doCollisionFlags = BoardOperations.HitTestBoard(e, False)

                                        If doCollisionFlags.count >= 0 Then

                                            'Copy to clipboard
                                            Dim boardComponentsTopCopy As partObjectClass
                                            ' The left-click pick-up leaves the board part in the
                                            ' list. The cursor gets a clone, unlike the
                                            ' right-click path, which removes it.
                                            boardComponentsTopCopy = boardComponentsTop.Item(doCollisionFlags.count)
                                            'Place part on cursor

                                            BoardOperations.SelectPartOfSameType(boardComponentsTopCopy)
                                            currentpartObject = boardComponentsTopCopy.Clone

                                            SetDiscontinuities(boardComponentsTopCopy)


                                        End If

                                        ' Reset whether or not a part was hit, so the picked part
                                        ' sits exactly at the mouse.
                                        cursorOffset.X = 0
                                        cursorOffset.Y = 0
                                    End If

                                Else

                                    'Right Mouse Click
                                    If e.Button = Windows.Forms.MouseButtons.Right And LayoutBoxMain.picboxCursor = True Then
                                        ' In antenna mode a right click with a part held tests
                                        ' whether the click is on the antenna centre instead of
                                        ' rotating.
                                        If fdtdAntennaFlag = True Then
                                            FDTDAntennaCenterTest1.Width = 0
                                            FDTDAntennaCenterTest1.Height = 0
                                            ' For example, a click at (100, 100) gives a zero-size
                                            ' test rectangle at (125, 75). It is compared against
                                            ' a 50 by 50 square whose corner is the antenna centre
                                            ' in pixels.
                                            FDTDAntennaCenterTest1.X = (e.X + 25)
                                            FDTDAntennaCenterTest1.Y = (e.Y - 25)

                                            FDTDAntennaCenterTest2.Width = 50
                                            FDTDAntennaCenterTest2.Height = 50
                                            FDTDAntennaCenterTest2.X = LayoutBoxMain.convertBoardToMouseX(FDTDAntennaCenter.x * 10)
                                            ' The board y is subtracted from the picture box
                                            ' height, turning a board y that grows upward into a
                                            ' pixel y that grows downward.
                                            FDTDAntennaCenterTest2.Y = PictureBox1.Height - LayoutBoxMain.convertBoardToMouseX(FDTDAntennaCenter.y * 10)

                                            originSelectedFlag = False

                                            If LayoutBoxMain.collisionDetect(FDTDAntennaCenterTest2, FDTDAntennaCenterTest1) = True Then
                                                ' Keeps the origin from before the click, so the
                                                ' origin can later be compared or restored.
                                                originSelectedFlag = True
                                                oldOrigin = origin
                                            End If
                                        Else
                                            ' Rotates the part on the cursor. moveBoxFlag is set,
                                            ' so rotating alone adds no undo step.
                                            BoardOperations.RotatePart(currentpartObject)
                                            moveBoxFlag = True

                                            cursorOffset.X = 0
                                            cursorOffset.Y = 0
                                        End If

                                        'Right click un-selected.
                                    Else
                                        ' A right click with nothing on the cursor either selects
                                        ' the antenna origin or deletes the part under the mouse.
                                        If e.Button = Windows.Forms.MouseButtons.Right And LayoutBoxMain.picboxCursor = False Then
                                            If fdtdAntennaFlag = True Then
                                                copyCutRectangleTest1.Width = 0
                                                copyCutRectangleTest1.Height = 0
                                                ' Same offset test as the one with a part held: a
                                                ' click at (100, 100) is tested as the point (125,
                                                ' 75).
                                                copyCutRectangleTest1.X = (e.X + 25)
                                                copyCutRectangleTest1.Y = (e.Y - 25)

                                                copyCutRectangleTest2.Width = 50
                                                copyCutRectangleTest2.Height = 50
                                                copyCutRectangleTest2.X = LayoutBoxMain.convertBoardToMouseX(FDTDAntennaCenter.x * 10)
                                                copyCutRectangleTest2.Y = PictureBox1.Height - LayoutBoxMain.convertBoardToMouseX(FDTDAntennaCenter.y * 10)

                                                originSelectedFlag = False

                                                If LayoutBoxMain.collisionDetect(copyCutRectangleTest2, copyCutRectangleTest1) = True Then
                                                    originSelectedFlag = True
                                                    oldOrigin = origin
                                                End If

                                            Else
                                                ' Set before the hit test and left for other
                                                ' handlers to read.
                                                rightClickPictureBox1Flag = True

                                                ClearDiscontinuities()

                                                ' The second argument is True here and False on the
                                                ' left-click pick-up.
                                                doCollisionFlags = BoardOperations.HitTestBoard(e, True)

                                                'Place part on cursor
                                                LayoutBoxMain.mouseXPos = e.X
                                                LayoutBoxMain.mouseYPos = e.Y

                                                ' The current cursor part is moved to the click, in
                                                ' board units, before deciding whether to paste it
                                                ' or delete the part underneath.
                                                currentpartObject.part.positionX = convertMouseToBoardPositionX(LayoutBoxMain.mouseXPos) + cursorOffset.X
                                                currentpartObject.part.positionY = convertMouseToBoardPositionY(LayoutBoxMain.mouseYPos) + cursorOffset.Y

                                                ' If nothing was hit and the cursor object holds a
                                                ' group of parts, the click is turned into a paste
                                                ' of that group through the paste button handler.
                                                If doCollisionFlags.count = -1 And currentpartObject.multipleDevice.partArray.Count <> 0 Then
                                                    copyCut = CopyCutEnum.paste
                                                    PasteToolStripButton_Click(sender, e)
                                                End If

                                                ' A hit removes the part from the board. Its
                                                ' discontinuity flags are shown in the menu first,
                                                ' so they stay visible after deletion.
                                                If doCollisionFlags.count >= 0 Then 'If collision exists then delete, else don't do anything. 

                                                    'In this instance (since object is deleted), then don't need to copy it to clipboard. Currentpart 'contains boardComponentsTop cursor clicked object.
                                                    Dim boardComponentsTopCopy As partObjectClass
                                                    boardComponentsTopCopy = boardComponentsTop.Item(doCollisionFlags.count)
                                                    SetDiscontinuities(boardComponentsTopCopy)
                                                    boardComponentsTop.RemoveAt(doCollisionFlags.count)
                                                    BoardOperations.SelectPartOfSameType(boardComponentsTopCopy)

                                                End If

                                                ' Part and node numbers are rebuilt after a possible
                                                ' removal, so numbering has no gap.
                                                BoardOperations.RenumberParts(boardComponentsTop, boardComponentsTop)

                                                NetlistOperations.AssignNodeNumbers(boardComponentsTop, boardComponentsTop, True, False, False, False)

                                                'Clear picturebox1
                                                PicBoxMain.Clear(boardBrush.Color)
                                                ' The picture box is cleared to the board colour and
                                                ' repainted, so the deleted part is gone from the
                                                ' view.
                                                PictureBox1.Refresh()

                                            End If
                                        Else

                                            'Ensure that the part selected, is indeed on the cursor
                                            If e.Button = Windows.Forms.MouseButtons.Left And LayoutBoxMain.picboxCursor = True Then

                                                ' True when a part on the board already uses the
                                                ' cursor part's first port number. Placement is then
                                                ' refused and moveBoxFlag stays True, so no undo
                                                ' step is added.
                                                Dim portTest As Boolean

                                                'Check if port exists (if it does don't let user place part on top of it).
                                                portTest = BoardOperations.ContainsPortNumber(boardComponentsTop, currentpartObject.part.portNumber(1), ResourceStrings.GetString(36015))

                                                ' Set before the check and cleared only when
                                                ' placement actually happens.
                                                moveBoxFlag = True

                                                'If part is part is not a port, and another part is not colliding with it, then place piece.
                                                If portTest = False And vias = False Then
                                                    Dim cardinalGridCollisionArray(4) As nodeData
                                                    ' A real placement clears moveBoxFlag, so the end of
                                                    ' the method records an undo step.
                                                    moveBoxFlag = False
                                                    ' Cleared just before PlacePart, so the name box
                                                    ' stays hidden only if something in between sets it
                                                    ' again.
                                                    doNotDrawTextboxFlag = False
                                                    ' Places the cursor part at the click pixel into the
                                                    ' top-side list, using the collision state and
                                                    ' cursorNodePosition. The trailing 0 is passed as
                                                    ' given.
                                                    PartPlacement.PlacePart(currentpartObject, boardComponentsTop, LayoutBoxMain, collision, e.X, e.Y, partCollisionFlag, cursorNodePosition, 0)

                                                    ' Only these part types get a name label. A lumped
                                                    ' part gets one only when PlacePart reports no
                                                    ' collision.
                                                    If currentpartObject.part.partType = Devicee Or currentpartObject.part.partType = Antennaa Or currentpartObject.part.partType = IdealTransformerr Or currentpartObject.part.partType = MutualInductorss Or (currentpartObject.part.partType = Lumpedd And partCollisionFlag = False) Then

                                                        'Place the part name label
                                                        partsFrm.DoStringOffsets(currentpartObject.part, ResourceStrings.GetString(20978))

                                                        Dim lastObject As partObjectClass
                                                        ' The label is positioned from the last item in the
                                                        ' list. An empty list makes this read throw, which
                                                        ' the Catch reports.
                                                        lastObject = boardComponentsTop.Item(boardComponentsTop.Count - 1)

                                                        ' Starts from the picture box location, so the text
                                                        ' box, which sits on the form, lines up with the
                                                        ' board drawing.
                                                        pnt = PictureBox1.Location

                                                        If lastObject.part.orientationVertical = True Then
                                                            'Shift the text palcement depending on the object's orientation.
                                                            pnt.X = LayoutBoxMain.convertBoardToMouseX(lastObject.part.positionX) + lastObject.part.drawDescripitonStringOffsetPosVertical.X + pnt.X
                                                            ' For example, with the picture box at (10, 40), the
                                                            ' part at pixel (200, 150) and a vertical offset of
                                                            ' (5, 12), the label goes to (215, 178).
                                                            pnt.Y = LayoutBoxMain.convertBoardToMouseY(lastObject.part.positionY) - lastObject.part.drawDescripitonStringOffsetPosVertical.Y + pnt.Y
                                                            partNameTextBox.Location = New Point(pnt)

                                                        Else
                                                            'Shift the text palcement depending on the object's orientation.
                                                            pnt.X = LayoutBoxMain.convertBoardToMouseX(lastObject.part.positionX) - lastObject.part.drawDescripitonStringOffsetPosHorizontal.X + pnt.X
                                                            ' The horizontal offsets are applied with the
                                                            ' opposite signs to the vertical case: X is reduced
                                                            ' and Y is increased.
                                                            pnt.Y = LayoutBoxMain.convertBoardToMouseY(lastObject.part.positionY) + lastObject.part.drawDescripitonStringOffsetPosHorizontal.Y + pnt.Y
                                                            partNameTextBox.Location = New Point(pnt)

                                                        End If

                                                        If doNotDrawTextboxFlag = False Then

                                                            ' Shown so the user can type the new part's name.
                                                            partNameTextBox.Visible = True

                                                        End If

                                                    End If

                                                End If

                                                'End Ensure that the part selected, is indeed on the cursor.
                                            End If

                                        End If

                                    End If


                                End If

                            End If

                        End If


                    End If

                End If

            End If


            ' Completed changes add an undo state and refresh the unconnected-node marks.
            ' Intermediate steps and antenna-mode clicks do neither.
            If (moveBoxFlag = False) And (fdtdAntennaFlag = False) Then
                BoardOperations.PushUndoState(undoArraylist, undoCounter) 'When a part is added save it in the undo arraylist for later undo and redo functions.
                BoardOperations.ResetUnconnectedNodes(boardComponentsTop)
            End If

            ' Repaints on every click, whichever branch ran.
            PictureBox1.Refresh()

        Catch ex As Exception
            ' Any exception from the steps above ends up here, shown with a fixed resource message
            ' and the exception.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(36052), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Unchecks all four discontinuity menu items. It is called before a part is examined, so parts
    ''' of other types show no ticks.
    ''' </summary>
    Public Sub ClearDiscontinuities()

        'Turn off everything
        OpenEndReductionToolStripMenuItem.Checked = False
        StepChangeReductionToolStripMenuItem.Checked = False
        ShuntArmReductionToolStripMenuItem.Checked = False
        JunctionDiscontinuityModelToolStripMenuItem.Checked = False


    End Sub

    ''' <summary>
    ''' Copies a part's discontinuity flags into the menu checks. A microstrip line sets three items
    ''' and a junction sets one. Any other type leaves all four unchanged, which is why callers
    ''' clear them first.
    ''' </summary>
    Public Sub SetDiscontinuities(ByVal tempPart As partObjectClass)


        ' The junction model item is not touched for microstrip lines, and the other three are not
        ' touched for junctions.
        If tempPart.part.partType = Microstriplinee Then
            OpenEndReductionToolStripMenuItem.Checked = tempPart.part.OpenCircuitEndReductionFlag
            StepChangeReductionToolStripMenuItem.Checked = tempPart.part.StepChangeEndReductionFlag
            ShuntArmReductionToolStripMenuItem.Checked = tempPart.part.ShuntArmTeeJunctionReduction1Flag
        End If

        If tempPart.part.partType = Junctionn Then
            JunctionDiscontinuityModelToolStripMenuItem.Checked = tempPart.part.discontinuityModelFlag
        End If

    End Sub

#Region " Windows Form Designer generated code "

#End Region

End Class
End Namespace

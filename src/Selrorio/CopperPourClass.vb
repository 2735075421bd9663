' Manages rectangular copper pours, board pours and vias on a layout. It keeps one working
' rectangle (four corners plus four edge-midpoint drag handles, in board coordinates) and lists of
' saved shapes. MoveSize builds the rectangle from two clicked corners, and DrawBoxCursor paints
' it and refreshes the handle positions. SavePour then copies it into the list chosen by
' copperColourDrawFlag and clears it. MoveBoxSelect takes a saved shape out of its list into the
' working fields and records mouse offsets, which MoveBox applies on each move. Draw and
' PrinterDraw append the pours of subcircuit parts to the lists, render everything, then trim the
' lists back to their earlier lengths.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Math

Namespace Selrorio
''' <summary>
''' Marked serializable, so every object placed in the three lists (PointF arrays and
''' partObjectClass instances) must itself be serializable for an instance to serialize.
''' </summary>
<Serializable()> Public Class CopperPourClass

    'rectangle
    Public rect(3) As PointF
    'drag points
    Public dragPoints(3) As PointF
    'copper polys
    Public copperArrayList As New ArrayList
    'board polys
    Public boardArrayList As New ArrayList

    'vias
    Public viasArraylist As New ArrayList

    'copper pour colour
    Public copperColourDrawFlag As copperColourDrawFlagEnum
    'first mouse clicked point
    Public firstMousePos As PointF
    'second mouse clicked point
    Public secondMousePos As PointF
    'rubber band flag
    Public mouseDownFlag As Boolean
    'dragging drag point flag
    Public movePointFlag As Boolean
    'offset of mouse click pos to board pos
    Public mousePointOffset(3) As PointF
    'offset of mouse click pos to drag pos
    Public mouseDragPointOffset(3) As PointF
    'flag to detect first clicking on page
    Public emptyFlag As Boolean = True
    'state machine mode
    Public mode As modeEnum
    'array position of filled poly
    Public index As Integer
    Public boxIndex As Integer
    'used for debug
    Public debugStop As Boolean

    'button state enum
    Public Enum copperColourDrawFlagEnum
        ''' <summary>
        ''' Makes SavePour, MoveBoxSelect and CollisionDetectBox work on copperArrayList.
        ''' </summary>
        CopperPour
        ''' <summary>
        ''' Makes SavePour, MoveBoxSelect and CollisionDetectBox work on boardArrayList.
        ''' </summary>
        BoardPour
        ''' <summary>
        ''' SavePour stores nothing, DrawBoxCursor draws no box, and CollisionDetectBox hit-tests
        ''' the via parts in viasArraylist.
        ''' </summary>
        Vias
        ''' <summary>
        ''' SavePour moves the form's multiple-via list into the form's copperPour vias, and
        ''' CollisionDetectBox tests only the rubber band area, returning -2 on a hit.
        ''' </summary>
        MultipleVias
    End Enum
    'mode enum for state machine
    Public Enum modeEnum
        firstPosition
        secondPosition
        selectDragPoint
        moveDragPoint
        savePour
        moveBox
    End Enum
    'function to clear the box
    Public Sub DeleteBox()

        ' Zeroes the working corners and handles without touching the saved lists. Setting
        ' emptyFlag afterwards stops DrawBoxCursor from drawing the box.
        For i = 0 To 3
            rect(i).X = 0
            rect(i).Y = 0
            dragPoints(i).X = 0
            dragPoints(i).Y = 0
        Next
        emptyFlag = True
    End Sub
    'function to clear everything
    Public Sub Clear()

        ' Empties all three saved lists and then resets the working box, so nothing is left to
        ' draw or hit-test.
        copperArrayList.Clear()
        boardArrayList.Clear()
        viasArraylist.Clear()
        DeleteBox()
    End Sub
    'function to enable moving box
    Public Sub MoveBoxSelect(ByVal mousePos As RectangleF, ByVal boxPos As Integer)

        ' Lifts a saved shape out of its list into the working rectangle, ready for dragging. It
        ' also stores each corner's and handle's offset from the mouse so that MoveBox can keep
        ' the shape's position relative to the cursor.
        Dim tempPos As PointF
        Dim arraypos As Integer
        Dim tempRect(7) As PointF

        ' The shape is removed from its list here, so until SavePour stores it again it exists
        ' only in rect and dragPoints. SavePour with -1 appends it at the end, which changes the
        ' index order of the list.
        If copperColourDrawFlag = copperColourDrawFlagEnum.CopperPour Then
            tempRect = CType(copperArrayList(boxPos), PointF())
            copperArrayList.RemoveAt(boxPos)
        ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.BoardPour Then
            tempRect = CType(boardArrayList(boxPos), PointF())
            boardArrayList.RemoveAt(boxPos)
        ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.Vias Then
        End If

        'don't need the drag points when moving vias
        If copperColourDrawFlag <> copperColourDrawFlagEnum.MultipleVias Then
            'load rect with box coordinates
            For arraypos = 0 To 3
                ' Elements 0 to 3 of a saved shape are its corners, in the order MoveSize builds
                ' them.
                rect(arraypos) = tempRect(arraypos)
            Next
            'load drag points with box coordinates
            For arraypos = 4 To 7
                ' Elements 4 to 7 are the top, right, bottom and left handle centres, as
                ' DrawBoxCursor computes them.
                dragPoints(arraypos - 4) = tempRect(arraypos)
            Next
        End If

        ' Corners 0 and 2 are opposite, so a later MoveSize call rebuilds the same box from these
        ' two points.
        firstMousePos = rect(0)
        secondMousePos = rect(2)

        ' Marks the box as present so that DrawBoxCursor draws it.
        emptyFlag = False
        'work out offset of mouse to rectangle positions
        tempPos.X = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(mousePos.X)
        tempPos.Y = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(mousePos.Y)
        'offset of rect to board coordinates
        For arraypos = 0 To 3
            ' For example, corner (10,20) with the mouse at board position (15,25) gives offset
            ' (-5,-5).
            mousePointOffset(arraypos).X = rect(arraypos).X - tempPos.X
            mousePointOffset(arraypos).Y = rect(arraypos).Y - tempPos.Y
        Next
        'offset of drag points to board coordinates
        For arraypos = 0 To 3
            mouseDragPointOffset(arraypos).X = dragPoints(arraypos).X - tempPos.X
            mouseDragPointOffset(arraypos).Y = dragPoints(arraypos).Y - tempPos.Y
        Next
    End Sub
    'function to move rectangle
    Public Sub MoveBox(ByVal mousePos As Point)

        ' Called repeatedly while dragging after MoveBoxSelect. It depends on the offsets stored
        ' there and adds them to the new board position of the mouse.
        Dim tempPos As PointF
        Dim arraypos As Integer

        tempPos.X = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(mousePos.X)
        tempPos.Y = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(mousePos.Y)

        'load rect with new co-ords
        For arraypos = 0 To 3
            ' Continuing the MoveBoxSelect example, offset (-5,-5) with the mouse now at board
            ' (30,40) puts corner 0 at (25,35). Every point moves by the same delta, so the shape
            ' keeps its size.
            rect(arraypos).X = tempPos.X + mousePointOffset(arraypos).X
            rect(arraypos).Y = tempPos.Y + mousePointOffset(arraypos).Y
        Next

        'load drag points with new co-ords
        For arraypos = 0 To 3
            dragPoints(arraypos).X = tempPos.X + mouseDragPointOffset(arraypos).X
            dragPoints(arraypos).Y = tempPos.Y + mouseDragPointOffset(arraypos).Y
        Next

        ' Keeps the two clicked corners in step with the moved box, so a resize after a move
        ' starts from the new position.
        firstMousePos = rect(0)
        secondMousePos = rect(2)
    End Sub
    Public Sub MoveSize()

        ' Builds an axis-aligned box from the two clicked points. For example, first (10,20) and
        ' second (50,60) give corners (10,20), (50,20), (50,60) and (10,60), going clockwise when
        ' Y grows downward. Either point may be the larger one.
        emptyFlag = False
        'load rectangle with drag points
        rect(0) = firstMousePos
        rect(1).X = secondMousePos.X
        rect(1).Y = firstMousePos.Y
        rect(2).X = secondMousePos.X
        rect(2).Y = secondMousePos.Y
        rect(3).X = firstMousePos.X
        rect(3).Y = secondMousePos.Y

    End Sub
    ''' <summary>
    ''' Paints the lists passed in rather than the instance's own fields, because these parameters
    ''' share the fields' names. drawFlag True fills the shapes in pour colours; False draws
    ''' outlines with the part outline pen. The caller's lists are extended with subcircuit pours
    ''' and then trimmed back before return.
    ''' </summary>
    Public Sub Draw(ByRef e As PaintEventArgs, ByRef xScale As Single, ByRef yScale As Single, ByRef drawFlag As Boolean, ByRef copperArrayList As ArrayList, ByRef boardArrayList As ArrayList, ByRef viasArrayList As ArrayList, ByRef multipleViasArrayList As ArrayList)

        Dim tempCopper(3) As PointF
        Dim tempBoard(3) As PointF
        Dim part As partObjectClass
        Dim brush As New SolidBrush(Frmmain.copperPen.Color)
        Dim brush2 As New SolidBrush(Frmmain.boardBrush.Color)
        Dim copperPour As New CopperPourClass
        Dim arrayPos As Integer
        ' Lengths are captured before any subcircuit entries are appended, so the trim loops at
        ' the end remove exactly those entries.
        Dim copperArrayCount As Integer = copperArrayList.Count
        Dim boardArrayCount As Integer = boardArrayList.Count
        Dim viasArrayCount As Integer = viasArrayList.Count

        'copy subcircuit aswell
        For Each part In frmmain.boardComponentsTop
            'if subcircuit then add the array list to copper and board pour array lists
            If part.part.partType = Frmmain.Subcircuitt Then
                'add copper array list
                For arrayPos = 0 To part.copperPour.copperArrayList.Count - 1
                    ' References to the subcircuit's own shape arrays are appended. Only the
                    ' subcircuits in boardComponentsTop are merged.
                    copperArrayList.Add(part.copperPour.copperArrayList(arrayPos))
                Next
                'add board array list
                For arrayPos = 0 To part.copperPour.boardArrayList.Count - 1
                    boardArrayList.Add(part.copperPour.boardArrayList(arrayPos))
                Next
                'add via array list
                For arrayPos = 0 To part.copperPour.viasArraylist.Count - 1
                    viasArrayList.Add(part.copperPour.viasArraylist(arrayPos))
                Next
            End If
        Next

        'only draw if there is something to draw
        If copperArrayList.Count > 0 Then
            ' Each entry is treated as a PointF array and only its four corners are used.
            ' tempBoard is reused for every shape because it is fully overwritten before each
            ' draw.
            For Each tempCopper In copperArrayList
                'convert to mouse positions
                tempBoard(0).X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempCopper(0).X)
                tempBoard(0).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempCopper(0).Y)
                tempBoard(1).X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempCopper(1).X)
                tempBoard(1).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempCopper(1).Y)
                tempBoard(2).X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempCopper(2).X)
                tempBoard(2).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempCopper(2).Y)
                tempBoard(3).X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempCopper(3).X)
                tempBoard(3).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempCopper(3).Y)
                'check if drawing to component for filling or normal for selecting
                If drawFlag = True Then
                    'draw filled polygon
                    e.Graphics.FillPolygon(brush, tempBoard)
                Else
                    ' Outline mode draws copper and board pours with the same pen, so they differ
                    ' only in filled mode.
                    e.Graphics.DrawPolygon(frmmain.partOutLineColour, tempBoard)
                End If
            Next
        End If

        'only draw if there is something to draw
        If boardArrayList.Count > 0 Then
            For Each tempCopper In boardArrayList
                'convert to mouse positions
                tempBoard(0).X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempCopper(0).X)
                tempBoard(0).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempCopper(0).Y)
                tempBoard(1).X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempCopper(1).X)
                tempBoard(1).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempCopper(1).Y)
                tempBoard(2).X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempCopper(2).X)
                tempBoard(2).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempCopper(2).Y)
                tempBoard(3).X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempCopper(3).X)
                tempBoard(3).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempCopper(3).Y)
                'check if drawing to component for filling or normal for selecting

                If drawFlag = True Then
                    'draw filled polygon
                    e.Graphics.FillPolygon(brush2, tempBoard)
                Else
                    e.Graphics.DrawPolygon(frmmain.partOutLineColour, tempBoard)
                End If
            Next
        End If

        ' Vias are drawn after the pours so that they appear on top of them.
        If viasArrayList.Count > 0 Then
            DrawVias(e, viasArrayList, drawFlag)
        End If
        ' The multiple-via list is only drawn here; it is neither extended with subcircuit vias
        ' nor trimmed.
        If multipleViasArrayList.Count > 0 Then
            DrawVias(e, multipleViasArrayList, drawFlag)
        End If

        'delete subcircuit elements from copper pour
        For q = copperArrayList.Count - 1 To copperArrayCount Step -1
            ' For example, a list of 3 that grew to 5 is walked from q=4 down to q=3, removing the
            ' two appended entries. Going from the end keeps the lower indices valid. With nothing
            ' appended, the loop runs from Count-1 to Count and does nothing.
            copperArrayList.RemoveAt(q)
        Next
        For q = boardArrayList.Count - 1 To boardArrayCount Step -1
            boardArrayList.RemoveAt(q)
        Next
        For q = viasArrayList.Count - 1 To viasArrayCount Step -1
            viasArrayList.RemoveAt(q)
        Next
        brush.Dispose()
        brush2.Dispose()
    End Sub
    ''' <summary>
    ''' Draws one ellipse per via part, sized from the via diameter and placed relative to the
    ''' part's footprint. Filled black when drawFlag is True, otherwise outlined.
    ''' </summary>
    Public Sub DrawVias(ByRef e As PaintEventArgs, ByRef viasArrayList As ArrayList, ByRef drawFlag As Boolean)

        Dim part As partObjectClass
        Dim dragRect As Rectangle
        Dim partRect As Rectangle
        Dim partScale As Single
        Dim pCopy As Point

        For Each part In viasArrayList
            pCopy.X = frmmain.LayoutBoxMain.convertBoardToMouseX(part.part.positionX)
            pCopy.Y = frmmain.LayoutBoxMain.convertBoardToMouseY(part.part.positionY)
            ' The same scale factor is applied to both the footprint and the diameter, so the two
            ' stay in proportion at any zoom.
            partScale = frmmain.partScale / 10 'convert to cm from mm
            partRect.Height = CInt((part.part.length / frmmain.xScale) * partScale)
            partRect.Width = CInt((part.part.width / frmmain.yScale) * partScale)
            partRect.X = pCopy.X - partRect.Width
            partRect.Y = pCopy.Y - partRect.Height
            dragRect.Width = CInt((part.vias.diameter / frmmain.xScale) * partScale)
            dragRect.Height = CInt((part.vias.diameter / frmmain.yScale) * partScale)
            ' For example, screen X 100, footprint width 20 and ellipse width 8 give X = 100 - 14
            ' = 86. The ellipse then spans 86 to 94 and is centred on 90, which is half a
            ' footprint width left of the position point.
            dragRect.X = CInt(pCopy.X - ((dragRect.Width + partRect.Width) / 2))
            dragRect.Y = CInt(pCopy.Y - ((dragRect.Height + partRect.Height) / 2))
            If drawFlag = True Then
                e.Graphics.FillEllipse(Brushes.Black, dragRect)
            Else
                e.Graphics.DrawEllipse(frmmain.partOutLineColour, dragRect)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Draws the working rectangle and its four handles in screen coordinates, and writes the
    ''' handle centres back into dragPoints in board coordinates. CollisionDetect and SavePour read
    ''' those values. Nothing is drawn in Vias mode or while emptyFlag is True.
    ''' </summary>
    Public Sub DrawBoxCursor(ByRef e As PaintEventArgs)

        Dim dotRect As Rectangle
        Dim drawPoints(3) As PointF
        Dim bPen As New Pen(Brushes.Black)

        If copperColourDrawFlag <> copperColourDrawFlagEnum.Vias Then
            If emptyFlag = False Then
                'convert location to picture box coords
                drawPoints(0).X = frmmain.LayoutBoxMain.convertBoardToMouseX(rect(0).X) 'determine first mouse click in co-ords
                drawPoints(0).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(rect(0).Y)
                drawPoints(1).X = frmmain.LayoutBoxMain.convertBoardToMouseX(rect(1).X)
                drawPoints(1).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(rect(1).Y)
                drawPoints(2).X = frmmain.LayoutBoxMain.convertBoardToMouseX(rect(2).X)
                drawPoints(2).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(rect(2).Y)
                drawPoints(3).X = frmmain.LayoutBoxMain.convertBoardToMouseX(rect(3).X)
                drawPoints(3).Y = frmmain.LayoutBoxMain.convertBoardToMouseY(rect(3).Y)

                ' Draws the outline through all four corners, although the handles below are
                ' placed using corners 0 and 2 only.
                e.Graphics.DrawPolygon(bPen, drawPoints)

                'draw drag points
                dotRect.Width = 6
                dotRect.Height = 6
                ' Top handle. For example, with screen corners (100,50) and (200,150) its centre
                ' is (150,50), and the 6 by 6 dot starts at (147,47).
                dotRect.X = CInt(((drawPoints(2).X - drawPoints(0).X) / 2) + drawPoints(0).X - 3)
                dotRect.Y = CInt(drawPoints(0).Y - 3)
                ' Adding back the 3-pixel half size gives the dot centre, after integer rounding,
                ' which is converted to board coordinates. The handles therefore follow the box on
                ' every repaint.
                dragPoints(0).X = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(dotRect.X + 3)
                dragPoints(0).Y = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(dotRect.Y + 3)
                e.Graphics.DrawEllipse(bPen, dotRect)
                ' Right handle, centred on the right edge at mid-height: (200,100) in the example.
                dotRect.X = CInt(drawPoints(2).X - 3)
                dotRect.Y = CInt(((drawPoints(2).Y - drawPoints(0).Y) / 2) + drawPoints(0).Y - 3)
                dragPoints(1).X = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(dotRect.X + 3)
                dragPoints(1).Y = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(dotRect.Y + 3)
                e.Graphics.DrawEllipse(bPen, dotRect)
                ' Bottom handle, centred on the bottom edge: (150,150) in the example.
                dotRect.X = CInt(((drawPoints(2).X - drawPoints(0).X) / 2) + drawPoints(0).X - 3)
                dotRect.Y = CInt(drawPoints(2).Y - 3)
                dragPoints(2).X = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(dotRect.X + 3)
                dragPoints(2).Y = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(dotRect.Y + 3)
                e.Graphics.DrawEllipse(bPen, dotRect)
                ' Left handle, centred on the left edge: (100,100) in the example.
                dotRect.X = CInt(drawPoints(0).X - 3)
                dotRect.Y = CInt(((drawPoints(2).Y - drawPoints(0).Y) / 2) + drawPoints(0).Y - 3)
                dragPoints(3).X = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(dotRect.X + 3)
                dragPoints(3).Y = PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(dotRect.Y + 3)
                e.Graphics.DrawEllipse(bPen, dotRect)
            End If
        End If
        bPen.Dispose()
    End Sub
    ''' <summary>
    ''' Prints this instance's own lists, extended with subcircuit pours and trimmed back afterwards
    ''' in the same way as Draw. Board coordinates are divided by 10 and shifted by the top or
    ''' bottom printing origin. When mirrorFlag is True, X is reflected across circuitBoardWidth.
    ''' </summary>
    Public Sub PrinterDraw(ByRef e As PrintPageEventArgs, ByVal topFlag As Boolean, ByRef circuitBoardWidth As Single, ByRef circuitBoardHeight As Single, ByRef backroudFlag As Boolean, ByRef mirrorFlag As Boolean, ByRef negativeFlag As Boolean, ByVal printingOriginOffset As PointF)

        Dim brush As New SolidBrush(Color.Black)
        Dim brush2 As New SolidBrush(Color.White)
        Dim points(3) As PointF
        Dim copperArrayCount As Integer
        Dim boardArrayCount As Integer
        Dim viasArrayCount As Integer
        Dim arrayPos As Integer
        Dim part As Object
        Dim printingOriginOffset1 As New PointF

        ' A negative print swaps the colours: copper uses brush, while board pours and vias use
        ' brush2.
        If negativeFlag = True Then
            brush.Color = Color.White
            brush2.Color = Color.Black
        Else
            brush.Color = Color.Black
            brush2.Color = Color.White
        End If

        ' topFlag selects which of the form's two origin offsets is added to every printed point.
        If topFlag = True Then
            printingOriginOffset1 = frmmain.printingOriginOffsetTop
        Else
            printingOriginOffset1 = frmmain.printingOriginOffsetBottom
        End If

        ' Lengths are saved before the subcircuit entries are appended, for the trim at the end.
        copperArrayCount = copperArrayList.Count
        boardArrayCount = boardArrayList.Count
        viasArrayCount = viasArraylist.Count

        'copy subcircuit aswell
        For Each part In frmmain.boardComponentsTop
            'if subcircuit then add the array list to copper and board pour array lists
            If part.part.partType = Frmmain.Subcircuitt Then
                'add copper array list
                For arrayPos = 0 To part.copperPour.copperArrayList.Count - 1
                    copperArrayList.Add(part.copperPour.copperArrayList(arrayPos))
                Next
                'add board array list
                For arrayPos = 0 To part.copperPour.boardArrayList.Count - 1
                    boardArrayList.Add(part.copperPour.boardArrayList(arrayPos))
                Next
                'add via array list
                For arrayPos = 0 To part.copperPour.viasArraylist.Count - 1
                    viasArraylist.Add(part.copperPour.viasArraylist(arrayPos))
                Next
            End If
        Next

        If mirrorFlag = True Then
            'mirroring
            If copperArrayList.Count > 0 Then
                For Each CPp In copperArrayList
                    'convert to mouse positions
                    points(0).X = ((circuitBoardWidth - (CPp(0).X / 10)) + printingOriginOffset1.X)
                    points(0).Y = ((CPp(0).Y / 10) + printingOriginOffset1.Y)
                    points(1).X = ((circuitBoardWidth - (CPp(1).X / 10)) + printingOriginOffset1.X)
                    points(1).Y = ((CPp(1).Y / 10) + printingOriginOffset1.Y)
                    points(2).X = ((circuitBoardWidth - (CPp(2).X / 10)) + printingOriginOffset1.X)
                    points(2).Y = ((CPp(2).Y / 10) + printingOriginOffset1.Y)
                    points(3).X = ((circuitBoardWidth - (CPp(3).X / 10)) + printingOriginOffset1.X)
                    points(3).Y = ((CPp(3).Y / 10) + printingOriginOffset1.Y)
                    'if backround print image then don't draw the copper pour
                    If backroudFlag = False Then
                        ' When backroudFlag is True, copper pours are skipped but the board pours'
                        ' geometry is still computed.
                        e.Graphics.FillPolygon(brush, points)
                    End If
                Next
            End If

            If boardArrayList.Count > 0 Then
                For Each CPp In boardArrayList
                    'convert to mouse positions
                    points(0).X = ((circuitBoardWidth - (CPp(0).X / 10)) + printingOriginOffset1.X)
                    points(0).Y = ((CPp(0).Y / 10) + printingOriginOffset1.Y)
                    points(1).X = ((circuitBoardWidth - (CPp(1).X / 10)) + printingOriginOffset1.X)
                    points(1).Y = ((CPp(1).Y / 10) + printingOriginOffset1.Y)
                    points(2).X = ((circuitBoardWidth - (CPp(2).X / 10)) + printingOriginOffset1.X)
                    points(2).Y = ((CPp(2).Y / 10) + printingOriginOffset1.Y)
                    points(3).X = ((circuitBoardWidth - (CPp(3).X / 10)) + printingOriginOffset1.X)
                    points(3).Y = ((CPp(3).Y / 10) + printingOriginOffset1.Y)
                    'if backround print image then don't draw the copper pour
                    If backroudFlag = False Then
                        e.Graphics.FillPolygon(brush2, points)
                    End If
                Next
            End If

            If viasArraylist.Count > 0 Then
                Dim viaPart As partObjectClass
                Dim dragRect As RectangleF
                Dim partRect As RectangleF
                Dim partScale As Single
                Dim pCopy As PointF

                ' Via size comes from the diameter, and placement comes from the part's width and
                ' length, both times 1000, and not from the screen part scale.
                For Each viaPart In viasArraylist
                    'convert to mouse positions
                    pCopy.X = viaPart.part.positionX / 10
                    pCopy.Y = viaPart.part.positionY / 10
                    partScale = frmmain.partScale / 10 'convert to cm from mm
                    ' For example, diameter 0.001 gives a 1-by-1 ellipse. With positionX 500 and
                    ' part width 0.002, X becomes 50 - (2 - 1)/2 = 49.5 plus the origin X, before
                    ' mirroring.
                    partRect.Height = viaPart.vias.diameter * 1000
                    partRect.Width = viaPart.vias.diameter * 1000
                    partRect.X = pCopy.X - partRect.Width
                    partRect.Y = pCopy.Y - partRect.Height
                    'work out drag rect
                    dragRect.Width = partRect.Width
                    dragRect.Height = partRect.Height
                    dragRect.X = pCopy.X - (((viaPart.part.width * 1000) - dragRect.Width) / 2) + printingOriginOffset1.X
                    dragRect.Y = pCopy.Y - (((viaPart.part.length * 1000) - dragRect.Height) / 2) + printingOriginOffset1.Y
                    'mirror drag rect across the board
                    dragRect = PartLayout.BoardOperations.MirrorRectangleHorizontally(dragRect, circuitBoardWidth, printingOriginOffset1.X)
                    ' As in the unmirrored branch, vias are filled whatever backroudFlag is.
                    e.Graphics.FillEllipse(brush2, dragRect)
                Next
            End If
        Else
            'non mirroring
            If copperArrayList.Count > 0 Then
                For Each CPp In copperArrayList
                    'convert to mouse positions
                    points(0).X = ((CPp(0).X / 10) + printingOriginOffset1.X)
                    points(0).Y = ((CPp(0).Y / 10) + printingOriginOffset1.Y)
                    points(1).X = ((CPp(1).X / 10) + printingOriginOffset1.X)
                    points(1).Y = ((CPp(1).Y / 10) + printingOriginOffset1.Y)
                    points(2).X = ((CPp(2).X / 10) + printingOriginOffset1.X)
                    points(2).Y = ((CPp(2).Y / 10) + printingOriginOffset1.Y)
                    points(3).X = ((CPp(3).X / 10) + printingOriginOffset1.X)
                    points(3).Y = ((CPp(3).Y / 10) + printingOriginOffset1.Y)
                    'if backround print image then don't draw the copper pour
                    If backroudFlag = False Then
                        e.Graphics.FillPolygon(brush, points)
                    End If
                Next
            End If

            If boardArrayList.Count > 0 Then
                For Each CPp In boardArrayList
                    'convert to mouse positions
                    points(0).X = ((CPp(0).X / 10) + printingOriginOffset1.X)
                    points(0).Y = ((CPp(0).Y / 10) + printingOriginOffset1.Y)
                    points(1).X = ((CPp(1).X / 10) + printingOriginOffset1.X)
                    points(1).Y = ((CPp(1).Y / 10) + printingOriginOffset1.Y)
                    points(2).X = ((CPp(2).X / 10) + printingOriginOffset1.X)
                    points(2).Y = ((CPp(2).Y / 10) + printingOriginOffset1.Y)
                    points(3).X = ((CPp(3).X / 10) + printingOriginOffset1.X)
                    points(3).Y = ((CPp(3).Y / 10) + printingOriginOffset1.Y)
                    'if backround print image then don't draw the copper pour
                    If backroudFlag = False Then
                        e.Graphics.FillPolygon(brush2, points)
                    End If
                Next
            End If


            If viasArraylist.Count > 0 Then
                Dim viaPart As partObjectClass
                Dim dragRect As RectangleF
                Dim partRect As RectangleF
                Dim partScale As Single
                Dim pCopy As PointF

                For Each viaPart In viasArraylist
                    'convert to mouse positions
                    pCopy.X = viaPart.part.positionX / 10
                    pCopy.Y = viaPart.part.positionY / 10
                    partScale = frmmain.partScale / 10 'convert to cm from mm
                    partRect.Height = viaPart.vias.diameter * 1000
                    partRect.Width = viaPart.vias.diameter * 1000
                    'work out centre point of part
                    partRect.X = pCopy.X - (((viaPart.part.width * 1000) - partRect.Width) / 2)
                    partRect.Y = pCopy.Y - (((viaPart.part.length * 1000) - partRect.Height) / 2)
                    'work out drag rect
                    dragRect.Width = partRect.Width
                    dragRect.Height = partRect.Height
                    ' Same placement as the mirrored branch but without reflection. The ellipse is
                    ' offset from the scaled position by half the difference between footprint and
                    ' via size.
                    dragRect.X = pCopy.X - (((viaPart.part.width * 1000) - dragRect.Width) / 2) + printingOriginOffset1.X
                    dragRect.Y = pCopy.Y - (((viaPart.part.length * 1000) - dragRect.Height) / 2) + printingOriginOffset1.Y
                    e.Graphics.FillEllipse(brush2, dragRect)
                Next
            End If
        End If

        'delete subcircuit elements from copper pour
        For q = copperArrayList.Count - 1 To copperArrayCount Step -1
            ' Removes only the subcircuit entries appended above, walking down from the end to the
            ' saved length.
            copperArrayList.RemoveAt(q)
        Next
        For q = boardArrayList.Count - 1 To boardArrayCount Step -1
            boardArrayList.RemoveAt(q)
        Next
        For q = viasArraylist.Count - 1 To viasArrayCount Step -1
            viasArraylist.RemoveAt(q)
        Next
        brush.Dispose()
        brush2.Dispose()
    End Sub
    'function to save copper pour lines
    Public Sub SavePour(ByVal location As Integer)

        ' Packs the working box into a new 8-point array: corners in 0 to 3, handles in 4 to 7.
        ' Because the array is new on each call, the stored shape does not share storage with rect
        ' or dragPoints.
        Dim points(7) As PointF
        Dim pointCount As Integer

        'load rect with box coordinates
        For pointCount = 0 To 3
            points(pointCount).X = rect(pointCount).X
            points(pointCount).Y = rect(pointCount).Y
        Next

        'load drag points with box coordinates
        For pointCount = 4 To 7
            points(pointCount).X = dragPoints(pointCount - 4).X
            points(pointCount).Y = dragPoints(pointCount - 4).Y
        Next
        ' A location of -1 appends a new shape. Any other value replaces the shape at that index,
        ' which must already exist in the chosen list.
        If copperColourDrawFlag = copperColourDrawFlagEnum.CopperPour Then
            If location = -1 Then
                copperArrayList.Add(points)
            Else
                copperArrayList(location) = points
            End If
        ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.BoardPour Then
            If location = -1 Then
                boardArrayList.Add(points)
            Else
                boardArrayList(location) = points
            End If
        ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.Vias Then
        ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.MultipleVias Then
            Dim arrayPos As Integer
            ' Moves every part from the form's multiple-via list into the vias of the form's
            ' copperPour instance, then empties the source list so the parts are not added twice.
            For arrayPos = 0 To frmmain.multipleViasArrayList.Count - 1
                Dim PartAux As partObjectClass = CType(frmmain.multipleViasArrayList(arrayPos), partObjectClass)
                frmmain.copperPour.viasArraylist.Add(PartAux)
            Next
            frmmain.multipleViasArrayList.Clear()
        End If

        ' Resets the working box exactly as DeleteBox does, so DrawBoxCursor hides it after a
        ' save.
        rect(0).X = 0
        rect(0).Y = 0
        rect(1).X = 0
        rect(1).Y = 0
        rect(2).X = 0
        rect(2).Y = 0
        rect(3).X = 0
        rect(3).Y = 0

        dragPoints(0).X = 0
        dragPoints(0).Y = 0
        dragPoints(1).X = 0
        dragPoints(1).Y = 0
        dragPoints(2).X = 0
        dragPoints(2).Y = 0
        dragPoints(3).X = 0
        dragPoints(3).Y = 0

        emptyFlag = True
    End Sub
    'function to collision detect a drag points
    Public Function CollisionDetect(ByVal mousePos As RectangleF) As Integer

        ' Returns the index (0 top, 1 right, 2 bottom, 3 left) of the first handle whose 6 by 6
        ' screen square, centred on the handle, meets the mouse rectangle, or -1 if none does. It
        ' relies on dragPoints having been refreshed by DrawBoxCursor.
        Dim tempRect As Rectangle
        Dim pointCount As Integer

        CollisionDetect = -1 'no collision

        tempRect.Width = 6
        tempRect.Height = 6
        'check collision with drag points
        For pointCount = 0 To 3
            ' The 3-pixel shift centres the square on the handle's screen position, matching the
            ' dots that DrawBoxCursor draws.
            tempRect.X = CInt(frmmain.LayoutBoxMain.convertBoardToMouseX(dragPoints(pointCount).X) - 3)
            tempRect.Y = CInt(frmmain.LayoutBoxMain.convertBoardToMouseY(dragPoints(pointCount).Y) - 3)
            'detect if mouse is within drag point
            If frmmain.LayoutBoxMain.mouseCollisionDetect(mousePos, tempRect) = True Then
                ' The first match wins, so when handles overlap on a tiny box the lower index is
                ' returned.
                CollisionDetect = pointCount
                Exit For
            End If
        Next
    End Function
    'function to collision detect copper boxes
    Public Function CollisionDetectBox(ByVal mouseRect As RectangleF) As Integer

        ' Hit-tests the mouse against the shapes of the list selected by copperColourDrawFlag. It
        ' returns the index of the first hit, -2 for a hit inside the MultipleVias rubber band, or
        ' -1 for no hit.
        Dim tempRect As Rectangle
        Dim pointCount As Integer
        Dim tempPoints(3) As PointF
        Dim arrayPosMax As Integer
        Dim tempVias As partObjectClass
        Dim partScale As Single
        Dim pCopy As Point

        'caculate part scale
        partScale = frmmain.partScale / 10 'convert to cm from mm
        ' Every branch that tests a hit below sets its own width and height before testing.
        CollisionDetectBox = -1 'no collision
        tempRect.Width = 4
        tempRect.Height = 4

        'check correct copper array list
        If copperColourDrawFlag = copperColourDrawFlagEnum.CopperPour Then
            ' An empty list gives arrayPosMax = -1, so the loop below never runs and the result
            ' stays -1.
            arrayPosMax = copperArrayList.Count - 1
        ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.BoardPour Then
            arrayPosMax = boardArrayList.Count - 1
        ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.Vias Then
            arrayPosMax = viasArraylist.Count - 1
        End If

        If copperColourDrawFlag = copperColourDrawFlagEnum.MultipleVias Then
            'check collision with rubber band selection
            tempRect.X = CInt(frmmain.LayoutBoxMain.convertBoardToMouseX(firstMousePos.X))
            tempRect.Y = CInt(frmmain.LayoutBoxMain.convertBoardToMouseY(firstMousePos.Y))
            ' Board-space distances are turned into pixels by dividing by the form's scales and by
            ' 10. For example, a 200-unit span with xScale 2 gives a width of 10.
            tempRect.Width = CInt((secondMousePos.X - firstMousePos.X) / frmmain.xScale / 10)
            tempRect.Height = CInt((secondMousePos.Y - firstMousePos.Y) / frmmain.yScale / 10)

            'If mouse cursor in rubber band selection then return -2
            If frmmain.LayoutBoxMain.mouseCollisionDetect(mouseRect, tempRect) = True Then
                CollisionDetectBox = -2
            End If
        Else

            'check collision with boxes
            For pointCount = 0 To arrayPosMax
                'check correct copper array list
                If copperColourDrawFlag = copperColourDrawFlagEnum.CopperPour Then
                    ' Worked example: screen corners 0 at (200,150) and 2 at (100,50) give a hit
                    ' area at (100,50) of size 100 by 100. Boxes dragged in any direction are
                    ' therefore tested the same way.
                    tempPoints = CType(copperArrayList(pointCount), PointF())
                    ' The hit area starts at the top-left of corners 0 and 2 on screen and takes
                    ' the absolute size between corners 0 and 2.
                    tempRect.X = CInt(Min(frmmain.LayoutBoxMain.convertBoardToMouseX(tempPoints(0).X), frmmain.LayoutBoxMain.convertBoardToMouseX(tempPoints(2).X)))
                    tempRect.Y = CInt(Min(frmmain.LayoutBoxMain.convertBoardToMouseY(tempPoints(0).Y), frmmain.LayoutBoxMain.convertBoardToMouseY(tempPoints(2).Y)))
                    tempRect.Width = CInt(Abs(frmmain.LayoutBoxMain.convertBoardToMouseX(tempPoints(2).X) - frmmain.LayoutBoxMain.convertBoardToMouseX(tempPoints(0).X)))
                    tempRect.Height = CInt(Abs(frmmain.LayoutBoxMain.convertBoardToMouseY(tempPoints(2).Y) - frmmain.LayoutBoxMain.convertBoardToMouseY(tempPoints(0).Y)))
                ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.BoardPour Then
                    tempPoints = CType(boardArrayList(pointCount), PointF())
                    tempRect.X = CInt(Min(frmmain.LayoutBoxMain.convertBoardToMouseX(tempPoints(0).X), frmmain.LayoutBoxMain.convertBoardToMouseX(tempPoints(2).X)))
                    tempRect.Y = CInt(Min(frmmain.LayoutBoxMain.convertBoardToMouseY(tempPoints(0).Y), frmmain.LayoutBoxMain.convertBoardToMouseY(tempPoints(2).Y)))
                    tempRect.Width = CInt(Abs(frmmain.LayoutBoxMain.convertBoardToMouseX(tempPoints(2).X) - frmmain.LayoutBoxMain.convertBoardToMouseX(tempPoints(0).X)))
                    tempRect.Height = CInt(Abs(frmmain.LayoutBoxMain.convertBoardToMouseY(tempPoints(2).Y) - frmmain.LayoutBoxMain.convertBoardToMouseY(tempPoints(0).Y)))
                ElseIf copperColourDrawFlag = copperColourDrawFlagEnum.Vias Then
                    ' A via's hit area is the part footprint at the current part scale, placed up
                    ' and to the left of its screen position, as in DrawVias.
                    tempVias = CType(viasArraylist(pointCount), partObjectClass)
                    pCopy.X = frmmain.LayoutBoxMain.convertBoardToMouseX(tempVias.part.positionX)
                    pCopy.Y = frmmain.LayoutBoxMain.convertBoardToMouseY(tempVias.part.positionY)
                    tempRect.Height = CInt((tempVias.part.length / frmmain.xScale) * partScale)
                    tempRect.Width = CInt((tempVias.part.width / frmmain.yScale) * partScale)
                    tempRect.X = pCopy.X - tempRect.Width
                    tempRect.Y = pCopy.Y - tempRect.Height
                End If

                'detect if mouse is within box
                If frmmain.LayoutBoxMain.mouseCollisionDetect(mouseRect, tempRect) = True Then
                    ' Returns the first matching index in list order, so with overlapping shapes
                    ' the earliest saved one is selected.
                    CollisionDetectBox = pointCount
                    Exit For
                End If
            Next
        End If
    End Function
End Class
End Namespace

' Draws parts, pads and connection crosses on the graphics surface of a PaintEventArgs, and
' computes a polygon that surrounds a part at a set gap. CalculateCopperPour derives that polygon
' from a part's four outline points. DrawDiagonalLine and DrawPad read positions prepared by the
' shared partPosition object, so its GetDiagonalLinePosition or GetPadPosition call must run
' before the drawing that uses its results. DrawFootPrint runs DrawPad over every pad of a part
' and collects the connection points of nodes 1 to 4. Board coordinates become screen coordinates
' through convertBoardToMouseX/Y, and every cross is two diagonal strokes sized by
' connectingCrosses.
Option Compare Text

Imports System.Math
Imports PartLayout

Namespace Selrorio
Partial Public Class PlotWindow


    ''' <summary>
    ''' Builds a four-point polygon around the outline in point(), pushed out by gap = 10 *
    ''' copperPourGap. Along the part's length, an end is extended by gap only when its node value
    ''' is 0 and its copperPour node flag is False; otherwise that end stays flush with the outline.
    ''' Across the part, both long edges move outward by a perpendicular distance of gap. Only
    ''' rotations 1 and 5 (vertical) or 3 and 7 (horizontal) are handled.
    ''' </summary>
    Public Function CalculateCopperPour(ByRef part As partClass, ByRef point() As PointF) As PointF()

        ' m is the slope of an outline edge and delta the Y intercept of the shifted edge.
        ' orientation first holds the gap, then the shift along one axis that yields that gap at
        ' right angles to the edge.
        Dim b, m, gap, delta, orientation As Single
        ' The array starts as four zeroed points, and each branch overwrites only the coordinates
        ' its rotation covers, so a rotation with no matching case leaves those coordinates at
        ' zero.
        Dim copperPourPoint(3) As PointF

        ' Example: copperPourGap 1.5 gives a gap of 15 in the units of point().
        gap = 10 * copperPourGap

        ' In the vertical case the ends are fixed in Y and the long edges are solved for X; the
        ' horizontal case below swaps the two roles.
        If part.orientationVertical Then

            orientation = gap
            ' When extended, the node 1 end always moves to smaller Y. The rotation picks which
            ' corner pair forms that end: 3 and 2 for rotation 1, 0 and 1 for rotation 5. Both
            ' corners of an end share one Y, so the end is a straight edge.
            If part.node1 = 0 And Not part.copperPourNode1Flag Then
                Select Case part.rotation
                    Case 1
                        copperPourPoint(3).Y = point(3).Y - orientation
                        copperPourPoint(2).Y = copperPourPoint(3).Y
                    Case 5
                        copperPourPoint(0).Y = point(0).Y - orientation
                        copperPourPoint(1).Y = copperPourPoint(0).Y
                End Select
            Else
                ' A connected end, or one whose flag is set, copies the outline's Y so no
                ' extension is added there.
                Select Case part.rotation
                    Case 1
                        copperPourPoint(3).Y = point(3).Y
                        copperPourPoint(2).Y = copperPourPoint(3).Y
                    Case 5
                        copperPourPoint(0).Y = point(0).Y
                        copperPourPoint(1).Y = copperPourPoint(0).Y
                End Select
            End If

            ' Node 2 mirrors node 1. Its end moves to larger Y, using points 0 and 1 for rotation
            ' 1 and points 3 and 2 for rotation 5.
            If part.node2 = 0 And Not part.copperPourNode2Flag Then
                Select Case part.rotation
                    Case 1
                        copperPourPoint(0).Y = point(0).Y + orientation
                        copperPourPoint(1).Y = copperPourPoint(0).Y

                    Case 5
                        copperPourPoint(3).Y = point(3).Y + orientation
                        copperPourPoint(2).Y = copperPourPoint(3).Y
                End Select
            Else
                Select Case part.rotation
                    Case 1
                        copperPourPoint(0).Y = point(0).Y
                        copperPourPoint(1).Y = copperPourPoint(0).Y

                    Case 5
                        copperPourPoint(3).Y = point(3).Y
                        copperPourPoint(2).Y = copperPourPoint(3).Y
                End Select
            End If

            ' Slope of the edge through point(0) and point(3). The two points must differ in X, or
            ' m and every X derived from it become infinite or NaN in Single arithmetic.
            m = (point(3).Y - point(0).Y) / (point(3).X - point(0).X)

            ' Because b is atan(1/m), sin(PI/2 - b) is the sine of the edge's angle to the X axis.
            ' Dividing the gap by it gives the horizontal shift whose perpendicular distance to
            ' the edge equals the gap. Example: m = 1 gives b = 45 degrees, and a gap of 10
            ' becomes a shift of about 14.14.
            b = System.Math.Atan(1 / m)
            orientation = Abs(orientation / Sin(PI / 2 - b))

            ' The edge through point(0) is shifted by +orientation in X for rotation 1 and by
            ' -orientation for rotation 5. delta is the intercept of that shifted line, y = m*x +
            ' delta.
            Select Case part.rotation
                Case 1
                    delta = point(0).Y - m * (point(0).X + orientation)
                Case 5
                    delta = point(0).Y - m * (point(0).X - orientation)
            End Select
            ' Each corner's X comes from intersecting the shifted edge with the Y already fixed
            ' for that corner, so the Y assignments above must come first.
            copperPourPoint(0).X = (copperPourPoint(0).Y - delta) / m
            copperPourPoint(3).X = (copperPourPoint(3).Y - delta) / m

            ' The opposite edge gets its own slope but reuses the shift computed from the first
            ' edge, which treats the two edges as parallel. It moves the opposite way, so the
            ' polygon widens on both sides.
            m = (point(2).Y - point(1).Y) / (point(2).X - point(1).X)

            Select Case part.rotation
                Case 1
                    delta = point(1).Y - m * (point(1).X - orientation)
                Case 5
                    delta = point(1).Y - m * (point(1).X + orientation)
            End Select
            copperPourPoint(2).X = (copperPourPoint(2).Y - delta) / m
            copperPourPoint(1).X = (copperPourPoint(1).Y - delta) / m

        Else

            ' Horizontal case: the ends are fixed in X and the long edges are solved for Y.
            orientation = gap

            ' When extended, the node 1 end moves to smaller X. It is corner pair 1 and 0 for
            ' rotation 3 and pair 3 and 2 for rotation 7.
            If part.node1 = 0 And Not part.copperPourNode1Flag Then
                Select Case part.rotation
                    Case 3
                        copperPourPoint(1).X = point(1).X - orientation
                        copperPourPoint(0).X = copperPourPoint(1).X
                    Case 7
                        copperPourPoint(3).X = point(3).X - orientation
                        copperPourPoint(2).X = copperPourPoint(3).X
                End Select
            Else
                Select Case part.rotation
                    Case 3
                        copperPourPoint(0).X = point(0).X
                        copperPourPoint(1).X = copperPourPoint(0).X
                    Case 7
                        copperPourPoint(2).X = point(2).X
                        copperPourPoint(3).X = copperPourPoint(2).X
                End Select
            End If

            ' When extended, the node 2 end moves to larger X. It is pair 3 and 2 for rotation 3
            ' and pair 1 and 0 for rotation 7.
            If part.node2 = 0 And Not part.copperPourNode2Flag Then
                Select Case part.rotation
                    Case 3
                        copperPourPoint(3).X = point(3).X + orientation
                        copperPourPoint(2).X = copperPourPoint(3).X

                    Case 7
                        copperPourPoint(1).X = point(1).X + orientation
                        copperPourPoint(0).X = copperPourPoint(1).X
                End Select
            Else
                Select Case part.rotation
                    Case 3
                        copperPourPoint(2).X = point(2).X
                        copperPourPoint(3).X = copperPourPoint(2).X

                    Case 7
                        copperPourPoint(0).X = point(0).X
                        copperPourPoint(1).X = copperPourPoint(0).X
                End Select
            End If

            ' Rotation 3 moves the edge through point(1) to smaller Y and the edge through
            ' point(0) to larger Y; rotation 7 does the reverse.
            Select Case part.rotation

                Case 3
                    m = (point(2).Y - point(1).Y) / (point(2).X - point(1).X)

                    ' Here b is atan(m), so sin(PI/2 - b) is the cosine of the edge angle, and the
                    ' gap becomes the vertical shift with that perpendicular distance. Example: a
                    ' level edge (m = 0) keeps the shift equal to the gap, while m = 1 turns 10
                    ' into about 14.14.
                    b = Atan(m)
                    orientation = Abs(orientation / Sin(PI / 2 - b))

                    delta = point(1).Y - orientation - m * point(1).X

                    ' Corner Y values come from y = m*x + delta at the X values chosen above, so
                    ' the ends must be fixed in X before this step.
                    copperPourPoint(1).Y = m * copperPourPoint(1).X + delta
                    copperPourPoint(2).Y = m * copperPourPoint(2).X + delta

                    m = (point(3).Y - point(0).Y) / (point(3).X - point(0).X)
                    delta = point(0).Y + orientation - m * point(0).X

                    copperPourPoint(3).Y = m * copperPourPoint(3).X + delta
                    copperPourPoint(0).Y = m * copperPourPoint(0).X + delta

                Case 7
                    m = (point(2).Y - point(1).Y) / (point(2).X - point(1).X)

                    b = Atan(m)
                    orientation = Abs(orientation / Sin(PI / 2 - b))

                    delta = point(1).Y + orientation - m * point(1).X

                    copperPourPoint(2).Y = m * copperPourPoint(2).X + delta
                    copperPourPoint(1).Y = m * copperPourPoint(1).X + delta


                    m = (point(3).Y - point(0).Y) / (point(3).X - point(0).X)

                    delta = point(0).Y - orientation - m * point(0).X

                    copperPourPoint(3).Y = m * copperPourPoint(3).X + delta
                    copperPourPoint(0).Y = m * copperPourPoint(0).X + delta


            End Select

        End If

        ' The corners are in the same coordinate space as point(), and no conversion is applied
        ' here.
        Return copperPourPoint

    End Function

    ''' <summary>
    ''' Draws a two-node part in one of three ways: as its surrounding polygon in the board colour,
    ''' as a filled shape with its type number, or as a black outline with a label. It then marks
    ''' each node whose offsetNodePositionFlag is set with a cross. Drawing happens only when
    ''' drawFlag is True, but the returned dPoints always holds nodePosition1 and nodePosition2.
    ''' </summary>
    Public Function DrawDiagonalLine(ByVal e As PaintEventArgs, ByRef part As partClass, ByVal partColour As Pen, ByVal x1Colour As Pen, ByVal x2Colour As Pen, ByVal fillFlag As Boolean, ByVal imageFlag As Boolean, ByVal imageDisplayed As Bitmap, ByVal drawFlag As Boolean, ByRef copperPourFlag As Boolean) As dPoints
        Dim linePoints(3) As PointF
        Dim postName As String
        Dim position, boardPosition1, boardPosition2, node1, node2 As PointF
        Dim pt As dPoints

        Dim partBrush As New SolidBrush(partColour.Color)

        Dim copperPourPoint(3) As PointF

        ' GetDiagonalLinePosition prepares partPosition.points and partPosition.copperPourPoint
        ' for this part, so it must run before either is read.
        partPosition.GetDiagonalLinePosition(part)
        linePoints = partPosition.points

        copperPourPoint = partPosition.copperPourPoint

        ' pt takes the node positions before any conversion, so the caller gets board coordinates.
        pt.pointA = part.nodePosition1
        pt.pointB = part.nodePosition2

        boardPosition2 = ConvertBoardPosToMousePointF(part.nodePosition2)
        boardPosition1 = ConvertBoardPosToMousePointF(part.nodePosition1)

        ' The label sits at the midpoint of the two node offsets, added to the part position.
        ' Example: positionX 100 with X offsets 0 and 20 gives 110.
        position.X = part.positionX + (part.offsetNodePosition1.X + part.offsetNodePosition2.X) / 2
        position.Y = part.positionY + (part.offsetNodePosition1.Y + part.offsetNodePosition2.Y) / 2

        position = ConvertBoardPosToMousePointF(position)

        ' After conversion to screen space, subtracting 8 lifts the label by 8 pixels, since
        ' screen Y grows downward.
        position.Y = position.Y - 8

        ' Plotting

        Dim offsetPosition As Single = connectingCrosses / 2

        ' The pour corners are converted to screen coordinates here, before FillPolygon uses them.
        copperPourPoint(0) = ConvertBoardPosToMousePointF(copperPourPoint(0))
        copperPourPoint(1) = ConvertBoardPosToMousePointF(copperPourPoint(1))
        copperPourPoint(2) = ConvertBoardPosToMousePointF(copperPourPoint(2))
        copperPourPoint(3) = ConvertBoardPosToMousePointF(copperPourPoint(3))

        If drawFlag Then

            If fillFlag Then
                ' In copper-pour mode only the surrounding polygon is painted, with boardBrush,
                ' and no label is drawn.
                If copperPourFlag Then
                    e.Graphics.FillPolygon(boardBrush, copperPourPoint)
                Else
                    e.Graphics.FillPolygon(partBrush, linePoints)
                    e.Graphics.DrawString(part.partTypeNumber, _labelFont, Brushes.Black, position)
                End If
            Else
                e.Graphics.DrawPolygon(Pens.Black, linePoints)
                ' In outline mode the label shows partNumber when viewPartNumbersFlag is set and
                ' partTypeNumber otherwise. The filled mode always shows partTypeNumber.
                If Not viewPartNumbersFlag Then
                    postName = CStr(part.partTypeNumber)
                Else
                    postName = CStr(part.partNumber)
                End If

                e.Graphics.DrawString(postName, _labelFont, Brushes.Black, position)
            End If

        End If

        ' Each cross is two diagonal strokes spanning connectingCrosses pixels in each axis across
        ' the node's screen position. Node 1 uses x1Colour and node 2 uses x2Colour.
        If part.offsetNodePositionFlag1 Then
            If drawFlag Then
                With boardPosition1
                    node1.X = boardPosition1.X - offsetPosition
                    node1.Y = boardPosition1.Y - offsetPosition
                    node2.X = boardPosition1.X + offsetPosition
                    node2.Y = boardPosition1.Y + offsetPosition
                    e.Graphics.DrawLine(x1Colour, node1, node2)
                End With
            End If

            If drawFlag Then
                With boardPosition1
                    node1.X = boardPosition1.X - offsetPosition
                    node1.Y = boardPosition1.Y + offsetPosition
                    node2.X = boardPosition1.X + offsetPosition
                    node2.Y = boardPosition1.Y - offsetPosition
                    e.Graphics.DrawLine(x1Colour, node1, node2)
                End With
            End If
        End If

        If part.offsetNodePositionFlag2 Then
            If drawFlag Then
                With boardPosition2
                    node1.X = boardPosition2.X - offsetPosition
                    node1.Y = boardPosition2.Y - offsetPosition
                    node2.X = boardPosition2.X + offsetPosition
                    node2.Y = boardPosition2.Y + offsetPosition
                    e.Graphics.DrawLine(x2Colour, node1, node2)
                End With
            End If

            If drawFlag Then
                With boardPosition2
                    node1.X = boardPosition2.X - offsetPosition
                    node1.Y = boardPosition2.Y + offsetPosition
                    node2.X = boardPosition2.X + offsetPosition
                    node2.Y = boardPosition2.Y - offsetPosition
                    e.Graphics.DrawLine(x2Colour, node1, node2)
                End With
            End If

        End If

        ' partBrush is created on each call from partColour, so it is disposed here; the shared
        ' boardBrush is left alone.
        partBrush.Dispose()

        Return pt

    End Function

    ''' <summary>
    ''' Draws one pad as a ring or a rectangle, or as its enlarged pour shape, then adds a cross at
    ''' its connection point and its port label. In board cursor mode it first moves the pad to
    ''' follow the mouse by rewriting the pad's rectangle, label position and connection point,
    ''' which is why pad is passed ByRef.
    ''' </summary>
    Public Sub DrawPad(ByVal e As PaintEventArgs, ByRef pad As PadClass, ByRef partColour As Pen, ByRef partSelectedFlag As Boolean, ByRef mousePos As PointF, ByVal xScale As Single, ByRef cursorFlag As Boolean, ByRef fillFlag As Boolean, ByRef copperPourFlag As Boolean, ByVal backroundFlag As Boolean)

        Dim offsetPosition As Single

        Dim padBrush As New SolidBrush(copperPen.Color)
        Dim colourBrush As New SolidBrush(Color.Blue)
        Dim copperPourRect As New RectangleF
        Dim copperPourSize As Single
        Dim textFont As New Font(ResourceStrings.GetString(14881), 12)
        Dim location As New PointF
        Dim node1, node2 As Point
        Dim textLocation As Point

        ' Half the cross size on each side of the centre, so each stroke spans connectingCrosses
        ' in both axes.
        offsetPosition = connectingCrosses / 2

        copperPourSize = copperPourGap

        ' Fill colour precedence: the copperPen colour by default, the selectedPen colour for a
        ' selected pad, and partColour whenever the whole part is selected, which overrides both.
        If Not pad.selectedPadFlag Then
            colourBrush.Color = padBrush.Color
        Else
            colourBrush.Color = selectedPen.Color
        End If

        If partSelectedFlag Then
            colourBrush.Color = partColour.Color
        End If

        ' Offsets are scaled by 10, added in X and subtracted in Y. Example: a mouse at board
        ' position (500, 300) with rectangleOffset (2, 3) puts the rectangle corner at (520, 270).
        If cursorMode = CursorModeEnum.Board Then

            location.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(mousePos.X)
            location.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(mousePos.Y)

            pad.rectangle.X = location.X + pad.rectangleOffset.X * 10
            pad.rectangle.Y = location.Y - pad.rectangleOffset.Y * 10

            pad.portNamePos.X = location.X + pad.portNamePosOffset.X * 10
            pad.portNamePos.Y = location.Y - pad.portNamePosOffset.Y * 10

            pad.connectionPoint.X = location.X + pad.connectionPointOffset.X * 10
            pad.connectionPoint.Y = location.Y - pad.connectionPointOffset.Y * 10

        End If

        ' The outerRect, innerRect and copperPourRect read below come from partPosition after this
        ' call. Calling it after the repositioning keeps them in step with the mouse.
        partPosition.GetPadPosition(pad)

        Select Case pad.drawtype

            Case DrawTypeEnum.circle

                ' A ring is drawn by filling the outer ellipse with the pad colour, then the inner
                ' ellipse with boardBrush. A pad on the active layer (1 when TopLayerFlag is set,
                ' 2 otherwise) gets that filled ring, a pad on the other layer gets black
                ' outlines, and any other layerNumber draws nothing.
                If fillFlag Then
                    If copperPourFlag Then
                        e.Graphics.FillEllipse(boardBrush, partPosition.copperPourRect)
                    Else
                        If TopLayerFlag Then
                            If pad.layerNumber = 1 Then
                                e.Graphics.FillEllipse(colourBrush, partPosition.outerRect)
                                e.Graphics.FillEllipse(boardBrush, partPosition.innerRect)
                            ElseIf pad.layerNumber = 2 Then
                                e.Graphics.DrawEllipse(Pens.Black, partPosition.outerRect)
                                e.Graphics.DrawEllipse(Pens.Black, partPosition.innerRect)
                            End If
                        Else
                            If pad.layerNumber = 2 Then
                                e.Graphics.FillEllipse(colourBrush, partPosition.outerRect)
                                e.Graphics.FillEllipse(boardBrush, partPosition.innerRect)
                            Else
                                If pad.layerNumber = 1 Then
                                    e.Graphics.DrawEllipse(Pens.Black, partPosition.outerRect)
                                    e.Graphics.DrawEllipse(Pens.Black, partPosition.innerRect)
                                End If
                            End If

                        End If
                    End If
                Else
                    ' In outline mode, backroundFlag chooses between plain partOutLineColour
                    ' outlines and the same layer-dependent drawing used in filled mode.
                    If Not backroundFlag Then
                        e.Graphics.DrawEllipse(partOutLineColour, partPosition.outerRect.X, partPosition.outerRect.Y, partPosition.outerRect.Width, partPosition.outerRect.Height)
                        e.Graphics.DrawEllipse(partOutLineColour, partPosition.innerRect.X, partPosition.innerRect.Y, partPosition.innerRect.Width, partPosition.innerRect.Height)
                    Else

                        If TopLayerFlag Then
                            If pad.layerNumber = 1 Then
                                e.Graphics.FillEllipse(colourBrush, partPosition.outerRect)
                                e.Graphics.FillEllipse(boardBrush, partPosition.innerRect)
                            ElseIf pad.layerNumber = 2 Then
                                e.Graphics.DrawEllipse(Pens.Black, partPosition.outerRect)
                                e.Graphics.DrawEllipse(Pens.Black, partPosition.innerRect)
                            End If
                        Else
                            If pad.layerNumber = 2 Then
                                e.Graphics.FillEllipse(colourBrush, partPosition.outerRect)
                                e.Graphics.FillEllipse(boardBrush, partPosition.innerRect)
                            Else
                                If pad.layerNumber = 1 Then
                                    e.Graphics.DrawEllipse(Pens.Black, partPosition.outerRect)
                                    e.Graphics.DrawEllipse(Pens.Black, partPosition.innerRect)
                                End If
                            End If

                        End If
                    End If
                End If

            Case DrawTypeEnum.rectangle

                ' Rectangle pads ignore the layer. They are filled with the pad colour or outlined
                ' with partOutLineColour, and their on-screen size is the board size divided by
                ' xScale.
                If fillFlag Then
                    If copperPourFlag Then
                        ' The clearance rectangle grows by copperPourSize on every side: the
                        ' corner moves by 10 times it before conversion, and the size grows by
                        ' twice that before dividing by xScale.
                        copperPourRect.X = LayoutBoxMain.convertBoardToMouseX(pad.rectangle.X - copperPourSize * 10)
                        copperPourRect.Y = LayoutBoxMain.convertBoardToMouseY(pad.rectangle.Y - copperPourSize * 10)
                        copperPourRect.Width = (pad.rectangle.Width + 2 * copperPourSize) / xScale
                        copperPourRect.Height = (pad.rectangle.Height + 2 * copperPourSize) / xScale
                        e.Graphics.FillRectangle(boardBrush, copperPourRect)
                    Else

                        copperPourRect.X = LayoutBoxMain.convertBoardToMouseX(pad.rectangle.X)
                        copperPourRect.Y = LayoutBoxMain.convertBoardToMouseY(pad.rectangle.Y)
                        copperPourRect.Width = pad.rectangle.Width / xScale
                        copperPourRect.Height = pad.rectangle.Height / xScale
                        e.Graphics.FillRectangle(colourBrush, copperPourRect)


                    End If
                Else
                    copperPourRect.X = LayoutBoxMain.convertBoardToMouseX(pad.rectangle.X)
                    copperPourRect.Y = LayoutBoxMain.convertBoardToMouseY(pad.rectangle.Y)

                    copperPourRect.Width = pad.rectangle.Width / xScale
                    copperPourRect.Height = pad.rectangle.Height / xScale

                    e.Graphics.DrawRectangle(partOutLineColour, copperPourRect.X, copperPourRect.Y, copperPourRect.Width, copperPourRect.Height)

                End If

        End Select

        ' A cross marks the connection point only when offsetNodePositionFlag is set and
        ' crossPosition is not none. node1 and node2 are Point, so each Single coordinate is
        ' rounded to a whole pixel when assigned.
        If pad.offsetNodePositionFlag Then
            If pad.crossPosition <> CrossPostionEnum.none Then

                node1.X = LayoutBoxMain.convertBoardToMouseX(pad.connectionPoint.X) - offsetPosition
                node1.Y = LayoutBoxMain.convertBoardToMouseY(pad.connectionPoint.Y) - offsetPosition
                node2.X = LayoutBoxMain.convertBoardToMouseX(pad.connectionPoint.X) + offsetPosition
                node2.Y = LayoutBoxMain.convertBoardToMouseY(pad.connectionPoint.Y) + offsetPosition
                e.Graphics.DrawLine(pad.nodeColour, node1, node2)

                node1.X = LayoutBoxMain.convertBoardToMouseX(pad.connectionPoint.X) - offsetPosition
                node1.Y = LayoutBoxMain.convertBoardToMouseY(pad.connectionPoint.Y) + offsetPosition
                node2.X = LayoutBoxMain.convertBoardToMouseX(pad.connectionPoint.X) + offsetPosition
                node2.Y = LayoutBoxMain.convertBoardToMouseY(pad.connectionPoint.Y) - offsetPosition
                e.Graphics.DrawLine(pad.nodeColour, node1, node2)

            End If

        End If

        ' An empty portName skips the label. Because + binds tighter than &, deviceNumber + 1 is
        ' computed before concatenation, so deviceNumber 0 appears as 1.
        If pad.portName <> "" Then
            textLocation.X = LayoutBoxMain.convertBoardToMouseX(pad.portNamePos.X)
            textLocation.Y = LayoutBoxMain.convertBoardToMouseY(pad.portNamePos.Y)
            e.Graphics.DrawString(pad.portName & ResourceStrings.GetString(7516) & pad.deviceNumber + 1, textFont, Brushes.Black, textLocation)
        End If

        ' Both brushes and the font are created on each call and disposed before returning.
        padBrush.Dispose()
        colourBrush.Dispose()
        textFont.Dispose()


    End Sub

    ''' <summary>
    ''' Draws every pad of a multi-pad part, passing the current mouse position to DrawPad, then
    ''' writes the part's type number and description beside the pads' bounds. The returned
    ''' PointPair holds the connection points of pads with nodeNumber 1 to 4: nodes 1 and 2 form
    ''' SegmentA, and nodes 3 and 4 form SegmentB. Other node numbers are not recorded, and if a
    ''' node number repeats, the last pad wins.
    ''' </summary>
    Public Function DrawFootPrint(ByRef e As PaintEventArgs, ByRef part As partObjectClass, ByVal partColour As Pen, ByVal x1Colour As Pen, ByVal x2Colour As Pen, ByVal x3Colour As Pen, ByVal x4Colour As Pen, ByVal fillFlag As Boolean, ByVal imageFlag As Boolean, ByVal imageDisplayed As Bitmap, ByVal drawFlag As Boolean, ByRef coupledLine As String, ByRef copperPourFlag As Boolean, ByVal backroundFlag As Boolean) As PointPair

        Dim pad As PadClass
        Dim location As PointF
        Dim bounds As RectangleF
        Dim qp As New PointPair
        Dim textFont As New Font(ResourceStrings.GetString(14881), 12)
        Dim textLocation As PointF

        location.X = mouseXPos
        location.Y = mouseYPos

        ' Pads are walked by index so each updated pad can be stored back at the same position.
        For x As Integer = 0 To part.multipleDevice.padArray.padArrayList.Count - 1

            pad = part.multipleDevice.padArray.padArrayList(x)
            ' A pad without a nodeColour gets connectingCrossesInactive, so the cross drawing in
            ' DrawPad has a pen.
            If IsNothing(pad.nodeColour) Then
                pad.nodeColour = connectingCrossesInactive
            End If

            DrawPad(e, pad, partColour, part.part.selectedpart, location, xScale, True, fillFlag, copperPourFlag, backroundFlag)
            ' Storing pad back keeps the list holding the pad as DrawPad left it, including
            ' positions moved in board cursor mode.
            part.multipleDevice.padArray.padArrayList(x) = pad

            Select Case pad.nodeNumber
                Case 1
                    qp.SegmentA.pointA.X = pad.connectionPoint.X
                    qp.SegmentA.pointA.Y = pad.connectionPoint.Y
                Case 2
                    qp.SegmentA.pointB.X = pad.connectionPoint.X
                    qp.SegmentA.pointB.Y = pad.connectionPoint.Y
                Case 3
                    qp.SegmentB.pointA.X = pad.connectionPoint.X
                    qp.SegmentB.pointA.Y = pad.connectionPoint.Y
                Case 4
                    qp.SegmentB.pointB.X = pad.connectionPoint.X
                    qp.SegmentB.pointB.Y = pad.connectionPoint.Y
            End Select

        Next

        bounds = BoardOperations.GetPadBounds(part)

        ' For vertical parts, the type number goes at X = bounds.X + bounds.Height, 16 pixels
        ' above bounds.Y. For horizontal parts, it goes at bounds.X, with Y set to bounds.Y -
        ' bounds.Height in board units.
        If part.part.orientationVertical Then
            textLocation.X = convertBoardToMouseX(bounds.X + bounds.Height)
            textLocation.Y = convertBoardToMouseY(bounds.Y) - 16
        Else
            textLocation.X = convertBoardToMouseX(bounds.X)
            textLocation.Y = convertBoardToMouseY(bounds.Y - bounds.Height)
        End If
        e.Graphics.DrawString(part.part.partTypeNumber, textFont, Brushes.Black, textLocation)

        ' The description always goes 16 pixels below bounds.Y + bounds.Height and keeps the X
        ' just used for the type number.
        textLocation.Y = convertBoardToMouseY(bounds.Y + bounds.Height) + 16
        e.Graphics.DrawString(part.part.drawDescriptionString, textFont, Brushes.Black, textLocation)
        textFont.Dispose()

        Return qp

    End Function

    ''' <summary>
    ''' Board-space variant of DrawCrosses: converts center to screen coordinates first.
    ''' </summary>
    Public Sub DrawCrossesBoardPosition(ByVal e As PaintEventArgs, ByVal center As PointF, ByVal nodeColour As Pen)

        Dim mousePos As PointF

        mousePos = ConvertBoardPosToMousePointF(center)
        DrawCrosses(e, mousePos, nodeColour)

    End Sub

    ''' <summary>
    ''' Draws an X of two diagonals centred on a screen point. Example: connectingCrosses 10 and
    ''' center (100, 50) give strokes from (105, 55) to (95, 45) and from (95, 55) to (105, 45).
    ''' </summary>
    Public Sub DrawCrosses(ByVal e As PaintEventArgs, ByVal center As PointF, ByVal nodeColour As Pen)
        Dim node1, node2 As PointF

        Dim offsetPosition As Single = connectingCrosses / 2

        node1.X = center.X + offsetPosition
        node1.Y = center.Y + offsetPosition
        node2.X = center.X - offsetPosition
        node2.Y = center.Y - offsetPosition
        e.Graphics.DrawLine(nodeColour, node1, node2)

        node1.X = center.X - offsetPosition
        node1.Y = center.Y + offsetPosition
        node2.X = center.X + offsetPosition
        node2.Y = center.Y - offsetPosition
        e.Graphics.DrawLine(nodeColour, node1, node2)

    End Sub

    ''' <summary>
    ''' X and Y are converted independently through convertBoardToMouseX and convertBoardToMouseY.
    ''' </summary>
    Public Function ConvertBoardPosToMousePointF(ByVal pointF As PointF) As PointF

        Dim pointFF As PointF
        pointFF.X = convertBoardToMouseX(pointF.X)
        pointFF.Y = convertBoardToMouseY(pointF.Y)
        Return pointFF

    End Function

    ''' <summary>
    ''' Draws a cross with the given pen at every node position of each part, from nodePosition1 up
    ''' to numberOfPorts, regardless of the node values. Parts with a port count outside 1 to 4 get
    ''' no crosses.
    ''' </summary>
    Public Sub HideCrossesFromArray(ByVal e As PaintEventArgs, ByRef boardComponents As ArrayList, ByVal pen As Pen)

        For Each part As partObjectClass In boardComponents

            Select Case part.part.numberOfPorts

                Case 1
                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition1), pen)

                Case 2

                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition1), pen)
                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition2), pen)

                Case 3

                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition1), pen)
                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition2), pen)
                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition3), pen)

                Case 4

                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition1), pen)
                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition2), pen)
                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition3), pen)
                    DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition4), pen)

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Same walk as HideCrossesFromArray, but a node gets a cross only when its node value is 0.
    ''' </summary>
    Public Sub DrawCrossesFromArray(ByVal e As PaintEventArgs, ByRef boardComponents As ArrayList, ByVal pen As Pen)

        For Each part As partObjectClass In boardComponents

            Select Case part.part.numberOfPorts

                Case 1

                    If part.part.node1 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition1), pen)
                    End If

                Case 2

                    If part.part.node1 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition1), pen)
                    End If

                    If part.part.node2 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition2), pen)
                    End If

                Case 3

                    If part.part.node1 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition1), pen)
                    End If

                    If part.part.node2 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition2), pen)
                    End If

                    If part.part.node3 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition3), pen)
                    End If

                Case 4

                    If part.part.node1 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition1), pen)
                    End If

                    If part.part.node2 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition2), pen)
                    End If

                    If part.part.node3 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition3), pen)
                    End If

                    If part.part.node4 = 0 Then
                        DrawCrosses(e, ConvertBoardPosToMousePointF(part.part.nodePosition4), pen)
                    End If

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Picks a height in this order. A positive junctionHeight is used as given. Otherwise, if
    ''' height1 equals height2, the result is height1 when height3 matches too and half of height1
    ''' when it does not. If the first two heights differ, the result is
    ''' fdtdPortMicrostripline.width when either equals it, else their average. height3 is consulted
    ''' only when the first two match.
    ''' </summary>
    Public Function ReturnJunctionHeight(ByVal height1 As Single, ByVal height2 As Single, ByVal height3 As Single, ByVal junctionLength As Single, ByVal junctionHeight As Single) As Single

        Dim temphighestValue As Single

        If junctionHeight > 0 Then
            temphighestValue = junctionHeight
        Else
            If height1 = height2 Then
                If height1 = height3 Then
                    temphighestValue = height1
                Else
                    temphighestValue = height1 / 2
                End If
            Else
                If height1 = fdtdPortMicrostripline.width Or height2 = fdtdPortMicrostripline.width Then
                    temphighestValue = fdtdPortMicrostripline.width
                Else
                    temphighestValue = (height2 + height1) / 2
                End If
            End If
        End If

        ' The result never exceeds junctionLength. Example: heights 3 and 5, neither equal to the
        ' width, average to 4, and a junctionLength of 2.5 cuts that to 2.5. Heights 4, 4 and 2
        ' give 2 unless junctionLength is smaller.
        If junctionLength < temphighestValue Then
            temphighestValue = junctionLength
        End If

        Return temphighestValue

    End Function

End Class
End Namespace

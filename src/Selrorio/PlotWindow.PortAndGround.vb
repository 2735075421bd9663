' Draws port/label symbols and earth (ground) symbols for one-node parts on the plot window, and
' keeps each part's board position and node position in step with where the symbol lands on
' screen. Both functions follow the same path. The rotation code (1, 3, 5 or 7) picks offsets. One
' of three placement modes converts board coordinates to screen coordinates, or the reverse. The
' shape is then drawn around the node, scaled by half the zoom, with a small cross at the node.
' Both functions read Frmmain.drawPasteFlag, read and clear Frmmain.boardClickWindowflag, and
' finish by writing the part, MainForm.drawImage and the returned node position.
Option Strict Off
Imports System.Math
Imports System.Drawing.Drawing2D
Namespace Selrorio
Partial Public Class PlotWindow
    ''' <summary>
    ''' Draws a port symbol when portFlag is True and a label symbol otherwise, and returns the
    ''' node's board position in pointA; part is ByRef because its position, node and image are
    ''' rewritten here.
    ''' </summary>
    Public Function DrawPort(ByVal e As System.Windows.Forms.PaintEventArgs, ByRef part As partClass, ByVal partColour As Pen, _
                               ByVal x1Colour As Pen, ByVal x2Colour As Pen, _
                                ByVal portFlag As Boolean, ByVal fillFlag As Boolean) As Frmmain.dPoints
        Dim pointA As PointF
        Dim pointB As PointF
        Dim xOffset As Single
        Dim yOffset As Single
        Dim symbolOffsetX As Single
        Dim symbolOffsetY As Single
        Dim retPoints As Frmmain.dPoints
        Dim symbolPoint As PointF
        Dim rectangle As Rectangle
        Dim portImage As Bitmap
        portImage = MainForm.portImageUp
        Dim paintBrush As New SolidBrush(partColour.Color)
        Dim symbolX, symbolY As Single
        Dim tBrush As New SolidBrush(Color.Green)
        ' This pen outlines the stem, bar and ellipse; its colour is replaced right below by
        ' ForestGreen for ports or Red for labels, so the green brush colour never shows.
        Dim x1 As New Pen(tBrush)
        Dim cLineHalf As Single
        Dim zoomHalf As Single
        ' Every symbol dimension is multiplied by half the zoom, so at zoom 2 the figures in the
        ' rotation cases are plain pixels.
        zoomHalf = Frmmain.LayoutBoxMain.zoom / 2.0

        ' Half the arm length of the node cross, in screen pixels; unlike the symbol it is not
        ' multiplied by the zoom.
        cLineHalf = Frmmain.connectingCrosses / 2
        Dim scaledSymbolV As Single = Frmmain.partScale / 10
        If portFlag = True Then
            portImage = MainForm.portImageUp
            x1.Color = Color.ForestGreen
        Else
            portImage = MainForm.LabelImageUp
            x1.Color = Color.Red
        End If
        ' Rotation codes 1, 3, 5 and 7 put the symbol above, right of, below and left of the node.
        ' Any other value leaves all offsets at zero, so position and node coincide and only the
        ' cross and text are drawn.
        Select Case part.rotation
            Case 1
                xOffset = -8 : yOffset = -16
                symbolOffsetX = 8 : symbolOffsetY = 0
                ' symbolPoint starts as the text offset from the node and becomes an absolute
                ' screen point once the node is known.
                symbolPoint.X = 8 : symbolPoint.Y = -16

            Case 3
                xOffset = 0 : yOffset = -8
                symbolOffsetX = 16 : symbolOffsetY = 8
                symbolPoint.X = 16 : symbolPoint.Y = 8

            Case 5
                xOffset = -8 : yOffset = 0
                symbolOffsetX = 8 : symbolOffsetY = 16
                symbolPoint.X = 8 : symbolPoint.Y = 16

            Case 7
                xOffset = -16 : yOffset = -8
                symbolOffsetX = 0 : symbolOffsetY = 8
                symbolPoint.X = -16 : symbolPoint.Y = 8

        End Select

        ' In paste mode the stored node is the anchor, and the part position is rebuilt from it as
        ' node plus offset times zoom.
        If Frmmain.drawPasteFlag = True Then
            symbolX = convertBoardToMouseX(part.nodePosition1.X)
            symbolY = convertBoardToMouseY(part.nodePosition1.Y)
            part.positionX = MainForm.convertMouseToBoardPositionX(symbolX + symbolOffsetX * Frmmain.LayoutBoxMain.zoom)
            part.positionY = MainForm.convertMouseToBoardPositionY(symbolY + symbolOffsetY * Frmmain.LayoutBoxMain.zoom)
        Else
            If Frmmain.boardClickWindowflag = False Then
                ' In normal drawing the node is found from the part position instead, and the
                ' offset is scaled by the clipboard-to-board size ratio. For example, with
                ' rotation 3, zoom 2 and equal widths, the node sits 32 pixels left of the part
                ' position.
                symbolX = convertBoardToMouseX(part.positionX) - (symbolOffsetX * Frmmain.LayoutBoxMain.zoom * part.clipBoardCircuitWidth / circuitBoardWidth)
                symbolY = convertBoardToMouseY(part.positionY) - (symbolOffsetY * Frmmain.LayoutBoxMain.zoom * part.clipBoardCircuitHeight / circuitBoardHeight)

            Else
                ' After a board click the node comes from the clicked point, and the part position
                ' is derived from it as in paste mode.
                symbolX = convertBoardToMouseX(Frmmain.nodePositionPoint.X)
                symbolY = convertBoardToMouseY(Frmmain.nodePositionPoint.Y)
                part.positionX = MainForm.convertMouseToBoardPositionX(symbolX + symbolOffsetX * Frmmain.LayoutBoxMain.zoom)
                part.positionY = MainForm.convertMouseToBoardPositionY(symbolY + symbolOffsetY * Frmmain.LayoutBoxMain.zoom)
            End If
        End If
        symbolPoint.X = symbolX + symbolPoint.X
        symbolPoint.Y = symbolY + symbolPoint.Y

        part.drawImage = portImage
        Dim nX1 As Single
        Dim nY1 As Single
        nX1 = symbolX
        nY1 = symbolY

        ' The returned node is the symbol's screen point converted back to board units, so it does
        ' not depend on which placement mode ran.
        retPoints.pointA.X = MainForm.convertMouseToBoardPositionX(nX1)
        retPoints.pointA.Y = MainForm.convertMouseToBoardPositionY(nY1)
        ' While the board-click flag is set, positions are computed but no graphics are drawn.
        If Frmmain.boardClickWindowflag = False Then
            Select Case part.rotation
                Case 1
                    ' For rotation 1 at zoom 2: a bar from x-8 to x+8 through the node, a stem up
                    ' to y-10, and an ellipse spanning y-22 to y-10, so the ellipse's bottom meets
                    ' the stem's tip.
                    pointA.X = nX1 - 8 * zoomHalf
                    pointA.Y = nY1
                    pointB.X = nX1 + 8 * zoomHalf
                    pointB.Y = nY1
                    e.Graphics.DrawLine(x1, pointA, pointB)
                    pointA.X = nX1
                    pointA.Y = nY1
                    pointB.X = nX1
                    pointB.Y = nY1 - 10.0 * zoomHalf
                    e.Graphics.DrawLine(x1, pointA, pointB)
                    ' Rectangle holds integers, so with Option Strict Off each Single is rounded
                    ' on assignment and the ellipse can sit up to half a pixel off the lines.
                    rectangle.X = nX1 - 8 * zoomHalf
                    rectangle.Y = nY1 - 22 * zoomHalf
                    rectangle.Width = 16 * zoomHalf
                    rectangle.Height = 12 * zoomHalf
                    e.Graphics.DrawEllipse(x1, rectangle)

                Case 3
                    pointA.X = nX1
                    pointA.Y = nY1 - 8 * zoomHalf
                    pointB.X = nX1
                    pointB.Y = nY1 + 8 * zoomHalf
                    e.Graphics.DrawLine(x1, pointA, pointB)
                    pointA.X = nX1
                    pointA.Y = nY1
                    pointB.X = nX1 + 10.0 * zoomHalf
                    pointB.Y = nY1
                    ' For rotation 3 the stem runs right to x+10 and the ellipse fills x+10 to
                    ' x+22; rotation 5 mirrors rotation 1 downward with a 12-unit stem, and
                    ' rotation 7 mirrors rotation 3 leftward.
                    rectangle.X = nX1 + 10 * zoomHalf
                    rectangle.Y = nY1 - 8 * zoomHalf
                    rectangle.Width = 12 * zoomHalf
                    rectangle.Height = 16 * zoomHalf
                    e.Graphics.DrawLine(x1, pointA, pointB)
                    e.Graphics.DrawEllipse(x1, rectangle)

                Case 5
                    pointA.X = nX1 - 8 * zoomHalf
                    pointA.Y = nY1
                    pointB.X = nX1 + 8 * zoomHalf
                    pointB.Y = nY1
                    e.Graphics.DrawLine(x1, pointA, pointB)
                    pointA.X = nX1
                    pointA.Y = nY1
                    pointB.X = nX1
                    pointB.Y = nY1 + 12.0 * zoomHalf
                    e.Graphics.DrawLine(x1, pointA, pointB)
                    rectangle.X = nX1 - 8 * zoomHalf
                    rectangle.Y = nY1 + 12 * zoomHalf
                    rectangle.Width = 16 * zoomHalf
                    rectangle.Height = 12 * zoomHalf
                    e.Graphics.DrawEllipse(x1, rectangle)

                Case 7
                    pointA.X = nX1
                    pointA.Y = nY1 - 8 * zoomHalf
                    pointB.X = nX1
                    pointB.Y = nY1 + 8 * zoomHalf
                    e.Graphics.DrawLine(x1, pointA, pointB)
                    pointA.X = nX1
                    pointA.Y = nY1
                    pointB.X = nX1 - 10.0 * zoomHalf
                    pointB.Y = nY1
                    e.Graphics.DrawLine(x1, pointA, pointB)
                    rectangle.X = nX1 - 22 * zoomHalf
                    rectangle.Y = nY1 - 8 * zoomHalf
                    rectangle.Width = 12 * zoomHalf
                    rectangle.Height = 16 * zoomHalf
                    e.Graphics.DrawEllipse(x1, rectangle)
            End Select
        End If 'if boardClick

        ' The node is marked by two diagonals of length 2 × cLineHalf in the caller's node colour;
        ' the points are computed even when drawing is skipped.
        pointA.X = nX1 - cLineHalf
        pointA.Y = nY1 - cLineHalf
        pointB.X = nX1 + cLineHalf
        pointB.Y = nY1 + cLineHalf
        If Frmmain.boardClickWindowflag = False Then
            e.Graphics.DrawLine(x1Colour, pointA, pointB)
        End If
        pointA.X = nX1 - cLineHalf
        pointA.Y = nY1 + cLineHalf
        pointB.X = nX1 + cLineHalf
        pointB.Y = nY1 - cLineHalf
        If Frmmain.boardClickWindowflag = False Then
            e.Graphics.DrawLine(x1Colour, pointA, pointB)
            If portFlag = True Then
                ' Ports show their first port number and labels show their description, placed at
                ' the rotation's text offset from the node.
                e.Graphics.DrawString(part.portNumber(1), _labelFont, Brushes.Black, symbolPoint)
            Else
                e.Graphics.DrawString(part.drawDescriptionString, _labelFont, Brushes.Black, symbolPoint)
            End If

        Else
            ' The flag is cleared only after both cross checks have read it; clearing it earlier
            ' would let the second diagonal and the text be drawn during a board click.
            Frmmain.boardClickWindowflag = False
        End If
        ' MainForm.drawImage is left holding the position, node, colour, image and offsets of the
        ' part drawn last.
        MainForm.drawImage.position.X = part.positionX
        MainForm.drawImage.position.Y = part.positionY
        MainForm.drawImage.nodePosition1 = retPoints.pointA
        MainForm.drawImage.nodeColour1 = x1Colour
        MainForm.drawImage.image = portImage
        MainForm.drawImage.xOffset = xOffset
        MainForm.drawImage.yOffset = yOffset
        ' Storing the node back on the part lets a later paste-mode call use it as its anchor.
        part.nodePosition1 = retPoints.pointA
        x1.Dispose()
        tBrush.Dispose()
        paintBrush.Dispose()
        Return retPoints
    End Function
    ''' <summary>
    ''' Draws an earth symbol with the same placement rules as DrawPort and returns the node's board
    ''' position in pointA.
    ''' </summary>
    Public Function DrawClosed(ByVal e As System.Windows.Forms.PaintEventArgs, ByRef part As partClass, ByVal partColour As Pen, _
                               ByVal x1Colour As Pen, ByVal x2Colour As Pen, ByVal fillFlag As Boolean) As Frmmain.dPoints
        Dim pointA As PointF
        Dim pointB As PointF
        Dim x1, y1, x2, y2 As Single
        Dim xOffset As Single
        Dim yOffset As Single
        Dim symbolOffsetX As Single
        Dim symbolOffsetY As Single
        Dim retPoints As Frmmain.dPoints
        Dim earthImage As Bitmap
        earthImage = MainForm.earthImageUp
        Dim paintBrush As New SolidBrush(partColour.Color)
        Dim symbolX, symbolY As Single
        Dim zoomHalf As Single
        zoomHalf = Frmmain.LayoutBoxMain.zoom / 2.0

        Dim cLineHalf As Single
        cLineHalf = Frmmain.connectingCrosses / 2


        Dim scaledSymbolV As Single = Frmmain.partScale / 10

        ' Each rotation picks the earth bitmap facing its direction. Rotation 5 uses a zero
        ' vertical offset, so its part position stays level with the node.
        Select Case part.rotation
            Case 1
                earthImage = MainForm.earthImageDown
                xOffset = -8 : yOffset = -16
                symbolOffsetX = 8 : symbolOffsetY = 0
            Case 3
                earthImage = MainForm.earthImageLeft
                xOffset = 0 : yOffset = -8
                symbolOffsetX = 16 : symbolOffsetY = 8
            Case 5
                earthImage = MainForm.earthImageUp
                xOffset = -8 : yOffset = 0
                symbolOffsetX = 8 : symbolOffsetY = 0
            Case 7
                earthImage = MainForm.earthImageRight
                xOffset = -16 : yOffset = -8
                symbolOffsetX = 0 : symbolOffsetY = 8
        End Select

        If Frmmain.drawPasteFlag = True Then
            symbolX = convertBoardToMouseX(part.nodePosition1.X)
            symbolY = convertBoardToMouseY(part.nodePosition1.Y)
            part.positionX = MainForm.convertMouseToBoardPositionX(symbolX + symbolOffsetX * Frmmain.LayoutBoxMain.zoom)
            part.positionY = MainForm.convertMouseToBoardPositionY(symbolY + symbolOffsetY * Frmmain.LayoutBoxMain.zoom)
        Else
            If Frmmain.boardClickWindowflag = False Then
                symbolX = convertBoardToMouseX(part.positionX) - (symbolOffsetX * Frmmain.LayoutBoxMain.zoom * part.clipBoardCircuitWidth / circuitBoardWidth)
                symbolY = convertBoardToMouseY(part.positionY) - (symbolOffsetY * Frmmain.LayoutBoxMain.zoom * part.clipBoardCircuitHeight / circuitBoardHeight)


            Else
                symbolX = convertBoardToMouseX(Frmmain.nodePositionPoint.X)
                symbolY = convertBoardToMouseY(Frmmain.nodePositionPoint.Y)
                part.positionX = MainForm.convertMouseToBoardPositionX(symbolX + symbolOffsetX * Frmmain.LayoutBoxMain.zoom)
                part.positionY = MainForm.convertMouseToBoardPositionY(symbolY + symbolOffsetY * Frmmain.LayoutBoxMain.zoom)

            End If
        End If

        part.drawImage = earthImage
        ' MakeTransparent changes the shared MainForm bitmap in place, turning pixels of the board
        ' background colour transparent on every call.
        earthImage.MakeTransparent(Frmmain.boardBrush.Color)
        Dim nX1 As Single
        Dim nY1 As Single
        nX1 = symbolX
        nY1 = symbolY

        ' As in DrawPort, the returned node is the screen point converted back to board units.
        retPoints.pointA.X = MainForm.convertMouseToBoardPositionX(nX1)
        retPoints.pointA.Y = MainForm.convertMouseToBoardPositionY(nY1)
        If Frmmain.boardClickWindowflag = False Then
            Select Case part.rotation
                Case 1
                    ' Rotation 1 at zoom 2: a stem from the node to y-7, then bars at y-8, y-12
                    ' and y-16 with half-widths 5, 3 and 1, giving the narrowing earth shape. The
                    ' other rotations repeat this pattern turned right, down or left.
                    pointA.X = nX1
                    pointA.Y = nY1
                    pointB.X = nX1
                    pointB.Y = nY1 - 7.0 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 5 * zoomHalf
                    pointA.Y = nY1 - 8 * zoomHalf
                    pointB.X = nX1 + 5 * zoomHalf
                    pointB.Y = nY1 - 8 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 3 * zoomHalf
                    pointA.Y = nY1 - 12 * zoomHalf
                    pointB.X = nX1 + 3 * zoomHalf
                    pointB.Y = nY1 - 12 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 1 * zoomHalf
                    pointA.Y = nY1 - 16 * zoomHalf
                    pointB.X = nX1 + 1 * zoomHalf
                    pointB.Y = nY1 - 16 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)

                Case 3
                    pointA.X = nX1
                    pointA.Y = nY1
                    pointB.X = nX1 + 7.0 * zoomHalf
                    pointB.Y = nY1
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 + 8 * zoomHalf
                    pointA.Y = nY1 - 5 * zoomHalf
                    pointB.X = nX1 + 8 * zoomHalf
                    pointB.Y = nY1 + 5 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 + 12 * zoomHalf
                    pointA.Y = nY1 - 3 * zoomHalf
                    pointB.X = nX1 + 12 * zoomHalf
                    pointB.Y = nY1 + 3 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 + 16 * zoomHalf
                    pointA.Y = nY1 - 1 * zoomHalf
                    pointB.X = nX1 + 16 * zoomHalf
                    pointB.Y = nY1 + 1 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)

                Case 5
                    pointA.X = nX1
                    pointA.Y = nY1
                    pointB.X = nX1
                    pointB.Y = nY1 + 7.0 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 5 * zoomHalf
                    pointA.Y = nY1 + 8 * zoomHalf
                    pointB.X = nX1 + 5 * zoomHalf
                    pointB.Y = nY1 + 8 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 3 * zoomHalf
                    pointA.Y = nY1 + 12 * zoomHalf
                    pointB.X = nX1 + 3 * zoomHalf
                    pointB.Y = nY1 + 12 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 1 * zoomHalf
                    pointA.Y = nY1 + 16 * zoomHalf
                    pointB.X = nX1 + 1 * zoomHalf
                    pointB.Y = nY1 + 16 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)

                Case 7
                    pointA.X = nX1
                    pointA.Y = nY1
                    pointB.X = nX1 - 7.0 * zoomHalf
                    pointB.Y = nY1
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 8 * zoomHalf
                    pointA.Y = nY1 - 5 * zoomHalf
                    pointB.X = nX1 - 8 * zoomHalf
                    pointB.Y = nY1 + 5 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 12 * zoomHalf
                    pointA.Y = nY1 - 3 * zoomHalf
                    pointB.X = nX1 - 12 * zoomHalf
                    pointB.Y = nY1 + 3 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)
                    pointA.X = nX1 - 16 * zoomHalf
                    pointA.Y = nY1 - 1 * zoomHalf
                    pointB.X = nX1 - 16 * zoomHalf
                    pointB.Y = nY1 + 1 * zoomHalf
                    e.Graphics.DrawLine(Pens.Black, pointA, pointB)

            End Select
        End If

        ' The node cross is drawn exactly as in DrawPort.
        pointA.X = nX1 - cLineHalf
        pointA.Y = nY1 - cLineHalf
        pointB.X = nX1 + cLineHalf
        pointB.Y = nY1 + cLineHalf
        If Frmmain.boardClickWindowflag = False Then
            e.Graphics.DrawLine(x1Colour, pointA, pointB)
        End If
        pointA.X = nX1 - cLineHalf
        pointA.Y = nY1 + cLineHalf
        pointB.X = nX1 + cLineHalf
        pointB.Y = nY1 - cLineHalf
        If Frmmain.boardClickWindowflag = False Then
            e.Graphics.DrawLine(x1Colour, pointA, pointB)
        Else
            ' The board-click flag is cleared only after both diagonal checks, so a click call
            ' draws nothing at all.
            Frmmain.boardClickWindowflag = False
        End If
        ' The shared drawImage record and the part's node are updated the same way as in DrawPort.
        MainForm.drawImage.position.X = part.positionX
        MainForm.drawImage.position.Y = part.positionY
        MainForm.drawImage.nodePosition1 = retPoints.pointA
        MainForm.drawImage.nodeColour1 = x1Colour
        MainForm.drawImage.image = earthImage
        MainForm.drawImage.xOffset = xOffset
        MainForm.drawImage.yOffset = yOffset
        part.nodePosition1 = retPoints.pointA
        paintBrush.Dispose()

        Return retPoints
    End Function

End Class
End Namespace

' Draws an open-circuit part on the plot window and records cursor node positions. DrawOpen picks
' an image and offsets from the part's rotation, and works out the part's screen position in one
' of three modes: paste, normal redraw or board click. It then draws a red arrow outline and an X
' cross at the first node, and stores the results in both the part and MainForm.drawImage,
' returning the node's board position. saveCursorPosition files a pair of points into one half of
' a 4-by-2 array and mirrors the whole array into _cursorNodePos. Option Compare Text makes its
' string matching case-insensitive.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Deployment

Namespace Selrorio
Partial Public Class PlotWindow


    ''' <summary>
    ''' Returns a dPoints whose pointA is the first node's board position. The part is passed ByRef
    ''' because its positionX, positionY, drawImage and nodePosition1 are rewritten here, and the
    ''' next call reads nodePosition1 again in paste mode.
    ''' </summary>
    Public Function DrawOpen(ByVal e As PaintEventArgs, ByRef part As partClass, ByVal partColour As Pen, ByVal x1Colour As Pen,
                             ByVal x2Colour As Pen, ByVal fillFlag As Boolean) As Frmmain.dPoints
        Dim p As Frmmain.dPoints
        Dim pg As Pen = partColour
        Dim b As SolidBrush = New SolidBrush(partColour.Color)
        Dim nodePos1, nodePos2 As PointF
        'approximate value for half a zoom width grid square
        Dim zzWidth As Single = Frmmain.LayoutBoxMain.zoom / 2
        'size of open circuit cross at node position
        Dim crossSize As Single = Frmmain.connectingCrosses / 2


        Dim xOffset, yOffset, xOffset2, yOffset2, xPos, yPos As Single
        Dim img As Bitmap

        ' Default for any rotation other than 1, 3, 5 or 7: such parts keep the up image, and
        ' every offset stays at zero.
        img = Global.PartLayout.AppAccessors.Forms2.MainForm.openImageUp

        Dim boardScale As Single = Frmmain.partScale / 10

        ' Rotations 1, 3, 5 and 7 map to up, right, down and left. xOffset and yOffset go to
        ' drawImage for placing the bitmap. xOffset2 and yOffset2, in grid units multiplied by
        ' zoom, give the shift from the node to the part's stored position.
        Select Case part.rotation
            Case 1
                img = Global.PartLayout.AppAccessors.Forms2.MainForm.openImageUp
                xOffset = -8
                yOffset = -16
                xOffset2 = 8
                yOffset2 = 0
            Case 3
                img = Global.PartLayout.AppAccessors.Forms2.MainForm.openImageRight
                xOffset = 0
                yOffset = -8
                xOffset2 = 16
                yOffset2 = 8
            Case 5
                img = Global.PartLayout.AppAccessors.Forms2.MainForm.openImageDown
                xOffset = -8
                yOffset = 0
                xOffset2 = 8
                yOffset2 = 16
            Case 7
                img = Global.PartLayout.AppAccessors.Forms2.MainForm.openImageLeft
                xOffset = -16
                yOffset = -8
                xOffset2 = 0
                yOffset2 = 8
        End Select


        ' Paste mode anchors the node at the existing nodePosition1 and moves the part position by
        ' the rotation's offset. For example, with rotation 3 at zoom 2 the part sits 32 pixels
        ' right of and 16 below the node.
        If Frmmain.drawPasteFlag Then
            xPos = convertBoardToMouseX(part.nodePosition1.X)
            yPos = convertBoardToMouseY(part.nodePosition1.Y)
            part.positionX = Global.PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(xPos + (xOffset2 * Frmmain.LayoutBoxMain.zoom))
            part.positionY = Global.PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(yPos + (yOffset2 * Frmmain.LayoutBoxMain.zoom))
        ElseIf Frmmain.boardClickWindowflag = False Then
            ' Normal redraw runs the other way, stepping back from the stored part position to the
            ' node. The offset is scaled by the clipboard-to-board size ratio, so it exactly
            ' reverses the other branches only when those sizes match. Example: at zoom 2 with
            ' rotation 1 and equal sizes, yPos is the part's screen Y minus 0, and xPos is its
            ' screen X minus 16.
            xPos = convertBoardToMouseX(part.positionX) - (xOffset2 * Frmmain.LayoutBoxMain.zoom * part.clipBoardCircuitWidth / circuitBoardWidth)
            yPos = convertBoardToMouseY(part.positionY) - (yOffset2 * Frmmain.LayoutBoxMain.zoom * part.clipBoardCircuitHeight / circuitBoardHeight)
        Else
            ' A board click places the node at the clicked node point and derives the part
            ' position from it, as paste mode does.
            xPos = convertBoardToMouseX(Frmmain.nodePositionPoint.X)
            yPos = convertBoardToMouseY(Frmmain.nodePositionPoint.Y)
            part.positionX = Global.PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(xPos + (xOffset2 * Frmmain.LayoutBoxMain.zoom))
            part.positionY = Global.PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(yPos + (yOffset2 * Frmmain.LayoutBoxMain.zoom))
        End If

        'part has position drawn
        part.drawImage = img
        ' Set background color to make it transparent.
        Dim clear As Color = Frmmain.boardBrush.Color
        ' Pixels of the board's background colour in the chosen bitmap become transparent, so the
        ' image blends with the board.
        img.MakeTransparent(clear)

        Dim xModPos, yModPos As Single

        xModPos = xPos
        yModPos = yPos


        ' The arrow outline is a preview only and is skipped for board clicks. Its shaft is 6
        ' zzWidth wide and 8 long, and the head widens to 10 with its tip 12 from the node.
        If Frmmain.boardClickWindowflag = False Then
            Dim poly(7) As Point
            Select Case part.rotation
                Case 1
                    ' Example for rotation 1 at zoom 4, where zzWidth is 2: the shaft runs from
                    ' x-6 to x+6, and the tip is at y-24. The Single results are converted to
                    ' Integer point coordinates.
                    poly(0).X = xModPos - (3 * zzWidth)
                    poly(0).Y = yModPos
                    poly(1).X = xModPos + (3 * zzWidth)
                    poly(1).Y = yModPos
                    poly(2).X = xModPos + (3 * zzWidth)
                    poly(2).Y = yModPos - (8 * zzWidth)
                    poly(3).X = xModPos + (5 * zzWidth)
                    poly(3).Y = yModPos - (8 * zzWidth)
                    poly(4).X = xModPos
                    poly(4).Y = yModPos - (12 * zzWidth)
                    poly(5).X = xModPos - (5 * zzWidth)
                    poly(5).Y = yModPos - (8 * zzWidth)
                    poly(6).X = xModPos - (3 * zzWidth)
                    poly(6).Y = yModPos - (8 * zzWidth)
                    poly(7).X = xModPos - (3 * zzWidth)
                    poly(7).Y = yModPos
                    e.Graphics.DrawLines(Pens.Red, poly)
                Case 3
                    poly(0).X = xModPos
                    poly(0).Y = yModPos - (3 * zzWidth)
                    poly(1).X = xModPos
                    poly(1).Y = yModPos + (3 * zzWidth)
                    poly(2).X = xModPos + (8 * zzWidth)
                    poly(2).Y = yModPos + (3 * zzWidth)
                    poly(3).X = xModPos + (8 * zzWidth)
                    poly(3).Y = yModPos + (5 * zzWidth)
                    poly(4).X = xModPos + (12 * zzWidth)
                    poly(4).Y = yModPos
                    poly(5).X = xModPos + (8 * zzWidth)
                    poly(5).Y = yModPos - (5 * zzWidth)
                    poly(6).X = xModPos + (8 * zzWidth)
                    poly(6).Y = yModPos - (3 * zzWidth)
                    poly(7).X = xModPos
                    poly(7).Y = yModPos - (3 * zzWidth)
                    e.Graphics.DrawLines(Pens.Red, poly)
                Case 5
                    poly(0).X = xModPos - (3 * zzWidth)
                    poly(0).Y = yModPos
                    poly(1).X = xModPos + (3 * zzWidth)
                    poly(1).Y = yModPos
                    poly(2).X = xModPos + (3 * zzWidth)
                    poly(2).Y = yModPos + (8 * zzWidth)
                    poly(3).X = xModPos + (5 * zzWidth)
                    poly(3).Y = yModPos + (8 * zzWidth)
                    poly(4).X = xModPos
                    poly(4).Y = yModPos + (12 * zzWidth)
                    poly(5).X = xModPos - (5 * zzWidth)
                    poly(5).Y = yModPos + (8 * zzWidth)
                    poly(6).X = xModPos - (3 * zzWidth)
                    poly(6).Y = yModPos + (8 * zzWidth)
                    poly(7).X = xModPos - (3 * zzWidth)
                    poly(7).Y = yModPos
                    e.Graphics.DrawLines(Pens.Red, poly)
                Case 7
                    poly(0).X = xModPos
                    poly(0).Y = yModPos - (3 * zzWidth)
                    poly(1).X = xModPos
                    poly(1).Y = yModPos + (3 * zzWidth)
                    poly(2).X = xModPos - (8 * zzWidth)
                    poly(2).Y = yModPos + (3 * zzWidth)
                    poly(3).X = xModPos - (8 * zzWidth)
                    poly(3).Y = yModPos + (5 * zzWidth)
                    poly(4).X = xModPos - (12 * zzWidth)
                    poly(4).Y = yModPos
                    poly(5).X = xModPos - (8 * zzWidth)
                    poly(5).Y = yModPos - (5 * zzWidth)
                    poly(6).X = xModPos - (8 * zzWidth)
                    poly(6).Y = yModPos - (3 * zzWidth)
                    poly(7).X = xModPos
                    poly(7).Y = yModPos - (3 * zzWidth)
                    e.Graphics.DrawLines(Pens.Red, poly)
            End Select
        End If

        ' Without offsetNodePositionFlag1, pointA is never assigned, so p's default value is
        ' returned and written into part.nodePosition1.
        If part.offsetNodePositionFlag1 Then
            p.pointA.X = Global.PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionX(xModPos)
            p.pointA.Y = Global.PartLayout.AppAccessors.Forms2.MainForm.convertMouseToBoardPositionY(yModPos)
            ' The first diagonal runs from top-left to bottom-right, and the second reverses the Y
            ' signs. Together they make an X of half-width crossSize centred on the node.
            nodePos1.X = (xModPos - crossSize)
            nodePos1.Y = (yModPos - crossSize)
            nodePos2.X = (xModPos + crossSize)
            nodePos2.Y = (yModPos + crossSize)

            If Frmmain.boardClickWindowflag = False Then
                e.Graphics.DrawLine(x1Colour, nodePos1, nodePos2)
            End If

            nodePos1.X = (xModPos - crossSize)
            nodePos1.Y = (yModPos + crossSize)
            nodePos2.X = (xModPos + crossSize)
            nodePos2.Y = (yModPos - crossSize)

            If Frmmain.boardClickWindowflag = False Then
                'different X cross for first node position at node circle offset

                e.Graphics.DrawLine(x1Colour, nodePos1, nodePos2)
            Else
                ' Clearing the shared flag here means later draws, including this part's next one,
                ' take the normal branches. The board-click path therefore applies only once per
                ' click.
                Frmmain.boardClickWindowflag = False
            End If

        End If


        ' Publishes this part's placement to MainForm's shared drawImage record, which outlives
        ' this call.
        Global.PartLayout.AppAccessors.Forms2.MainForm.drawImage.position.X = part.positionX
        Global.PartLayout.AppAccessors.Forms2.MainForm.drawImage.position.Y = part.positionY
        Global.PartLayout.AppAccessors.Forms2.MainForm.drawImage.nodePosition1 = p.pointA
        Global.PartLayout.AppAccessors.Forms2.MainForm.drawImage.nodeColour1 = x1Colour
        Global.PartLayout.AppAccessors.Forms2.MainForm.drawImage.image = img
        Global.PartLayout.AppAccessors.Forms2.MainForm.drawImage.xOffset = xOffset
        Global.PartLayout.AppAccessors.Forms2.MainForm.drawImage.yOffset = yOffset


        part.nodePosition1 = p.pointA
        b.Dispose()
        Return p
    End Function


    ''' <summary>
    ''' cursorPos must be at least 4 by 2, or the copy loop below throws. The first resource key
    ''' fills rows 0 and 1, the second fills rows 2 and 3, and any other value changes nothing
    ''' before the copy.
    ''' </summary>
    Public Sub saveCursorPosition(ByRef cursorPos(,) As Single, ByVal nodePos As Frmmain.dPoints, ByVal whichPlace As String)
        Select Case whichPlace
            Case Global.PartLayout.ResourceStrings.GetString(76959)
                cursorPos(0, 0) = nodePos.pointA.X
                cursorPos(0, 1) = nodePos.pointA.Y
                cursorPos(1, 0) = nodePos.pointB.X
                cursorPos(1, 1) = nodePos.pointB.Y
            Case Global.PartLayout.ResourceStrings.GetString(65391)
                cursorPos(2, 0) = nodePos.pointA.X
                cursorPos(2, 1) = nodePos.pointA.Y
                cursorPos(3, 0) = nodePos.pointB.X
                cursorPos(3, 1) = nodePos.pointB.Y
        End Select

        Dim i As Integer = 0
        Dim j As Integer

        ' Copies all eight values, so _cursorNodePos also gets rows that this call did not touch.
        While i <= 3
            j = 0
            While j <= 1
                _cursorNodePos(i, j) = cursorPos(i, j)
                j += 1
            End While
            i += 1
        End While
    End Sub

End Class
End Namespace

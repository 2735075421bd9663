' Draws one vertically placed part on the paint surface and records how it was drawn. It first
' asks Frmmain.partPosition for the part's rectangle and copper polygon, then draws the body, the
' node crosses at the top and bottom ends, an optional image and the labels. The drawing
' parameters are staged in My.Forms.MainForm.drawImage and then copied into the part, so the part
' carries what it needs to be redrawn. The shared fields _partRect, _outlineRect and _labelFont
' are used along the way. With Option Compare Text, the footprint and coupledLine comparisons
' ignore case.
Option Compare Text

Namespace Selrorio
Partial Public Class PlotWindow
    Inherits Form

    ''' <summary>
    ''' Returns the board-space node centres, but pointA and pointB are set only when that node's
    ''' flag and drawFlag are both true; otherwise they keep their default values. The part is
    ''' passed ByRef and is updated with its positions, node positions and draw settings.
    ''' </summary>
    Public Function DrawVerticalComponent(ByVal e As System.Windows.Forms.PaintEventArgs, ByRef part As partClass, ByVal partColour As Pen, ByVal x1Colour As Pen, ByVal x2Colour As Pen, ByVal fillFlag As Boolean, ByVal imageFlag As Boolean, ByVal imageDisplayed As Bitmap, ByVal drawFlag As Boolean, ByRef coupledLine As String, ByRef copperPourFlag As Boolean) As Frmmain.dPoints
        Dim x As Single
        Dim pt1, pt2 As PointF
        Dim y As Single
        ' brush1 is not disposed here, because it is stored in drawImage.brush further down.
        Dim brush1 As SolidBrush = New SolidBrush(partColour.Color)
        Dim boardColour As Pen = New Pen(Frmmain.boardBrush.Color)
        Dim boardBrush1 As SolidBrush = New SolidBrush(Frmmain.copperPen.Color)
        Dim imagePoint As PointF
        Dim drawString As String
        Dim point As Frmmain.dPoints

        'bounds for the copper polygon
        Dim arrPoly(3) As PointF
        ' The cross spans halfLine on each side of a node centre; for example, connectingCrosses 8
        ' gives arms that reach 4 units out.
        Dim halfLine As Single = Frmmain.connectingCrosses / 2.0#
        Dim partScale As Single
        Dim component As RectangleF
        Dim nodePair As Boolean

        ' Part dimensions become screen units by dividing by xScale or yScale and multiplying by
        ' this value; for example, Frmmain.partScale 10 gives a factor of 1.0.
        partScale = Frmmain.partScale / 10.0F

        ' This call must run before partRect and points are read, since it is what fills them. The
        ' array created for arrPoly is replaced by the points array.
        Frmmain.partPosition.GetVerticalComponent(part, coupledLine)
        _partRect = Frmmain.partPosition.partRect
        arrPoly = Frmmain.partPosition.points

        'draw the default performance engineering symbol
        If drawFlag Then
            ' The inner component rectangle is computed only for these five part types; for any
            ' other type it stays empty.
            If part.partType = Frmmain.Lumpedd Or part.partType = Frmmain.Devicee _
                    Or part.partType = Frmmain.Antennaa _
                    Or part.partType = Frmmain.IdealTransformerr Or part.partType = Frmmain.MutualInductorss Then

                If part.footPrint <> "SOD1208" Then
                    ' Centres a body of length2 inside the full length. For example, with length
                    ' 100, length2 60 and both scales at 1, the offset is (100-60)/2 = 20 and the
                    ' height is 60.
                    component.Y = _partRect.Y + (part.length - part.length2) / 2.0F / Frmmain.yScale * partScale
                    component.Height = part.length2 / Frmmain.yScale * partScale
                Else
                    component.Y = _partRect.Y
                    component.Height = part.length / Frmmain.yScale * partScale
                End If
                component.Width = _partRect.Width
                component.X = _partRect.X
            End If
            If fillFlag Then
                ' In copper-pour mode, the copper polygon is filled with the board brush instead
                ' of the part colour.
                If copperPourFlag Then
                    e.Graphics.FillPolygon(Frmmain.boardBrush, arrPoly) 'draw reverse polygon
                Else
                    e.Graphics.FillRectangle(brush1, _partRect)
                    If part.partType = Frmmain.Lumpedd Or part.partType = Frmmain.Devicee _
                    Or part.partType = Frmmain.Antennaa _
                    Or part.partType = Frmmain.IdealTransformerr Or part.partType = Frmmain.MutualInductorss Then
                        e.Graphics.FillRectangle(brush1, component)
                    End If
                End If
            Else
                ' In outline mode, an inner outline is drawn only for lumped parts, even though
                ' the component rectangle exists for all five types.
                e.Graphics.DrawRectangle(Frmmain.partOutLineColour, _partRect.X, _partRect.Y, _partRect.Width, _partRect.Height)
                If part.partType = Frmmain.Lumpedd Then
                    e.Graphics.DrawRectangle(Frmmain.partOutLineColour, component.X, component.Y, component.Width, component.Height)
                End If
            End If
        End If
        'bounds for the tracks connecting this part to others
        _outlineRect = _partRect
        ' Widens the track bounds by 2 units above and 2 below, so the height grows by 4.
        _outlineRect.Y -= 2.0F
        _outlineRect.Height += 4.0F

        'ports are in the centre of the part
        x = _partRect.X + part.width / Frmmain.xScale * partScale / 2.0F
        ' x is the horizontal centre of the part, and the first node sits on the top edge. Each
        ' cross is drawn as two diagonals forming an X.
        pt1.X = x - halfLine
        pt1.Y = _partRect.Y - halfLine
        pt2.X = x + halfLine
        pt2.Y = _partRect.Y + halfLine

        ' coupledSym3 selects node flags 3 and 4; any other coupledLine value uses flags 1 and 2.
        If coupledLine = Frmmain.coupledSym3 Then
            nodePair = part.offsetNodePositionFlag3
        Else
            nodePair = part.offsetNodePositionFlag1
        End If

        If nodePair Then
            If drawFlag Then
                e.Graphics.DrawLine(x1Colour, pt1, pt2)
                ' Adding halfLine back to pt1 recovers the cross centre (x, top edge) before it is
                ' converted to board coordinates.
                point.pointA.X = My.Forms.MainForm.convertMouseToBoardPositionX(pt1.X + halfLine)
                point.pointA.Y = My.Forms.MainForm.convertMouseToBoardPositionY(pt1.Y + halfLine)
            End If
        End If

        ' These points give the opposite diagonal, which completes the X at the top node.
        pt1.X = x - halfLine
        pt1.Y = _partRect.Y + halfLine
        pt2.X = x + halfLine
        pt2.Y = _partRect.Y - halfLine
        If nodePair Then
            If drawFlag Then e.Graphics.DrawLine(x1Colour, pt1, pt2)
        End If

        ' The second node sits at the bottom end, found by adding the scaled length to the top
        ' edge.
        y = _partRect.Y + part.length / Frmmain.yScale * partScale
        pt1.Y = y - halfLine
        pt2.Y = y + halfLine

        If coupledLine = Frmmain.coupledSym3 Then
            nodePair = part.offsetNodePositionFlag4
        Else
            nodePair = part.offsetNodePositionFlag2
        End If

        If nodePair Then
            If drawFlag Then
                e.Graphics.DrawLine(x2Colour, pt1, pt2)
                point.pointB.X = My.Forms.MainForm.convertMouseToBoardPositionX(pt1.X + halfLine)
                ' pt2.Y - halfLine equals y, the bottom node centre.
                point.pointB.Y = My.Forms.MainForm.convertMouseToBoardPositionY(pt2.Y - halfLine)
            End If
        End If
        pt1.Y = y + halfLine
        pt2.Y = y - halfLine
        If nodePair Then
            If drawFlag Then e.Graphics.DrawLine(x2Colour, pt1, pt2)
        End If

        If imageFlag Then
            ' The 8-unit offsets centre a 16-by-16 image on the part rectangle. MakeTransparent
            ' changes the bitmap that the caller passed in.
            imagePoint.X = _partRect.X + _partRect.Width / 2.0F - 8.0F
            imagePoint.Y = _partRect.Y + _partRect.Height / 2.0F - 8.0F
            imageDisplayed.MakeTransparent(Frmmain.boardBrush.Color)
            e.Graphics.DrawImage(imageDisplayed, imagePoint)
        End If

        'draw the text in the center of the part laterally and in the center laterally
        pt1.X = x - 4.0F
        ' The label is placed 4 units left of centre and 8 units above the vertical midpoint of
        ' the part length.
        pt1.Y = _partRect.Y + part.length / Frmmain.yScale * partScale / 2.0F - 8.0F

        If drawFlag Then
            ' When viewPartNumbersFlag is False, the type number is shown; otherwise the part
            ' number is shown.
            If Frmmain.viewPartNumbersFlag = False Then
                drawString = part.partTypeNumber
            Else
                drawString = part.partNumber
            End If
            e.Graphics.DrawString(drawString, _labelFont, Brushes.Black, pt1)
        End If


        'save all the parameters for the active part so that they can be redrawn or changed in the final output.
        My.Forms.MainForm.drawImage.position.X = part.positionX
        My.Forms.MainForm.drawImage.position.Y = part.positionY

        My.Forms.MainForm.drawImage.rectangle1 = _partRect
        My.Forms.MainForm.drawImage.fillFlag = fillFlag
        My.Forms.MainForm.drawImage.colour = partColour
        My.Forms.MainForm.drawImage.brush = brush1

        ' coupledSym1 stores into node slots 1 and 2, and coupledSym3 into slots 3 and 4; any
        ' other value stores neither.
        If coupledLine = Frmmain.coupledSym1 Then
            My.Forms.MainForm.drawImage.nodePosition1 = point.pointA
            My.Forms.MainForm.drawImage.nodePosition2 = point.pointB
            My.Forms.MainForm.drawImage.nodeColour1 = x1Colour
            My.Forms.MainForm.drawImage.nodeColour2 = x2Colour
        ElseIf coupledLine = Frmmain.coupledSym3 Then
            My.Forms.MainForm.drawImage.nodePosition3 = point.pointA
            My.Forms.MainForm.drawImage.nodePosition4 = point.pointB
            My.Forms.MainForm.drawImage.nodeColour3 = x1Colour
            My.Forms.MainForm.drawImage.nodeColour4 = x2Colour
        End If

        My.Forms.MainForm.drawImage.image = imageDisplayed

        My.Forms.MainForm.drawImage.stringPosition1.X = pt1.X
        My.Forms.MainForm.drawImage.stringPosition1.Y = pt1.Y

        ' The stored string is always partTypeNumber, whatever the view flag chose for the
        ' on-screen label.
        My.Forms.MainForm.drawImage.drawString = part.partTypeNumber

        My.Forms.MainForm.drawImage.stringColour = Brushes.White


        part.positionX = My.Forms.MainForm.drawImage.position.X
        part.positionY = My.Forms.MainForm.drawImage.position.Y

        If part.partType = Frmmain.Devicee Or part.partType = Frmmain.Antennaa Or part.partType = Frmmain.Lumpedd _
            Or part.partType = Frmmain.IdealTransformerr Or part.partType = Frmmain.MutualInductorss Then
            ' DoStringOffsets must run first, since it sets the vertical offset that is read next.
            My.Forms.MainForm.partsFrm.DoStringOffsets(part, part.RCL)

            pt1.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(part.positionX) + part.drawDescripitonStringOffsetPosVertical.X
            pt1.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(part.positionY) - part.drawDescripitonStringOffsetPosVertical.Y

            ' The origin is moved to the label anchor and rotated -90 degrees so the description
            ' reads upward. ResetTransform then clears every transform on the Graphics, not only
            ' this one.
            e.Graphics.TranslateTransform(pt1.X, pt1.Y)
            pt1.X = 0.0F
            pt1.Y = 0.0F
            e.Graphics.RotateTransform(-90.0F)
            e.Graphics.DrawString(part.drawDescriptionString, _labelFont, Brushes.Black, pt1)
            e.Graphics.ResetTransform()

        End If


        If coupledLine = Frmmain.coupledSym1 Then
            part.nodePosition1 = My.Forms.MainForm.drawImage.nodePosition1
            part.nodePosition2 = My.Forms.MainForm.drawImage.nodePosition2
        ElseIf coupledLine = Frmmain.coupledSym3 Then
            part.nodePosition3 = My.Forms.MainForm.drawImage.nodePosition3
            part.nodePosition4 = My.Forms.MainForm.drawImage.nodePosition4
        End If

        part.drawPosition1 = My.Forms.MainForm.drawImage.rectangle1
        ' rectangle2 and stringPosition2 are not set in this method, so they carry whatever
        ' drawImage already held.
        part.drawPosition2 = My.Forms.MainForm.drawImage.rectangle2
        part.drawFillFlag = My.Forms.MainForm.drawImage.fillFlag
        part.drawColour = My.Forms.MainForm.drawImage.colour
        part.drawStringBrush = My.Forms.MainForm.drawImage.brush
        part.drawStringPosition1 = My.Forms.MainForm.drawImage.stringPosition1
        part.drawStringPosition2 = My.Forms.MainForm.drawImage.stringPosition2
        part.drawString = My.Forms.MainForm.drawImage.drawString
        ' This overwrites the brush1 assignment two lines above, leaving the white string brush.
        part.drawStringBrush = My.Forms.MainForm.drawImage.stringColour

        boardColour.Dispose()
        boardBrush1.Dispose()
        Return point
    End Function

End Class
End Namespace

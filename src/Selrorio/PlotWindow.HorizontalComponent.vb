' Draws a horizontal circuit part onto a paint surface and records its drawn geometry back onto
' the part; it also gives screen bounding boxes per part type, the node lines of a junction, and
' board-to-screen conversions. DrawHorizontalComponent first asks
' Frmmain.partPosition.GetHorizontalComponent for the body rectangle and polygon, then reads them
' from that shared object, so that call must come first. It then draws the body, the node crosses,
' an image and labels. Results are staged in MainForm.drawImage and copied into the part. With
' Option Compare Text, string tests such as coupledLine against the coupled symbols ignore case.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing

Namespace Selrorio
Partial Public Class PlotWindow

#Region "Bitmap draw functions"

    ''' <summary>
    ''' Draws when drawFlag is true and returns the board positions of node 1 (pointA) and node 2
    ''' (pointB); each is set only when its node flag and drawFlag are both true, otherwise it keeps
    ''' its initial value. The part is ByRef because its node, position and draw fields are updated.
    ''' Node positions are copied only when coupledLine matches coupledSym1 or coupledSym3.
    ''' </summary>
    Public Function DrawHorizontalComponent(ByVal e As PaintEventArgs, ByRef part As partClass,
                                            ByVal partColour As Pen, ByVal x1Colour As Pen, ByVal x2Colour As Pen,
                                            ByVal fillFlag As Boolean, ByVal imageFlag As Boolean, ByVal imageDisplayed As Bitmap,
                                            ByVal drawFlag As Boolean, ByRef coupledLine As String, ByRef copperPourFlag As Boolean) As Frmmain.dPoints

        ' PartBrush is handed on to MainForm.drawImage.brush, so it is not disposed with the two
        ' other brushes at the end.
        Dim PartBrush As New SolidBrush(partColour.Color)
        Dim independentPartBrush As New SolidBrush(Frmmain.copperPen.Color)
        Dim independentPartBrushTransparent As New Pen(Frmmain.boardBrush.Color)

        Dim firstnodepoint As PointF
        Dim secondnodepoint As PointF
        Dim x_Channel1 As Single
        Dim y_Channel1 As Single
        Dim imagedrawingpoint As PointF
        Dim stringFlagPart As Boolean
        Dim deltapinsize1 As Single

        Dim stringA As String

        Dim nodeDraw(3) As PointF

        Dim partScaleShortLength As Single

        Dim offset As Single

        Dim functionRectangle As Frmmain.dPoints = Nothing


        ' Half the cross size, so each arm of a node cross spans connectingCrosses; for example, 6
        ' gives lines from -3 to +3 around the node.
        deltapinsize1 = CSng(Frmmain.connectingCrosses / 2)
        ' With partScale 10 this is 1, so a board length divided by xScale maps one-to-one onto
        ' the screen.
        partScaleShortLength = Frmmain.partScale / 10

        'Get horizontal components
        Call Frmmain.partPosition.GetHorizontalComponent(part, coupledLine)
        ' _partRect and nodeDraw hold whatever the preceding GetHorizontalComponent call left in
        ' partPosition.
        _partRect = Frmmain.partPosition.partRect

        nodeDraw = Frmmain.partPosition.points

        'work out the small rectangle
        Dim partRect2Null As RectangleF
        ' partRect2Null stays an all-default rectangle unless drawFlag is set and the part is one
        ' of these five types.
        If drawFlag = True Then
            If part.partType = Frmmain.Lumpedd Or
            part.partType = Frmmain.Devicee Or
            part.partType = Frmmain.Antennaa Or
            part.partType = Frmmain.IdealTransformerr Or
            part.partType = Frmmain.MutualInductorss Then
                ' A non-blank footprint gives an inner rectangle length2 wide, centred along the
                ' body. For example, length 10, length2 4, xScale 1 and scale 1 give width 4 at
                ' X+3.
                If part.footPrint <> " " Then
                    partRect2Null.Width = part.length2 / Frmmain.xScale * partScaleShortLength
                    partRect2Null.X = _partRect.X + (part.length - part.length2) / 2 / Frmmain.xScale * partScaleShortLength
                Else
                    ' With a blank footprint, the inner rectangle spans the full part length.
                    partRect2Null.Width = part.length / Frmmain.xScale * partScaleShortLength
                    partRect2Null.X = _partRect.X
                End If
                partRect2Null.Height = _partRect.Height
                partRect2Null.Y = _partRect.Y
            End If

            If fillFlag = True Then
                If copperPourFlag = True Then
                    ' A copper pour fills the part polygon in the board colour instead of drawing
                    ' the body.
                    e.Graphics.FillPolygon(Frmmain.boardBrush, nodeDraw)
                Else
                    e.Graphics.FillRectangle(PartBrush, _partRect)
                    If part.partType = Frmmain.Lumpedd Or
                part.partType = Frmmain.Devicee Or
                part.partType = Frmmain.Antennaa Or
                part.partType = Frmmain.IdealTransformerr Or
                part.partType = Frmmain.MutualInductorss Then
                        ' The inner rectangle uses the same brush, so it lies over the body
                        ' without a visible change in colour.
                        e.Graphics.FillRectangle(PartBrush, partRect2Null)
                    End If
                End If
            Else
                ' Outline mode outlines the inner rectangle only for Lumped parts, even though it
                ' is computed for all five types.
                e.Graphics.DrawRectangle(Frmmain.partOutLineColour, _partRect.X, _partRect.Y, _partRect.Width, _partRect.Height)
                If part.partType = Frmmain.Lumpedd Then
                    e.Graphics.DrawRectangle(Frmmain.partOutLineColour, partRect2Null.X, partRect2Null.Y, partRect2Null.Width, partRect2Null.Height)
                End If
            End If

        End If

        'Use Y extent of rectangle to define pin lengths
        offset = CSng(2)
        ' _outlineRect is the body grown by 2 units above and 2 below; it is kept in the shared
        ' field and not read further here.
        _outlineRect = _partRect
        _outlineRect.Y = _outlineRect.Y - offset
        _outlineRect.Height += offset * 2


        ' The vertical centre line of the strip comes from part.width, scaled by xScale rather
        ' than yScale. For example, width 8 with both scales 1 gives _partRect.Y + 4.
        y_Channel1 = _partRect.Y + part.width / Frmmain.xScale * partScaleShortLength / 2

        'Draw first x connection point
        firstnodepoint.X = _partRect.X - deltapinsize1
        ' The first diagonal of node 1's X cross runs from upper-left to lower-right around
        ' (_partRect.X, y_Channel1).
        firstnodepoint.Y = y_Channel1 - deltapinsize1

        secondnodepoint.X = _partRect.X + deltapinsize1
        secondnodepoint.Y = y_Channel1 + deltapinsize1

        ' coupledSym3 uses flags 3 and 4, for the second line of a coupled pair. Any other value
        ' uses flags 1 and 2, as in DrawVerticalComponent.
        If coupledLine = Frmmain.coupledSym3 Then
            ' The second line of a coupled pair uses flags 3 and 4; any other coupledLine uses
            ' flags 1 and 2.
            stringFlagPart = part.offsetNodePositionFlag3
        Else
            stringFlagPart = part.offsetNodePositionFlag1
        End If

        If stringFlagPart = True Then
            If drawFlag = True Then
                e.Graphics.DrawLine(x1Colour, firstnodepoint, secondnodepoint)
                ' Node 1 is stored in board units, and only when its cross is actually drawn.
                functionRectangle.pointA.X = MainForm.convertMouseToBoardPositionX(_partRect.X)
                functionRectangle.pointA.Y = MainForm.convertMouseToBoardPositionY(y_Channel1)
            End If
        End If

        ' The opposite diagonal completes the X at the left end.
        firstnodepoint.X = _partRect.X + deltapinsize1
        firstnodepoint.Y = y_Channel1 - deltapinsize1

        secondnodepoint.X = _partRect.X - deltapinsize1
        secondnodepoint.Y = y_Channel1 + deltapinsize1
        If stringFlagPart = True Then
            If drawFlag = True Then
                e.Graphics.DrawLine(x1Colour, firstnodepoint, secondnodepoint)
            End If
        End If

        ' The right node sits part.length from the left edge, independent of _partRect.Width. For
        ' example, length 20 with scales 1 gives _partRect.X + 20.
        x_Channel1 = _partRect.X + part.length / Frmmain.xScale * partScaleShortLength
        firstnodepoint.X = x_Channel1 - deltapinsize1
        secondnodepoint.X = x_Channel1 + deltapinsize1

        If coupledLine = Frmmain.coupledSym3 Then
            stringFlagPart = part.offsetNodePositionFlag4
        Else
            stringFlagPart = part.offsetNodePositionFlag2
        End If
        If stringFlagPart = True Then
            If drawFlag = True Then
                e.Graphics.DrawLine(x2Colour, firstnodepoint, secondnodepoint)
                functionRectangle.pointB.X = MainForm.convertMouseToBoardPositionX(x_Channel1)
                functionRectangle.pointB.Y = MainForm.convertMouseToBoardPositionY(y_Channel1)
            End If
        End If
        ' Only the Y values are swapped; X keeps the values from above, which produces the other
        ' diagonal of node 2's cross.
        firstnodepoint.Y = y_Channel1 + deltapinsize1
        secondnodepoint.Y = y_Channel1 - deltapinsize1
        If stringFlagPart = True Then
            If drawFlag = True Then
                e.Graphics.DrawLine(x2Colour, firstnodepoint, secondnodepoint)
            End If
        End If

        'draw the image
        If imageFlag = True Then
            ' The image is moved 8 pixels left and up from the body centre, so a 16-pixel image
            ' sits centred.
            imagedrawingpoint.X = _partRect.X + _partRect.Width / 2 - 8
            imagedrawingpoint.Y = _partRect.Y + _partRect.Height / 2 - 8

            ' MakeTransparent changes the passed Bitmap object itself, so the caller's bitmap
            ' keeps the board colour transparent afterwards.
            imageDisplayed.MakeTransparent(Frmmain.boardBrush.Color)

            e.Graphics.DrawImage(imageDisplayed, imagedrawingpoint)

        End If

        'Draw part Number-------------------------------------------------------------------------------

        firstnodepoint.X = _partRect.X + part.length / Frmmain.xScale * partScaleShortLength / 2 - 4
        ' The label starts 8 units above the centre line and 4 units left of the horizontal middle
        ' of the part.
        firstnodepoint.Y = y_Channel1 - 8
        If drawFlag = True Then
            ' When viewPartNumbersFlag is False the type number is shown; when it is True the part
            ' number is shown.
            If Frmmain.viewPartNumbersFlag = False Then
                stringA = CStr(part.partTypeNumber)
            Else
                stringA = CStr(part.partNumber)
            End If

            e.Graphics.DrawString(stringA, _labelFont, Brushes.Black, firstnodepoint)
        End If

        'Set drawimage
        MainForm.drawImage.position.X = part.positionX
        ' drawImage is a shared staging record. Fields this call does not set, such as rectangle2
        ' and stringPosition2, and node fields when coupledLine is neither symbol, keep their
        ' earlier values.
        MainForm.drawImage.position.Y = part.positionY
        MainForm.drawImage.rectangle1 = _partRect
        MainForm.drawImage.fillFlag = fillFlag
        MainForm.drawImage.colour = partColour
        MainForm.drawImage.brush = PartBrush
        If coupledLine = Frmmain.coupledSym1 Then
            MainForm.drawImage.nodePosition1 = functionRectangle.pointA
            MainForm.drawImage.nodePosition2 = functionRectangle.pointB
            MainForm.drawImage.nodeColour1 = x1Colour
            MainForm.drawImage.nodeColour2 = x2Colour
        ElseIf coupledLine = Frmmain.coupledSym3 Then
            MainForm.drawImage.nodePosition3 = functionRectangle.pointA
            MainForm.drawImage.nodePosition4 = functionRectangle.pointB
            MainForm.drawImage.nodeColour3 = x1Colour
            MainForm.drawImage.nodeColour4 = x2Colour
        End If

        MainForm.drawImage.image = imageDisplayed
        MainForm.drawImage.stringPosition1.X = firstnodepoint.X
        MainForm.drawImage.stringPosition1.Y = firstnodepoint.Y
        ' The stored string is always the type number in white, whatever viewPartNumbersFlag chose
        ' for the drawn label.
        MainForm.drawImage.drawString = CStr(part.partTypeNumber)
        MainForm.drawImage.stringColour = Brushes.White

        'copy from drawImage to part
        part.positionX = MainForm.drawImage.position.X
        ' The position goes through drawImage and back unchanged.
        part.positionY = MainForm.drawImage.position.Y
        'Do different circuit elements description.
        If part.partType = Frmmain.Devicee Or
        part.partType = Frmmain.Antennaa Or
        part.partType = Frmmain.Lumpedd Or
        part.partType = Frmmain.IdealTransformerr Or
        part.partType = Frmmain.MutualInductorss Then

            ' DoStringOffsets must run before its offsets are read. The description is placed at
            ' the part position converted to screen, shifted left by the X offset and down by the
            ' Y offset.
            MainForm.partsFrm.DoStringOffsets(part, part.RCL)
            firstnodepoint.X = Frmmain.LayoutBoxMain.convertBoardToMouseX(part.positionX) - part.drawDescripitonStringOffsetPosHorizontal.X
            firstnodepoint.Y = Frmmain.LayoutBoxMain.convertBoardToMouseY(part.positionY) + part.drawDescripitonStringOffsetPosHorizontal.Y

            e.Graphics.DrawString(part.drawDescriptionString, _labelFont, Brushes.Black, firstnodepoint)
        End If

        If coupledLine = Frmmain.coupledSym1 Then
            ' Only the node pair of the line being drawn is updated, so the two halves of a
            ' coupled part keep separate nodes.
            part.nodePosition1 = MainForm.drawImage.nodePosition1
            part.nodePosition2 = MainForm.drawImage.nodePosition2
        ElseIf coupledLine = Frmmain.coupledSym3 Then
            part.nodePosition3 = MainForm.drawImage.nodePosition3
            part.nodePosition4 = MainForm.drawImage.nodePosition4
        End If

        part.drawPosition1 = MainForm.drawImage.rectangle1
        ' rectangle2 is never set in this method, so the part receives whatever drawImage held
        ' from an earlier call.
        part.drawPosition2 = MainForm.drawImage.rectangle2
        part.drawFillFlag = MainForm.drawImage.fillFlag
        part.drawColour = MainForm.drawImage.colour

        ' This brush is overwritten a few lines below, so drawStringBrush ends up as
        ' drawImage.stringColour (white).
        part.drawStringBrush = MainForm.drawImage.brush
        part.drawStringPosition1 = MainForm.drawImage.stringPosition1
        part.drawStringPosition2 = MainForm.drawImage.stringPosition2
        part.drawString = MainForm.drawImage.drawString
        part.drawStringBrush = MainForm.drawImage.stringColour

        independentPartBrush.Dispose()
        independentPartBrushTransparent.Dispose()
        Return functionRectangle

    End Function


#End Region

#Region "Bitmap Size and position"

    ''' <summary>
    ''' Returns a screen rectangle whose bottom-right lies near (positionX, positionY); sizes are
    ''' board dimensions times 1000, zoom and _picBoxSizeToBoardValue, plus padding. Part types not
    ''' listed return an empty rectangle. For example, width 0.002 with factor 1 and zoom 1 gives
    ''' 2+4=6, and X = positionX-6+2.
    ''' </summary>
    Public Function partSize(ByVal part As partClass) As RectangleF

        partSize = New RectangleF

        Select Case part.partType

            Case Frmmain.Lumpedd

                If part.orientationVertical = True Then
                    ' Vertical parts put width across and length along Y. The padding is 4 across
                    ' and 6 along, and half of it extends past the position.
                    partSize.Width = _picBoxSizeToBoardValue * part.width * 1000 * zoom + 4
                    partSize.Height = _picBoxSizeToBoardValue * part.length * 1000 * zoom + 6
                    partSize.X = part.positionX - partSize.Width + 2
                    partSize.Y = part.positionY - partSize.Height + 3
                Else
                    partSize.Height = _picBoxSizeToBoardValue * part.width * 1000 * zoom + 4
                    partSize.Width = _picBoxSizeToBoardValue * part.length * 1000 * zoom + 6
                    partSize.X = part.positionX - partSize.Width + 3
                    partSize.Y = part.positionY - partSize.Height + 2
                End If

            Case Frmmain.Microstriplinee

                If part.orientationVertical = True Then
                    partSize.Width = _picBoxSizeToBoardValue * part.width * 1000 * zoom + 4
                    partSize.Height = _picBoxSizeToBoardValue * part.length * 1000 * zoom + 6
                    partSize.X = part.positionX - partSize.Width + 2
                    partSize.Y = part.positionY - partSize.Height + 3
                Else
                    partSize.Height = _picBoxSizeToBoardValue * part.width * 1000 * zoom + 4
                    partSize.Width = _picBoxSizeToBoardValue * part.length * 1000 * zoom + 6
                    partSize.X = part.positionX - partSize.Width + 3
                    partSize.Y = part.positionY - partSize.Height + 2
                End If

            Case Frmmain.Microstripcoupledd

                If part.orientationVertical = True Then
                    ' A coupled pair spans two strip widths plus the gap. For example, width 1 and
                    ' separation 0.5 give 2.5 before scaling and padding.
                    partSize.Width = _picBoxSizeToBoardValue * (2 * part.width + part.separation) * 1000 * zoom + 6
                    partSize.Height = _picBoxSizeToBoardValue * part.length * 1000 * zoom + 6
                    partSize.X = part.positionX - partSize.Width + 3
                    partSize.Y = part.positionY - partSize.Height + 3
                Else
                    partSize.Height = _picBoxSizeToBoardValue * (2 * part.width + part.separation) * 1000 * zoom + 6
                    partSize.Width = _picBoxSizeToBoardValue * part.length * 1000 * zoom + 6
                    partSize.X = part.positionX - partSize.Width + 3
                    partSize.Y = part.positionY - partSize.Height + 3
                End If

            ' Junctions ignore orientation and pad 6 on both axes.
            Case Frmmain.Junctionn
                partSize.Width = _picBoxSizeToBoardValue * part.width * 1000 * zoom + 6
                partSize.Height = _picBoxSizeToBoardValue * part.length * 1000 * zoom + 6
                partSize.X = part.positionX - partSize.Width + 3
                partSize.Y = part.positionY - partSize.Height + 3

        End Select

    End Function


    ''' <summary>
    ''' Builds a screen rectangle with its bottom-right at the part position. It returns a vertical
    ''' segment through the centre from top to bottom (SegmentA) and a horizontal one across the
    ''' middle from left to right (SegmentB), both in board units. Length uses yScale here.
    ''' </summary>
    Public Function JunctionNodeReturn(ByVal part As partClass) As Frmmain.PointPair

        'Return nodes positions for connecting 

        Dim strB As RectangleF
        strB = New RectangleF

        Dim partScale As Single
        partScale = Frmmain.partScale / 10

        'y point 1 position
        strB.Width = part.width / Frmmain.xScale * partScale
        strB.Height = part.length / Frmmain.yScale * partScale
        strB.X = convertBoardToMouseX(part.positionX) - strB.Width
        strB.Y = convertBoardToMouseY(part.positionY) - strB.Height

        Dim functionReturn As New Frmmain.PointPair
        'top line
        functionReturn.SegmentA.pointA.X = MainForm.convertMouseToBoardPositionX(strB.X + part.width / Frmmain.xScale * partScale / 2)
        functionReturn.SegmentA.pointA.Y = MainForm.convertMouseToBoardPositionY(strB.Y)

        functionReturn.SegmentA.pointB.Y = MainForm.convertMouseToBoardPositionY(strB.Y + part.length / Frmmain.yScale * partScale)
        ' The X is copied so the segment stays exactly vertical.
        functionReturn.SegmentA.pointB.X = functionReturn.SegmentA.pointA.X

        'Left line
        functionReturn.SegmentB.pointA.X = MainForm.convertMouseToBoardPositionX(strB.X)
        functionReturn.SegmentB.pointA.Y = MainForm.convertMouseToBoardPositionY(strB.Y + part.length / Frmmain.yScale * partScale / 2)
        functionReturn.SegmentB.pointB.X = MainForm.convertMouseToBoardPositionX(strB.X + part.width / Frmmain.xScale * partScale)
        functionReturn.SegmentB.pointB.Y = functionReturn.SegmentB.pointA.Y
        Return functionReturn

    End Function

    ''' <summary>
    ''' Divides by xScale and 10, then adds the board's screen offset. For example, board 100,
    ''' xScale 1 and boardRectangle.X 5 give 15.
    ''' </summary>
    Public Function convertBoardToMouseX(ByVal boardX As Single) As Single
        convertBoardToMouseX = boardX / Frmmain.xScale / 10 + boardRectangle.X
    End Function

    ''' <summary>
    ''' Same mapping on Y, using yScale and boardRectangle.Y.
    ''' </summary>
    Public Function convertBoardToMouseY(ByVal boardY As Single) As Single
        convertBoardToMouseY = boardY / Frmmain.yScale / 10 + boardRectangle.Y
    End Function

#End Region

End Class
End Namespace

' Places layout parts on the board's top view by writing drawing state into the main form's shared
' drawImage and then storing a copy of the part that carries that state. PlaceComponent picks a
' pen from the part type and selection flag, then calls a Place helper to fill _partRect, the node
' end points, the label position and the colours in drawImage. AddComponent then reads drawImage
' back onto a clone and appends it to boardComponentsTop, so a Place helper must run just before
' each AddComponent call. Because of Option Compare Text, string tests such as whichNodes = "1a"
' ignore case.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Selrorio.Frmmain
Imports PartLayout
Imports System.Math

Namespace Selrorio
Partial Public Class PlotWindow

    ''' <summary>
    ''' Nothing is drawn or added unless _picboxCursorEnabled is True. In each branch selectedPen
    ''' wins over the type pen when selectedpart is True.
    ''' </summary>
    Sub PlaceComponent(ByRef part As partObjectClass, ByVal fillFlag As Boolean)

        Select Case part.part.partType
            ' orientationVertical chooses the vertical or horizontal helper. Both calls pass "1a",
            ' so only nodePosition1 and nodePosition2 in drawImage are rewritten here.
            Case wiree
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = wirePen
                    End If

                    If (part.part.orientationVertical = True) Then
                        PlaceVerticalComponent(part.part, pen1, "1a")
                        AddComponent(part)
                    Else
                        PlaceHorizontalComponent(part.part, pen1, "1a")
                        AddComponent(part)
                    End If
                End If
            Case Lumpedd
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = lumpedPen
                    End If

                    If (part.part.orientationVertical = True) Then
                        PlaceVerticalComponent(part.part, pen1, "1a")
                        AddComponent(part)
                    Else
                        PlaceHorizontalComponent(part.part, pen1, "1a")
                        AddComponent(part)
                    End If
                End If

            ' Microstrip lines and vias share one branch and the copper pen.
            Case Microstriplinee, Viass
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = copperPen
                    End If

                    If (part.part.orientationVertical = True) Then
                        PlaceVerticalComponent(part.part, pen1, "1a")
                        AddComponent(part)
                    Else
                        PlaceHorizontalComponent(part.part, pen1, "1a")
                        AddComponent(part)
                    End If
                End If


            ' This passes "1a" like the single line, so nodePosition3 and nodePosition4 keep
            ' whatever drawImage already held, and AddComponent copies those values too.
            Case Microstripcoupledd
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = copperPen
                    End If

                    If (part.part.orientationVertical = True) Then
                        PlaceVerticalComponent(part.part, pen1, "1a")
                        AddComponent(part)
                    Else
                        PlaceHorizontalComponent(part.part, pen1, "1a")
                        AddComponent(part)
                    End If
                End If

            ' One-node parts go through PlaceOneNode rather than the vertical or horizontal
            ' helpers. AddComponent still reads drawImage straight afterwards.
            Case Openn
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = copperPen
                    End If

                    PlaceOneNode(part.part, pen1)
                    AddComponent(part)
                End If

            Case Closedd
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = copperPen
                    End If

                    PlaceOneNode(part.part, pen1)
                    AddComponent(part)
                End If

            Case Portt
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = copperPen
                    End If

                    PlaceOneNode(part.part, pen1)
                    AddComponent(part)
                End If

            Case Junctionn
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = copperPen
                    End If
                End If

            Case Devicee, Antennaa
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen
                    Dim tmpPosition1 As PointF

                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = lumpedPen
                    End If

                    ' Footprint parts skip drawing: the part object itself goes into
                    ' boardComponentsTop with no clone and no drawImage copy. Exit Sub then leaves
                    ' before the rotation switch.
                    If (part.part.footPrintFlag = True) Then
                        ' if the part is footprint then add it to BoardComponentsTop
                        Dim tmp As Integer
                        tmp = boardComponentsTop.Add(part)
                        Exit Sub
                    End If
                    ' Only odd rotations place the part. 1 and 5 use the vertical layout and 3 and
                    ' 7 the horizontal one. Even values, and any value outside 0 to 7, neither
                    ' draw nor add anything.
                    Select Case part.part.rotation
                        Case 0, 2, 4, 6
                        Case 1
                            ' draw the part to the right turned by 90, nodes 1 becomes the top, node 2 = bottom
                            PlaceVerticalComponent(part.part, pen1, "1a")
                            AddComponent(part)

                        Case 3
                            ' draw the part to the left turned by -90, nodes 1 becomes the bottom, node 2 = top
                            PlaceHorizontalComponent(part.part, pen1, "1a")
                            AddComponent(part)

                        Case 5
                            ' swap nodes 1a use node 2 and vice versa
                            PlaceVerticalComponent(part.part, pen1, "1a")
                            ' The swap has to happen between placing and AddComponent, because
                            ' AddComponent copies node positions from drawImage. Here node 1 is
                            ' stored at the bottom end and node 2 at the top.
                            tmpPosition1 = AppAccessors.Forms.MainForm.drawImage.nodePosition1
                            AppAccessors.Forms.MainForm.drawImage.nodePosition1 = AppAccessors.Forms.MainForm.drawImage.nodePosition2
                            AppAccessors.Forms.MainForm.drawImage.nodePosition2 = tmpPosition1
                            AddComponent(part)

                        Case 7
                            ' swap nodes 1a use node 2 and vice versa
                            PlaceHorizontalComponent(part.part, pen1, "1a")
                            ' This is the same swap for the horizontal layout, so node 1 ends up
                            ' on the right end and node 2 on the left.
                            tmpPosition1 = AppAccessors.Forms.MainForm.drawImage.nodePosition1
                            AppAccessors.Forms.MainForm.drawImage.nodePosition1 = AppAccessors.Forms.MainForm.drawImage.nodePosition2
                            AppAccessors.Forms.MainForm.drawImage.nodePosition2 = tmpPosition1
                            AddComponent(part)
                    End Select
                End If

            Case Radial_Stubb
                If (_picboxCursorEnabled = True) Then
                    Dim pen1 As Pen

                    If (part.part.selectedpart = True) Then
                        pen1 = selectedPen
                    Else
                        pen1 = copperPen
                    End If

                    ' PlaceRadialStub fills drawImage without resizing _partRect, so the stored
                    ' rectangle comes from the previous vertical or horizontal placement.
                    PlaceRadialStub(part, pen1, "1a")

                    Dim p As New partObjectClass()
                    ' AddComponent makes its own Clone of p and fills that, so p is only an
                    ' intermediate and is never stored itself.
                    p = part.Clone
                    BoardOperations.FillPartsRecursive(p, True)
                    AddComponent(p)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' AddComponent works on part.Clone rather than part. FillPartsRecursive runs on that clone
    ''' before the drawImage values are copied over it.
    ''' </summary>
    Sub AddComponent(ByVal part As partObjectClass)
        ' add the part to the top view
        Dim partAdd As New partObjectClass()
        partAdd = part.Clone
        BoardOperations.FillPartsRecursive(partAdd, True)


        ' change the position of the partAdd but keep nodes at the same postion
        partAdd.part.positionX = AppAccessors.Forms.MainForm.drawImage.position.X
        partAdd.part.positionY = AppAccessors.Forms.MainForm.drawImage.position.Y
        partAdd.part.nodePosition1 = AppAccessors.Forms.MainForm.drawImage.nodePosition1
        partAdd.part.nodePosition2 = AppAccessors.Forms.MainForm.drawImage.nodePosition2
        partAdd.part.nodePosition3 = AppAccessors.Forms.MainForm.drawImage.nodePosition3
        partAdd.part.nodePosition4 = AppAccessors.Forms.MainForm.drawImage.nodePosition4
        partAdd.part.drawPosition1 = AppAccessors.Forms.MainForm.drawImage.rectangle1
        partAdd.part.drawPosition2 = AppAccessors.Forms.MainForm.drawImage.rectangle2
        partAdd.part.drawFillFlag = AppAccessors.Forms.MainForm.drawImage.fillFlag
        partAdd.part.drawColour = AppAccessors.Forms.MainForm.drawImage.colour
        partAdd.part.drawStringBrush = AppAccessors.Forms.MainForm.drawImage.brush
        partAdd.part.drawStringPosition1 = AppAccessors.Forms.MainForm.drawImage.stringPosition1
        partAdd.part.drawString = AppAccessors.Forms.MainForm.drawImage.drawString
        ' drawStringBrush is assigned three times and the last assignment wins. The stored label
        ' brush and colour therefore end up Brushes.Black, whatever stringColour the Place helper
        ' set.
        partAdd.part.drawStringBrush = AppAccessors.Forms.MainForm.drawImage.stringColour
        partAdd.part.drawStringColour = Brushes.Black
        partAdd.part.drawStringBrush = Brushes.Black
        ' UpdateDrawPositions has to come after the copies, since it works from the positions and
        ' rectangles just written onto partAdd.
        PartPlacement.UpdateDrawPositions(partAdd.part)
        Dim tmp As Integer
        ' The index returned by Add is not used.
        tmp = boardComponentsTop.Add(partAdd)

    End Sub

    ''' <summary>
    ''' Node 1 is the part's board position, and node 2 is pointB, which this method never assigns.
    ''' partLabelPosition is never set either, so the label goes at (0, 0).
    ''' </summary>
    Sub PlaceRadialStub(ByVal part As partObjectClass, ByVal partcolour As Pen, ByVal whichNodes As String)
        ' draw radial  stub- no part of width
        Dim tmpPoints As New dPoints
        Dim partLabelPosition As New Point
        Dim partCentrePosition As New Point
        partCentrePosition.X = LayoutBoxMain.convertBoardToMouseX(part.part.positionX)
        partCentrePosition.Y = LayoutBoxMain.convertBoardToMouseY(part.part.positionY)
        Dim br As New SolidBrush(partcolour.Color)
        tmpPoints.pointA.X = part.part.positionX
        tmpPoints.pointA.Y = part.part.positionY


        ' move the part to the top left of the drawimage
        AppAccessors.Forms.MainForm.drawImage.position.X = part.part.positionX
        AppAccessors.Forms.MainForm.drawImage.position.Y = part.part.positionY
        AppAccessors.Forms.MainForm.drawImage.rectangle1 = _partRect
        AppAccessors.Forms.MainForm.drawImage.fillFlag = True
        AppAccessors.Forms.MainForm.drawImage.colour = partcolour
        AppAccessors.Forms.MainForm.drawImage.brush = br
        ' Strings other than "1a" or "1b" leave all four node positions in drawImage unchanged.
        If (whichNodes = "1a") Then
            AppAccessors.Forms.MainForm.drawImage.nodePosition1 = tmpPoints.pointA
            AppAccessors.Forms.MainForm.drawImage.nodePosition2 = tmpPoints.pointB
        ElseIf (whichNodes = "1b") Then
            AppAccessors.Forms.MainForm.drawImage.nodePosition3 = tmpPoints.pointA
            AppAccessors.Forms.MainForm.drawImage.nodePosition4 = tmpPoints.pointB
        End If
        AppAccessors.Forms.MainForm.drawImage.stringPosition1.X = partLabelPosition.X
        AppAccessors.Forms.MainForm.drawImage.stringPosition1.Y = partLabelPosition.Y
        AppAccessors.Forms.MainForm.drawImage.drawString = part.part.partTypeNumber
        AppAccessors.Forms.MainForm.drawImage.stringColour = Brushes.White

    End Sub

    ''' <summary>
    ''' PlaceVerticalComponent uses width across and length down. For example, with width 20, length
    ''' 40, xScale and yScale 2 and partScale 10, the factor is 1, giving a 10 by 20 pixel
    ''' rectangle.
    ''' </summary>
    Sub PlaceVerticalComponent(ByVal part As partClass, ByVal partcolour As Pen, ByVal whichNodes As String)
        ' this draws the vertical component to _partRect
        Dim partLabelPosition As New PointF
        Dim tmpPoints As New dPoints
        Dim tmpY As Single
        Dim tmpX As Single
        Dim br As New SolidBrush(partcolour.Color)
        ' In VB, / always divides in floating point, so a partScale of 5 gives 0.5 and is not
        ' truncated to 0.
        Dim scaleFactor As Single = Frmmain.partScale / 10
        _partRect.Width = (part.width / Frmmain.xScale) * scaleFactor
        _partRect.Height = (part.length / Frmmain.yScale) * scaleFactor

        ' move the part to the top left of the drawimage
        _partRect.X = convertBoardToMouseX(part.positionX) - _partRect.Width
        _partRect.Y = convertBoardToMouseY(part.positionY) - _partRect.Height

        ' work out the components pins end positions
        ' use the mouse form positions to find out the component nodes end points not easy as it will be rotated
        ' pin 1 and pin 2
        tmpX = _partRect.X + ((part.width / Frmmain.xScale) * scaleFactor) / 2
        tmpY = _partRect.Y
        tmpPoints.pointA.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(tmpX)
        tmpPoints.pointA.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(tmpY)

        tmpY = _partRect.Y + ((part.length / Frmmain.yScale) * scaleFactor)
        tmpPoints.pointB.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(tmpX)
        tmpPoints.pointB.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(tmpY)

        ' The label offsets of -4 and -8 pixels centre the text roughly on the rectangle. In the
        ' example it lands at (91, 182).
        partLabelPosition.X = tmpX - 4
        partLabelPosition.Y = _partRect.Y + ((part.length / Frmmain.yScale) * scaleFactor) / 2 - 8

        ' move the part to the top left of the drawimage
        AppAccessors.Forms.MainForm.drawImage.position.X = part.positionX
        AppAccessors.Forms.MainForm.drawImage.position.Y = part.positionY
        AppAccessors.Forms.MainForm.drawImage.rectangle1 = _partRect
        AppAccessors.Forms.MainForm.drawImage.fillFlag = True
        AppAccessors.Forms.MainForm.drawImage.colour = partcolour
        AppAccessors.Forms.MainForm.drawImage.brush = br
        ' "1a" fills node slots 1 and 2, and "1b" fills slots 3 and 4, so a second conductor can
        ' be placed without overwriting the first pair.
        If (whichNodes = "1a") Then
            AppAccessors.Forms.MainForm.drawImage.nodePosition1 = tmpPoints.pointA
            AppAccessors.Forms.MainForm.drawImage.nodePosition2 = tmpPoints.pointB
        ElseIf (whichNodes = "1b") Then
            AppAccessors.Forms.MainForm.drawImage.nodePosition3 = tmpPoints.pointA
            AppAccessors.Forms.MainForm.drawImage.nodePosition4 = tmpPoints.pointB
        End If
        AppAccessors.Forms.MainForm.drawImage.stringPosition1.X = partLabelPosition.X
        AppAccessors.Forms.MainForm.drawImage.stringPosition1.Y = partLabelPosition.Y
        AppAccessors.Forms.MainForm.drawImage.drawString = part.partTypeNumber
        AppAccessors.Forms.MainForm.drawImage.stringColour = Brushes.White

    End Sub

    ''' <summary>
    ''' This mirrors the vertical helper with the axes swapped: width becomes the height and length
    ''' becomes the width. With the same numbers the rectangle is 20 wide and 10 high, at (80, 190).
    ''' </summary>
    Sub PlaceHorizontalComponent(ByVal part As partClass, ByVal partcolour As Pen, ByVal whichNodes As String)
        ' draws the part horizantley to _partRect
        Dim partLabelPosition As New PointF
        Dim tmpPoints As New dPoints
        Dim tmpY As Single
        Dim tmpX As Single
        Dim br As New SolidBrush(partcolour.Color)

        Dim scaleFactor As Single = Frmmain.partScale / 10
        _partRect.Height = (part.width / Frmmain.xScale) * scaleFactor
        _partRect.Width = (part.length / Frmmain.yScale) * scaleFactor

        ' move the part to the top left of the drawimage
        _partRect.X = convertBoardToMouseX(part.positionX) - _partRect.Width
        _partRect.Y = convertBoardToMouseY(part.positionY) - _partRect.Height

        ' work out the components pins end positions
        ' use the mouse form positions to find out the component nodes end points not easy as it will be rotated
        ' pin 1 and pin 2
        tmpY = _partRect.Y + ((part.width / Frmmain.xScale) * scaleFactor) / 2
        tmpPoints.pointA.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(_partRect.X)
        tmpPoints.pointA.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(tmpY)
        tmpX = _partRect.X + ((part.length / Frmmain.yScale) * scaleFactor)
        tmpPoints.pointB.X = AppAccessors.Forms.MainForm.convertMouseToBoardPositionX(tmpX)
        tmpPoints.pointB.Y = AppAccessors.Forms.MainForm.convertMouseToBoardPositionY(tmpY)

        ' The label is centred along the length and raised 8 pixels, giving (86, 187) in the
        ' example.
        partLabelPosition.X = _partRect.X + ((part.length / Frmmain.yScale) * scaleFactor) / 2 - 4
        partLabelPosition.Y = tmpY - 8

        AppAccessors.Forms.MainForm.drawImage.position.X = part.positionX
        AppAccessors.Forms.MainForm.drawImage.position.Y = part.positionY
        AppAccessors.Forms.MainForm.drawImage.rectangle1 = _partRect
        AppAccessors.Forms.MainForm.drawImage.fillFlag = True
        AppAccessors.Forms.MainForm.drawImage.colour = partcolour
        AppAccessors.Forms.MainForm.drawImage.brush = br
        ' As in the vertical helper, whichNodes chooses which pair of node slots in drawImage
        ' receives the two end points.
        If (whichNodes = "1a") Then
            AppAccessors.Forms.MainForm.drawImage.nodePosition1 = tmpPoints.pointA
            AppAccessors.Forms.MainForm.drawImage.nodePosition2 = tmpPoints.pointB
        ElseIf (whichNodes = "1b") Then
            AppAccessors.Forms.MainForm.drawImage.nodePosition3 = tmpPoints.pointA
            AppAccessors.Forms.MainForm.drawImage.nodePosition4 = tmpPoints.pointB
        End If
        AppAccessors.Forms.MainForm.drawImage.stringPosition1.X = partLabelPosition.X
        AppAccessors.Forms.MainForm.drawImage.stringPosition1.Y = partLabelPosition.Y
        AppAccessors.Forms.MainForm.drawImage.drawString = part.partTypeNumber
        AppAccessors.Forms.MainForm.drawImage.stringColour = Brushes.White
    End Sub

End Class
End Namespace

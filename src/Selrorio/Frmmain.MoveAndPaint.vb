' Handles mouse movement and painting for the board picture box. Each mouse move is routed by the
' active mode: line stretching, copper pour drawing, antenna origin, dragging the picture box,
' cut/copy selection, or moving the current part. It then updates the current part's board
' position and the status label and calls Refresh, which raises the Paint handler before
' returning. Mouse pixels become board units through convertMouseToBoardPositionX/Y.
' PlaceMultipleVias rebuilds the via grid from the copper pour's two corner positions. The Paint
' handler draws the board and layers in a fixed order, temporarily overriding cursorMode and
' LayoutBoxMain.picboxCursor and restoring them at the end of its main branch.
Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Branches are tested in order and only the first matching one runs, so line stretching takes
    ''' precedence over copper pour, antenna, panning, cut/copy and part-move handling. Any
    ''' exception is reported through ShowErrorMessage and does not escape the event.
    ''' </summary>
    Private Sub OnPictureBoxMouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        Try
            Dim picturebox1origin As Point


            ' The raw pixel position is stored on LayoutBoxMain so the part-position lines below,
            ' and other code reading mouseXPos/mouseYPos, see the latest pointer location.
            LayoutBoxMain.mouseXPos = e.X
            LayoutBoxMain.mouseYPos = e.Y

            If lineStretchFlag And lineStretchNodeFlag = True Then
                PartLayout.BoardOperations.StretchLineToMouse(e.X, e.Y, lineStretchIndex, lineStretchNode)

            ElseIf (PictureBox1mode = PictureBoxMode.copperPourFlag) Then 'if drawing copperpour

                ' AutoScrollPosition reads back as negative offsets but must be set with positive
                ' ones, so negating it gives the current scroll offset to write back unchanged
                ' when no edge is near.
                picturebox1origin.X = 0 - Panel1.AutoScrollPosition.X
                picturebox1origin.Y = 0 - Panel1.AutoScrollPosition.Y
                Dim newPictureBox1Position As New Point
                ' Converts the picture-box coordinate to a position within the visible panel area.
                ' For example, scrolled 200 px right (AutoScrollPosition.X = -200) with e.X = 580
                ' gives 380; with a 400 px panel that exceeds 370, so the panel scrolls right by
                ' one pixel.
                newPictureBox1Position.X = e.X + Panel1.AutoScrollPosition.X
                newPictureBox1Position.Y = e.Y + Panel1.AutoScrollPosition.Y
                ' Only one edge is handled per event because of the ElseIf chain, with the X edges
                ' checked before the Y edges.
                If newPictureBox1Position.X > Panel1.Width - 30 Then
                    picturebox1origin.X = 1 - Panel1.AutoScrollPosition.X
                ElseIf newPictureBox1Position.X < 30 Then
                    picturebox1origin.X = -1 - Panel1.AutoScrollPosition.X
                ElseIf newPictureBox1Position.Y > Panel1.Height - 30 Then
                    picturebox1origin.Y = 1 - Panel1.AutoScrollPosition.Y
                ElseIf newPictureBox1Position.Y < 30 Then
                    picturebox1origin.Y = -1 - Panel1.AutoScrollPosition.Y
                End If

                Panel1.AutoScrollPosition = New Point(picturebox1origin.X, picturebox1origin.Y)

                Select Case copperPour.mode

                    ' In this mode the second corner follows the mouse, so the box is resized live
                    ' from its fixed first corner.
                    Case CopperPourClass.modeEnum.secondPosition
                        copperPour.secondMousePos.X = Me.convertMouseToBoardPositionX(e.X)
                        copperPour.secondMousePos.Y = Me.convertMouseToBoardPositionY(e.Y)
                        copperPour.MoveSize()
                        If viasMultipleFlag Then PlaceMultipleVias(multipleViasArrayList)
                    Case CopperPourClass.modeEnum.moveDragPoint
                        ' The index selects an edge, not a corner. Corners 0-1 and 2-3 share a Y
                        ' value, while corners 1-2 and 3-0 share an X value, so moving both keeps
                        ' the box rectangular.
                        Select Case copperPour.index
                            Case 0
                                copperPour.rect(0).Y = Me.convertMouseToBoardPositionY(e.Y)
                                copperPour.rect(1).Y = Me.convertMouseToBoardPositionY(e.Y)
                            Case 1
                                copperPour.rect(1).X = Me.convertMouseToBoardPositionX(e.X)
                                copperPour.rect(2).X = Me.convertMouseToBoardPositionX(e.X)
                            Case 2
                                copperPour.rect(2).Y = Me.convertMouseToBoardPositionY(e.Y)
                                copperPour.rect(3).Y = Me.convertMouseToBoardPositionY(e.Y)
                            Case 3
                                copperPour.rect(3).X = Me.convertMouseToBoardPositionX(e.X)
                                copperPour.rect(0).X = Me.convertMouseToBoardPositionX(e.X)

                        End Select
                        ' The via grid is laid out from firstMousePos to secondMousePos, so
                        ' opposite corners 0 and 2 are copied there before it is rebuilt.
                        If viasMultipleFlag Then
                            copperPour.firstMousePos = copperPour.rect(0)
                            copperPour.secondMousePos = copperPour.rect(2)
                            PlaceMultipleVias(multipleViasArrayList)
                        End If
                    Case CopperPourClass.modeEnum.moveBox
                        Dim position As Point
                        position.X = e.X : position.Y = e.Y
                        ' MoveBox receives the raw pixel position, not a converted board position.
                        copperPour.MoveBox(position)
                        If viasMultipleFlag Then PlaceMultipleVias(multipleViasArrayList)
                End Select 'copperPour.mode

                currentpartObject.part.positionX = convertMouseToBoardPositionX(LayoutBoxMain.mouseXPos) + cursorOffset.X
                currentpartObject.part.positionY = convertMouseToBoardPositionY(LayoutBoxMain.mouseYPos) + cursorOffset.Y

            ElseIf fdtdAntennaFlag Then
                ' Draw antena origin and perimeter.
                If originSelectedFlag Then MoveAntennaOrigingAndPerimeter(e.X, e.Y)

            ElseIf mouseInPictureBox1Flag = False Then
                ' Shifts the picture box 5 px inside its panel based on where the pointer lies
                ' relative to the panel's location. Only one direction is applied per event.
                Dim picturebox1Location As Point
                picturebox1Location.X = PictureBox1.Location.X
                picturebox1Location.Y = PictureBox1.Location.Y
                If (e.X > Panel1.Location.X) Then
                    picturebox1Location.X = PictureBox1.Location.X - 5
                ElseIf (e.X < Panel1.Location.X) Then
                    picturebox1Location.X = PictureBox1.Location.X + 5
                ElseIf (e.Y > Panel1.Location.Y) Then
                    picturebox1Location.Y = PictureBox1.Location.Y - 5
                ElseIf (e.Y < Panel1.Location.Y) Then
                    picturebox1Location.Y = PictureBox1.Location.Y + 5
                End If

                PictureBox1.Location = picturebox1Location

            ElseIf copyCut = CopyCutEnum.copy Or copyCut = CopyCutEnum.cut And PictureBox1mode = PictureBoxMode.none Then
                ' User is Drawing a rectangle.
                If cutCopyFirstClick Then
                    ' The first corner is captured only while cutCopyFirstClick is set. The end
                    ' corner tracks every move, so the Paint handler draws the selection rectangle
                    ' as it is dragged.
                    _cutCopyFirstPoint.X = e.X
                    _cutCopyFirstPoint.Y = e.Y
                End If

                _cutCopyEndPoint.X = e.X
                _cutCopyEndPoint.Y = e.Y
            ElseIf Not (copyCut = CopyCutEnum.paste And PictureBox1mode = PictureBoxMode.none) Then
                currentpartObject.part.positionX = convertMouseToBoardPositionX(LayoutBoxMain.mouseXPos) + cursorOffset.X
                currentpartObject.part.positionY = convertMouseToBoardPositionY(LayoutBoxMain.mouseYPos) + cursorOffset.Y
                ' SetBottomRightPos is called for its effect on the lumped object. The part's size
                ' is then stored as the region for LayoutBoxMain to invalidate.
                Dim tmp1 As Boolean = lumped.SetBottomRightPos()
                LayoutBoxMain.invalidateRect = LayoutBoxMain.partSize(currentpartObject.part)
            End If
            ' These lines run after every branch. Board units are one tenth of the status-label
            ' units, because the conversion multiplies by 10. cursorOffset keeps the part at the
            ' same offset from the pointer as when it was picked up.
            currentpartObject.part.positionX = convertMouseToBoardPositionX(LayoutBoxMain.mouseXPos) + cursorOffset.X
            currentpartObject.part.positionY = convertMouseToBoardPositionY(LayoutBoxMain.mouseYPos) + cursorOffset.Y
            ' X is shown as positionX / 10. Y is shown as circuitBoardHeight minus positionY / 10,
            ' so the displayed Y grows upward from the board's bottom edge while screen Y grows
            ' downward.
            PositionToolStripStatusLabel.Text = PartLayout.ResourceStrings.GetString(35943) & PartLayout.PartPlacement.RoundToThousandth(currentpartObject.part.positionX / 10.0F) & PartLayout.ResourceStrings.GetString(35950) & PartLayout.PartPlacement.RoundToThousandth(circuitBoardHeight - currentpartObject.part.positionY / 10.0F) & PartLayout.ResourceStrings.GetString(35965) & LayoutBoxMain.zoom
            ' Refresh repaints at once, so OnPictureBoxPaint runs before this handler returns.
            PictureBox1.Refresh()
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage(PartLayout.ResourceStrings.GetString(35988), ex)
        End Try

    End Sub
    ''' <summary>
    ''' Fills the copper pour box with a grid of cloned vias. Spacing is viasSeparation times 10 to
    ''' match board units, and the first via is inset by one spacing. For example, X from 0 to 100
    ''' with viasSeparation.X = 3 gives columns at 30, 60 and 90. If the second corner lies before
    ''' the first, the loops run zero times.
    ''' </summary>
    Public Sub PlaceMultipleVias(ByRef viasArrayList As ArrayList)
        Dim tmp2 As Integer
        multipleViasArrayList.Clear()
        Dim jj As Single

        For jj = copperPour.firstMousePos.Y + viasSeparation.Y * 10 To copperPour.secondMousePos.Y Step viasSeparation.Y * 10
            For kk As Single = copperPour.firstMousePos.X + viasSeparation.X * 10 To copperPour.secondMousePos.X Step viasSeparation.X * 10

                Dim multipliedPartObject As New partObjectClass
                ' Each via is a clone of the current part and is filled recursively with scaling.
                ' This gives every grid entry its own object instead of sharing currentpartObject.
                multipliedPartObject = currentpartObject.Clone()
                Dim setScale As Boolean = True
                PartLayout.BoardOperations.FillPartsRecursive(multipliedPartObject, setScale)

                ' Each via is shifted by its scaled diameter from the grid point.
                multipliedPartObject.part.positionX = kk + multipliedPartObject.vias.diameter * partScale
                multipliedPartObject.part.positionY = jj + multipliedPartObject.vias.diameter * partScale

                tmp2 = viasArrayList.Add(multipliedPartObject)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Maps a picture-box pixel to board units by subtracting the board rectangle's left edge,
    ''' applying xScale, and multiplying by 10. For example, mouseX 150, board X 50 and xScale 0.5
    ''' give 100 * 0.5 * 10 = 500.
    ''' </summary>
    Public Function convertMouseToBoardPositionX(ByVal mouseX As Single) As Single
        Return (mouseX - LayoutBoxMain.boardRectangle.X) * xScale * 10
    End Function
    Public Function convertMouseToBoardPositionY(ByVal mouseY As Single) As Single
        Return (mouseY - LayoutBoxMain.boardRectangle.Y) * yScale * 10
    End Function

    ''' <summary>
    ''' In FDTD or antenna mode only the FDTD grid is drawn and the handler exits. Otherwise the
    ''' background and board are painted before any layer, so later drawing lies on top of them.
    ''' </summary>
    Private Sub OnPictureBoxPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try

            If FDTDModeFlag Or fdtdAntennaFlag Then
                fdtd.ViewGrid(e, LayoutBoxMain.boardRectangle)
                Exit Sub
            End If

            Dim debugArray As New ArrayList
            e.Graphics.Clear(backColour)

            Dim boardRectangle As Rectangle
            boardRectangle.X = LayoutBoxMain.boardRectangle.X
            boardRectangle.Y = LayoutBoxMain.boardRectangle.Y
            boardRectangle.Width = LayoutBoxMain.boardRectangle.Width
            boardRectangle.Height = LayoutBoxMain.boardRectangle.Height
            e.Graphics.FillRectangle(boardBrush, boardRectangle)

            If junctionDrawFlag = False And PictureBox1mode <> PictureBoxMode.diagonalMicrostriplineFlag Then
                ' The cursor mode and picboxCursor are saved and overridden while the layers draw,
                ' then put back at the end of this branch. The four node colours are reset to
                ' inactive before drawing.
                Dim tempCursorMode As cursorType
                tempCursorMode = cursorMode
                Dim tempPicBoxCursor As Boolean = LayoutBoxMain.picboxCursor
                LayoutBoxMain.picboxCursor = True
                cursorMode = cursorType.CursorOff
                currentNodeColour(1) = connectingCrossesInactive
                currentNodeColour(2) = connectingCrossesInactive
                currentNodeColour(3) = connectingCrossesInactive
                currentNodeColour(4) = connectingCrossesInactive


                ' The active layer's pour is drawn second with True, so it lands on top of the
                ' inactive layer. Components are then drawn with the top-layer painter or the
                ' back-layer painter to match.
                If TopLayerFlag Then
                    copperPourBottom.Draw(e, xScale, yScale, False, copperPourBottom.copperArrayList, copperPourBottom.boardArrayList, copperPourBottom.viasArraylist, multipleViasArrayList)
                    copperPourTop.Draw(e, xScale, yScale, True, copperPourTop.copperArrayList, copperPourTop.boardArrayList, copperPourTop.viasArraylist, multipleViasArrayList)
                    LayoutBoxMain.Dopicturebox1Paint2(e, boardComponentsTop, False, True, copperPourFlagTop, containscopperPourFlagTop)
                Else
                    copperPourBottom.Draw(e, xScale, yScale, True, copperPourBottom.copperArrayList, copperPourBottom.boardArrayList, copperPourBottom.viasArraylist, multipleViasArrayList)
                    copperPourTop.Draw(e, xScale, yScale, False, copperPourTop.copperArrayList, copperPourTop.boardArrayList, copperPourTop.viasArraylist, multipleViasArrayList)
                    LayoutBoxMain.DrawBackLayer(e, boardComponentsTop, copperPourTop)
                End If


                copperPour.DrawBoxCursor(e)

                LayoutBoxMain.picboxCursor = tempPicBoxCursor

                cursorMode = cursorType.CursorOn
                If copyCut = CopyCutEnum.paste Then
                    Dim part As partObjectClass
                    Dim node(4) As nodeData
                    Dim jj As Integer
                    ' Every pasted part's node colours are first set to inactive. Then, for
                    ' collision nodes 1 to 4, the part named by currentPartSubcircuitIndex has the
                    ' matching node colour set to active. Each part is written back to partArray
                    ' after it is changed.
                    For jj = 0 To currentpartObject.multipleDevice.partArray.Count - 1
                        part = currentpartObject.multipleDevice.partArray(jj)
                        part.part.nodeColour1 = connectingCrossesInactive
                        part.part.nodeColour2 = connectingCrossesInactive
                        part.part.nodeColour3 = connectingCrossesInactive
                        part.part.nodeColour4 = connectingCrossesInactive
                        currentpartObject.multipleDevice.partArray.Item(jj) = part
                    Next

                    ' Copies collision nodes 0 to 4 into the local array, which holds five
                    ' entries.
                    For jj = 0 To 4
                        node(jj) = collision.node(jj)

                    Next
                    Dim intNode As Integer
                    Dim ii As Integer
                    If currentpartObject.multipleDevice.partArray.Count > 0 Then
                        For intNode = 1 To 4

                            ii = node(intNode).currentPartSubcircuitIndex
                            part = currentpartObject.multipleDevice.partArray.Item(ii)
                            Select Case node(intNode).currentpartNode
                                Case 1
                                    part.part.nodeColour1 = connectingCrossesActive
                                Case 2
                                    part.part.nodeColour2 = connectingCrossesActive
                                Case 3
                                    part.part.nodeColour3 = connectingCrossesActive
                                Case 4
                                    part.part.nodeColour4 = connectingCrossesActive
                            End Select
                            currentpartObject.multipleDevice.partArray(ii) = part
                        Next
                    End If

                    LayoutBoxMain.picboxCursor = True
                    PartLayout.BoardOperations.PasteAndDrawParts(e, boardComponentsTop, False, False, False)
                    LayoutBoxMain.picboxCursor = tempPicBoxCursor
                Else
                    ' While lines are being stretched, the current pad is not drawn.
                    If lineStretchFlag = False Then ' its lines that stretch not the pad
                        LayoutBoxMain.drawComponent(e, currentpartObject, False, True, True, False)
                    End If
                End If

                If copyCut = CopyCutEnum.copy Or copyCut = CopyCutEnum.cut Then
                    ' Builds the four selection corners from the first and end points in drag
                    ' order. This draws correctly whichever direction the user dragged.
                    Dim myPoints(3) As Point
                    myPoints(0) = _cutCopyFirstPoint
                    myPoints(1).X = _cutCopyEndPoint.X
                    myPoints(1).Y = _cutCopyFirstPoint.Y
                    myPoints(2).X = _cutCopyEndPoint.X
                    myPoints(2).Y = _cutCopyEndPoint.Y

                    myPoints(3).X = _cutCopyFirstPoint.X
                    myPoints(3).Y = _cutCopyEndPoint.Y
                    e.Graphics.DrawPolygon(Pens.Crimson, myPoints)
                End If

                If showConnectedNodesFlag Then
                    ' Existing crosses are painted over in BlanchedAlmond before the connected
                    ' ones are drawn in the active colour.
                    LayoutBoxMain.HideCrossesFromArray(e, boardComponentsTop, Pens.BlanchedAlmond)
                    LayoutBoxMain.DrawCrossesFromArray(e, boardComponentsTop, connectingCrossesActive)
                End If
                cursorMode = tempCursorMode
                LayoutBoxMain.picboxCursor = tempPicBoxCursor
                ' Marks that a full repaint has completed on this path.
                picturebox1RefreshDone = True
            Else

                ' When not in diagonal microstrip mode, this path draws only the current component
                ' over the board already painted above.
                If PictureBox1mode <> PictureBoxMode.diagonalMicrostriplineFlag Then
                    LayoutBoxMain.drawComponent(e, currentpartObject, True, True, True, False)
                Else
                    'microstrip flags
                    e.Graphics.Clear(BackColor)


                    Dim rectangleLocal As Rectangle
                    rectangleLocal.X = LayoutBoxMain.boardRectangle.X
                    rectangleLocal.Y = LayoutBoxMain.boardRectangle.Y
                    rectangleLocal.Width = LayoutBoxMain.boardRectangle.Width
                    rectangleLocal.Height = LayoutBoxMain.boardRectangle.Height

                    e.Graphics.FillRectangle(boardBrush, rectangleLocal)
                    copperPour.Draw(e, xScale, yScale, True, copperPour.copperArrayList, copperPour.boardArrayList, copperPour.viasArraylist, multipleViasArrayList)
                    Dim tempPicBoxCursor As Boolean = LayoutBoxMain.picboxCursor
                    LayoutBoxMain.picboxCursor = True
                    For Each parts As partObjectClass In boardComponentsTop
                        LayoutBoxMain.drawComponent(e, parts, True, copperPourFlag, True, False)

                    Next
                    LayoutBoxMain.picboxCursor = tempPicBoxCursor
                End If

            End If
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage(PartLayout.ResourceStrings.GetString(35997), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles resize, not a timer. It repaints the picture box so the drawing matches its new
    ''' size.
    ''' </summary>
    Private Sub OnRefreshTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        Try
            PictureBox1.Refresh()
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage(PartLayout.ResourceStrings.GetString(36006), ex)
        End Try
    End Sub

End Class
End Namespace

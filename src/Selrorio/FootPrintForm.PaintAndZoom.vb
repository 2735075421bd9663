' Drives a footprint editor canvas: it tracks the mouse, paints pads and previews, zooms the
' picture box and writes edited pad fields back into the part. World units are turned into pixels
' as (value + origin) * footScale * zoom, with Y measured up from the bottom as PictureBox1.Height
' minus that result, and the mouse handler applies the inverse. The mouse handler and buttons only
' update shared state (copyCut, mousePos, the copy points, clipboard pads, origin, _cursorMode),
' then call Refresh so the Paint handler redraws everything from that state. Option Compare Text
' makes string comparisons such as the "ROUND" check case-insensitive.
Option Compare Text

Imports PartLayout

Namespace Selrorio
Partial Public Class FootPrintForm
    Inherits Form

#Region "======================EVENTS==================="

    ''' <summary>
    ''' Modes are tested in a fixed order: copy/cut, then paste, then pad dragging, then the
    ''' no-draw-pending case. Only the first match runs, and the canvas is refreshed afterwards in
    ''' every branch.
    ''' </summary>
    Private Sub OnPictureBoxMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        Try
            If copyCut = Frmmain.CopyCutEnum.copy Or copyCut = Frmmain.CopyCutEnum.cut Then
                ' While the cut or copy is still pending, the anchor corner follows the cursor.
                ' Once it is no longer pending, only the current corner moves, so the paint
                ' handler's selection rectangle stretches from a fixed start.
                If _isCutOrCopyPending Then
                    _copyStartPoint.X = e.X
                    _copyStartPoint.Y = e.Y
                End If
                _copyCurrentPoint.X = e.X
                _copyCurrentPoint.Y = e.Y
            ElseIf copyCut = Frmmain.CopyCutEnum.paste Then
                mousePos.X = e.X
                mousePos.Y = e.Y
                Dim pad As PadClass
                ' Each clipboard pad sits at its stored offset plus the cursor pixel position, so
                ' the whole group moves rigidly with the mouse. For example, offset (-10, 4) with
                ' the mouse at (200, 150) puts the rectangle at (190, 154).
                For i As Integer = 0 To clipBoardPadArray.padArrayList.Count - 1
                    pad = clipBoardPadArray.padArrayList(i)
                    pad.connectionPoint.X = pad.connectionPointOffset.X + e.X
                    pad.connectionPoint.Y = pad.connectionPointOffset.Y + e.Y
                    pad.portNamePos.X = pad.portNamePosOffset.X + e.X
                    pad.portNamePos.Y = pad.portNamePosOffset.Y + e.Y
                    pad.rectangle.X = pad.rectangleOffset.X + e.X
                    pad.rectangle.Y = pad.rectangleOffset.Y + e.Y
                    clipBoardPadArray.padArrayList(i) = pad
                Next
            ElseIf _isDraggingPad Then
                mousePos.X = e.X
                mousePos.Y = e.Y
                ' Pixel to world: divide by footScale and zoom, flip Y against the box height,
                ' then subtract the origin. With footScale 10, zoom 1.5, height 900 and mouse
                ' (300, 600), both raw values are 20 before the origin is subtracted.
                PortNameXTextBox.Text = PartPlacement.RoundToThousandth(e.X / footScale / zoom - Frmmain.origin.X)
                PortNameYTextBox.Text = PartPlacement.RoundToThousandth((PictureBox1.Height - e.Y) / footScale / zoom - Frmmain.origin.Y)

            ElseIf _drawPending = False Then
                ' Dragging the origin: the origin jumps to the cursor and every pad is shifted by
                ' the opposite of the origin's change. Because pads are drawn at position +
                ' origin, they stay put on screen. For example, origin (5,5) to (7,4) gives a
                ' delta of (2,-1), so a pad X of 3 becomes 1 and 3+5 equals 1+7.
                If _hasHitPad Then
                    ' The old origin must be saved before it is overwritten, because the pad shift
                    ' below needs the difference.
                    _lastOrigin = Frmmain.origin
                    Frmmain.origin.X = e.X / footScale / zoom
                    Frmmain.origin.Y = (PictureBox1.Height - e.Y) / footScale / zoom
                    partObj.multipleDevice.padArray.origin.X = Frmmain.origin.X
                    partObj.multipleDevice.padArray.origin.Y = Frmmain.origin.Y
                    mousePos.X = e.X
                    mousePos.Y = e.Y
                    ' These boxes show the absolute cursor position without subtracting the
                    ' origin, unlike the plain tracking branch below.
                    XPositionTextBox.Text = PartPlacement.RoundToThousandth(e.X / footScale / zoom)
                    YPositionTextBox.Text = PartPlacement.RoundToThousandth((PictureBox1.Height - e.Y) / footScale / zoom)
                    Dim tmpPoint As New PointF
                    tmpPoint.X = Frmmain.origin.X - _lastOrigin.X
                    tmpPoint.Y = Frmmain.origin.Y - _lastOrigin.Y
                    For i As Integer = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                        Dim pad As PadClass = partObj.multipleDevice.padArray.padArrayList(i)
                        pad.portNamePos.X -= tmpPoint.X
                        pad.portNamePos.Y -= tmpPoint.Y
                        pad.rectangle.X -= tmpPoint.X
                        pad.rectangle.Y -= tmpPoint.Y
                        pad.connectionPoint.X -= tmpPoint.X
                        pad.connectionPoint.Y -= tmpPoint.Y
                        partObj.multipleDevice.padArray.padArrayList(i) = pad
                    Next
                Else
                    mousePos.X = e.X
                    mousePos.Y = e.Y
                    ' Plain tracking reports the cursor position relative to the origin in both
                    ' the text boxes and the status bar.
                    XPositionTextBox.Text = PartPlacement.RoundToThousandth(e.X / footScale / zoom - Frmmain.origin.X)
                    YPositionTextBox.Text = PartPlacement.RoundToThousandth((PictureBox1.Height - e.Y) / footScale / zoom - Frmmain.origin.Y)
                    XToolStripStatusLabel.Text = XPositionTextBox.Text
                    YToolStripStatusLabel.Text = YPositionTextBox.Text
                End If
            End If
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(30766), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drawing order sets what ends up on top: pads first, then the placement preview or drag
    ''' label, the origin cross, the selection rectangle and finally the paste preview.
    ''' </summary>
    Private Sub OnPictureBoxPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Try
            Dim rectC As RectangleF
            Dim myBrush As New SolidBrush(Frmmain.copperPen.Color)
            Dim brushPin As New SolidBrush(Color.Blue)
            Dim myFont As New Font("Arial", 12)

            For Each pad As PadClass In partObj.multipleDevice.padArray.padArrayList
                ' Selected pads take the selected pen's colour; all others use the copper colour.
                If pad.selectedPadFlag = False Then
                    brushPin.Color = myBrush.Color
                Else
                    brushPin.Color = Frmmain.selectedPen.Color
                End If

                Select Case pad.drawtype
                    ' Round pads are drawn as an outer circle whose diameter is rectangle.Width,
                    ' then an inner circle whose diameter is rectangle.Height. rectangle.Y is
                    ' treated as the top edge in world units.
                    Case Frmmain.DrawTypeEnum.circle
                        rectC.X = (pad.rectangle.X + Frmmain.origin.X) * footScale * zoom
                        rectC.Y = PictureBox1.Height - (pad.rectangle.Y + Frmmain.origin.Y) * footScale * zoom
                        rectC.Width = pad.rectangle.Width * footScale * zoom
                        rectC.Height = rectC.Width
                        ' _initialized swaps which layer is filled: when true, layer 1 is filled
                        ' and layer 2 is outlined; when false it is the other way round. Any other
                        ' layer number draws nothing here.
                        If _initialized Then
                            If pad.layerNumber = 1 Then
                                e.Graphics.FillEllipse(brushPin, rectC)
                            ElseIf pad.layerNumber = 2 Then
                                e.Graphics.DrawEllipse(Pens.Black, rectC)
                            End If
                        Else
                            If pad.layerNumber = 2 Then
                                e.Graphics.FillEllipse(brushPin, rectC)
                            ElseIf pad.layerNumber = 1 Then
                                e.Graphics.DrawEllipse(Pens.Black, rectC)
                            End If
                        End If

                        rectC.Width = pad.rectangle.Height * footScale * zoom
                        rectC.Height = rectC.Width
                        ' The inner circle is centred by offsetting it (Width - Height) / 2 on
                        ' both axes, subtracted on Y because world Y grows upward. With Width 2
                        ' and Height 1 it sits 0.5 right of the left edge and 0.5 below the top.
                        rectC.X = (pad.rectangle.X + Frmmain.origin.X + (pad.rectangle.Width - pad.rectangle.Height) / 2) * footScale * zoom
                        rectC.Y = PictureBox1.Height - (pad.rectangle.Y + Frmmain.origin.Y - (pad.rectangle.Width - pad.rectangle.Height) / 2) * footScale * zoom
                        If _initialized Then
                            If pad.layerNumber = 1 Then
                                ' The hole is filled with the board colour, so it reads as a
                                ' drilled opening over the copper.
                                e.Graphics.FillEllipse(Frmmain.boardBrush, rectC)
                            ElseIf pad.layerNumber = 2 Then
                                e.Graphics.DrawEllipse(Pens.Black, rectC)
                            End If
                        Else
                            If pad.layerNumber = 2 Then
                                e.Graphics.FillEllipse(Frmmain.boardBrush, rectC)
                            ElseIf pad.layerNumber = 1 Then
                                e.Graphics.DrawEllipse(Pens.Black, rectC)
                            End If
                        End If


                    ' Rectangular pads are always filled, whatever their layer number.
                    Case Frmmain.DrawTypeEnum.rectangle
                        rectC.Width = pad.rectangle.Width * footScale * zoom
                        rectC.Height = pad.rectangle.Height * footScale * zoom
                        rectC.X = (pad.rectangle.X + Frmmain.origin.X) * footScale * zoom
                        rectC.Y = PictureBox1.Height - (pad.rectangle.Y + Frmmain.origin.Y) * footScale * zoom
                        e.Graphics.FillRectangle(brushPin, rectC)
                End Select

                ' The connection point is marked with a blue X made of two diagonals ±5 pixels
                ' from the centre, so its size does not change with zoom.
                If pad.crossPosition <> Frmmain.CrossPostionEnum.none Then
                    Dim pt1, pt2 As New PointF
                    pt1.X = (pad.connectionPoint.X + Frmmain.origin.X) * footScale * zoom - 5
                    pt1.Y = PictureBox1.Height - (pad.connectionPoint.Y + Frmmain.origin.Y) * footScale * zoom - 5
                    pt2.X = (pad.connectionPoint.X + Frmmain.origin.X) * footScale * zoom + 5
                    pt2.Y = PictureBox1.Height - (pad.connectionPoint.Y + Frmmain.origin.Y) * footScale * zoom + 5
                    e.Graphics.DrawLine(Pens.Blue, pt1, pt2)
                    pt1.X = (pad.connectionPoint.X + Frmmain.origin.X) * footScale * zoom - 5
                    pt1.Y = PictureBox1.Height - (pad.connectionPoint.Y + Frmmain.origin.Y) * footScale * zoom + 5
                    pt2.X = (pad.connectionPoint.X + Frmmain.origin.X) * footScale * zoom + 5
                    pt2.Y = PictureBox1.Height - (pad.connectionPoint.Y + Frmmain.origin.Y) * footScale * zoom - 5
                    e.Graphics.DrawLine(Pens.Blue, pt1, pt2)
                End If
                If pad.portName <> "" Then
                    Dim tmpPoint As New Point
                    tmpPoint.X = (pad.portNamePos.X + Frmmain.origin.X) * footScale * zoom
                    tmpPoint.Y = PictureBox1.Height - (pad.portNamePos.Y + Frmmain.origin.Y) * footScale * zoom
                    ' The label shows deviceNumber + 1 because device numbers are stored one lower
                    ' than they are entered (see the apply handler).
                    e.Graphics.DrawString(pad.portName + " [" + (pad.deviceNumber + 1).ToString, myFont, Brushes.Black, tmpPoint)
                End If

            Next

            ' In placement mode the preview pad follows the mouse in pixel coordinates. A circle
            ' is centred on the cursor by subtracting half its scaled width, while a rectangle is
            ' anchored at its top-left corner.
            If _isDraggingPad = False Then
                Select Case _cursorMode
                    Case Frmmain.cursorEnum.[On]

                        Select Case _clipBoardPad.drawtype
                            Case Frmmain.DrawTypeEnum.circle
                                _clipBoardPad.rectangle.X = mousePos.X - _clipBoardPad.rectangle.Width * footScale * zoom / 2
                                _clipBoardPad.rectangle.Y = mousePos.Y - _clipBoardPad.rectangle.Width * footScale * zoom / 2
                            Case Frmmain.DrawTypeEnum.rectangle
                                _clipBoardPad.rectangle.X = mousePos.X
                                _clipBoardPad.rectangle.Y = mousePos.Y
                        End Select
                        _clipBoardPad.portNamePos.X = mousePos.X
                        _clipBoardPad.portNamePos.Y = mousePos.Y

                        FootprintTools.DrawPad(e, _clipBoardPad, footScale, zoom)

                End Select
            Else
                ' While a pad is being dragged, only its port name is drawn, at the cursor pixel
                ' position.
                Dim tmpPoint As New Point
                tmpPoint.X = mousePos.X
                tmpPoint.Y = mousePos.Y
                _clipBoardPad.portNamePos.X = tmpPoint.X
                _clipBoardPad.portNamePos.Y = tmpPoint.Y
                e.Graphics.DrawString(_clipBoardPad.portName, myFont, Brushes.Black, tmpPoint)
            End If

            Dim tmpPtY As Single
            ' The origin marker is a green cross 50 pixels across at the origin's pixel position,
            ' with Y flipped like the pads.
            tmpPtY = PictureBox1.Height - Frmmain.origin.Y * footScale * zoom
            Dim pt11, pt22 As New Point
            pt11.X = Frmmain.origin.X * footScale * zoom - 25
            pt11.Y = tmpPtY
            pt22.X = Frmmain.origin.X * footScale * zoom + 25
            pt22.Y = tmpPtY
            e.Graphics.DrawLine(Pens.Green, pt11, pt22)
            pt11.X = Frmmain.origin.X * footScale * zoom
            pt11.Y = tmpPtY - 25
            pt22.X = Frmmain.origin.X * footScale * zoom
            pt22.Y = tmpPtY + 25
            e.Graphics.DrawLine(Pens.Green, pt11, pt22)

            If copyCut = Frmmain.CopyCutEnum.copy Or copyCut = Frmmain.CopyCutEnum.cut Then
                ' The four corners are built from the start and current points, so the outline is
                ' correct whichever direction the user dragged.
                Dim pt(3) As System.Drawing.Point
                pt(0) = _copyStartPoint
                pt(1).X = _copyCurrentPoint.X
                pt(1).Y = _copyStartPoint.Y
                pt(2).X = _copyCurrentPoint.X
                pt(2).Y = _copyCurrentPoint.Y
                pt(3).X = _copyStartPoint.X
                pt(3).Y = _copyCurrentPoint.Y
                e.Graphics.DrawPolygon(Pens.Crimson, pt)
            End If
            ' The paste preview draws each clipboard pad at the positions set by the last mouse
            ' move.
            If copyCut = Frmmain.CopyCutEnum.paste Then
                Dim pad As PadClass
                For i As Integer = 0 To clipBoardPadArray.padArrayList.Count - 1
                    pad = clipBoardPadArray.padArrayList(i)
                    FootprintTools.DrawPad(e, pad, footScale, zoom)
                Next
            End If
            myFont.Dispose()
            brushPin.Dispose()
            myBrush.Dispose()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(30775), ex)
        End Try
    End Sub

    Private Sub OnModeOffClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CursorOffToolStripButton.Click
        _cursorMode = Frmmain.cursorEnum.off
        ModeToolStripLabel.Text = ""
        PictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Clearing _drawPending lets mouse moves fall through to the origin-drag or tracking branch.
    ''' </summary>
    Private Sub OnModeOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CursorOnToolStripButton.Click
        _cursorMode = Frmmain.cursorEnum.[On]
        _drawPending = False
        ModeToolStripLabel.Text = "PAD PLACEMENT"
        PictureBox1.Refresh()
    End Sub

    Private Sub OnZoomInClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomInToolStripButton.Click
        ' Zoom steps by a factor of 1.5, so one zoom-in followed by one zoom-out returns to the
        ' same scale apart from floating-point rounding.
        zoom *= 1.5
        ZoomToolStripTextBox.Text = zoom
        PictureBoxResize()
        PictureBox1.Refresh()
    End Sub
    Private Sub OnZoomOutClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripButton.Click
        zoom /= 1.5
        ZoomToolStripTextBox.Text = zoom
        PictureBoxResize()
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Sizes the canvas as a square 600 * zoom pixels on a side, never narrower than the panel.
    ''' Zoom 1.5 gives 900, but a panel 1000 wide forces 1000 x 1000. Scroll positions are then
    ''' reset to the middle.
    ''' </summary>
    Public Sub PictureBoxResize()
        Try
            Dim px As Size
            px.Width = 600 * zoom
            px.Height = px.Width
            If px.Width < Panel1.Width Then
                px.Width = Panel1.Width
                px.Height = Panel1.Width
            End If
            PictureBox1.Size = px
            ' The previous Graphics is disposed before a new one is created, so repeated zooms do
            ' not pile up handles.
            If _graphics IsNot Nothing Then _graphics.Dispose()
            _graphics = PictureBox1.CreateGraphics()
            _graphics.Clear(Frmmain.boardBrush.Color)
            Panel1.VerticalScroll.Value = Panel1.VerticalScroll.Maximum / 2
            Panel1.HorizontalScroll.Value = Panel1.HorizontalScroll.Maximum / 2
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(30784), ex)
        End Try
    End Sub
    ''' <summary>
    ''' Because this handles Resize, the size change in PictureBoxResize also triggers a repaint.
    ''' </summary>
    Private Sub OnRefreshClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Resize
        PictureBox1.Refresh()
    End Sub

#End Region

#Region "   creat components    "

    ''' <summary>
    ''' When a draw is pending, the form fields overwrite the pad at index _previousY. Coupling
    ''' factors and the port count are stored on every click, pending or not.
    ''' </summary>
    Private Sub OnApplyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateButton.Click
        Try
            If _drawPending = True Then
                Dim pad As PadClass = partObj.multipleDevice.padArray.padArrayList(_previousY)
                pad.selectedPadFlag = True
                ' The entered device number is reduced by 1, which is the inverse of the + 1 in
                ' the paint label.
                pad.deviceNumber = BoardOperations.ParseIntOrZero(DeviceNumberTextBox.Text) - 1
                pad.rectangle.X = BoardOperations.ParseFloatOrZero(XPositionTextBox.Text)
                pad.rectangle.Y = BoardOperations.ParseFloatOrZero(YPositionTextBox.Text)
                pad.rectangle.Width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text)
                pad.rectangle.Height = BoardOperations.ParseFloatOrZero(HeightTextBox.Text)
                pad.name = FootPrintNameTextBox.Text
                pad.nodeNumber = BoardOperations.ParseIntOrZero(NumberTextBox.Text)
                pad.portName = ValidateShapeName(PortNameComboBox.Text)
                FootprintTools.SetPadValueByDevice(partObj, pad.deviceNumber, BoardOperations.ParseFloatOrZero(ValueTextBox.Text))
                ' The text boxes hold the pad centre, which is converted to the left and top
                ' edges, top being Y + Height/2 since Y grows upward. Centre (10, 5) with W 4 and
                ' H 2 becomes X 8, Y 6.
                pad.rectangle.X -= pad.rectangle.Width / 2
                pad.rectangle.Y += pad.rectangle.Height / 2
                ' px is the pad corner scaled to pixels without origin or Y flip. The height sign
                ' is flipped only for the UpdateConnectionPoint call and then restored, so the
                ' stored rectangle keeps a positive height.
                Dim px As PointF
                px.X = pad.rectangle.X * footScale * zoom
                px.Y = pad.rectangle.Y * footScale * zoom
                pad.rectangle.Height = -pad.rectangle.Height
                pad.crossPosition = _crossPosition
                FootprintTools.UpdateConnectionPoint(pad, px, footScale, zoom)
                pad.rectangle.Height = -pad.rectangle.Height
                ' The connection point is scaled back to world units, matching the pixel-scaled
                ' corner passed in above.
                pad.connectionPoint.X = pad.connectionPoint.X / footScale / zoom
                pad.connectionPoint.Y = pad.connectionPoint.Y / footScale / zoom

                pad.portNamePos.X = BoardOperations.ParseFloatOrZero(PortNameXTextBox.Text)
                pad.portNamePos.Y = BoardOperations.ParseFloatOrZero(PortNameYTextBox.Text)
                pad.orientationVertical = _currentOrientationVertical
                pad.upDownLeftRight = _currentUpDownLeftRight
                ' Thanks to Option Compare Text this matches "round" in any case; any other label
                ' text gives a rectangle.
                If PadTypeLabel.Text = "ROUND" Then
                    pad.drawtype = Frmmain.DrawTypeEnum.circle
                Else
                    pad.drawtype = Frmmain.DrawTypeEnum.rectangle
                End If
                partObj.multipleDevice.padArray.padArrayList(_previousY) = pad
                PictureBox1.Refresh()

            End If
            ' All three factors are stored before validation, so an out-of-range value is kept and
            ' the user is only warned.
            partObj.part.couplingFactor(0) = BoardOperations.ParseFloatOrZero(CouplingFactor1TextBox.Text)
            partObj.part.couplingFactor(1) = BoardOperations.ParseFloatOrZero(CouplingFactor2TextBox.Text)
            partObj.part.couplingFactor(2) = BoardOperations.ParseFloatOrZero(CouplingFactor3TextBox.Text)
            Dim deviceNumberMax As Integer
            ' deviceNumberMax starts at 0, so an empty pad list or a single device leaves it at 0.
            For i As Integer = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                Dim pad As PadClass = partObj.multipleDevice.padArray.padArrayList(i)
                deviceNumberMax = Math.Max(deviceNumberMax, pad.deviceNumber)
            Next
            ' Factor 1 must lie strictly between 0 and 1; for example 1.0 produces the "lower than
            ' 1" message.
            If partObj.part.couplingFactor(0) <= 0 Then
                ChartUtilities.ShowMessage("value 1 should be higher than 0")
            ElseIf partObj.part.couplingFactor(0) >= 1 Then
                ChartUtilities.ShowMessage("value 1 should be lower than 1")
            End If
            ' Factors 2 and 3 are checked only when some pad has a stored device number of 1 or
            ' more, that is, when a second device exists.
            If deviceNumberMax >= 1 Then
                If partObj.part.couplingFactor(1) <= 0 Then
                    ChartUtilities.ShowMessage("value 2 should be higher than 0")
                ElseIf partObj.part.couplingFactor(1) >= 1 Then
                    ChartUtilities.ShowMessage("value 2 should be lower than 1")
                End If
                If partObj.part.couplingFactor(2) <= 0 Then
                    ChartUtilities.ShowMessage("value 3 should be higher than 0")
                ElseIf partObj.part.couplingFactor(2) >= 1 Then
                    ChartUtilities.ShowMessage("value 3 should be lower than 1")
                End If

            End If

            partObj.multipleDevice.padArray.numberOfPorts = BoardOperations.ParseIntOrZero(NumberOfPortsTextBox.Text)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(31309), ex)
        End Try
    End Sub
#End Region

End Class
End Namespace

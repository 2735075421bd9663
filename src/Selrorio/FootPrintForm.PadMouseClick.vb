' Handles clicks on the footprint picture box to edit the pads of the part's multiple device. The
' click is routed by mode in a fixed priority: a copy or cut area selection first, then paste,
' then finishing a label drag, and otherwise by mouse button and cursor mode to place, select,
' pick up or rotate a pad. Pad geometry is stored in footprint units with Y growing upward, while
' clicks arrive in pixels with Y growing downward, so each branch converts between the two using
' footScale, zoom, Frmmain.origin and the picture box height. Placing, selecting and picking up
' pads also append a snapshot of the pad array to the undo history, and every click ends with a
' repaint.
Option Compare Text
Imports PartLayout
Namespace Selrorio
Partial Public Class FootPrintForm
    Inherits System.Windows.Forms.Form

#Region " private and public variables "
#End Region

    ''' <summary>
    ''' Only one branch runs per click. Form state such as _clipBoardPad, _previousY and _cursorMode
    ''' carries the result of one click into the next, so a selection or pick-up here changes what
    ''' the following click does.
    ''' </summary>
    Private Sub HandlePictureMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        'sub to select clear or move pads that are in the job package
        Dim rec1, rec3 As New Rectangle
        Dim testflag As Boolean
        Dim padInstance, pad As PadClass ' most recent node pad to be created
        Dim gotoSub As Boolean

        Try
            ' Copy, cut and paste take priority over everything else, so pad selection and
            ' placement are ignored until copyCut returns to none.
            If copyCut = Frmmain.CopyCutEnum.copy Or copyCut = Frmmain.CopyCutEnum.cut Then
#Region " copy or cut section, to the multipeDevice.padArray, set start "
                ' A copy or cut takes two clicks. While the pending flag is set, this click only
                ' records the first corner of the area, and clearing the flag makes the next click
                ' the second corner.
                If _isCutOrCopyPending Then
                    _copyStartPoint.X = e.X
                    _copyStartPoint.Y = e.Y
                    _copyCurrentPoint.X = e.X
                    _copyCurrentPoint.Y = e.Y
                    _isCutOrCopyPending = False
                Else
                    _copyCurrentPoint.X = e.X
                    _copyCurrentPoint.Y = e.Y
                    ' The second click closes the area, and the two corners are passed in pixels
                    ' exactly as clicked.
                    FootprintTools.CopyPadsInArea(_copyStartPoint, _copyCurrentPoint, partObj.multipleDevice)
                End If
#End Region
            ElseIf copyCut = Frmmain.CopyCutEnum.paste Then
#Region " paste section, add padArray from clipBoardPadArray to multipleDevice.padArray "
                Dim i As Integer
                Dim tmpPad As PadClass
                ' Each clipboard pad is cloned, so pasting the same clipboard twice adds
                ' independent pads rather than sharing one object.
                For i = 0 To clipBoardPadArray.padArrayList.Count - 1
                    tmpPad = New PadClass
                    tmpPad = CType(CType(clipBoardPadArray.padArrayList.Item(i), PadClass).Clone, PadClass)
                    ' The clipboard pads hold pixel positions. Each is turned into footprint units
                    ' as pixel / footScale / zoom - origin, with Y flipped against the picture
                    ' height first. For example, x = 200 with footScale 10, zoom 2 and origin.X 3
                    ' gives 200 / 10 / 2 - 3 = 7.
                    Select Case tmpPad.drawtype
                        Case Frmmain.DrawTypeEnum.circle
                            ' Circles convert the rectangle, the connection point and the port
                            ' name position. Rectangles convert only the rectangle.
                            tmpPad.rectangle.X = tmpPad.rectangle.X / footScale / zoom - Frmmain.origin.X
                            tmpPad.rectangle.Y = (PictureBox1.Height - tmpPad.rectangle.Y) / footScale / zoom - Frmmain.origin.Y
                            tmpPad.connectionPoint.X = tmpPad.connectionPoint.X / footScale / zoom - Frmmain.origin.X
                            tmpPad.connectionPoint.Y = (PictureBox1.Height - tmpPad.connectionPoint.Y) / footScale / zoom - Frmmain.origin.Y
                            tmpPad.portNamePos.X = tmpPad.portNamePos.X / footScale / zoom - Frmmain.origin.X
                            tmpPad.portNamePos.Y = (PictureBox1.Height - tmpPad.portNamePos.Y) / footScale / zoom - Frmmain.origin.Y
                        Case Frmmain.DrawTypeEnum.rectangle
                            ' For rectangles the stored point is the centre, so half the width is
                            ' subtracted to reach the left edge. Because Y grows upward here, half
                            ' the height is added to reach the top edge.
                            tmpPad.rectangle.X = tmpPad.rectangle.X / footScale / zoom - Frmmain.origin.X - tmpPad.rectangle.Width / 2
                            tmpPad.rectangle.Y = (PictureBox1.Height - tmpPad.rectangle.Y) / footScale / zoom - Frmmain.origin.Y + tmpPad.rectangle.Height / 2
                    End Select
                    partObj.multipleDevice.padArray.padArrayList.Add(tmpPad)
                Next
                ' Pasting is one-shot. Resetting copyCut makes the next click go back to normal
                ' editing.
                copyCut = Frmmain.CopyCutEnum.none
#End Region
            ElseIf _isDraggingPad Then '4. if a grip is highlighted and selected
                pad = CType(partObj.multipleDevice.padArray.padArrayList.Item(_previousY), PadClass)
                ' The label position painted at the cursor is in pixels on the clipboard copy.
                pad.portNamePos.X = _clipBoardPad.portNamePos.X / footScale / zoom - Frmmain.origin.X
                pad.portNamePos.Y = (PictureBox1.Height - _clipBoardPad.portNamePos.Y) / footScale / zoom - Frmmain.origin.Y
                pad.portName = _clipBoardPad.portName
                ' The pad array's origin is kept in step with the global origin, so the stored
                ' offsets are read against the same reference.
                partObj.multipleDevice.padArray.origin.X = Frmmain.origin.X
                partObj.multipleDevice.padArray.origin.Y = Frmmain.origin.Y
                partObj.multipleDevice.padArray.padArrayList.Item(_previousY) = pad
            Else
                ' gotoSub stays False unless the click rotates a pad. A False value makes the
                ' block at the end record an undo snapshot.
                gotoSub = False '6.left mouse button clicked but not on a onnection point
                ' Left click with the cursor on drops a clone of _clipBoardPad, the pad shape that
                ' follows the cursor, at the last mouse position.
                If e.Button = Windows.Forms.MouseButtons.Left And _cursorMode = Frmmain.cursorEnum.[On] Then

#Region "_cursorMode = Frmmain.cursorEnum.On"
                    ' cursor on
                    pad = New PadClass
                    pad = CType(_clipBoardPad.Clone, PadClass)
                    ' The footprint needs a name before its first pad, so the user is prompted
                    ' only when the name box is still empty. Option Compare Text makes this
                    ' comparison case-insensitive.
                    If FootPrintNameTextBox.Text = "" Then FootPrintNameTextBox.Text = InputBox(ResourceStrings.GetString(30577))
                    pad.name = FootPrintNameTextBox.Text

                    ' Node numbers come from a counter that only increases, so each placed pad
                    ' gets a number one higher than the last one placed in this form.
                    _lastNodeNumber += 1
                    pad.nodeNumber = _lastNodeNumber
                    pad.drawtype = _drawType
                    ' mousePos is the pointer centre in pixels. Subtracting half the width centres
                    ' the pad horizontally. For circles half the width is also added to Y, because
                    ' the width is the diameter. Rectangles use half the height instead.
                    Select Case _clipBoardPad.drawtype
                        Case Frmmain.DrawTypeEnum.circle
                            pad.rectangle.X = mousePos.X / footScale / zoom - Frmmain.origin.X - _clipBoardPad.rectangle.Width / 2
                            pad.rectangle.Y = (PictureBox1.Height - mousePos.Y) / footScale / zoom - Frmmain.origin.Y + _clipBoardPad.rectangle.Width / 2
                        Case Frmmain.DrawTypeEnum.rectangle
                            pad.rectangle.X = mousePos.X / footScale / zoom - Frmmain.origin.X - _clipBoardPad.rectangle.Width / 2
                            pad.rectangle.Y = (PictureBox1.Height - mousePos.Y) / footScale / zoom - Frmmain.origin.Y + _clipBoardPad.rectangle.Height / 2
                    End Select
                    pad.rectangle.Width = _clipBoardPad.rectangle.Width
                    pad.rectangle.Height = _clipBoardPad.rectangle.Height
                    ' The connection point and label position of _clipBoardPad are held in pixels
                    ' while it follows the cursor, and are converted to footprint units only here.
                    pad.connectionPoint.X = _clipBoardPad.connectionPoint.X / footScale / zoom - Frmmain.origin.X
                    pad.connectionPoint.Y = (PictureBox1.Height - _clipBoardPad.connectionPoint.Y) / footScale / zoom - Frmmain.origin.Y
                    pad.portNamePos.X = _clipBoardPad.portNamePos.X / footScale / zoom - Frmmain.origin.X
                    pad.portNamePos.Y = (PictureBox1.Height - _clipBoardPad.portNamePos.Y) / footScale / zoom - Frmmain.origin.Y
                    pad.crossPosition = _crossPosition
                    pad.name = FootPrintNameTextBox.Text
                    pad.orientationVertical = _currentOrientationVertical
                    pad.upDownLeftRight = _currentUpDownLeftRight
                    pad.offsetNodePositionFlag = True
                    pad.portName = PortNameComboBox.Text
                    pad.nodeColour = Pens.Blue
                    pad.selectedPadFlag = False
                    ' The device number box is one-based and the stored number is zero-based, so
                    ' typing 1 stores 0. The selection branch adds 1 back when it displays the
                    ' value.
                    pad.deviceNumber = BoardOperations.ParseIntOrZero(DeviceNumberTextBox.Text) - 1
                    pad.layerNumber = 1
                    Dim jj As Integer = partObj.multipleDevice.padArray.padArrayList.Add(pad)
                    NumberTextBox.Text = pad.nodeNumber
                    ' drawtype 0 picks one pad type label, and any other value picks the other.
                    If pad.drawtype = 0 Then
                        PadTypeLabel.Text = ResourceStrings.GetString(30545)
                    Else
                        PadTypeLabel.Text = ResourceStrings.GetString(30558)
                    End If
                    partObj.multipleDevice.padArray.name = pad.name
                    ' _drawPending is cleared after placement and set while a selection is made,
                    ' so paint code that reads it sees which happened last.
                    _drawPending = False
                    StatusToolStripStatusLabel.Text = ResourceStrings.GetString(29027)
#End Region
                ElseIf e.Button = Windows.Forms.MouseButtons.Left And _cursorMode = Frmmain.cursorEnum.off Then
#Region "pad selection _cursorMode = Frmmain.cursorEnum.off"
                    ' to select an existing pad using the mouse
                    rec3.Width = 0
                    ' rec3 is a zero-sized rectangle at the click, so the hit test asks whether
                    ' the click point lies inside a pad's screen rectangle.
                    rec3.Height = 0
                    rec3.X = e.X
                    rec3.Y = e.Y
                    rec1.Width = 50 : rec1.Height = 50
                    rec1.X = (Frmmain.origin.X * footScale / zoom) - 25 : rec1.Y = (Frmmain.origin.Y * footScale / zoom) + 25
                    _hasHitPad = False
                    _drawPending = True
                    ' Any earlier selection is cleared first, so at most one pad carries
                    ' selectedPadFlag after this click.
                    FootprintTools.ClearPadSelection(partObj)
                    Dim ij As Integer
                    For ij = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                        padInstance = CType(partObj.multipleDevice.padArray.padArrayList.Item(ij), PadClass)
                        'pad selection
                        rec1.Width = padInstance.rectangle.Width * footScale * zoom
                        rec1.Height = padInstance.rectangle.Height * footScale * zoom
                        rec1.X = (padInstance.rectangle.X + Frmmain.origin.X) * footScale * zoom
                        rec1.Y = (PictureBox1.Height - (padInstance.rectangle.Y + Frmmain.origin.Y) * footScale * zoom) + rec1.Height
                        testflag = Frmmain.LayoutBoxMain.collisionDetect(rec1, rec3)
                        If testflag Then
                            ValueTextBox.Text = padInstance.value
                            ' Position boxes show the pad centre. Half the width is added to X,
                            ' and half the height is subtracted from Y, since rectangle.Y is the
                            ' top edge in the upward Y system.
                            XPositionTextBox.Text = padInstance.rectangle.X + padInstance.rectangle.Width / 2
                            YPositionTextBox.Text = padInstance.rectangle.Y - padInstance.rectangle.Height / 2
                            WidthTextBox.Text = padInstance.rectangle.Width
                            HeightTextBox.Text = padInstance.rectangle.Height
                            NumberTextBox.Text = padInstance.nodeNumber
                            PortNameComboBox.Text = padInstance.portName
                            ConnectionPointXTextBox.Text = padInstance.connectionPoint.X
                            ConnectionPointYTextBox.Text = padInstance.connectionPoint.Y
                            PortNameXTextBox.Text = padInstance.portNamePos.X
                            PortNameYTextBox.Text = padInstance.portNamePos.Y
                            ' The zero-based device number is shown one-based.
                            DeviceNumberTextBox.Text = padInstance.deviceNumber + 1
                            _currentOrientationVertical = padInstance.orientationVertical
                            _currentUpDownLeftRight = padInstance.upDownLeftRight
                            _crossPosition = padInstance.crossPosition
                            Select Case _crossPosition
                                Case Frmmain.CrossPostionEnum.top
                                    UpDownLeftRightLabel.Text = ResourceStrings.GetString(28959)
                                    CrossPositionToolStripLabel.Text = ResourceStrings.GetString(25557)
                                Case Frmmain.CrossPostionEnum.bottom
                                    UpDownLeftRightLabel.Text = ResourceStrings.GetString(30620)
                                    CrossPositionToolStripLabel.Text = ResourceStrings.GetString(30639)
                                Case Frmmain.CrossPostionEnum.left
                                    UpDownLeftRightLabel.Text = ResourceStrings.GetString(30652)
                                    CrossPositionToolStripLabel.Text = ResourceStrings.GetString(30671)
                                Case Frmmain.CrossPostionEnum.right
                                    UpDownLeftRightLabel.Text = ResourceStrings.GetString(30680)
                                    CrossPositionToolStripLabel.Text = ResourceStrings.GetString(30701)
                                Case Frmmain.CrossPostionEnum.none
                                    CrossPositionToolStripLabel.Text = ResourceStrings.GetString(11660)
                            End Select
                            _drawType = padInstance.drawtype
                            If padInstance.drawtype = 0 Then
                                PadTypeLabel.Text = ResourceStrings.GetString(30545)
                            Else
                                PadTypeLabel.Text = ResourceStrings.GetString(30558)
                            End If

                            padInstance.selectedPadFlag = True
                            _drawPending = True
                            partObj.multipleDevice.padArray.padArrayList.Item(ij) = padInstance
                            ' The index of the hit pad is remembered so a following label drag can
                            ' write back to the same list slot.
                            _previousY = ij
                            ' A clone becomes the cursor pad, so changes to _clipBoardPad do not
                            ' touch the stored pad until a later click writes them back.
                            _clipBoardPad = CType(padInstance.Clone, PadClass)
                            ' The search stops at the first hit in list order, so where pads
                            ' overlap, the earlier one in the list wins.
                            Exit For
                        End If
                    Next
#End Region
                ElseIf e.Button = Windows.Forms.MouseButtons.Right And _cursorMode = Frmmain.cursorEnum.off Then
#Region "7. If right mouse button clicked AND if the _cursorMode = Frmmain.cursorEnum.off = pad is selected, right click removes it from the device."
                    ' A right click with the cursor off picks up a pad. It is removed from the
                    ' array and becomes the cursor pad, so the next left click places it again.
                    rec3.Width = 0
                    rec3.Height = 0
                    rec3.X = e.X
                    rec3.Y = e.Y
                    rec1.Width = 50 : rec1.Height = 50
                    ' The origin marker is hit-tested as a 50 by 50 pixel box placed around the
                    ' origin's screen position. It is checked before any pad.
                    rec1.X = (Frmmain.origin.X * footScale * zoom) - 25 : rec1.Y = (PictureBox1.Height - Frmmain.origin.Y * footScale * zoom) + 25
                    _hasHitPad = False

                    'first test if the origin is selected for removal
                    testflag = Frmmain.LayoutBoxMain.collisionDetect(rec1, rec3)
                    ' Hitting the origin records the current origin in _lastOrigin, and no pad is
                    ' removed on this click.
                    If testflag Then
                        _hasHitPad = True
                        _lastOrigin = Frmmain.origin
                    End If
                    If Not _hasHitPad Then
                        Dim i As Integer
                        Dim currentPad As PadClass
                        For i = 0 To partObj.multipleDevice.padArray.padArrayList.Count - 1
                            currentPad = CType(partObj.multipleDevice.padArray.padArrayList.Item(i), PadClass)
                            ' next test if a pad in the pad array has been selected to remove
                            'pad selection
                            rec1.Width = currentPad.rectangle.Width * footScale * zoom
                            rec1.Height = currentPad.rectangle.Height * footScale * zoom
                            rec1.X = (currentPad.rectangle.X + Frmmain.origin.X) * footScale * zoom
                            rec1.Y = (PictureBox1.Height - (currentPad.rectangle.Y + Frmmain.origin.Y) * footScale * zoom) + rec1.Height
                            'test for existing pad collision 
                            testflag = Frmmain.LayoutBoxMain.collisionDetect(rec1, rec3)
                            'if a pad has been selected, make it the selected pad and break out of the loop
                            If testflag Then
                                ' The stored pad is assigned directly, without cloning, because it
                                ' is about to leave the list.
                                _clipBoardPad = currentPad
                                ' Unlike left-click selection, the position boxes here show the
                                ' raw rectangle X and Y rather than the centre.
                                XPositionTextBox.Text = _clipBoardPad.rectangle.X
                                YPositionTextBox.Text = _clipBoardPad.rectangle.Y
                                WidthTextBox.Text = _clipBoardPad.rectangle.Width
                                HeightTextBox.Text = _clipBoardPad.rectangle.Height
                                NumberTextBox.Text = _clipBoardPad.nodeNumber
                                PortNameComboBox.Text = _clipBoardPad.portName
                                ConnectionPointXTextBox.Text = _clipBoardPad.connectionPoint.X
                                ConnectionPointYTextBox.Text = _clipBoardPad.connectionPoint.Y

                                _drawType = _clipBoardPad.drawtype
                                _currentOrientationVertical = currentPad.orientationVertical
                                _currentUpDownLeftRight = currentPad.upDownLeftRight
                                _crossPosition = currentPad.crossPosition
                                Select Case _crossPosition
                                    Case Frmmain.CrossPostionEnum.top
                                        CrossPositionToolStripLabel.Text = ResourceStrings.GetString(25557)
                                    Case Frmmain.CrossPostionEnum.left
                                        CrossPositionToolStripLabel.Text = ResourceStrings.GetString(30671)
                                    Case Frmmain.CrossPostionEnum.right
                                        CrossPositionToolStripLabel.Text = ResourceStrings.GetString(30701)
                                    Case Frmmain.CrossPostionEnum.bottom
                                        CrossPositionToolStripLabel.Text = ResourceStrings.GetString(30639)
                                    Case Frmmain.CrossPostionEnum.none
                                        CrossPositionToolStripLabel.Text = ResourceStrings.GetString(11660)
                                End Select
                                If currentPad.orientationVertical Then
                                    OrientationLabel.Text = ResourceStrings.GetString(28877)
                                    If currentPad.upDownLeftRight Then
                                        UpDownLeftRightLabel.Text = ResourceStrings.GetString(28959)
                                        _currentUpDownLeftRight = True
                                    Else
                                        UpDownLeftRightLabel.Text = ResourceStrings.GetString(30620)
                                        _currentUpDownLeftRight = False
                                    End If
                                Else
                                    OrientationLabel.Text = ResourceStrings.GetString(30712)
                                    If currentPad.upDownLeftRight Then
                                        UpDownLeftRightLabel.Text = ResourceStrings.GetString(30652)
                                        _currentUpDownLeftRight = True
                                    Else
                                        UpDownLeftRightLabel.Text = ResourceStrings.GetString(30680)
                                        _currentUpDownLeftRight = False
                                    End If
                                End If

                                If _clipBoardPad.drawtype = 0 Then
                                    PadTypeLabel.Text = ResourceStrings.GetString(30545)
                                Else
                                    PadTypeLabel.Text = ResourceStrings.GetString(30558)
                                End If
                                ' Removing inside the For loop is only sound because Exit For
                                ' follows at once, so the changed count and indices are never read
                                ' again.
                                partObj.multipleDevice.padArray.padArrayList.RemoveAt(i)
                                ' Switching the cursor on makes the picked-up pad follow the
                                ' mouse, ready to be placed by the next left click.
                                _cursorMode = Frmmain.cursorEnum.[On]

                                Exit For

                            End If
                        Next
                    End If
                    _drawPending = False
#End Region
                ElseIf e.Button = Windows.Forms.MouseButtons.Right And _cursorMode = Frmmain.cursorEnum.[On] Then
#Region "8. If right mouse button clicked AND if the cursor is on, a pad has been selected and right click rotates it "
                    ' Rotation only changes the cursor pad, which is not yet in the array, so no
                    ' undo snapshot is taken.
                    gotoSub = True
                    ' Rotation is a 90 degree turn done by swapping width and height, so circles
                    ' are left as they are. Only the size changes, not the connection point or
                    ' label position.
                    If _clipBoardPad.drawtype = Frmmain.DrawTypeEnum.rectangle Then
                        Dim tmpValue As Single = _clipBoardPad.rectangle.Width
                        _clipBoardPad.rectangle.Width = _clipBoardPad.rectangle.Height
                        _clipBoardPad.rectangle.Height = tmpValue
                    End If
                    _drawPending = False
#End Region
                End If
                ' A snapshot is recorded after the change has been made, so each history entry
                ' holds the pad array as it stands after a place, select or pick-up. Copy, paste
                ' and label drags return before reaching this block.
                If gotoSub = False Then
                    Dim undoInstance As New PadArrayListClass
                    ' A clone is stored, so later edits to the live pad array do not alter history
                    ' entries. The global origin is saved with it, so undo can restore the view
                    ' offset too.
                    undoInstance = CType(partObj.multipleDevice.padArray.Clone, PadArrayListClass)
                    undoInstance.origin.X = Frmmain.origin.X
                    undoInstance.origin.Y = Frmmain.origin.Y
                    _historyList.Add(undoInstance)
                    ' The index is incremented along with each Add, so that with no undo done it
                    ' equals the number of snapshots taken.
                    _historyIndex += 1
                End If
            End If
            ' Repaints at once so the new selection, placement or removal is visible without
            ' waiting for another event.
            PictureBox1.Refresh()
        Catch ex As Exception
            ' Any exception from any branch, such as an out-of-range index, is shown to the user
            ' as a localized message instead of leaving the handler.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(30757), ex)
        End Try

    End Sub

End Class
End Namespace

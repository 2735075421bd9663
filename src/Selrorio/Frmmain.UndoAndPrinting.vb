' Handles printing of the board and several editor toolbar and menu actions for the main form. The
' print handler draws the top layer, then the bottom layer, onto one page: a filled board
' rectangle, optional corner alignment marks, the copper pour and the parts for each layer. The
' toggle handlers share one pattern: save the flags they must keep, call
' BoardOperations.ResetEditorState, restore those flags, then set their own mode and status text.
' Undo and redo move undoCounter through undoArraylist, clearing the live arrays and refilling
' them from the chosen UndoClass snapshot. The dialog handlers reuse a form instance and create a
' new one only when it is missing or disposed.
Imports System.Drawing.Printing
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits Form

    ''' <summary>
    ''' Prints the enabled layers onto one page, using the form's shared board size, origin offsets
    ''' and menu check states. Every coordinate below is in millimetres, so circuitBoardWidth, the
    ''' offsets and the 0.2 pen width are all in mm.
    ''' </summary>
    Private Sub DrawPrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try
            Dim paintbrush As New Pen(Brushes.Black, 0.2)
            Dim blacksb As New SolidBrush(Color.Black)
            Dim graylinesP As New Pen(Brushes.Black, 0.2)
            Dim boardrecF As RectangleF
            Dim bottomFlag As Boolean
            Dim mirrorflag As Boolean
            Dim negativeVal As Boolean
            ev.Graphics.PageUnit = GraphicsUnit.Millimeter
            bottomFlag = False
            ' CheckState is stored in Boolean variables, so any state other than Unchecked counts
            ' as True.
            mirrorflag = MirrorToolStripMenuItem.CheckState
            negativeVal = NegativeToolStripMenuItem.CheckState
            boardrecF.X = printingOriginOffsetTop.X
            boardrecF.Y = printingOriginOffsetTop.Y
            ' Width and height are set once here, and the bottom layer reuses them. Only X and Y
            ' are reset before the bottom rectangle is drawn.
            boardrecF.Width = circuitBoardWidth
            boardrecF.Height = circuitBoardHeight
            If (negativeVal = True) Then
                'black background
                paintbrush.Color = Color.Black
            Else
                'white background
                paintbrush.Color = Color.White
            End If
            ' In the normal print the top layer's board fill is white, and in a negative print it
            ' is black. The bottom layer swaps these colours.
            blacksb.Color = paintbrush.Color

            'print top layer
            If (TopToolStripMenuItem.CheckState = CheckState.Checked) Then
                If (mirrorflag = True) Then
                    ' The top rectangle is mirrored only when Mirror is checked, which is the
                    ' opposite of the bottom layer's rule below.
                    boardrecF = BoardOperations.MirrorRectangleHorizontally(boardrecF, circuitBoardWidth, printingOriginOffsetTop.X)
                End If
                ev.Graphics.FillRectangle(blacksb, boardrecF)
                ' Draws eight 10 mm strokes that form a cross at each board corner, each pushed
                ' outward by alignmentLinesOffset. With origin (10,20), width 50 and offset 2, the
                ' top-left horizontal stroke runs from (3,18) to (13,18), and the top-right cross
                ' is centred at x = 62.
                If (AlignmentLinesToolStripMenuItem.CheckState = CheckState.Checked) Then
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetTop.X - 5 - alignmentLinesOffset, printingOriginOffsetTop.Y - alignmentLinesOffset, printingOriginOffsetTop.X + 5 - alignmentLinesOffset, printingOriginOffsetTop.Y - alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetTop.X - alignmentLinesOffset, printingOriginOffsetTop.Y - 5 - alignmentLinesOffset, printingOriginOffsetTop.X - alignmentLinesOffset, printingOriginOffsetTop.Y + 5 - alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetTop.X + circuitBoardWidth - 5 + alignmentLinesOffset, printingOriginOffsetTop.Y - alignmentLinesOffset, printingOriginOffsetTop.X + circuitBoardWidth + 5 + alignmentLinesOffset, printingOriginOffsetTop.Y - alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetTop.X + circuitBoardWidth + alignmentLinesOffset, printingOriginOffsetTop.Y - 5 - alignmentLinesOffset, printingOriginOffsetTop.X + circuitBoardWidth + alignmentLinesOffset, printingOriginOffsetTop.Y + 5 - alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetTop.X + circuitBoardWidth - 5 + alignmentLinesOffset, printingOriginOffsetTop.Y + circuitBoardHeight + alignmentLinesOffset, printingOriginOffsetTop.X + circuitBoardWidth + 5 + alignmentLinesOffset, printingOriginOffsetTop.Y + circuitBoardHeight + alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetTop.X + circuitBoardWidth + alignmentLinesOffset, printingOriginOffsetTop.Y + circuitBoardHeight - 5 + alignmentLinesOffset, printingOriginOffsetTop.X + circuitBoardWidth + alignmentLinesOffset, printingOriginOffsetTop.Y + circuitBoardHeight + 5 + alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetTop.X - 5 - alignmentLinesOffset, printingOriginOffsetTop.Y + circuitBoardHeight + alignmentLinesOffset, printingOriginOffsetTop.X + 5 - alignmentLinesOffset, printingOriginOffsetTop.Y + circuitBoardHeight + alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetTop.X - alignmentLinesOffset, printingOriginOffsetTop.Y + circuitBoardHeight - 5 + alignmentLinesOffset, printingOriginOffsetTop.X - alignmentLinesOffset, printingOriginOffsetTop.Y + circuitBoardHeight + 5 + alignmentLinesOffset)
                End If
                copperPourTop.PrinterDraw(ev, True, circuitBoardWidth, circuitBoardHeight, False, mirrorflag, negativeVal, printingOriginOffsetTop)
                bottomFlag = True
                ' Makes two passes over the same top components that differ only in the bottomFlag
                ' argument: first True, then False.
                BoardOperations.DrawPrintedParts(ev, True, boardComponentsTop, circuitBoardWidth, circuitBoardHeight, bottomFlag, mirrorflag, negativeVal)
                bottomFlag = False
                BoardOperations.DrawPrintedParts(ev, True, boardComponentsTop, circuitBoardWidth, circuitBoardHeight, bottomFlag, mirrorflag, negativeVal)
            End If

            If (BottomToolStripMenuItem.CheckState = CheckState.Checked) Then
                'print bottom layer
                If (negativeVal = True) Then
                    paintbrush.Color = Color.White
                Else
                    paintbrush.Color = Color.Black
                End If
                blacksb.Color = paintbrush.Color
                ' Only the position changes. The size set at the top of the method carries over to
                ' the bottom rectangle.
                boardrecF.X = printingOriginOffsetBottom.X
                boardrecF.Y = printingOriginOffsetBottom.Y
                ' The bottom rectangle is mirrored when Mirror is not checked, and the bottom pour
                ' and parts below also get Not mirrorflag.
                If (mirrorflag = False) Then
                    boardrecF = BoardOperations.MirrorRectangleHorizontally(boardrecF, circuitBoardWidth, printingOriginOffsetBottom.X)
                End If
                ev.Graphics.FillRectangle(blacksb, boardrecF)
                If (AlignmentLinesToolStripMenuItem.CheckState = CheckState.Checked) Then
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetBottom.X - 5 - alignmentLinesOffset, printingOriginOffsetBottom.Y - alignmentLinesOffset, printingOriginOffsetBottom.X + 5 - alignmentLinesOffset, printingOriginOffsetBottom.Y - alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetBottom.X - alignmentLinesOffset, printingOriginOffsetBottom.Y - 5 - alignmentLinesOffset, printingOriginOffsetBottom.X - alignmentLinesOffset, printingOriginOffsetBottom.Y + 5 - alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetBottom.X + circuitBoardWidth - 5 + alignmentLinesOffset, printingOriginOffsetBottom.Y - alignmentLinesOffset, printingOriginOffsetBottom.X + circuitBoardWidth + 5 + alignmentLinesOffset, printingOriginOffsetBottom.Y - alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetBottom.X + circuitBoardWidth + alignmentLinesOffset, printingOriginOffsetBottom.Y - 5 - alignmentLinesOffset, printingOriginOffsetBottom.X + circuitBoardWidth + alignmentLinesOffset, printingOriginOffsetBottom.Y + 5 - alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetBottom.X + circuitBoardWidth - 5 + alignmentLinesOffset, printingOriginOffsetBottom.Y + circuitBoardHeight + alignmentLinesOffset, printingOriginOffsetBottom.X + circuitBoardWidth + 5 + alignmentLinesOffset, printingOriginOffsetBottom.Y + circuitBoardHeight + alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetBottom.X + circuitBoardWidth + alignmentLinesOffset, printingOriginOffsetBottom.Y + circuitBoardHeight - 5 + alignmentLinesOffset, printingOriginOffsetBottom.X + circuitBoardWidth + alignmentLinesOffset, printingOriginOffsetBottom.Y + circuitBoardHeight + 5 + alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetBottom.X - 5 - alignmentLinesOffset, printingOriginOffsetBottom.Y + circuitBoardHeight + alignmentLinesOffset, printingOriginOffsetBottom.X + 5 - alignmentLinesOffset, printingOriginOffsetBottom.Y + circuitBoardHeight + alignmentLinesOffset)
                    ev.Graphics.DrawLine(graylinesP, printingOriginOffsetBottom.X - alignmentLinesOffset, printingOriginOffsetBottom.Y + circuitBoardHeight - 5 + alignmentLinesOffset, printingOriginOffsetBottom.X - alignmentLinesOffset, printingOriginOffsetBottom.Y + circuitBoardHeight + 5 + alignmentLinesOffset)
                End If
                'print bottom layer
                LayoutBoxMain.ReverseCopperPour(copperPourBottom, circuitBoardWidth)
                ' ReverseCopperPour is called once before and once after this draw, so the same
                ' reversal is applied to copperPourBottom on both sides of printing. Removing
                ' either call leaves the stored pour reversed an odd number of times.
                copperPourBottom.PrinterDraw(ev, False, circuitBoardWidth, circuitBoardHeight, bottomFlag, Not mirrorflag, negativeVal, printingOriginOffsetBottom)
                LayoutBoxMain.ReverseCopperPour(copperPourBottom, circuitBoardWidth)

                ' The bottom layer's parts come from boardComponentsTop, reversed around the draw
                ' in the same paired way as the pour. They are drawn with False as the layer
                ' argument and bottomFlag True.
                LayoutBoxMain.ReverseDevice(boardComponentsTop, circuitBoardWidth)
                bottomFlag = True
                BoardOperations.DrawPrintedParts(ev, False, boardComponentsTop, circuitBoardWidth, circuitBoardHeight, bottomFlag, Not mirrorflag, negativeVal)
                LayoutBoxMain.ReverseDevice(boardComponentsTop, circuitBoardWidth)
            End If
            ' The pens and brush are released only when drawing finishes without an exception.
            paintbrush.Dispose()
            blacksb.Dispose()
            graylinesP.Dispose()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a365, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this handler only toggles join-nodes mode through BoardOperations.
    ''' </summary>
    Private Sub ResetBoardDrawing(ByVal sender As Object, ByVal e As EventArgs) Handles JoinNodesToolStripButton.Click
        BoardOperations.ToggleJoinNodesMode()
    End Sub
    ''' <summary>
    ''' Flips the connected-nodes view. The new flag and the current layer are saved before
    ''' ResetEditorState and written back after it, so the reset does not discard them. Line
    ''' stretch, copper pour and the picture box mode are then turned off.
    ''' </summary>
    Private Sub ToggleConnectedNodes(ByVal sender As Object, ByVal e As EventArgs) Handles ShowConnectedNodesToolStripButton.Click
        Try
            Dim topflag As Boolean
            Dim layerFlag As Boolean
            showConnectedNodesFlag = Not showConnectedNodesFlag
            topflag = showConnectedNodesFlag
            layerFlag = TopLayerFlag
            BoardOperations.ResetEditorState()
            TopLayerFlag = layerFlag
            showConnectedNodesFlag = topflag
            lineStretchFlag = False
            PictureBox1mode = PictureBoxMode.none
            copperPourFlag = False
            If (showConnectedNodesFlag = True) Then
                ReadyToolStripStatusLabel.Text = globalStrings.a374
            Else
                ReadyToolStripStatusLabel.Text = globalStrings.a337
            End If
            ' Repaints so that connected nodes appear or disappear straight away.
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a375, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the connected-nodes toggle but keeps only the line-stretch flag across the reset.
    ''' Unlike that toggle, it restores neither TopLayerFlag nor repaints.
    ''' </summary>
    Private Sub ToggleLineStretch(ByVal sender As Object, ByVal e As EventArgs) Handles LineStretchToolStripButton.Click
        Try
            lineStretchFlag = Not lineStretchFlag
            Dim topflag As Boolean
            topflag = lineStretchFlag
            BoardOperations.ResetEditorState()
            lineStretchFlag = topflag
            showConnectedNodesFlag = False
            PictureBox1mode = PictureBoxMode.none
            If (lineStretchFlag = True) Then
                ReadyToolStripStatusLabel.Text = globalStrings.a379
            Else
                ReadyToolStripStatusLabel.Text = globalStrings.a337
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a380, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty, and it has no Handles clause.
    ''' </summary>
    Private Sub HandleNoOpClick2(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Sets the mouse position to -1 on both axes, a value outside the picture box, once the
    ''' pointer leaves it.
    ''' </summary>
    Private Sub OnPictureBoxMouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.MouseLeave
        mouseInPictureBox1Flag = False
        LayoutBoxMain.mouseXPos = -1
        LayoutBoxMain.mouseYPos = -1
    End Sub

    ''' <summary>
    ''' When Enter is pressed, puts the text box's value into the description of the first selected
    ''' top part. The same change is made to the part at the same index in the current undo
    ''' snapshot, so undo or redo back to this step keeps the new name.
    ''' </summary>
    Private Sub OnPartNameKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles partNameTextBox.KeyDown
        Try
            Dim part As New partObjectClass
            Dim undopart As partObjectClass
            Dim c As Integer
            Dim snapshot As UndoClass
            ' KeyCode matches Enter even when a modifier is held, unlike the KeyData checks in the
            ' focus handlers at the end of this file.
            If (e.KeyCode = Keys.Enter) Then
                partNameTextBox.Visible = False
                ' If no part is selected, the loop changes nothing, and the text box is still
                ' hidden.
                For c = 0 To boardComponentsTop.Count - 1
                    part = CType(boardComponentsTop.Item(c), partObjectClass)
                    If (part.part.selectedpart = True) Then
                        'selected part so save and change its object
                        part.part.drawDescriptionString = partNameTextBox.Text
                        boardComponentsTop.Item(c) = part
                        ' Assumes the snapshot at undoCounter lists its components in the same
                        ' order as boardComponentsTop, since both are indexed by c.
                        snapshot = CType(undoArraylist.Item(undoCounter), UndoClass)
                        undopart = snapshot.boardComponents.Item(c)
                        undopart.part.drawDescriptionString = partNameTextBox.Text
                        snapshot.boardComponents.Item(c) = undopart
                        undoArraylist.Item(undoCounter) = snapshot
                        ' Only the first selected part is renamed, even when several are selected.
                        Exit For
                    End If
                Next
                ' Suppressing the key stops the Enter from going on to the control after focus
                ' moves to the parts list.
                e.SuppressKeyPress = True
                partsListBox.Focus()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a381, ex)
        End Try
    End Sub

    Private Sub UndoClick(ByVal sender As Object, ByVal e As EventArgs) Handles UndoToolStripButton.Click
        Try
            Dim snapshot As UndoClass
            ' The arrays are cleared before the check and the counter stops at -1, so undoing
            ' from the second step reapplies snapshot 0 and from the first leaves the board empty.
            ClearAllArrays1(False)
            If (undoCounter >= 0) Then
                ' For example, undoCounter 2 becomes 1 and snapshot 1 is refilled. At -1 the
                ' counter stays at -1.
                undoCounter = undoCounter - 1
            End If
            ' This bound also covers a counter that is past the end of the list, in which case
            ' nothing is refilled.
            If (undoCounter >= 0 And undoCounter < undoArraylist.Count) Then
                snapshot = CType(undoArraylist.Item(undoCounter), UndoClass)
                snapshot.UnFillUndoClass()
            End If
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a382, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Steps forward one snapshot, clamping at the last one. With 3 snapshots and undoCounter 2,
    ''' the counter goes to 3, is clamped to 2, and snapshot 2 is reapplied. From -1 it moves to 0.
    ''' </summary>
    Private Sub RedoClick(ByVal sender As Object, ByVal e As EventArgs) Handles ReDoToolStripButton.Click
        Try
            Dim snapshot As UndoClass
            ClearAllArrays1(False)
            undoCounter = undoCounter + 1
            ' With an empty list the clamp sets the counter to -1. The Count check below then
            ' skips refilling, so the board is left cleared.
            If (undoCounter > undoArraylist.Count - 1) Then
                undoCounter = undoArraylist.Count - 1
            End If
            If (undoArraylist.Count > 0) Then
                snapshot = CType(undoArraylist.Item(undoCounter), UndoClass)
                snapshot.UnFillUndoClass()
            End If
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a383, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the board-size dialog without blocking the main form. A closed form is disposed, so a
    ''' new instance is created whenever the old one is missing or disposed.
    ''' </summary>
    Private Sub ShowBoardSizeForm(ByVal sender As Object, ByVal e As EventArgs) Handles BoardSizeToolStripMenuItem.Click
        Try
            'display board size dialog form,
            'to modify the board size, create board button does delete board first
            If (IsNothing(BoardSizeForm) = False) Then
                If (BoardSizeForm.IsDisposed = True) Then
                    Me.BoardSizeForm = New BoardSizeForm
                End If
            Else
                Me.BoardSizeForm = New BoardSizeForm
            End If
            ' Puts the current width, height and FDTDzHeight into the dialog each time it is
            ' shown, so stale edits in a reused form are replaced.
            BoardSizeForm.xmmTextBox.Text = CStr(circuitBoardWidth)
            BoardSizeForm.ymmTextBox.Text = CStr(circuitBoardHeight)
            BoardSizeForm.zmmTextBox.Text = CStr(FDTDzHeight)
            BoardSizeForm.Show()
            BoardSizeForm.Activate()
            BoardSizeForm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a338, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the settings form, or recreates it when it is missing or disposed, then shows it and
    ''' brings it to the front.
    ''' </summary>
    Private Sub ShowSettingsForm(ByVal sender As Object, ByVal e As EventArgs) Handles SettingsToolStripMenuItem.Click
        Try
            If (IsNothing(Me.SettingsForm) = False) Then
                If (Me.SettingsForm.IsDisposed = True) Then
                    Me.SettingsForm = New SettingsForm
                End If
            Else
                Me.SettingsForm = New SettingsForm
            End If
            SettingsForm.Show()
            SettingsForm.Activate()
            SettingsForm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a384, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Toggles copper-pour mode. The picture box mode, the layer and both per-layer pour flags are
    ''' saved around ResetEditorState. The restored mode then decides the direction: if it was
    ''' already copper pour, the mode is turned off, otherwise it is turned on.
    ''' </summary>
    Private Sub ToggleCopperPour(ByVal sender As Object, ByVal e As EventArgs) Handles CopperPourToolStripButton.Click
        Try
            Dim backupPictureBox1mode As PictureBoxMode
            Dim layerFlag As Boolean
            Dim topFlag As Boolean
            Dim bottomFlag As Boolean
            backupPictureBox1mode = PictureBox1mode
            layerFlag = TopLayerFlag
            topFlag = copperPourFlagTop
            bottomFlag = copperPourFlagBottom
            BoardOperations.ResetEditorState()
            copperPourFlagTop = topFlag
            copperPourFlagBottom = bottomFlag
            TopLayerFlag = layerFlag
            PictureBox1mode = backupPictureBox1mode
            If (PictureBox1mode = PictureBoxMode.copperPourFlag) Then
                'copper pour being deselected
                PictureBox1mode = PictureBoxMode.none
                copperPourFlag = False
            Else
                'copper pour selected
                PictureBox1mode = PictureBoxMode.copperPourFlag
                copperPourFlag = True
            End If
            showConnectedNodesFlag = False
            lineStretchFlag = False
            If (copperPourFlag = True) Then
                ReadyToolStripStatusLabel.Text = globalStrings.a385
                ' Starting a pour sets the pour mode to firstPosition and turns the cursor and its
                ' menu check off.
                copperPour.mode = CopperPourClass.modeEnum.firstPosition 'making copper pour
                containscopperPourFlagTop = True
                LayoutBoxMain.picboxCursor = False
                OnToolStripMenuItem1.Checked = False
                cursorMode = cursorType.CursorOff
                currentpartObject.vias.copperPourViasFlag = False
            Else
                'copper pour deselected
                ReadyToolStripStatusLabel.Text = globalStrings.a337
                OnToolStripMenuItem1.Checked = True
                currentpartObject.vias.copperPourViasFlag = False
                ' When leaving the mode, containscopperPourFlagTop is True only if
                ' copperPour.copperArrayList holds at least one entry.
                If (copperPour.copperArrayList.Count = 0) Then
                    containscopperPourFlagTop = False
                Else
                    containscopperPourFlagTop = True
                End If
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a386, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Menu click that goes through the public CopperPourReset so its errors reach the message box.
    ''' </summary>
    Private Sub ResetCopperPourClick(ByVal sender As Object, ByVal e As EventArgs) Handles CopperColourToolStripMenuItem.Click
        Try
            CopperPourReset()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a387, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the layer-colour tool to copper-pour drawing: leaves vias mode, calls DeleteBox on
    ''' the pour, swaps in currentpartEmpty and turns the cursor off. It has no handler of its own,
    ''' so callers catch its errors.
    ''' </summary>
    Public Sub CopperPourReset()
        viasMultipleFlag = False
        copperPour.copperColourDrawFlag = CopperPourClass.copperColourDrawFlagEnum.CopperPour
        copperPour.DeleteBox()
        currentpartObject = currentpartEmpty
        LayerColourToolStripSplitButton.Image = ImageResources.CopperColour
        viasFlag = False
        cursorMode = cursorType.CursorOff
        ' The vias flags are cleared after the swap, so they are cleared on the new current part
        ' object.
        currentpartObject.vias.copperPourViasFlag = False
        currentpartObject.part.copperPourViasFlag = False
    End Sub
    ''' <summary>
    ''' Same steps as CopperPourReset, except the draw mode is BoardPour and the button shows the
    ''' board-colour image.
    ''' </summary>
    Private Sub SetBoardPourClick(ByVal sender As Object, ByVal e As EventArgs) Handles BoardColourToolStripMenuItem.Click
        Try
            viasMultipleFlag = False
            copperPour.copperColourDrawFlag = CopperPourClass.copperColourDrawFlagEnum.BoardPour
            copperPour.DeleteBox()
            currentpartObject = currentpartEmpty
            LayerColourToolStripSplitButton.Image = ImageResources.BoardColour
            viasFlag = False
            cursorMode = cursorType.CursorOff
            currentpartObject.vias.copperPourViasFlag = False
            currentpartObject.part.copperPourViasFlag = False
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a388, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Switches to vias drawing. Unlike the two pour choices, it keeps the current part and the
    ''' pour box, turns the cursor on and sets the vias flags that those choices clear.
    ''' </summary>
    Private Sub SetViasClick(ByVal sender As Object, ByVal e As EventArgs) Handles ViasToolStripMenuItem.Click
        Try
            viasFlag = True
            viasMultipleFlag = False
            copperPour.copperColourDrawFlag = CopperPourClass.copperColourDrawFlagEnum.Vias
            cursorMode = cursorType.CursorOn
            currentpartObject.vias.copperPourViasFlag = True
            currentpartObject.part.copperPourViasFlag = True
            LayerColourToolStripSplitButton.Image = ImageResources.Vias
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a389, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the footprint form, or recreates it when it is missing or disposed, then shows it in
    ''' front.
    ''' </summary>
    Private Sub ShowFootPrintForm(ByVal sender As Object, ByVal e As EventArgs) Handles FootprintToolStripMenuItem.Click
        Try
            'display footprintform dialog form,
            If (IsNothing(footPrintForm) = False) Then
                If (footPrintForm.IsDisposed = True) Then
                    Dim mul As New MultipleDeviceClass
                    footPrintForm = New FootPrintForm
                End If
            Else
                Dim mul As New MultipleDeviceClass
                footPrintForm = New FootPrintForm
            End If
            footPrintForm.Show()
            footPrintForm.Activate()
            footPrintForm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(globalStrings.a390, ex)
        End Try
    End Sub

    ''' <summary>
    ''' KeyData includes modifiers, so only plain Enter moves focus to the parts list. Shift+Enter
    ''' or Ctrl+Enter passes through unchanged.
    ''' </summary>
    Private Sub FocusPartsListOnReturn(ByVal sender As Object, ByVal e As KeyEventArgs) Handles StartFrequencyTextBox.KeyDown
        If (e.KeyData = Keys.Enter) Then
            partsListBox.Select()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Same plain-Enter focus move as the start frequency box, here for the stop frequency box.
    ''' </summary>
    Private Sub FocusPartsListOnReturnTwo(ByVal sender As Object, ByVal e As KeyEventArgs) Handles StopFrequencyTextBox.KeyDown
        If (e.KeyData = Keys.Enter) Then
            partsListBox.Select()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Same plain-Enter focus move, here for the number-of-points box.
    ''' </summary>
    Private Sub FocusPartsListOnReturnThree(ByVal sender As Object, ByVal e As KeyEventArgs) Handles NoOfPointsTextBox.KeyDown
        If (e.KeyData = Keys.Enter) Then
            partsListBox.Select()
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Same plain-Enter focus move, here for the maximum dB box.
    ''' </summary>
    Private Sub FocusPartsListOnReturnFour(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MaxdBTextBox.KeyDown
        If (e.KeyData = Keys.Enter) Then
            partsListBox.Select()
            e.SuppressKeyPress = True
        End If
    End Sub

End Class
End Namespace

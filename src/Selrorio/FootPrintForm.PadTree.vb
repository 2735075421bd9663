' Keeps a tree of saved footprint snapshots for the form and handles the toolbar and menu commands
' that edit the current pad array. Three handlers work together around the tree: ShowLibraryRoot
' starts the tree, AddPadNode files the current partObj.multipleDevice.padArray under the selected
' node, and RestorePadFromNode loads a node back into the working array. The working array, the
' Frmmain.origin point and _clipBoardPad are shared by every handler, so undo, redo, load and
' paste each replace or adjust them and then repaint PictureBox1. Option Compare Text makes every
' string "=" here case-insensitive, including the type-name check and the placeholder test.
Option Compare Text

Imports PartLayout

Namespace Selrorio
Partial Public Class FootPrintForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the input unchanged, keeping its original casing, when it matches one of the
    ''' thirteen codes; otherwise it returns "", so an empty or unknown code gives "". A Nothing
    ''' argument throws at ToUpper.
    ''' </summary>
    Private Function ValidateShapeName(ByVal s As String) As String
        Dim returnS As String
        returnS = s.ToUpper()
        If returnS = "PCD" Or returnS = "ORB" Or returnS = "MSC" Or returnS = "LEA" _
        Or returnS = "HDR" Or returnS = "CON" Or returnS = "ASY" Or returnS = "CAP" _
        Or returnS = "DIO" Or returnS = "IND" Or returnS = "PRT" Or returnS = "RES" _
        Or returnS = "SWH" Then
            ' Restores s so the caller gets its own casing back, not the upper-cased copy used for
            ' the test.
            returnS = s
        Else
            returnS = ""
        End If
        Return returnS
    End Function

    Private Sub ShowLibraryRoot(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewLibraryButton.Click
        Try

            Dim treeNode As New TreeNode
            ' Clearing first means each click starts a new tree with exactly one root, and any
            ' nodes filed before are dropped.
            TreeView1.Nodes.Clear()

            If LibraryNameTextBox.Text = "" Then
                ' InputBox returns "" on Cancel, which leaves a root with empty text.
                RootPath = InputBox("Please Enter the 3 Letter Name ProCAD Library")
                LibraryNameTextBox.Text = RootPath
            Else
                RootPath = LibraryNameTextBox.Text
            End If

            treeNode.Text = RootPath
            ' The root is tagged with the live working array itself, not a clone.
            ' RestorePadFromNode's IsNot test relies on this, because that array may still be the
            ' very object in the tag.
            treeNode.Tag = partObj.multipleDevice.padArray

            TreeView1.Nodes.Add(treeNode)

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("NewLibraryButton_Click", ex)
        End Try
    End Sub

    Private Sub AddPadNode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        Try
            Dim treeNode As New TreeNode

            If FootPrintNameTextBox.Text = "" Then
                ' An empty or cancelled prompt still files a node, with an empty name; duplicate
                ' names are not checked.
                partObj.multipleDevice.padArray.name = InputBox("Please Enter a 3 number footprint")
                FootPrintNameTextBox.Text = partObj.multipleDevice.padArray.name
            Else
                partObj.multipleDevice.padArray.name = FootPrintNameTextBox.Text
            End If
            ' The shared drawing origin is saved with the snapshot so that RestorePadFromNode can
            ' put it back.
            partObj.multipleDevice.padArray.origin.X = Frmmain.origin.X
            partObj.multipleDevice.padArray.origin.Y = Frmmain.origin.Y

            treeNode.Name = partObj.multipleDevice.padArray.name
            treeNode.Text = partObj.multipleDevice.padArray.name
            ' Tagging the Clone result, rather than the live array, means later edits to the
            ' working array leave this node as it was when saved.
            treeNode.Tag = partObj.multipleDevice.padArray.Clone 'copy of current object
            ' With no selection the node becomes a new top-level node; otherwise it nests under
            ' whichever node is selected, including another footprint.
            If TreeView1.SelectedNode Is Nothing Then
                TreeView1.Nodes.Add(treeNode)
            Else
                TreeView1.SelectedNode.Nodes.Add(treeNode)
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("SaveButton_Click", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Wired to Click, not Enter. It clears the prompt text so that it is not taken as a name, and
    ''' sets the text to black.
    ''' </summary>
    Private Sub OnFootPrintNameEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FootPrintNameTextBox.Click
        FootPrintNameTextBox.ForeColor = Color.Black
        If FootPrintNameTextBox.Text = "Enter 3 digit Number" Then
            FootPrintNameTextBox.Text = ""
        End If
    End Sub

    Private Sub OnFootPrintNameKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FootPrintNameTextBox.KeyDown
        ' KeyData includes modifiers, so only a bare Enter counts here, unlike the other key
        ' handlers, which test KeyCode. Enter moves focus to SaveButton but does not click it.
        If e.KeyData = Keys.Enter Then
            SaveButton.Select()
            e.SuppressKeyPress = True

        End If
    End Sub

    Private Sub RestorePadFromNode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadButton.Click
        Try
            Dim treeNode As New TreeNode
            Dim mPadArrayList As New PadArrayListClass
            treeNode = TreeView1.SelectedNode
            If treeNode IsNot Nothing Then
                ' Skips any node whose tag is not a pad array. The test compares type names as
                ' text.
                If treeNode.Tag.GetType().ToString() = "Selrorio.PadArrayListClass" Then
                    ' When the tag is the working array itself, as the root can be, clearing would
                    ' empty the data about to be cloned, so the clear runs only for a different
                    ' object.
                    If partObj.multipleDevice.padArray IsNot treeNode.Tag Then
                        partObj.multipleDevice.padArray.padArrayList.Clear()
                    End If
                    mPadArrayList = CType(treeNode.Tag, PadArrayListClass)
                    ' A clone becomes the working array, so edits after loading do not change the
                    ' stored node until it is saved again as a new node.
                    partObj.multipleDevice.padArray = CType(mPadArrayList.Clone, PadArrayListClass)
                    FootPrintNameTextBox.Text = treeNode.Name
                    NumberOfPortsTextBox.Text = partObj.multipleDevice.padArray.numberOfPorts
                    ' Copies the saved origin back into the shared Frmmain.origin, the same point
                    ' AddPadNode reads when saving, so a save and load keeps the offset.
                    Frmmain.origin.X = partObj.multipleDevice.padArray.origin.X
                    Frmmain.origin.Y = partObj.multipleDevice.padArray.origin.Y
                    SetUpPart()
                    PictureBox1.Refresh()
                End If

            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("LoadButton_Click", ex)
        End Try
    End Sub

    Private Sub DeletePadNode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        Try
            Dim mPadArrayList As New PadArrayListClass
            ' With no node selected, SelectedNode is Nothing and this line throws, which the Catch
            ' reports. A Nothing tag casts to Nothing, which is why the next test is needed.
            mPadArrayList = CType(TreeView1.SelectedNode.Tag, PadArrayListClass)
            If Not IsNothing(mPadArrayList) Then
                mPadArrayList.Dispose()
            End If
            ' The node removes itself from whichever level holds it; under Mono the top-level
            ' collection removes only its own nodes.
            TreeView1.SelectedNode.Remove()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("RemoveButton_Click", ex)
        End Try
    End Sub


    Private Sub CycleCrossPosition(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectionPointToolStripButton.Click
        Try
            ' Steps through the five values 0 to 4 and wraps, so 4 becomes 0. The labels follow
            ' whichever enum member equals the new value.
            _crossPosition = (_crossPosition + 1) Mod 5
            Select Case _crossPosition
            Case Frmmain.CrossPostionEnum.top
                CrossPositionToolStripLabel.Text = "Top"
                _currentOrientationVertical = True  'used to determine whether part is vertically orientated text flag
                _currentUpDownLeftRight = True 'used to change vertical orientation text as it changes placing
                OrientationLabel.Text = "Vert"
                UpDownLeftRightLabel.Text = "Up"
            Case Frmmain.CrossPostionEnum.right
                CrossPositionToolStripLabel.Text = "Right"
                _currentOrientationVertical = False  'used to determine whether part is vertically orientated text flag
                _currentUpDownLeftRight = False 'used to change vertical orientation text as it changes placing
                OrientationLabel.Text = "Hori"
                UpDownLeftRightLabel.Text = "Right"
            Case Frmmain.CrossPostionEnum.bottom
                CrossPositionToolStripLabel.Text = "Bottom"
                _currentOrientationVertical = True  'used to determine whether part is vertically orientated text flag
                _currentUpDownLeftRight = False 'used to change vertical orientation text as it changes placing
                OrientationLabel.Text = "Vert"
                UpDownLeftRightLabel.Text = "Down"
            Case Frmmain.CrossPostionEnum.left
                CrossPositionToolStripLabel.Text = "Left"
                _currentOrientationVertical = False  'used to determine whether part is vertically orientated text flag
                _currentUpDownLeftRight = True 'used to change vertical orientation text as it changes placing
                OrientationLabel.Text = "Hori"
                UpDownLeftRightLabel.Text = "Left"
            ' For none, the orientation flags and their labels keep whatever the previous position
            ' set.
            Case Frmmain.CrossPostionEnum.none
                CrossPositionToolStripLabel.Text = "None"
            End Select
            ' After a paste, the new position goes to every pad waiting on the clipboard array;
            ' otherwise only the single pad template gets it.
            If copyCut = Frmmain.CopyCutEnum.paste Then  'if the object is on the clipboard
                Dim clipObj As PadClass
                For i As Integer = 0 To clipBoardPadArray.padArrayList.Count - 1
                    clipObj = CType(clipBoardPadArray.padArrayList.Item(i), PadClass)
                    clipObj.crossPosition = _crossPosition
                    ' Writing the item back keeps the change even if PadClass is a structure,
                    ' since CType would then return a copy.
                    clipBoardPadArray.padArrayList.Item(i) = clipObj

                Next
            Else
                _clipBoardPad.crossPosition = _crossPosition
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("ConnectionPointToolStripButton_Click", ex)
        End Try
    End Sub
    Private Sub TogglePortMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextToolStripButton.Click
        Try
            Dim padCls As New PadClass
            ' The mode only switches while a selection is pending; otherwise the user gets a
            ' message and nothing changes.
            If Not _drawPending Then
                MsgBox("No Selection")
            Else
                _isDraggingPad = Not _isDraggingPad
                ' The selected pad is read by the index in _previousY; an index outside the list
                ' throws and is reported by the Catch.
                padCls = CType(partObj.multipleDevice.padArray.padArrayList.Item(_previousY), PadClass)
                If _isDraggingPad Then
                    If PortNameXTextBox.Text = "" Then
                        _clipBoardPad.portName = InputBox("Please Enter port name")
                    Else
                        _clipBoardPad.portName = PortNameXTextBox.Text
                    End If
                    ' On entering the mode, the port name goes both to the template pad and to the
                    ' selected pad in the working array.
                    padCls.portName = _clipBoardPad.portName
                End If
                If _isDraggingPad Then
                    ' Saves the mode label so that leaving the mode can restore it.
                    _savedModeText = ModeToolStripLabel.Text
                    ModeToolStripLabel.Text = "New Port "
                Else
                    ModeToolStripLabel.Text = _savedModeText
                    ' On leaving, the X and Y boxes show the pad's port-name position.
                    ' PortNameXTextBox then holds the X value, which the next entry into the mode
                    ' reads as the port name unless it is edited.
                    PortNameXTextBox.Text = padCls.portNamePos.X
                    PortNameYTextBox.Text = padCls.portNamePos.Y
                End If
                PictureBox1.Refresh()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("NewText", ex)
        End Try
    End Sub

    Private Sub SortTree(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SortButton.Click
        ' TreeView.Sort orders nodes alphabetically by their text at every level.
        TreeView1.Sort()
    End Sub

    Private Sub GoToPreviousPad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripButton.Click
        Try
            ' Steps back and clamps at 0, so undo at index 0 reloads entry 0. With an empty
            ' history nothing loads.
            _historyIndex = _historyIndex - 1


            If _historyIndex < 0 Then
                _historyIndex = 0
            End If

            If _historyList.Count > 0 Then
                ' Loads a clone so that edits after undo do not alter the stored history entry.
                ' The origin follows the entry, just as a tree load does.
                partObj.multipleDevice.padArray = CType(CType(_historyList.Item(_historyIndex), PadArrayListClass).Clone, PadArrayListClass)
                Frmmain.origin.X = partObj.multipleDevice.padArray.origin.X
                Frmmain.origin.Y = partObj.multipleDevice.padArray.origin.Y
                PictureBox1.Refresh()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("UndoToolStripButton_Click", ex)
        End Try
    End Sub

    Private Sub GoToNextPad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripButton.Click
        Try
            _historyIndex = _historyIndex + 1

            ' Clamps at the last entry. For example, with 3 entries, index 2 becomes 3 and is
            ' clamped back to 2. With no entries the index becomes -1, and the Count test below
            ' keeps Item from being read.
            If _historyIndex > _historyList.Count - 1 Then
                _historyIndex = _historyList.Count - 1
            End If
            If _historyList.Count > 0 Then
                partObj.multipleDevice.padArray = CType(CType(_historyList.Item(_historyIndex), PadArrayListClass).Clone, PadArrayListClass)
                Frmmain.origin.X = partObj.multipleDevice.padArray.origin.X
                Frmmain.origin.Y = partObj.multipleDevice.padArray.origin.Y
                PictureBox1.Refresh()

            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("RedoToolStripButton_Click", ex)
        End Try
    End Sub

    Private Sub OnLoadLibraryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        ' Forwards to OnResetClick; the menu item's name and this handler's name do not match the
        ' action taken.
        OnResetClick(sender, e)
    End Sub

    Private Sub OnSavePadClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem1.Click
        ' Forwards to OnOpenLibraryClick.
        OnOpenLibraryClick(sender, e)
    End Sub

    Private Sub OnRefreshTreeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem1.Click
        ' Forwards to OnSaveLibraryClick.
        OnSaveLibraryClick(sender, e)
    End Sub

    Private Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub OnPreviousClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        GoToPreviousPad(sender, e)
    End Sub

    Private Sub OnNextClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        GoToNextPad(sender, e)
    End Sub

    Private Sub StartCut(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripButton.Click
        ' Only records cut mode and turns the cursor off; no pads are moved here. StartCopy
        ' differs only in the copyCut value.
        copyCut = Frmmain.CopyCutEnum.cut
        _isCutOrCopyPending = True
        _cursorMode = Frmmain.cursorEnum.off
        ModeToolStripLabel.Text = "Selected Port"
    End Sub

    Private Sub StartCopy(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        copyCut = Frmmain.CopyCutEnum.copy
        _isCutOrCopyPending = True
        _cursorMode = Frmmain.cursorEnum.off
        ModeToolStripLabel.Text = "Selected Port"
    End Sub

    Private Sub PasteClipboardPads(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripButton.Click
        Try
            Dim PadCls As PadClass
            Dim mOrigin As Point
            ' The first clipboard pad is the anchor. With an empty clipboard this throws, and
            ' copyCut is not set to paste.
            PadCls = CType(clipBoardPadArray.padArrayList.Item(0), PadClass) 'This is the first pad in the Array
            ' mOrigin is the anchor's screen position. Y is flipped against the picture height
            ' because screen Y grows downward. Point fields are Integer, so fractional results are
            ' rounded.
            mOrigin.X = (PadCls.rectangle.X + Frmmain.origin.X) * footScale
            mOrigin.Y = PictureBox1.Height - (PadCls.rectangle.Y + Frmmain.origin.Y) * footScale
            For i As Integer = 0 To clipBoardPadArray.padArrayList.Count - 1
                PadCls = CType(clipBoardPadArray.padArrayList.Item(i), PadClass)
                ' Each offset is the pad's screen position minus the anchor's, shifted by half the
                ' pad width. For example, with footScale 2, origin (10,10), a height of 400 and an
                ' anchor at (0,0) of width 4, mOrigin is (20,380), and the anchor's own offset is
                ' (8*2-20, 400-12*2-380) = (-4,-4).
                PadCls.rectangleOffset.X = (PadCls.rectangle.X + Frmmain.origin.X - (PadCls.rectangle.Width / 2)) * footScale - CInt(mOrigin.X)
                ' The Y offset adds half of Width, not Height, and this is applied the same way to
                ' all three points.
                PadCls.rectangleOffset.Y = (PictureBox1.Height - ((PadCls.rectangle.Y + Frmmain.origin.Y + (PadCls.rectangle.Width / 2)) * footScale)) - CInt(mOrigin.Y)
                PadCls.portNamePosOffset.X = (PadCls.portNamePos.X + Frmmain.origin.X - (PadCls.rectangle.Width / 2)) * footScale - CInt(mOrigin.X)
                PadCls.portNamePosOffset.Y = (PictureBox1.Height - ((PadCls.portNamePos.Y + Frmmain.origin.Y + (PadCls.rectangle.Width / 2)) * footScale)) - CInt(mOrigin.Y)
                PadCls.connectionPointOffset.X = (PadCls.connectionPoint.X + Frmmain.origin.X - (PadCls.rectangle.Width / 2)) * footScale - CInt(mOrigin.X)
                PadCls.connectionPointOffset.Y = (PictureBox1.Height - ((PadCls.connectionPoint.Y + Frmmain.origin.Y + (PadCls.rectangle.Width / 2)) * footScale)) - CInt(mOrigin.Y)
                clipBoardPadArray.padArrayList.Item(i) = PadCls

            Next
            ' Marks the clipboard as pasted, which CycleCrossPosition checks to update every
            ' clipboard pad.
            copyCut = Frmmain.CopyCutEnum.paste

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("PasteToolStripButton_Click", ex)
        End Try
    End Sub


    Private Sub OnWidthKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles WidthTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The box text converts implicitly to the field's type when Enter is pressed. Testing
            ' KeyCode means Enter with modifiers also commits the value.
            _clipBoardPad.rectangle.Width = WidthTextBox.Text
            e.SuppressKeyPress = True
            PictureBox1.Refresh()
        End If
    End Sub

    Private Sub OnHeightKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles HeightTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Same pattern as the width box: Enter commits the text to the template pad and
            ' repaints.
            _clipBoardPad.rectangle.Height = HeightTextBox.Text
            e.SuppressKeyPress = True
            PictureBox1.Refresh()
        End If

    End Sub

    Private Sub OnNodeNumberKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumberTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Only the template pad's node number changes; pads already in the working array are
            ' not touched.
            _clipBoardPad.nodeNumber = NumberTextBox.Text
            e.SuppressKeyPress = True
            PictureBox1.Refresh()
        End If

    End Sub

    Private Sub OnPortNameKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PortNameXTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Sets only the template pad's name; TogglePortMode is what copies a name onto the
            ' selected pad.
            _clipBoardPad.portName = PortNameXTextBox.Text
            e.SuppressKeyPress = True
            PictureBox1.Refresh()
        End If
    End Sub
End Class
End Namespace

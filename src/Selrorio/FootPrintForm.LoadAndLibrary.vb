' Sets up the footprint editor form and manages its footprint library file. On load it clones the
' main form's current part. It then either resets that part to a single empty device with a root
' tree node, or keeps its pads and calls SetUpPart. Next it resets view and undo state and fills
' TreeView1 from the library file named by Frmmain's path and library name. Open and Save switch
' that library through file dialogs and store the chosen folder and name back on Frmmain, so the
' next load reads the same file. The circle and rectangle tools prime _clipBoardPad as the
' template for the next pad and switch the cursor mode on.
Option Compare Text

Imports System.IO
Imports PartLayout

Namespace Selrorio
Partial Public Class FootPrintForm
    Inherits System.Windows.Forms.Form

    'Declare partOjectClass
    'Declare current device number(used for next pads for multipledevice of partObj)

    'add "addedFlag" to avoid add Footprint twice.

    Private Sub InitializeFootPrint(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any exception during the load, including an unreadable library file, is caught and
        ' reported through ChartUtilities, so the form still opens.
        Try
            Dim triNode As New TreeNode

            partObj = New partObjectClass
            BoardOperations.InitPartDefaults(partObj.part, Frmmain.currentpartObject.part.prefixLetter)
            ' partObj ends up as the clone of the main form's current part; the object created and
            ' defaulted on the two lines above is replaced.
            partObj = Frmmain.currentpartObject.Clone

            convertDeviceflag = False
            ValueTextBox.Enabled = False
            CouplingFactor1TextBox.Enabled = False
            CouplingFactor2TextBox.Enabled = False
            CouplingFactor3TextBox.Enabled = False

            'initia a tree node for pad array object
            If addedFlag = False Then
                'Set part object array = 0
                partObj.multipleDevice.padArray.padArrayList.Clear()
                ' When no footprint is attached yet, the part is reset to one empty device: pad,
                ' part and device lists cleared, defaults reapplied, device number 0 copied onto
                ' the part, and no footprint link.
                partObj.multipleDevice.partArray.Clear()
                partObj.multipleDevice.deviceArray.Clear()
                BoardOperations.InitPartDefaults(partObj.part, Frmmain.currentpartObject.part.prefixLetter)
                partObj.part.partType = Frmmain.Devicee
                partObj.multipleDevice.drawFootPrintFlag = True
                partObj.multipleDevice.deviceNumber = 0
                partObj.part.deviceNumber = partObj.multipleDevice.deviceNumber
                partObj.part.drawFootPrintFlag = partObj.multipleDevice.drawFootPrintFlag
                partObj.part.footPrintLink = 0
                currentDeviceNumber = 0
                partObj.multipleDevice.padArray.name = ""
                triNode.Text = RootPath
                ' The root node's Tag refers to the pad array being edited, so the root of
                ' TreeView1 stands for this footprint.
                triNode.Tag = partObj.multipleDevice.padArray
                Dim Index As Integer
                Index = TreeView1.Nodes.Add(triNode)
                ' A port count that is not a number becomes 0 through ParseIntOrZero.
                partObj.multipleDevice.padArray.numberOfPorts = BoardOperations.ParseIntOrZero(NumberOfPortsTextBox.Text)
                DeviceToolStripMenuItem.Checked = True
                IdealTransformerToolStripMenuItem.Checked = False
                MutualInductorsToolStripMenuItem.Checked = False

            Else
                ' With addedFlag set, the reset above is skipped, so the pad lists cloned from the
                ' main part stay in place.
                SetUpPart()
            End If

            ' View, cursor, drag and undo state are reset on every load and on New; _historyIndex
            ' of -1 with an empty list means there is nothing to undo.
            footScale = 100
            _hasHitPad = False
            _rotation = 0
            _cursorMode = Frmmain.cursorEnum.off
            ModeToolStripLabel.Text = ResourceStrings.GetString(30276)
            _crossPosition = Frmmain.CrossPostionEnum.none
            CrossPositionToolStripLabel.Text = ResourceStrings.GetString(11660)
            copyCut = Frmmain.CopyCutEnum.none
            _drawPending = False
            _isDraggingPad = False
            _deviceCount = 1
            zoom = 1
            _lastNodeNumber = 0
            _historyIndex = -1
            _historyList.Clear()

            ' With footScale 100 the origin is 300 / 100 = 3 on both axes, and the pad array takes
            ' the same origin.
            Frmmain.origin.X = 300 / footScale
            Frmmain.origin.Y = 300 / footScale
            partObj.multipleDevice.padArray.origin = Frmmain.origin
            PictureBoxResize()

            ' OnResetClick sets _isCursorVisible to True around its call, so a reset neither
            ' reloads the library nor shows the missing-file message. Path and name are joined
            ' directly, which is why both file handlers store footPrintPath with its trailing
            ' separator string.
            If System.IO.File.Exists(Frmmain.footPrintPath & Frmmain.footPrintLibraryName) And Not _isCursorVisible Then
                Dim footprintstream As Stream = Nothing
                Dim footprintstreamreader As StreamReader = Nothing
                Frmmain.footPrintFileExitsFlag = True
                Try
                    footprintstream = New FileStream(Frmmain.footPrintPath & Frmmain.footPrintLibraryName, FileMode.Open, FileAccess.Read)
                    footprintstreamreader = New StreamReader(footprintstream)

                    LibraryNameTextBox.Text = Frmmain.footPrintLibraryName
                    'Set up tree view for Gasket mode foot pints
                    FootprintTools.LoadTreeFromFile(footprintstreamreader, TreeView1)
                Finally
                    ' The reader is closed before its stream. Both checks are needed because
                    ' either constructor may have thrown.
                    If footprintstreamreader IsNot Nothing Then footprintstreamreader.Close()
                    If footprintstream IsNot Nothing Then footprintstream.Close()
                End Try
                TreeView1.ExpandAll()

                If addedFlag Then
                    ' Only when a footprint was already attached is its name looked up, so that
                    ' node is selected and its name shown.
                    SearchTreeView(TreeView1.Nodes(0))
                End If
            ElseIf Not _isCursorVisible Then
                Dim dr As DialogResult = MessageBox.Show(ResourceStrings.GetString(30297))
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(30346), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first search below node for a child whose text equals the pad array name; Option
    ''' Compare Text makes the match ignore case. Each child's subtree is searched before its next
    ''' sibling, and node itself is never compared. The first hit is selected and stops every level.
    ''' Returns False when node has no children or nothing matches.
    ''' </summary>
    Public Function SearchTreeView(ByVal node As TreeNode) As Boolean

        Dim Flag As Boolean
        Dim i As Integer
        Dim nodeclick As TreeNode
        For i = 0 To node.Nodes.Count - 1
            nodeclick = node.Nodes(i)
            If nodeclick.Text = Me.partObj.multipleDevice.padArray.name Then
                TreeView1.SelectedNode = nodeclick
                FootPrintNameTextBox.Text = partObj.multipleDevice.padArray.name
                Flag = True
                Exit For
            End If
            Flag = SearchTreeView(nodeclick)
            If Flag Then
                Exit For
            End If
        Next
        Return Flag
    End Function

    ''' <summary>
    ''' Both tree handlers are empty, so expanding and collapsing go ahead unchanged.
    ''' </summary>
    Private Sub OnTreeBeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse

    End Sub

    Private Sub OnTreeBeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand

    End Sub

    Private Sub OnResetClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripButton.Click
        Try
            _isCursorVisible = True
            ' Reruns the whole load to start a new footprint, with the flag set so the library
            ' file is not read again.
            InitializeFootPrint(sender, e)
            _isCursorVisible = False
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(30355), ex)
        End Try
    End Sub

    Private Sub OnOpenLibraryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        OpenFileDialog1.Title = ResourceStrings.GetString(30364)
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Dim footprintstream As Stream = Nothing
                Dim footprintstreamreader As StreamReader = Nothing
                Try

                footprintstream = New FileStream(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read)
                footprintstreamreader = New StreamReader(footprintstream)

                ' Find where the library name begins
                Dim occurrence As Integer = InStrRev(OpenFileDialog1.FileName, ResourceStrings.GetString(30409))
                ' InStrRev gives the 1-based position of the last separator, so Left keeps the
                ' folder including it. For a 20-character name whose last separator is at 12, the
                ' first 12 characters are kept. With no separator it returns 0 and the path
                ' becomes empty.
                Frmmain.footPrintPath = Strings.Left(OpenFileDialog1.FileName, occurrence)
                Frmmain.footPrintLibraryName = System.IO.Path.GetFileName(OpenFileDialog1.FileName)
                LibraryNameTextBox.Text = Frmmain.footPrintLibraryName
                ' footPrintPath and the name are updated before loading, so they change even if
                ' reading the tree throws.
                FootprintTools.LoadTreeFromFile(footprintstreamreader, TreeView1)
                Finally
                    If footprintstreamreader IsNot Nothing Then footprintstreamreader.Close()
                    If footprintstream IsNot Nothing Then footprintstream.Close()
                End Try

            Catch ex As Exception
                ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(30412), ex)
            End Try
        End If
    End Sub

    Private Sub OnSaveLibraryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        SaveFileDialog1.Title = ResourceStrings.GetString(30421)
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Dim footprintstream As Stream = Nothing
                Dim footprintstreamwriter As StreamWriter = Nothing
                Try

                ' FileMode.Create overwrites an existing library of the same name.
                footprintstream = New FileStream(SaveFileDialog1.FileName, FileMode.Create, FileAccess.Write)
                footprintstreamwriter = New StreamWriter(footprintstream)

                ' The same separator string is appended as in the open handler, so load's
                ' path-plus-name joins back to this file. The text box shows the full path here,
                ' whereas open shows only the file name.
                Frmmain.footPrintPath = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(SaveFileDialog1.FileName)) & ResourceStrings.GetString(30409)
                Frmmain.footPrintLibraryName = System.IO.Path.GetFileName(SaveFileDialog1.FileName)
                LibraryNameTextBox.Text = SaveFileDialog1.FileName

                'Save current footprint mode to treeview
                FootprintTools.SaveTreeLine(footprintstreamwriter, TreeView1.Nodes, _defaultCaption)

                Finally
                    If footprintstreamwriter IsNot Nothing Then footprintstreamwriter.Close()
                    If footprintstream IsNot Nothing Then footprintstream.Close()
                End Try

            Catch ex As Exception
                ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(30466), ex)
            End Try

        End If
    End Sub

    Private Sub OnCircleToolClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CircularPadToolStripButton.Click
        ' Primes _clipBoardPad as the template for the next circular pad. It sits at the last
        ' mouse position, and its size comes from the width and height boxes (0 when not a
        ' number). It starts unselected with the current cross position, and the cursor mode is
        ' turned on.
        _drawType = Frmmain.DrawTypeEnum.circle
        WidthLabel.Text = ResourceStrings.GetString(30475)
        HeightLabel.Text = ResourceStrings.GetString(30510)
        _clipBoardPad.drawtype = _drawType
        _clipBoardPad.rectangle.X = mousePos.X
        _clipBoardPad.rectangle.Y = mousePos.Y
        _clipBoardPad.rectangle.Width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text)
        _clipBoardPad.rectangle.Height = BoardOperations.ParseFloatOrZero(HeightTextBox.Text)
        _clipBoardPad.selectedPadFlag = False
        _clipBoardPad.crossPosition = _crossPosition
        _cursorMode = Frmmain.cursorEnum.[On]
        PadTypeLabel.Text = ResourceStrings.GetString(30545)
        _drawPending = False
    End Sub

    Private Sub OnRectangleToolClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SquarePadToolStripButton.Click
        ' Unlike the circle tool, any pad selection in partObj is cleared first; otherwise the
        ' rectangle template is set up the same way with its own labels.
        FootprintTools.ClearPadSelection(partObj)
        _drawType = Frmmain.DrawTypeEnum.rectangle
        WidthLabel.Text = ResourceStrings.GetString(12070)
        HeightLabel.Text = ResourceStrings.GetString(16661)
        _clipBoardPad.drawtype = _drawType
        _clipBoardPad.rectangle.X = mousePos.X
        _clipBoardPad.rectangle.Y = mousePos.Y
        _clipBoardPad.rectangle.Width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text)
        _clipBoardPad.rectangle.Height = BoardOperations.ParseFloatOrZero(HeightTextBox.Text)
        _clipBoardPad.selectedPadFlag = False
        _clipBoardPad.crossPosition = _crossPosition
        _cursorMode = Frmmain.cursorEnum.[On]
        PadTypeLabel.Text = ResourceStrings.GetString(30558)
        _drawPending = False
    End Sub
End Class
End Namespace

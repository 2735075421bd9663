Imports System.IO
Imports System.Reflection
Imports PartLayout
Imports Selrorio

''' <summary>
''' The footprint editor (FootPrintForm) driven from the started program: Window menu, its own
''' toolbar, menus and buttons, mouse events on PictureBox1 and keys through ProcessCmdKey/KeyDown.
''' Positions: footScale 100, zoom 1 and origin (3, 3) after opening, so a click at pixel (x, y)
''' is the point (x / 100 - 3, (H - y) / 100 - 3) with H the picture height.
''' </summary>
<Collection("UI")>
Public Class FootprintTests
    ''' <summary>
    ''' Temporary folder shared by every test in the class; the GUID in "N" format keeps runs apart.
    ''' Editor and Dev both create it on demand, so either may run first.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "footprint-" & Guid.NewGuid().ToString("N"))
    Private Const Tol As Single = 0.0001

    ''' <summary>Closes any editor, starts an empty layout and opens a new editor from Window>Footprint.</summary>
    Private Shared Function Editor() As FootPrintForm
        ' Created here so a library path answered to a file dialog in the test already has an
        ' existing folder.
        Directory.CreateDirectory(Dir)
        Dim f As FootPrintForm = Nothing
        ' The delegate fills f from inside; f is read only after Ui.Run returns.
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   main.Show()
                   ' Only an editor that is still alive is closed. A fresh editor is made below,
                   ' so no test sees pads, tree nodes or history left by an earlier one.
                   If Not main.footPrintForm.IsDisposed Then main.footPrintForm.Close()
                   ' With no library path or name, the new editor finds no library file, so it
                   ' starts with a new root node and reports this once.
                   Frmmain.footPrintPath = Nothing
                   Frmmain.footPrintLibraryName = Nothing
                   ' A saved state keeps New from first asking to save the board, so no extra box
                   ' appears before the editor's own.
                   Frmmain.savedFlag = True
                   ' New clears the layout before the editor opens. Window>Footprint then creates
                   ' the form that main.footPrintForm holds.
                   main.NewToolStripMenuItem.PerformClick()
                   main.FootprintToolStripMenuItem.PerformClick()
                   f = main.footPrintForm
               End Sub)
        Return f
    End Function

    ''' <summary>Answers the modal boxes in turn: file dialogs and input boxes take the next text, other boxes their first button.</summary>
    Private Shared Function Answers(ParamArray texts() As String) As Action(Of Form)
        ' Texts are used in the order the boxes ask for them. A file dialog or input box that
        ' appears after the queue is empty makes Dequeue throw InvalidOperationException.
        Dim queue As New Queue(Of String)(texts)
        ' Records the time each file dialog was first met, keyed by the dialog form itself.
        Dim seen As New Dictionary(Of Form, Date)
        Return Sub(box)
                   ' A file dialog is recognised by its editable combo box, the file name field,
                   ' and an input box by its text box. A dialog that has both is treated as a file
                   ' dialog.
                   Dim fileName = Ui.FindAll(Of ComboBox)(box).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   Dim input = Ui.FindAll(Of TextBox)(box).FirstOrDefault()
                   If fileName IsNot Nothing Then
                       ' Mono's file dialog fills its list after showing; it is answered once that is done.
                       If Not seen.ContainsKey(box) Then seen(box) = Now
                       ' Returning leaves the dialog open and unanswered. It is answered only when
                       ' a call comes at least 800 ms after the dialog was first seen.
                       If (Now - seen(box)).TotalMilliseconds < 800 Then Return
                       ' The entry is dropped, so a later dialog that reuses the same form object
                       ' waits its 800 ms again.
                       seen.Remove(box)
                       fileName.Text = queue.Dequeue()
                       ' Presses whichever of Save or Open the dialog shows. The text typed above
                       ' is the full path, so the dialog's current folder plays no part.
                       Ui.FindAll(Of Button)(box).First(Function(b) b.Text = "Save" Or b.Text = "Open").PerformClick()
                   ElseIf input IsNot Nothing Then
                       ' Input boxes, such as the footprint name or port name questions, take the
                       ' next queued text and are then closed with their first button.
                       input.Text = queue.Dequeue()
                       Ui.PressFirstButton(box)
                   Else
                       ' Message boxes consume no text, so their place in the order need not be
                       ' reserved in the answer list.
                       Ui.PressFirstButton(box)
                   End If
               End Sub
    End Function

    Private Shared Sub Mouse(ByVal c As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer, ByVal b As MouseButtons)
        ' Calls the control's protected On… method by reflection with one click and no wheel
        ' delta, so the form's handlers run as for a real mouse event. The name must be that of a
        ' method with a single overload, or GetMethod throws AmbiguousMatchException.
        GetType(Control).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New MouseEventArgs(b, 1, x, y, 0)})
    End Sub

    ''' <summary>Moves the mouse to the point on the control and clicks there, as a user does.</summary>
    Private Shared Sub Click(ByVal c As Control, ByVal x As Integer, ByVal y As Integer, Optional ByVal b As MouseButtons = MouseButtons.Left)
        ' The move comes first because the editor tracks the cursor position from mouse moves. A
        ' click with no move before it could act at a stale point.
        Mouse(c, "OnMouseMove", x, y, MouseButtons.None)
        Mouse(c, "OnMouseClick", x, y, b)
    End Sub

    Private Shared Sub KeyIn(ByVal f As Form, ByVal key As Keys)
        ' &H100 is the Windows WM_KEYDOWN message, which ProcessCmdKey receives for a key pressed
        ' at form level.
        Dim m As New Message() With {.Msg = &H100}
        ' ProcessCmdKey is protected, so it is reached by reflection. This is the path the
        ' editor's shortcut keys such as Tab and P take, before any control's KeyDown.
        GetType(FootPrintForm).GetMethod("ProcessCmdKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, {m, key})
    End Sub

    Private Shared Sub KeyDown(ByVal c As Control, ByVal key As Keys)
        ' Raises the KeyDown event of the given control, or of the form itself, as typing there
        ' would.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New KeyEventArgs(key)})
    End Sub

    Private Shared Function Pads(ByVal f As FootPrintForm) As List(Of PadClass)
        ' Returns the pads of the footprint now in the editor, in their list order. ToList gives a
        ' new list, so pads added or removed later are not reflected in it.
        Return f.partObj.multipleDevice.padArray.padArrayList.Cast(Of PadClass)().ToList()
    End Function

    ''' <summary>Places a pad of the given tool and size at pixel (x, y), the cursor being switched on by the tool.</summary>
    Private Shared Sub PlacePad(ByVal f As FootPrintForm, ByVal tool As ToolStripButton, ByVal w As String, ByVal h As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal port As String = "Port")
        ' The size and port name boxes are filled before the tool button is pressed, and the click
        ' comes last. Example: a 1 x 0.5 circle at pixel (400, 300) has centre x 400 / 100 - 3 =
        ' 1, and a rectangle left edge of 1 - 0.5 = 0.5.
        f.WidthTextBox.Text = w
        f.HeightTextBox.Text = h
        f.PortNameComboBox.Text = port
        tool.PerformClick()
        Click(f.PictureBox1, x, y)
    End Sub

    Private Shared Sub AssertRect(ByVal p As PadClass, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single)
        ' Each side is rounded to 4 decimal places before it is compared, which absorbs Single
        ' rounding from the pixel-to-unit conversion.
        Assert.Equal(x, p.rectangle.X, 4)
        Assert.Equal(y, p.rectangle.Y, 4)
        Assert.Equal(w, p.rectangle.Width, 4)
        Assert.Equal(h, p.rectangle.Height, 4)
    End Sub

    Private Shared Function Dev(ByVal name As String, ParamArray lines() As String) As String
        ' Writes the given lines as a file under Dir and returns its full path, which is then
        ' passed to Answers as a file dialog reply.
        Dim file = Path.Combine(Dir, name)
        ' Creating the folder here lets device files be written before Editor has run.
        Directory.CreateDirectory(Dir)
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>A two-port file (3 points, GHz) and a four-port file (2 points, each row on four lines).</summary>
    Private Shared Function TwoPort() As String
        ' The option line is Touchstone-style: GHz, S-parameters as real and imaginary parts, 50
        ' ohm reference. Each row is a frequency plus four complex values. The test reads 3 rows
        ' back as noOfPoints 2, and point index 2 as 3.0E+9 Hz.
        Return Dev("amp.tdp", "! GHZ S RI R 50", "1.0 0.1 0.2 0.3 0.4 0.5 0.6 0.7 0.8", "2.0 0.1 0.2 0.3 0.4 0.5 0.6 0.7 0.8", "3.0 0.1 0.2 0.3 0.4 0.5 0.6 0.7 0.8")
    End Function
    Private Shared Function FourPort() As String
        ' One line holds four complex values, so four lines make the sixteen of a four-port at one
        ' frequency. Only the first line of each point begins with the frequency.
        Dim row = "0.1 0.2 0.3 0.4 0.5 0.6 0.7 0.8"
        Return Dev("fet.fou", "! GHZ S RI R 50", " 1.0 " & row, row, row, row, " 2.0 " & row, row, row, row)
    End Function

    <Fact>
    Public Sub OpensFromWindowMenuAndPartsWindowAndQuits()
        ' Editor opens the footprint editor with no library file, which yields the single box
        ' asserted below.
        Dim f = Editor()
        ' No library file: the editor says so once and starts with the root node of a new library.
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.True(f.Visible)
                   Assert.Equal("33873", f.TreeView1.Nodes(0).Text)
                   ' footScale 100 and origin (3, 3) are the values the class summary's
                   ' pixel-to-point formula rests on. Every pixel position in these tests relies
                   ' on them.
                   Assert.Equal(100, FootPrintForm.footScale)
                   Assert.Equal(New PointF(3, 3), Frmmain.origin)
                   ' Quit disposes the form, not only hiding it, so the second route below builds
                   ' a new editor.
                   f.QuitToolStripMenuItem2.PerformClick()
                   Assert.True(f.IsDisposed)
                   Dim main = AppAccessors.Forms.MainForm
                   main.PartsWindowToolStripMenuItem.PerformClick()
                   ' The second route into the editor goes through the Parts window's FootPrint
                   ' button. The test expects addedFlag to be set on that route.
                   main.partsFrm.FootPrintButton.PerformClick()
                   Assert.True(main.footPrintForm.Visible)
                   Assert.True(main.footPrintForm.addedFlag)
                   main.footPrintForm.Close()
                   main.partsFrm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub LibrarySavedAndOpenedAgainGivesBackTheSameFootprints()
        Dim f = Editor()
        ' file2 is written from the library read back out of file1, so equal texts show that a
        ' save-open-save round trip writes the same data.
        Dim file1 = Path.Combine(Dir, "lib1.txt"), file2 = Path.Combine(Dir, "lib2.txt")
        ' The pad lists stored in the tree node tags before saving, kept for a field-by-field
        ' comparison after reopening.
        Dim stored As New List(Of PadArrayListClass)
        Ui.Run(Sub()
                   PlacePad(f, f.CircularPadToolStripButton, "1", "0.5", 400, 300, "input")
                   PlacePad(f, f.SquarePadToolStripButton, "2", "1", 500, 300, "output")
                   f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
                   ' The root is selected so the footprint is stored under it. With no name typed,
                   ' Save asks for one, and the first answer, "101", is used.
                   f.SaveButton.PerformClick()
                   ' Second footprint: the circle picked up with a right click leaves the square.
                   f.CursorOffToolStripButton.PerformClick()
                   ' With the cursor off, a right click picks up the circle at (400, 300). That
                   ' leaves only the square, so the two stored footprints have 2 pads and 1 pad.
                   Click(f.PictureBox1, 400, 300, MouseButtons.Right)
                   ' The name is typed here, so this Save asks nothing and the answer list moves
                   ' on to the library file.
                   f.FootPrintNameTextBox.Text = "102"
                   f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
                   f.SaveButton.PerformClick()
                   For Each n As TreeNode In f.TreeView1.Nodes(0).Nodes
                       stored.Add(CType(n.Tag, PadArrayListClass))
                   Next
                   ' The toolbar Save writes the whole library and takes file1 from the file
                   ' dialog.
                   f.SaveToolStripButton.PerformClick()
               End Sub, Answers("101", file1))
        Assert.Equal({2, 1}, stored.Select(Function(s) s.padArrayList.Count).ToArray())
        Dim lines = IO.File.ReadAllLines(file1)
        ' Only the first eight lines are fixed here. The pad data after them is checked by reading
        ' the file back and comparing the tree contents.
        Assert.Equal({"33873", "1", "Directory", "0", "0", "33873", "2", "File"}, lines.Take(8).ToArray())
        Ui.Run(Sub()
                   ' New must empty the editor's footprint; the Open menu item then asks for
                   ' file1.
                   f.NewToolStripMenuItem.PerformClick()
                   Assert.Empty(Pads(f))
                   f.OpenToolStripMenuItem1.PerformClick()
               End Sub, Answers(file1))
        Ui.Run(Sub()
                   Dim root = f.TreeView1.Nodes(0)
                   Assert.Equal("33873", root.Text)
                   Assert.Equal({"101", "102"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
                   For i = 0 To 1
                       Dim back = CType(root.Nodes(i).Tag, PadArrayListClass)
                       ' The comparison covers origin, pad count, rectangles, draw type, names,
                       ' node and device numbers, cross position, the connection point's Y and the
                       ' port name's X.
                       Assert.Equal(stored(i).origin, back.origin)
                       Assert.Equal(stored(i).padArrayList.Count, back.padArrayList.Count)
                       For j = 0 To back.padArrayList.Count - 1
                           Dim a = CType(stored(i).padArrayList(j), PadClass), b = CType(back.padArrayList(j), PadClass)
                           AssertRect(b, a.rectangle.X, a.rectangle.Y, a.rectangle.Width, a.rectangle.Height)
                           Assert.Equal(a.drawtype, b.drawtype)
                           Assert.Equal({a.portName, a.name, CStr(a.nodeNumber), CStr(a.deviceNumber), CStr(a.crossPosition)}, {b.portName, b.name, CStr(b.nodeNumber), CStr(b.deviceNumber), CStr(b.crossPosition)})
                           Assert.Equal(a.connectionPoint.Y, b.connectionPoint.Y, 4)
                           Assert.Equal(a.portNamePos.X, b.portNamePos.X, 4)
                       Next
                   Next
                   f.TreeView1.SelectedNode = root.Nodes(0)
                   ' Load copies the selected tree footprint into the editor and puts its node
                   ' text in the name box.
                   f.LoadButton.PerformClick()
                   Assert.Equal("101", f.FootPrintNameTextBox.Text)
                   Assert.Equal({"input", "output"}, Pads(f).Select(Function(p) p.portName).ToArray())
                   ' The circle pad read back is painted in its ring (a circle on layer 0 is not).
                   Assert.NotEqual(f.PictureBox1.BackColor.ToArgb(), WindowsSteps.PaintedPixel(f.PictureBox1, 365, 300).ToArgb())
                   ' The Save item of this menu asks for a new file name, answered with file2.
                   f.SaveToolStripMenuItem1.PerformClick()
               End Sub, Answers(file2))
        Assert.Equal(IO.File.ReadAllText(file1), IO.File.ReadAllText(file2))
        ' Opening with a library file, as the settings file names it at start.
        Ui.Run(Sub()
                   f.Close()
                   ' Path and bare name are set before the menu click, so the new editor loads
                   ' lib1.txt at start, as with values taken from the settings file.
                   Frmmain.footPrintPath = Dir & Path.DirectorySeparatorChar
                   Frmmain.footPrintLibraryName = "lib1.txt"
                   AppAccessors.Forms.MainForm.FootprintToolStripMenuItem.PerformClick()
                   f = AppAccessors.Forms.MainForm.footPrintForm
                   Assert.Equal("lib1.txt", f.LibraryNameTextBox.Text)
                   Assert.Equal(2, f.TreeView1.Nodes(0).Nodes.Count)
                   ' The path is reset at once, so it cannot carry into a later Editor call within
                   ' this delegate.
                   Frmmain.footPrintPath = Nothing
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    <Fact>
    Public Sub TreeRootStoreRemoveAndSort()
        Dim f = Editor()
        Ui.Run(Sub()
                   ' With the library name box empty, New library asks for a name. "RES" then
                   ' becomes both the root text and the box text.
                   f.LibraryNameTextBox.Text = ""
                   f.NewLibraryButton.PerformClick()
                   f.FootPrintNameTextBox.Text = "B2"
                   f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
                   f.SaveButton.PerformClick()
                   ' An empty name makes Save ask for one, answered "A1". So B2 is stored first
                   ' and A1 second.
                   f.FootPrintNameTextBox.Text = ""
                   f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
                   f.SaveButton.PerformClick()
               End Sub, Answers("RES", "A1"))
        Ui.Run(Sub()
                   Dim root = f.TreeView1.Nodes(0)
                   Assert.Equal({"RES", "RES"}, {root.Text, f.LibraryNameTextBox.Text})
                   ' Sort orders the children by text, putting A1 before B2 though A1 was saved
                   ' last.
                   f.SortButton.PerformClick()
                   Assert.Equal({"A1", "B2"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray())
                   f.TreeView1.SelectedNode = root.Nodes(0)
                   f.RemoveButton.PerformClick()
                   Assert.Equal("B2", root.Nodes(0).Text)
                   Assert.Equal(1, root.Nodes.Count)
                   f.TreeView1.SelectedNode = Nothing
                   ' With no node selected, Remove removes nothing. The main window's info box
                   ' then shows a message naming RemoveButton_Click.
                   f.RemoveButton.PerformClick()
                   Assert.Equal(1, root.Nodes.Count)
                   Assert.Contains("RemoveButton_Click", AppAccessors.Forms.MainForm.InfoTextBox.Text)
                   ' The name box: a click clears the hint, Enter moves on to Save.
                   f.FootPrintNameTextBox.Text = "Enter 3 digit Number"
                   GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f.FootPrintNameTextBox, {EventArgs.Empty})
                   Assert.Equal("", f.FootPrintNameTextBox.Text)
                   ' Enter in the name box moves focus to Save rather than saving.
                   KeyDown(f.FootPrintNameTextBox, Keys.Enter)
                   Assert.Same(f.SaveButton, f.ActiveControl)
               End Sub)
        Assert.Single(Ui.Boxes)
    End Sub

    <Fact>
    Public Sub PadsArePlacedSelectedMovedAndRemovedWithTheMouse()
        Dim f = Editor()
        Ui.Run(Sub()
                   ' Pixel y grows downward while footprint y grows upward, so each expected y is
                   ' worked from the picture height h.
                   Dim h = f.PictureBox1.Height
                   PlacePad(f, f.CircularPadToolStripButton, "1", "0.5", 400, 300)
                   PlacePad(f, f.SquarePadToolStripButton, "2", "1", 500, 300)
                   ' Circles are offset by half their width on both axes, rectangles by half each side.
                   AssertRect(Pads(f)(0), 0.5, (h - 300) / 100.0F - 3 + 0.5F, 1, 0.5)
                   ' Worked example: the 2 x 1 square at pixel 500 has centre x 2, so its left
                   ' edge is 2 - 1 = 1 and its top is the centre y plus 0.5.
                   AssertRect(Pads(f)(1), 1, (h - 300) / 100.0F - 3 + 0.5F, 2, 1)
                   ' Node numbers are given in placement order, starting at 1.
                   Assert.Equal({1, 2}, Pads(f).Select(Function(p) p.nodeNumber).ToArray())
                   ' The first placement had no footprint name, so the name box holds "123",
                   ' answered to its input box.
                   Assert.Equal("123", f.FootPrintNameTextBox.Text)
                   ' A right click with the cursor on turns the rectangle on the cursor.
                   Click(f.PictureBox1, 600, 500, MouseButtons.Right)
                   Assert.Equal(New SizeF(1, 2), FootPrintForm._clipBoardPad.rectangle.Size)
                   f.CursorOffToolStripButton.PerformClick()
                   Click(f.PictureBox1, 500, 300)
                   Assert.True(Pads(f)(1).selectedPadFlag)
                   ' The position boxes show the selected pad's centre: x = 500 / 100 - 3 = 2.
                   Assert.Equal(2.0F, CSng(f.XPositionTextBox.Text), 4)
                   Assert.Equal((h - 300) / 100.0F - 3, CSng(f.YPositionTextBox.Text), 4)
                   ' A right click picks the pad up; the next left click puts it down elsewhere.
                   Click(f.PictureBox1, 500, 300, MouseButtons.Right)
                   Assert.Single(Pads(f))
                   ' The picked-up pad is put down at pixel (200, 400): centre x -1, left edge -2.
                   ' It goes to the end of the pad list.
                   Click(f.PictureBox1, 200, 400)
                   Assert.Equal(2, Pads(f).Count)
                   AssertRect(Pads(f)(1), -2, (h - 400) / 100.0F - 3 + 0.5F, 2, 1)
                   ' A right click on the origin cross lets the origin follow the mouse; pads keep their place.
                   f.CursorOffToolStripButton.PerformClick()
                   ' Pixel (300, h - 300) is board point (0, 0), where the origin cross is drawn
                   ' after opening.
                   Click(f.PictureBox1, 300, h - 300, MouseButtons.Right)
                   Mouse(f.PictureBox1, "OnMouseMove", 350, h - 300, MouseButtons.None)
                   ' Moving to pixel 350 shifts the origin by 0.5, from 3 to 3.5. The circle's
                   ' left edge, 0.5 before, now reads 0.
                   Assert.Equal(3.5F, Frmmain.origin.X, 4)
                   Assert.Equal(0, Pads(f)(0).rectangle.X, 4)
               End Sub, Answers("123"))
        Assert.Single(Ui.Boxes)
    End Sub

    <Fact>
    Public Sub ConnectionPointPositionAndPortNameMode()
        Dim f = Editor()
        Ui.Run(Sub()
                   Dim labels As New List(Of String)
                   For i = 1 To 5
                       ' Each press steps the connection point through Top, Right, Bottom, Left
                       ' and None, and the orientation label changes with it.
                       f.ConnectionPointToolStripButton.PerformClick()
                       labels.Add(f.CrossPositionToolStripLabel.Text & "/" & f.OrientationLabel.Text)
                   Next
                   Assert.Equal({"Top/Vert", "Right/Hori", "Bottom/Vert", "Left/Hori", "None/Hori"}, labels.ToArray())
                   PlacePad(f, f.SquarePadToolStripButton, "2", "1", 400, 300)
                   f.CursorOffToolStripButton.PerformClick()
                   ' Without a selected pad the mode is refused with a message.
                   f.TextToolStripButton.PerformClick()
                   Assert.Equal("", f.ModeToolStripLabel.Text)
                   Click(f.PictureBox1, 400, 300)
                   ' The empty port name box makes the mode ask for a name, answered "input".
                   f.PortNameXTextBox.Text = ""
                   f.TextToolStripButton.PerformClick()
                   Assert.Equal("New Port ", f.ModeToolStripLabel.Text)
                   ' The label follows the mouse and is put down where the click is.
                   Click(f.PictureBox1, 420, 280)
                   Dim h = f.PictureBox1.Height
                   Assert.Equal("input", Pads(f)(0).portName)
                   Assert.Equal(1.2F, Pads(f)(0).portNamePos.X, 4)
                   Assert.Equal((h - 280) / 100.0F - 3, Pads(f)(0).portNamePos.Y, 4)
                   ' A second press leaves the mode. The X box then shows the stored label x, and
                   ' no pad drag is left active.
                   f.TextToolStripButton.PerformClick()
                   Assert.Equal(CStr(Pads(f)(0).portNamePos.X), f.PortNameXTextBox.Text)
                   Assert.False(f._isDraggingPad)
               End Sub, Answers("123", "input"))
        Assert.Equal(3, Ui.Boxes.Count)
    End Sub

    <Fact>
    Public Sub SelectedPadIsEditedWithUpdateAndEnter()
        Dim f = Editor()
        Ui.Run(Sub()
                   PlacePad(f, f.SquarePadToolStripButton, "2", "1", 400, 300)
                   f.CursorOffToolStripButton.PerformClick()
                   Click(f.PictureBox1, 400, 300)
                   ' The position boxes are read as the pad's centre, and the size boxes as width
                   ' and height.
                   f.XPositionTextBox.Text = "5" : f.YPositionTextBox.Text = "3"
                   f.WidthTextBox.Text = "2" : f.HeightTextBox.Text = "1"
                   f.DeviceNumberTextBox.Text = "1" : f.NumberTextBox.Text = "9"
                   f.NumberOfPortsTextBox.Text = "3"
                   f.UpdateButton.PerformClick()
                   ' The boxes hold the centre: centre (5, 3), size 2 x 1 gives corner (4, 3.5).
                   AssertRect(Pads(f)(0), 4, 3.5, 2, 1)
                   ' The device number is typed 1-based and stored 0-based, so 1 becomes 0. The
                   ' number box sets the node number, 9.
                   Assert.Equal({0, 9}, {Pads(f)(0).deviceNumber, Pads(f)(0).nodeNumber})
                   ' The port count box sets the count on the pad array, not on the pad.
                   Assert.Equal(3, f.partObj.multipleDevice.padArray.numberOfPorts)
                   ' Coupling factor 1 is empty, so 0, which the rule reports.
                   Assert.Equal("value 1 should be higher than 0", AppAccessors.Forms.MainForm.MessageRichTextBox.Text)
                   ' Enter in the size, number and port name boxes sets the pad on the cursor.
                   f.WidthTextBox.Text = "3" : KeyDown(f.WidthTextBox, Keys.Enter)
                   f.HeightTextBox.Text = "4" : KeyDown(f.HeightTextBox, Keys.Enter)
                   f.NumberTextBox.Text = "7" : KeyDown(f.NumberTextBox, Keys.Enter)
                   f.PortNameXTextBox.Text = "output" : KeyDown(f.PortNameXTextBox, Keys.Enter)
                   Dim c = FootPrintForm._clipBoardPad
                   Assert.Equal({"3", "4", "7", "output"}, {CStr(c.rectangle.Width), CStr(c.rectangle.Height), CStr(c.nodeNumber), c.portName})
               End Sub, Answers("123"))
        Assert.Equal(2, Ui.Boxes.Count)
    End Sub

    <Fact>
    Public Sub CutCopyPasteWithToolbarMouseAndKeys()
        Dim f = Editor()
        Ui.Run(Sub()
                   Dim h = f.PictureBox1.Height
                   ' Two 1 x 1 squares with centres at pixel x 400 and 500 on the same row.
                   PlacePad(f, f.SquarePadToolStripButton, "1", "1", 400, 300)
                   PlacePad(f, f.SquarePadToolStripButton, "1", "1", 500, 300)
                   ' Copy: two clicks span the area; both pads go to the clipboard and stay.
                   f.CopyToolStripButton.PerformClick()
                   ' The two clicks are opposite corners of the copy area. Pixels (330, 250) to
                   ' (620, 400) enclose both pads.
                   Click(f.PictureBox1, 330, 250)
                   Click(f.PictureBox1, 620, 400)
                   Assert.Equal(2, FootPrintForm.clipBoardPadArray.padArrayList.Count)
                   Assert.Equal(2, Pads(f).Count)
                   ' Paste with the mouse: the group lands at the click.
                   f.PasteToolStripButton.PerformClick()
                   ' The group lands around the click. The first pasted pad's centre is at pixel
                   ' (250, 450), board x -0.5, so its left edge is -1.
                   Click(f.PictureBox1, 300, 500)
                   Assert.Equal(4, Pads(f).Count)
                   ' Offsets from the first pad are (-50, -50) and (50, -50) pixels.
                   Assert.Equal(-1.0F, Pads(f)(2).rectangle.X, 4)
                   Assert.Equal((h - 450) / 100.0F - 2.5F, Pads(f)(2).rectangle.Y, 4)
                   ' Finishing a paste with the mouse returns the editor to no copy or cut.
                   Assert.Equal(Frmmain.CopyCutEnum.none, FootPrintForm.copyCut)
                   ' Cut the pasted pair.
                   f.CutToolStripButton.PerformClick()
                   ' This area covers the pasted pair, so cutting leaves the two originals and
                   ' puts the pair on the clipboard.
                   Click(f.PictureBox1, 150, 420)
                   Click(f.PictureBox1, 330, 560)
                   Assert.Equal(2, Pads(f).Count)
                   Assert.Equal(2, FootPrintForm.clipBoardPadArray.padArrayList.Count)
                   ' Paste at typed coordinates with P; Tab first makes the second pad the reference.
                   f.PasteToolStripButton.PerformClick()
                   ' Tab makes the second clipboard pad the reference, and P asks for coordinates,
                   ' answered "1,2". The second pad's corner goes to (1, 2), and the first lands 1
                   ' to its left at (0, 2).
                   KeyIn(f, Keys.Tab)
                   KeyIn(f, Keys.P)
                   Assert.Equal(4, Pads(f).Count)
                   Assert.Equal(New PointF(1, 2), Pads(f)(3).rectangle.Location)
                   Assert.Equal(0.0F, Pads(f)(2).rectangle.X, 4)
                   Assert.Equal(2.0F, Pads(f)(2).rectangle.Y, 4)
                   ' A coordinate without a comma is refused.
                   f.PasteToolStripButton.PerformClick()
                   ' "12" has no comma, so nothing is pasted and paste mode stays set.
                   KeyIn(f, Keys.P)
                   Assert.Equal(4, Pads(f).Count)
                   Assert.Equal(Frmmain.CopyCutEnum.paste, FootPrintForm.copyCut)
                   ' Escape switches the cursor off.
                   f.CursorOnToolStripButton.PerformClick()
                   KeyDown(f, Keys.Escape)
                   Assert.Equal(Frmmain.cursorEnum.off, FootPrintForm._cursorMode)
                   Assert.Equal("Off", f.ModeToolStripLabel.Text)
                   ' copyCut is shared, so it is reset here to keep later tests from starting in
                   ' paste mode.
                   FootPrintForm.copyCut = Frmmain.CopyCutEnum.none
               End Sub, Answers("123", "1,2", "12"))
        Assert.Equal(4, Ui.Boxes.Count)
    End Sub

    <Fact>
    Public Sub UndoRedoAndANewFootprintStartsItsOwnHistory()
        Dim f = Editor()
        Ui.Run(Sub()
                   PlacePad(f, f.SquarePadToolStripButton, "1", "1", 400, 300)
                   PlacePad(f, f.SquarePadToolStripButton, "1", "1", 500, 300)
                   ' Toolbar and menu undo and redo are both checked on the same pair of
                   ' placements.
                   f.UndoToolStripButton.PerformClick()
                   Assert.Single(Pads(f))
                   f.RedoToolStripButton.PerformClick()
                   Assert.Equal(2, Pads(f).Count)
                   f.UndoToolStripMenuItem.PerformClick()
                   Assert.Single(Pads(f))
                   f.RedoToolStripMenuItem.PerformClick()
                   Assert.Equal(2, Pads(f).Count)
                   ' After New, undo goes back within the new footprint, not to the old one.
                   f.NewToolStripButton.PerformClick()
                   PlacePad(f, f.SquarePadToolStripButton, "1", "1", 300, 300)
                   f.UndoToolStripButton.PerformClick()
                   Assert.Single(Pads(f))
                   ' The pad left is the one at -0.5, not one of the earlier pads with left edges
                   ' 0.5 and 1.5.
                   Assert.Equal(-0.5F, Pads(f)(0).rectangle.X, 4)
               End Sub, Answers("123"))
    End Sub

    <Fact>
    Public Sub ZoomCursorAndLayer()
        Dim f = Editor()
        Ui.Run(Sub()
                   ' The unzoomed width is kept so zooming out can be checked to restore it
                   ' exactly.
                   Dim side = f.PictureBox1.Width
                   f.ZoomInToolStripButton.PerformClick()
                   ' One zoom in sets the factor to 1.5 and the picture width to 900 pixels.
                   Assert.Equal({"1.5", "900"}, {f.ZoomToolStripTextBox.Text, CStr(f.PictureBox1.Width)})
                   f.ZoomOutToolStripButton.PerformClick()
                   Assert.Equal({"1", CStr(side)}, {f.ZoomToolStripTextBox.Text, CStr(f.PictureBox1.Width)})
                   f.CursorOnToolStripButton.PerformClick()
                   Assert.Equal("PAD PLACEMENT", f.ModeToolStripLabel.Text)
                   f.CursorOffToolStripButton.PerformClick()
                   Assert.Equal(Frmmain.cursorEnum.off, FootPrintForm._cursorMode)
                   ' Worked example: a 2 x 1 square at pixel 500 has left edge 1.
                   PlacePad(f, f.SquarePadToolStripButton, "2", "1", 500, 300)
                   f.BottomLayerToolStripMenuItem.PerformClick()
                   ' Mirrored about x = 0: the left edge 1 of a 2 wide pad becomes -3.
                   Assert.Equal(-3.0F, Pads(f)(0).rectangle.X, 4)
                   Assert.Equal("30639", f.LayerToolStripLabel.Text)
                   f.BottomLayerToolStripMenuItem.PerformClick()
                   ' Choosing the bottom layer again leaves the pad as it is; it is not mirrored
                   ' back.
                   Assert.Equal(-3.0F, Pads(f)(0).rectangle.X, 4)
                   f.TopLayerToolStripMenuItem.PerformClick()
                   Assert.Equal(1.0F, Pads(f)(0).rectangle.X, 4)
               End Sub, Answers("123"))
    End Sub

    <Fact>
    Public Sub PartTypeAndInductorUnits()
        Dim f = Editor()
        Ui.Run(Sub()
                   ' An ideal transformer enables the value box, disables the coupling boxes and
                   ' offers two port names.
                   f.IdealTransformerToolStripMenuItem.PerformClick()
                   Assert.True(f.ValueTextBox.Enabled)
                   Assert.False(f.CouplingFactor1TextBox.Enabled)
                   Assert.Equal(2, f.PortNameComboBox.Items.Count)
                   ' Units only count for mutual inductors.
                   f.NHToolStripMenuItem.PerformClick()
                   Assert.Equal(0.001F, f.inductorPrefix)
                   f.MutualInductorsToolStripMenuItem.PerformClick()
                   Assert.True(f.CouplingFactor3TextBox.Enabled)
                   Dim units As New List(Of Single)
                   ' With mutual inductors chosen, H, mH, uH, nH and pH set the prefix to 1, 1E-3,
                   ' 1E-6, 1E-9 and 1E-12.
                   For Each item In {f.HToolStripMenuItem, f.MHToolStripMenuItem, f.UHToolStripMenuItem, f.NHToolStripMenuItem, f.PHToolStripMenuItem}
                       item.PerformClick()
                       units.Add(f.inductorPrefix)
                   Next
                   Assert.Equal({1.0F, 0.001F, 0.000001F, 0.000000001F, 1.0E-12F}, units.ToArray())
                   ' Device offers twelve port names, disables the value box and unchecks the
                   ' other part types.
                   f.DeviceToolStripMenuItem.PerformClick()
                   Assert.Equal(12, f.PortNameComboBox.Items.Count)
                   Assert.False(f.ValueTextBox.Enabled)
                   Assert.True(f.DeviceToolStripMenuItem.Checked And Not f.MutualInductorsToolStripMenuItem.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub DeviceFilesAreAddedWalkedAndRemoved()
        Dim f = Editor()
        Dim fou = FourPort(), tdp = TwoPort()
        ' The data row comes before the option line, which the reader reports as an error.
        Dim bad = Dev("bad.tdp", "1.0 0.1 0.2 0.3 0.4 0.5 0.6 0.7 0.8", "! GHZ S RI R 50")
        Ui.Run(Sub()
                   f.AddDeviceButton.PerformClick()
                   ' Each Add asks for a file. The four-port and the two-port are added in that
                   ' order and are numbered 1 and 2.
                   f.AddDeviceButton.PerformClick()
                   Dim devices = f.partObj.multipleDevice.deviceArray.Cast(Of DeviceClass)().ToList()
                   Assert.Equal({"2", tdp}, {f.DeviceNumberTextBox.Text, f.DeviceParametersTextBox.Text})
                   Assert.Equal({DeviceClass.NumberOfPorts.FourPort, DeviceClass.NumberOfPorts.TwoPort}, devices.Select(Function(d) d.noOfPorts).ToArray())
                   ' Files of 2 and 3 points give noOfPoints 1 and 2, so noOfPoints is one less
                   ' than the row count.
                   Assert.Equal({1, 2}, devices.Select(Function(d) d.noOfPoints).ToArray())
                   ' The third two-port row, at 3.0 GHz, is stored in Hz.
                   Assert.Equal(3.0E+9, CDbl(devices(1).sParameters(2, 0).frequency), 0)
                   f.DeviceDownButton.PerformClick()
                   Assert.Equal({"1", fou}, {f.DeviceNumberTextBox.Text, f.DeviceParametersTextBox.Text})
                   ' Down at device 1 stays at 1, and Up past the last device stays at 2, so
                   ' stepping is held between the ends.
                   f.DeviceDownButton.PerformClick()
                   Assert.Equal("1", f.DeviceNumberTextBox.Text)
                   f.DeviceUpButton.PerformClick()
                   f.DeviceUpButton.PerformClick()
                   Assert.Equal({"2", tdp}, {f.DeviceNumberTextBox.Text, f.DeviceParametersTextBox.Text})
                   ' Removing device 2 leaves the four-port alone and sets the device count to 1.
                   f.RemoveDeviceButton.PerformClick()
                   Assert.Equal(fou, CType(f.partObj.multipleDevice.deviceArray(0), DeviceClass).name)
                   Assert.Equal({1, 1}, {f.partObj.multipleDevice.deviceArray.Count, f.partObj.multipleDevice.deviceNumber})
                   ' A data row before the option line stops the reading.
                   f.AddDeviceButton.PerformClick()
                   ' The bad file still leaves a second entry. The test expects it as a two-port
                   ' with noOfPoints 10.
                   Assert.Equal("Error: no comment line !", AppAccessors.Forms.MainForm.InfoTextBox.Text)
                   Assert.Equal(DeviceClass.NumberOfPorts.TwoPort, CType(f.partObj.multipleDevice.deviceArray(1), DeviceClass).noOfPorts)
                   Assert.Equal(10, CType(f.partObj.multipleDevice.deviceArray(1), DeviceClass).noOfPoints)
               End Sub, Answers(fou, tdp, bad))
    End Sub

    ''' <summary>
    ''' The four-port file's S-parameters read as 0 (their column names are hidden strings), so the
    ''' three-port step gives s41 0.25, s42 0.25, s22 0.5, s11 0.25, s12 0.25, s31 0.5, s32 0.5, s21 0.5, c 0.
    ''' </summary>
    <Fact>
    Public Sub TransistorConfigurationIsConverted()
        Dim f = Editor()
        Dim fou = FourPort()
        ' Real parts of every S-parameter at point index 1 (the 2 GHz row), rounded to 4 places to
        ' compare as Single.
        Dim s = Function(d As DeviceClass) Enumerable.Range(1, d.noOfSParameters).Select(Function(j) CSng(Math.Round(d.sParameters(1, j).real, 4))).ToArray()
        Ui.Run(Sub()
                   f.AddDeviceButton.PerformClick()
                   ' Common base/gate is applied to the four-port just added, with port 1
                   ' grounded.
                   f.CommonBaseGateToolStripMenuItem.PerformClick()
                   Dim d = CType(f.partObj.multipleDevice.deviceArray(0), DeviceClass)
                   ' Port 1 grounded: S11 = c - s22 s32 / (1 + s41) and so on.
                   Assert.Equal({-0.2F, 0.4F, 0.4F, 0.2F}, s(d))
                   ' A negative real S11 lies at 180 degrees.
                   Assert.Equal(180.0F, d.sParameters(1, 1).ang)
                   Assert.Equal(2.0E+9F, d.sParameters(1, 0).frequency)
                   Assert.Equal(DeviceClass.TransistorTerminal.BaseGate, d.TerminalType)
                   Assert.True(f.CommonBaseGateToolStripMenuItem.Checked)
                   ' One conversion per added device.
                   f.CommonCollectorDrainToolStripMenuItem.PerformClick()
                   ' The second choice acts on nothing already converted, and the first device
                   ' keeps its identity.
                   Assert.Same(d, f.partObj.multipleDevice.deviceArray(0))
                   f.AddDeviceButton.PerformClick()
                   f.CommonCollectorDrainToolStripMenuItem.PerformClick()
                   ' Common collector/drain on a newly added four-port gives the same values as
                   ' common base, but with the signs of S11 and S22 swapped.
                   Assert.Equal({0.2F, 0.4F, 0.4F, -0.2F}, s(CType(f.partObj.multipleDevice.deviceArray(1), DeviceClass)))
                   Assert.True(f.CommonCollectorDrainToolStripMenuItem.Checked And Not f.CommonBaseGateToolStripMenuItem.Checked)
                   f.AddDeviceButton.PerformClick()
                   ' Port turns the newly added four-port into a three-port with nine S-parameters
                   ' and sets the port count box to 3.
                   f.PortToolStripMenuItem.PerformClick()
                   Dim three = CType(f.partObj.multipleDevice.deviceArray(2), DeviceClass)
                   Assert.Equal(DeviceClass.NumberOfPorts.ThreePort, three.noOfPorts)
                   Assert.Equal({0.25F, 0.25F, 0.5F, 0.25F, 0.25F, 0.5F, 0.5F, 0.5F, 0F}, s(three))
                   Assert.Equal("3", f.NumberOfPortsTextBox.Text)
               End Sub, Answers(fou, fou, fou))
    End Sub

    ''' <summary>
    ''' A device whose pads are circles, sent and placed on the board, is drawn with copper rings:
    ''' on a 3 mm pad with a 1 mm hole, 1.2 mm left of the centre is copper.
    ''' </summary>
    <Fact>
    Public Sub CircularPadsOfAPlacedDeviceAreDrawnAsRings()
        Dim f = Editor()
        Dim tdp = TwoPort()
        Ui.Run(Sub()
                   f.AddDeviceButton.PerformClick()
                   ' The pads below belong to device 1. Both are 3 wide with a 1 hole, and their
                   ' centres lie 3 units apart.
                   f.DeviceNumberTextBox.Text = "1"
                   PlacePad(f, f.CircularPadToolStripButton, "3", "1", 300, 300, "input")
                   PlacePad(f, f.CircularPadToolStripButton, "3", "1", 600, 300, "output")
                   ' Send passes the part to the Parts window, Add puts it in the library, and
                   ' both windows are then closed.
                   f.SendButton.PerformClick()
                   AppAccessors.Forms.MainForm.partsFrm.AddButton.PerformClick()
                   AppAccessors.Forms.MainForm.partsFrm.Close()
                   f.Close()
               End Sub, Answers(tdp, "123"))
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   ' The last library entry, the part just added, is placed at board point (12,
                   ' 12).
                   BoardSteps.Place(main.partsListBox.Items.Count - 1, 12, 12)
                   Dim pad = CType(CType(Frmmain.boardComponentsTop(0), partObjectClass).multipleDevice.padArray.padArrayList(0), PadClass)
                   Dim board = Frmmain.LayoutBoxMain
                   Dim copper = WindowsSteps.PaintedPixel(main.PictureBox1, CInt(board.convertBoardToMouseX(pad.rectangle.X + 3)), CInt(board.convertBoardToMouseY(pad.rectangle.Y + 15)))
                   ' A colour different from the board brush shows that copper is drawn there
                   ' rather than the ring's hole or the board.
                   Assert.NotEqual(Frmmain.boardBrush.Color.ToArgb(), copper.ToArgb())
               End Sub)
    End Sub

    <Fact>
    Public Sub SendGivesThePartsWindowAPartThatIsAdded()
        Dim f = Editor()
        Dim tdp = TwoPort()
        Ui.Run(Sub()
                   f.AddDeviceButton.PerformClick()
                   f.DeviceNumberTextBox.Text = "1"
                   PlacePad(f, f.SquarePadToolStripButton, "1", "1", 300, 300, "input")
                   ' Missing output pad: the connection check refuses the send.
                   f.SendButton.PerformClick()
                   Assert.Equal("Pad has the following port that is incorrect: 1", AppAccessors.Forms.MainForm.MessageRichTextBox.Text)
                   Assert.Empty(Frmmain.devicePartArrayList)
                   PlacePad(f, f.SquarePadToolStripButton, "1", "1", 500, 300, "output")
                   f.SendButton.PerformClick()
                   Dim pf = AppAccessors.Forms.MainForm.partsFrm
                   Assert.True(pf.Visible)
                   ' The Parts window opens with entry 7 selected, carrying the footprint name and
                   ' device file.
                   Assert.Equal(7, pf.partsSelectListBox.SelectedIndex)
                   Assert.Equal({"123", tdp}, {pf.FootPrintTextBox.Text, pf.DeviceTextBox.Text})
                   Assert.True(pf.footPrintSelectedFlag)
                   Dim count = Frmmain.parts.Count
                   pf.AddButton.PerformClick()
                   ' Add grows the part list and the main window's list box by one each.
                   Assert.Equal(count + 1, Frmmain.parts.Count)
                   Assert.Equal(count + 1, AppAccessors.Forms.MainForm.partsListBox.Items.Count)
                   Dim part = CType(Frmmain.parts(count), partObjectClass)
                   Assert.Equal(Frmmain.Devicee, part.part.partType)
                   Assert.True(part.part.footPrintFlag)
                   ' Pad offsets from the first pad, in footprint units: what placing on the board reads.
                   Assert.Equal({New PointF(0, 0), New PointF(2, 0)}, part.multipleDevice.padArray.padArrayList.Cast(Of PadClass)().Select(Function(p) p.rectangleOffset).ToArray())
                   Assert.Equal(tdp, CType(part.multipleDevice.deviceArray(0), DeviceClass).name)
                   pf.Close()
               End Sub, Answers(tdp, "123"))
    End Sub

    ''' <summary>
    ''' Send checks each device on its own pads: two two-port devices and a three-port one whose
    ''' pads are named input, output and input2 are all complete, and every pad keeps its device.
    ''' </summary>
    <Fact>
    Public Sub SendChecksEachDeviceOnItsOwnPads()
        Dim f = Editor()
        Dim tdp = TwoPort(), fou = FourPort()
        Ui.Run(Sub()
                   For added = 1 To 3
                       ' The three Adds take the two two-port files and then the four-port. Port
                       ' then turns the four-port into a three-port.
                       f.AddDeviceButton.PerformClick()
                   Next
                   f.PortToolStripMenuItem.PerformClick()
                   For Each pad In {New With {.Device = 1, .Name = "input", .X = 200, .Y = 200}, New With {.Device = 1, .Name = "output", .X = 400, .Y = 200},
                                    New With {.Device = 2, .Name = "input", .X = 200, .Y = 350}, New With {.Device = 2, .Name = "output", .X = 400, .Y = 350},
                                    New With {.Device = 3, .Name = "input", .X = 200, .Y = 500}, New With {.Device = 3, .Name = "output", .X = 400, .Y = 500},
                                    New With {.Device = 3, .Name = "input2", .X = 300, .Y = 600}}
                       ' Typed device numbers 1 to 3 are stored as 0 to 2, which is the list
                       ' asserted after Send.
                       f.DeviceNumberTextBox.Text = CStr(pad.Device)
                       PlacePad(f, f.SquarePadToolStripButton, "1", "1", pad.X, pad.Y, pad.Name)
                   Next
                   f.SendButton.PerformClick()
                   ' Send leaves each pad's device number as placed, so each device is checked
                   ' against its own pads.
                   Assert.Equal({0, 0, 1, 1, 2, 2, 2}, f.partObj.multipleDevice.padArray.padArrayList.Cast(Of PadClass)().Select(Function(p) p.deviceNumber).ToArray())
                   Assert.Single(Frmmain.devicePartArrayList)
                   AppAccessors.Forms.MainForm.partsFrm.Close()
               End Sub, Answers(tdp, tdp, fou, "123"))
    End Sub

    <Fact>
    Public Sub SendChecksTransformerWindings()
        Dim f = Editor()
        Ui.Run(Sub()
                   f.IdealTransformerToolStripMenuItem.PerformClick()
                   Dim x = 200
                   For Each padPort In {"input", "output", "input", "output"}
                       ' Integer division gives device 1 for pixels 200 and 300, and device 2 for
                       ' 400 and 500: one input/output winding each.
                       f.DeviceNumberTextBox.Text = CStr(1 + (x - 200) \ 200)
                       PlacePad(f, f.SquarePadToolStripButton, "1", "1", x, 300, padPort)
                       x += 100
                   Next
                   ' Windings without values are refused.
                   f.SendButton.PerformClick()
                   Assert.Equal("Pad has output port 2 that is not connected.", AppAccessors.Forms.MainForm.MessageRichTextBox.Text)
                   ' A value is given through Update, which clears the port name; the port
                   ' name mode names the pad again.
                   For Each padX In {200, 400}
                       f.CursorOffToolStripButton.PerformClick()
                       Click(f.PictureBox1, padX, 300)
                       ' The input pad of each winding gets value padX \ 20: 10 at pixel 200 and
                       ' 20 at pixel 400.
                       f.ValueTextBox.Text = CStr(padX \ 20)
                       f.UpdateButton.PerformClick()
                       f.PortNameXTextBox.Text = ""
                       ' Update cleared the port name, and the empty X box makes the mode ask for
                       ' it again, answered "input". The click at y 250 puts the label above the
                       ' pad.
                       f.TextToolStripButton.PerformClick()
                       Click(f.PictureBox1, padX, 250)
                       f.TextToolStripButton.PerformClick()
                   Next
                   Assert.Equal({"input", "output", "input", "output"}, Pads(f).Select(Function(p) p.portName).ToArray())
                   ' The test expects both pads of a winding to carry the value given to its input
                   ' pad.
                   Assert.Equal({10.0F, 10.0F, 20.0F, 20.0F}, Pads(f).Select(Function(p) p.value).ToArray())
                   f.SendButton.PerformClick()
                   ' The part file name joins the two winding values with an underscore: 10 and 20
                   ' give "10_20".
                   Assert.Equal("10_20", f.partObj.part.fileName)
                   ' The Parts window opens at entry 15, and the part holds two devices, one per
                   ' winding.
                   Assert.Equal(15, AppAccessors.Forms.MainForm.partsFrm.partsSelectListBox.SelectedIndex)
                   Assert.Equal(2, f.partObj.multipleDevice.deviceNumber)
                   AppAccessors.Forms.MainForm.partsFrm.Close()
               End Sub, Answers("123", "input", "input"))
    End Sub
End Class

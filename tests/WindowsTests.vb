Imports PartLayout
Imports Selrorio

''' <summary>
''' Board size, settings, the Debug menu (licence check and
''' deactivation through the refusing stand-in, new file system, About), the Q factor, copper-pour
''' rectangle, coil select, net list windows and the splash screen.
''' </summary>
<Collection("UI")>
Public Class WindowsTests
    ''' <summary>
    ''' Gives the tests a short name for Frmmain's default instance, the same window Ui.Main
    ''' returns; callers reach it inside Ui.Run, so only the one UI thread touches it.
    ''' </summary>
    Private Shared Function Main() As Frmmain
        Return AppAccessors.Forms.MainForm
    End Function

    ''' <summary>
    ''' Copies the matching open windows into a list at the moment of the call, so a test can check
    ''' their count with Single or Empty even after windows later close.
    ''' </summary>
    Private Shared Function Opened(Of T As Form)() As List(Of T)
        Return Application.OpenForms.OfType(Of T)().ToList()
    End Function

    ''' <summary>
    ''' A 30 x 20 mm board with 12 mm of air: the unsaved board's question answered No, the board
    ''' cleared, the bottom copper refilled to 300 x 200 units, the FDTD port line synthesised for
    ''' 50 ohm on 1.6 mm FR4 (W/d = 1.9117 by Hammerstad, 3.0587 mm, plus 0.0768 mm for the 35 um
    ''' copper) and the library port resized to 16 * (30 / 502) / 1000.
    ''' </summary>
    <Fact>
    Public Sub BoardSizeOkResizesBoardPortLineAndPorts()
        ' Sets up a board with one port part and one top copper pour, so the resize below has a
        ' part to resize and a pour to clear; the pour button is pressed again after the draw so
        ' the tool is left as it was.
        Ui.Run(Sub()
                   NewBoard()
                   Main.NewpartToolStripButton.PerformClick()
                   ' Index 5 of the parts list is taken as the port part; the later checks that
                   ' one part exists and is sized by the port rule depend on it.
                   Main.partsFrm.partsSelectListBox.SelectedIndex = 5
                   Main.partsFrm.PortNumberTextBox.Text = "1"
                   Main.partsFrm.AddButton.PerformClick()
                   Main.partsFrm.Close()
                   Main.CopperPourToolStripButton.PerformClick()
                   DrawPour(100, 100, 200, 200)
                   Main.CopperPourToolStripButton.PerformClick()
               End Sub)
        ' Written by the answer callback on the UI thread and read after Run returns, when the
        ' step has ended.
        Dim question As String = ""
        ' Keeps the current width, height and z height as text, both to compare with what the size
        ' window shows and to restore in the Finally block.
        Dim before = {Frmmain.circuitBoardWidth, Frmmain.circuitBoardHeight, Frmmain.FDTDzHeight}.Select(Function(v) CStr(v)).ToArray()
        ' The Finally block restores the size even when an assertion fails, because every test
        ' shares the one main window and its shared fields.
        Try
            Ui.Run(Sub()
                       Main.BoardSizeToolStripMenuItem.PerformClick()
                       Dim form = Main.BoardSizeForm
                       Assert.Equal(before, {form.xmmTextBox.Text, form.ymmTextBox.Text, form.zmmTextBox.Text})
                       form.xmmTextBox.Text = "30"
                       form.ymmTextBox.Text = "20"
                       form.zmmTextBox.Text = "12"
                       ' OK on an unsaved board asks whether to save; the callback records the
                       ' question and presses No, after which the board is cleared and resized.
                       form.OKButton.PerformClick()
                   End Sub, answerWith:=Sub(box)
                                            question = MessageText(box)
                                            PressButton(box, "No")
                                        End Sub)
            Assert.Equal("Do you want to save the design?", question)
            ' Exactly one box, the save question; any other message would mean the new size was
            ' refused.
            Assert.Single(Ui.Boxes)
            Ui.Run(Sub()
                       Assert.True(Main.BoardSizeForm.IsDisposed)
                       Assert.Equal({30.0F, 20.0F, 12.0F}, {Frmmain.circuitBoardWidth, Frmmain.circuitBoardHeight, Frmmain.FDTDzHeight})
                       Assert.Empty(Frmmain.copperPourTop.copperArrayList)
                       Dim bottom = Frmmain.copperPourBottom.copperArrayList.Cast(Of PointF()).Single()
                       ' The bottom copper is refilled as one polygon whose far corner is 300 x
                       ' 200 units, ten units per millimetre of the 30 x 20 mm board.
                       Assert.Equal({300.0F, 200.0F}, {bottom.Max(Function(p) p.X), bottom.Max(Function(p) p.Y)})
                       ' 3.0587 mm for the line plus 0.0768 mm for the copper gives 3.1355 mm,
                       ' checked to three decimals.
                       Assert.Equal(3.1355, Frmmain.fdtdPortMicrostripline.width, 3)
                       Dim port = Frmmain.parts.Cast(Of partObjectClass)().Single()
                       ' 30 / 502 = 0.059761, times 16 is 0.95618, over 1000 is about 0.00095618;
                       ' seven decimals make the check tight enough to catch a size taken from the
                       ' old width.
                       Assert.Equal(16 * (30 / 502.0) / 1000, port.part.length, 7)
                       Assert.Equal(port.part.length, port.part.width)
                       ' The port's FDTD rectangle takes the synthesised line width, so a change
                       ' of line width reaches the port.
                       Assert.Equal(Frmmain.fdtdPortMicrostripline.width, port.part.fdtdRectf.Width)
                   End Sub)
        Finally
            ' Marking the board saved first means OK asks no question; the old size is then put
            ' back through the same window for the next test.
            Ui.Run(Sub()
                       Frmmain.savedFlag = True
                       Main.BoardSizeToolStripMenuItem.PerformClick()
                       Main.BoardSizeForm.xmmTextBox.Text = before(0)
                       Main.BoardSizeForm.ymmTextBox.Text = before(1)
                       Main.BoardSizeForm.zmmTextBox.Text = before(2)
                       Main.BoardSizeForm.OKButton.PerformClick()
                   End Sub)
        End Try
    End Sub


    ''' <summary>
    ''' Enter in a box acts as OK; Yes to the unsaved-board question only closes; Cancel closes; a z
    ''' height not above the 1.6 mm board is refused with a message, the window stays open and the
    ''' board, its size and z height are kept.
    ''' </summary>
    <Fact>
    Public Sub BoardSizeEnterYesCancelAndTooLowZ()
        ' OnKeyDown is called through reflection with Enter, so the box's key handler runs as if
        ' the user pressed the key.
        Dim enter = Sub(box As TextBox) Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Ui.Run(Sub()
                   NewBoard()
                   ' Forces the unsaved state so that Enter, acting as OK, brings up the save
                   ' question.
                   Frmmain.savedFlag = False
                   Main.BoardSizeToolStripMenuItem.PerformClick()
                   Main.BoardSizeForm.xmmTextBox.Text = "40"
                   enter(Main.BoardSizeForm.xmmTextBox)
               End Sub, answerWith:=Sub(box) PressButton(box, "Yes"))
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.True(Main.BoardSizeForm.IsDisposed)
                   Assert.NotEqual(40, Frmmain.circuitBoardWidth)
                   Main.BoardSizeToolStripMenuItem.PerformClick()
                   Main.BoardSizeForm.CancelButton2.PerformClick()
                   Assert.True(Main.BoardSizeForm.IsDisposed)
                   ' Gives the board one top component, which must still be there after the
                   ' too-low z height is refused.
                   BoardSteps.Place(BoardSteps.AddPort(1), 5, 5)
                   ' Marked saved, so Enter below goes straight to the z height check instead of
                   ' the save question.
                   Frmmain.savedFlag = True
                   Main.BoardSizeToolStripMenuItem.PerformClick()
                   Main.BoardSizeForm.xmmTextBox.Text = "40"
                   ' 1 mm is not above the 1.6 mm board, so the check must refuse it.
                   Main.BoardSizeForm.zmmTextBox.Text = "1"
               End Sub)
        Dim message As String = ""
        ' Enter is sent in its own Run so that Ui.Boxes and message hold only the refusal.
        Ui.Run(Sub() enter(Main.BoardSizeForm.zmmTextBox), answerWith:=Sub(box)
                                                                           message = MessageText(box)
                                                                           Ui.PressFirstButton(box)
                                                                       End Sub)
        Assert.Equal("FDTD Z height is grater than the vertical height. Won't proceed.", message)
        Ui.Run(Sub()
                   ' After the refusal the window stays open and the component, width and z height
                   ' are unchanged.
                   Assert.True(Main.BoardSizeForm.Visible)
                   Assert.Single(Frmmain.boardComponentsTop)
                   Assert.NotEqual(40, Frmmain.circuitBoardWidth)
                   Assert.NotEqual(1, Frmmain.FDTDzHeight)
                   ' The width is put back so the final entry changes only the z height; 10 mm is
                   ' above the 1.6 mm board, so Enter in the y box is accepted and disposes the
                   ' window.
                   Main.BoardSizeForm.xmmTextBox.Text = CStr(Frmmain.circuitBoardWidth)
                   Main.BoardSizeForm.zmmTextBox.Text = "10"
                   enter(Main.BoardSizeForm.ymmTextBox)
                   Assert.True(Main.BoardSizeForm.IsDisposed)
                   Assert.Equal(10, Frmmain.FDTDzHeight)
               End Sub)
        ' Boxes holds only the last Run's boxes, so this shows the accepted entry raised no
        ' message.
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Colours picked in the colour dialogs apply at once; OK reads the pour gap, cross size, print
    ''' offsets and alignment offset; the CSV list keeps one format.
    ''' </summary>
    <Fact>
    Public Sub SettingsOkAppliesColoursNumbersAndCsvFormat()
        ' Keeps the shared brush, pen and alignment offset so the Finally block can restore them
        ' for later tests.
        Dim brush = Frmmain.boardBrush, copper = Frmmain.copperPen, alignment = Frmmain.alignmentLinesOffset
        Try
            Ui.Run(Sub()
                       NewBoard()
                       Main.SettingsToolStripMenuItem.PerformClick()
                       Dim form = Main.SettingsForm
                       ' The values the window must show on opening, in the same order as the text
                       ' boxes below.
                       Dim shown = {Frmmain.connectingCrosses, Frmmain.copperPourGap, Frmmain.printingOriginOffsetTop.X, Frmmain.printingOriginOffsetTop.Y, Frmmain.printingOriginOffsetBottom.X, Frmmain.printingOriginOffsetBottom.Y, Frmmain.alignmentLinesOffset}
                       Assert.Equal(shown.Select(Function(v) CStr(v)), {form.ConnectingCrossesTextBox.Text, form.CopperPourTextBox.Text, form.PrintOffsetTopXTextBox.Text, form.PrintOffsetTopYTextBox.Text, form.PrintOffsetBottomXTextBox.Text, form.PrintOffsetBottomYTextBox.Text, form.AlignmentLinesTextBox.Text})
                       ' The colour dialog is modal; the callback types 10, 20, 30 through
                       ' PickColour and presses OK.
                       form.BoardBrushButton.PerformClick()
                   End Sub, answerWith:=Sub(box) PickColour(box, 10, 20, 30))
            ' Each colour button gets its own Run because each opens its own modal dialog,
            ' answered with its own colour.
            Ui.Run(Sub() Main.SettingsForm.CopperPenButton.PerformClick(), answerWith:=Sub(box) PickColour(box, 200, 100, 0))
            Ui.Run(Sub()
                       Dim form = Main.SettingsForm
                       ' Both colours are already in place before the settings OK is pressed.
                       Assert.Equal(Color.FromArgb(10, 20, 30), DirectCast(Frmmain.boardBrush, SolidBrush).Color)
                       Assert.Equal(Color.FromArgb(200, 100, 0), Frmmain.copperPen.Color)
                       Dim board = Frmmain.LayoutBoxMain.boardRectangle
                       ' Compared through ToArgb because Color equality also compares whether a
                       ' colour is named, while the painted pixel and FromArgb differ only in that
                       ' respect at most.
                       Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb(), PaintedPixel(Main.PictureBox1, board.X + board.Width \ 2, board.Y + board.Height \ 2).ToArgb())
                       form.CopperPourTextBox.Text = "0.5"
                       form.ConnectingCrossesTextBox.Text = "20"
                       form.PrintOffsetTopXTextBox.Text = "15"
                       form.PrintOffsetTopYTextBox.Text = "16"
                       form.PrintOffsetBottomXTextBox.Text = "60"
                       form.PrintOffsetBottomYTextBox.Text = "17"
                       form.AlignmentLinesTextBox.Text = "2.5"
                       ' Selecting index 2 must leave it as the only checked item; the list keeps
                       ' one format.
                       form.CSVCheckedListBox.SelectedIndex = 2
                       Assert.Equal({2}, form.CSVCheckedListBox.CheckedIndices.Cast(Of Integer)())
                       form.OKButton.PerformClick()
                       Assert.True(form.IsDisposed)
                       Assert.Equal(0.5, Frmmain.copperPourGap)
                       Assert.Equal(20, Frmmain.connectingCrosses)
                       Assert.Equal(New PointF(15, 16), Frmmain.printingOriginOffsetTop)
                       Assert.Equal(New PointF(60, 17), Frmmain.printingOriginOffsetBottom)
                       Assert.Equal(2.5, Frmmain.alignmentLinesOffset)
                       ' Index 2 is the log format, so only logCSVFlag ends true.
                       Assert.Equal({False, False, True}, {Frmmain.realImaginaryCSVFlag, Frmmain.magAngCSVFlag, Frmmain.logCSVFlag})
                   End Sub)
            Assert.Empty(Ui.Boxes)
        Finally
            ' Restored directly, without the window; 10 is the cross size
            ' SettingsCancelPutsColoursBack expects.
            Frmmain.boardBrush = brush
            Frmmain.copperPen = copper
            Frmmain.connectingCrosses = 10
            Frmmain.copperPourGap = 2
            Frmmain.alignmentLinesOffset = alignment
            Frmmain.magAngCSVFlag = True
            Frmmain.logCSVFlag = False
        End Try
    End Sub

    ''' <summary>Cancel in a colour dialog changes nothing; Cancel in Settings puts back the colours and cross size.</summary>
    <Fact>
    Public Sub SettingsCancelPutsColoursBack()
        ' Keeps the original objects so that reference identity shows whether Cancel put them
        ' back.
        Dim brush = Frmmain.boardBrush, selected = Frmmain.selectedPen
        Ui.Run(Sub()
                   Main.SettingsToolStripMenuItem.PerformClick()
                   Main.SettingsForm.SelectedPenButton.PerformClick()
               End Sub, answerWith:=Sub(box) PressButton(box, "Cancel"))
        ' A picked colour replaces the board brush object, which Cancel in Settings must then
        ' undo.
        Ui.Run(Sub() Main.SettingsForm.BoardBrushButton.PerformClick(), answerWith:=Sub(box) PickColour(box, 1, 2, 3))
        Ui.Run(Sub()
                   Assert.Same(selected, Frmmain.selectedPen)
                   Assert.NotSame(brush, Frmmain.boardBrush)
                   Main.SettingsForm.ConnectingCrossesTextBox.Text = "99"
                   ' Cancel2Button must throw away the typed 99 and bring back the old brush
                   ' object.
                   Main.SettingsForm.Cancel2Button.PerformClick()
                   Assert.True(Main.SettingsForm.IsDisposed)
                   Assert.Same(brush, Frmmain.boardBrush)
                   Assert.Equal(10, Frmmain.connectingCrosses)
               End Sub)
    End Sub

    ''' <summary>
    ''' The stand-in's licence is neither evaluation nor valid, so the check shows its dialog, leaves
    ''' the save-as-device, export and circuit print menus as they were and rebuilds the title.
    ''' </summary>
    <Fact>
    Public Sub LicenceCheckLeavesMenusAndSetsTitle()
        ' The items and their Enabled states are read on the UI thread before the check, for
        ' comparison after it.
        Dim items = Ui.Read(Function() {Main.SaveAsDeviceToolStripMenuItem, Main.ExportToolStripMenuItem, Main.CircuitToolStripMenuItem1, Main.CircuitPreviewToolStripMenuItem1})
        Dim before = Ui.Read(Function() items.Select(Function(i) i.Enabled).ToList())
        Dim dialog As String = ""
        Ui.Run(Sub()
                   Main.Show()
                   Main.LicenseToolStripMenuItem.PerformClick()
               End Sub, answerWith:=Sub(box)
                                        dialog = box.Text & ": " & MessageText(box)
                                        Ui.PressFirstButton(box)
                                    End Sub)
        ' The dialog's caption and message are joined with ": " and compared as one string.
        Assert.Equal("35561: Sample Custom Application", dialog)
        Assert.Single(Ui.Boxes)
        Assert.Equal(before, Ui.Read(Function() items.Select(Function(i) i.Enabled).ToList()))
        ' The title must be rebuilt as Titletext, " : " and TitleFileText.
        Assert.Equal(Frmmain.Titletext & " : " & Frmmain.TitleFileText, Ui.Read(Function() Main.Text))
    End Sub

    ''' <summary>No licence loads, so deactivation writes no file and opens no window.</summary>
    <Fact>
    Public Sub LicenceDeactivationDoesNothingWithoutALicence()
        ' The path is built on the UI thread; the file must still be absent after deactivation.
        Dim file = Ui.Read(Function() Main.setUpPath & "deactivateSelrorioLicense.txt")
        Ui.Run(Sub()
                   Main.Show()
                   Main.DeactivateLicenseToolStripMenuItem.PerformClick()
                   ' Checked inside the step, before anything later could open or close windows.
                   Assert.Empty(Opened(Of DeactivateForm)())
               End Sub)
        Assert.Empty(Ui.Boxes)
        Assert.False(IO.File.Exists(file))
    End Sub

    ''' <summary>
    ''' The button in the new file system window shows a message box; the window is closed within
    ''' the same step.
    ''' </summary>
    <Fact>
    Public Sub NewFileSystemWindowShowsItsMessage()
        Dim message As String = ""
        Ui.Run(Sub()
                   Main.Show()
                   Main.NewFileSystemToolStripMenuItem.PerformClick()
                   Assert.True(Main.NewFileSystem.Visible)
                   Main.NewFileSystem.Button1.PerformClick()
                   Main.NewFileSystem.Close()
               End Sub, answerWith:=Sub(box)
                                        message = MessageText(box)
                                        Ui.PressFirstButton(box)
                                    End Sub)
        Assert.Equal("This button is supposed to perform a new simulation, but it's not", message)
    End Sub

    <Fact>
    Public Sub AboutShowsTheNotInstalledVersion()
        Dim message As String = ""
        Ui.Run(Sub()
                   Main.Show()
                   Main.AboutToolStripMenuItem.PerformClick()
               End Sub, answerWith:=Sub(box)
                                        message = MessageText(box)
                                        Ui.PressFirstButton(box)
                                    End Sub)
        ' Four spaces separate the version text from TitleEmail, and the whole message is compared
        ' exactly.
        Assert.Equal("Selrorio Version not installed    " & Frmmain.TitleEmail, message)
    End Sub

    ''' <summary>
    ''' Text that is no number is refused; Q = 0.5 draws the constant-Q curve through
    ''' Z = 50 (1.4 + 0.7j), the reflection (0.4 + 0.7j) / (2.4 + 0.7j) = 0.232 + 0.224j.
    ''' </summary>
    <Fact>
    Public Sub QFactorOkSetsQAndDrawsItsCurve()
        ' For Q = 0.5 the test takes z = 1.4 + 0.7j (X / R = 0.5); (z - 1) / (z + 1) times (2.4 -
        ' 0.7j) over itself gives (1.45 + 1.40j) / 6.25 = 0.232 + 0.224j.
        Ui.Run(Sub()
                   NewBoard()
                   Dim chart = Main.SmithPictureBox
                   Dim radius = Math.Min(chart.Width, chart.Height) / 2
                   ' Looks for a pixel darker than 0.2 in a 5 x 5 square around (1.232 r, 0.776
                   ' r): with the chart centre at (r, r) and screen y growing downward, reflection
                   ' 0.232 + 0.224j lies 0.232 r right of and 0.224 r above the centre.
                   Dim curveNear = Function() Enumerable.Range(-2, 5).Any(Function(dx) Enumerable.Range(-2, 5).Any(Function(dy) PaintedPixel(chart, CInt(1.232 * radius) + dx, CInt(0.776 * radius) + dy).GetBrightness() < 0.2))
                   ' No dark pixel there before Q changes, so the later true result comes from the
                   ' new curve.
                   Assert.False(curveNear())
                   Main.QFactorToolStripMenuItem.PerformClick()
                   Dim form = Main.QfactorFrm
                   Assert.True(form.Visible)
                   Assert.Equal(CStr(Frmmain.QFactor), form.QFactorTextBox.Text)
                   form.QFactorTextBox.Text = "abc"
                   ' Text that is no number is refused silently: the window stays visible and no
                   ' box is expected.
                   form.OKButton.PerformClick()
                   Assert.True(form.Visible)
                   form.QFactorTextBox.Text = "0.5"
                   form.OKButton.PerformClick()
                   Assert.True(form.IsDisposed)
                   Assert.Equal(0.5F, Frmmain.QFactor)
                   Assert.True(curveNear())
                   Main.QFactorToolStripMenuItem.PerformClick()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' A right click on the first of two pours shows that pour (8.715, 8.715 mm, 12.45 x 7.47 mm:
    ''' 175 and 250 x 150 px at 25 mm / 502 px); OK moves and resizes it, Cancel leaves it.
    ''' </summary>
    <Fact>
    Public Sub RectanglePositionEditsThePourClicked()
        Ui.Run(Sub()
                   NewBoard()
                   Main.CopperPourToolStripButton.PerformClick()
                   ' The first pour spans 175..425 x 175..325 px; at 25 mm / 502 px that is 8.715
                   ' mm from the corner and 12.45 x 7.47 mm in size.
                   DrawPour(175, 175, 425, 325)
                   DrawPour(175, 375, 275, 475)
                   Dim board = Frmmain.LayoutBoxMain.boardRectangle
                   ' The right click at (250, 250) lies inside the first pour only, so its
                   ' position window opens.
                   ClickBoard(board.X + 250, board.Y + 250, MouseButtons.Right)
                   Dim form = Main.RectanglePositionForm
                   Assert.Equal({"8.715", "8.715", "12.45", "7.47"}, {form.XTextBox.Text, form.YTextBox.Text, form.WidthTextBox.Text, form.HeightTextBox.Text})
                   form.XTextBox.Text = "2"
                   form.YTextBox.Text = "3"
                   form.WidthTextBox.Text = "10"
                   form.HeightTextBox.Text = "5"
                   form.OKButton.PerformClick()
                   Assert.True(form.IsDisposed)
                   Dim pours = Frmmain.copperPourTop.copperArrayList.Cast(Of PointF())().ToList()
                   ' The new 2, 3, 10 and 5 mm give corners at 20..120 and 30..80 units, ten units
                   ' per millimetre.
                   Assert.Equal({New PointF(20, 30), New PointF(120, 30), New PointF(120, 80), New PointF(20, 80)}, pours(0).Take(4))
                   ' The second pour is untouched: its top at 375 px is 375 * 25 / 502 = 18.675
                   ' mm, or 186.75 units.
                   Assert.Equal(186.75, pours(1)(0).Y, 2)
                   ' This click hits the second pour, 100 px wide, which shows as 100 * 25 / 502 =
                   ' 4.98 mm.
                   ClickBoard(board.X + 200, board.Y + 400, MouseButtons.Right)
                   Assert.Equal("4.98", Main.RectanglePositionForm.WidthTextBox.Text)
                   Main.RectanglePositionForm.XTextBox.Text = "0"
                   Main.RectanglePositionForm.CCancelButton.PerformClick()
                   ' Cancel leaves the second pour's x at 175 px, 8.715 mm, or 87.15 units.
                   Assert.Equal(87.15, DirectCast(Frmmain.copperPourTop.copperArrayList(1), PointF())(0).X, 2)
                   Main.CopperPourToolStripButton.PerformClick()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Each coil button stores its number; the window shows the stored coil when reopened.</summary>
    <Fact>
    Public Sub TransformerCoilSelectStoresTheCoil()
        Ui.Run(Sub()
                   Main.Show()
                   Main.TransformerCoilSelectToolStripMenuItem.PerformClick()
                   ' The window is found through the open-form list; Single also checks that only
                   ' one is open.
                   Dim form = Opened(Of TransformerSelectForm)().Single()
                   form.Coil3RadioButton.PerformClick()
                   ' The number is stored as soon as the button is clicked, before the window
                   ' closes.
                   Assert.Equal(3, Frmmain.selectTransformerCoil)
                   form.Close()
                   Main.TransformerCoilSelectToolStripMenuItem.PerformClick()
                   form = Opened(Of TransformerSelectForm)().Single()
                   ' On reopening, the window checks the stored coil 3.
                   Assert.True(form.Coil3RadioButton.Checked)
                   form.Coil2RadioButton.PerformClick()
                   Assert.Equal(2, Frmmain.selectTransformerCoil)
                   form.Close()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>A coil choice clears the coupling and a coupling choice (K13 = 2) clears the coil.</summary>
    <Fact>
    Public Sub MutualCoilSelectStoresCoilOrCoupling()
        Ui.Run(Sub()
                   Main.Show()
                   Main.MutualCoilSelectToolStripMenuItem.PerformClick()
                   Dim form = Opened(Of MutualCoilSelectForm)().Single()
                   form.Coil2RadioButton.PerformClick()
                   Assert.Equal({2, 0}, {Frmmain.selectMutualCoil, Frmmain.selectMutualCoupling})
                   ' The coupling between coils 1 and 3 is stored as 2 and the coil choice goes
                   ' back to 0.
                   form.Coupling1_3RadioButton.PerformClick()
                   Assert.Equal({0, 2}, {Frmmain.selectMutualCoil, Frmmain.selectMutualCoupling})
                   form.Close()
                   Main.MutualCoilSelectToolStripMenuItem.PerformClick()
                   form = Opened(Of MutualCoilSelectForm)().Single()
                   ' Reopened, the window checks only the coupling 1-3 button.
                   Assert.Equal({False, False, False, False, True, False}, {form.Coil1RadioButton.Checked, form.Coil2RadioButton.Checked, form.Coil3RadioButton.Checked, form.Coupling1_2RadioButton.Checked, form.Coupling1_3RadioButton.Checked, form.Coupling2_3RadioButton.Checked})
                   form.Close()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>The net list window shows the net list of the empty board: its header with 0 parts.</summary>
    <Fact>
    Public Sub NetListWindowShowsTheBoardsNetList()
        Ui.Run(Sub()
                   NewBoard()
                   Main.NetListToolStripMenuItem.PerformClick()
                   Dim form = AppAccessors.Forms.NetListForm
                   Assert.True(form.Visible)
                   ' The expected text is built from pieces, with "0" as the part count between
                   ' them.
                   Assert.Equal("54087" & "0" & "14641" & "54120", form.NetListRichTextBox.Text)
                   form.Close()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>The application framework's splash screen is SplashScreen1 with its logo.</summary>
    <Fact>
    Public Sub SplashScreenIsTheApplicationsSplashScreen()
        Ui.Run(Sub()
                   Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
                   ' My.MyApplication is found by name in the program's assembly and created
                   ' through its non-public constructor.
                   Dim applicationType = GetType(Frmmain).Assembly.GetType("My.MyApplication")
                   Dim application = Activator.CreateInstance(applicationType, True)
                   ' Calling OnCreateSplashScreen fills the SplashScreen property, which is read
                   ' next.
                   applicationType.GetMethod("OnCreateSplashScreen", flags).Invoke(application, Nothing)
                   Dim splash = DirectCast(applicationType.GetProperty("SplashScreen").GetValue(application), Form)
                   Assert.IsType(Of SplashScreen1)(splash)
                   splash.Show()
                   Assert.True(splash.Visible)
                   ' The splash screen's logo is its background image.
                   Assert.NotNull(splash.BackgroundImage)
                   splash.Close()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub
End Class

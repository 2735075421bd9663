Imports System.Drawing.Printing
Imports PartLayout
Imports Selrorio

''' <summary>
''' Printing the board artwork, print preview, page setup and the print options. The
''' board is two copper pours drawn with the mouse; the Settings window sets the print offsets to
''' top (20, 30) mm, bottom (80, 30) mm and the alignment offset to 3 mm. Under Mono the print,
''' preview and page setup windows need a running print server with a printer (cups with the
''' cups-pdf printer PDF); the page drawing itself does not.
''' </summary>
<Collection("UI")>
Public Class PrintingTests
    Implements IDisposable
    ''' <summary>The alignment offset is kept over File>New, so each test puts it back.</summary>
    Private ReadOnly alignment As Single = Frmmain.alignmentLinesOffset

    Public Sub Dispose() Implements IDisposable.Dispose
        Frmmain.alignmentLinesOffset = alignment
    End Sub

    ''' <summary>
    ''' A new board with pours at 87.15..211.65 x 87.15..161.85 and 87.15..136.95 x 186.75..236.55
    ''' board units (0.1 mm): 175 px from the board corner is 175 * 25 mm / 502 px = 8.715 mm.
    ''' </summary>
    Private Sub BuildBoardAndOffsets()
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   NewBoard()
                   main.CopperPourToolStripButton.PerformClick()
                   DrawPour(175, 175, 425, 325)
                   DrawPour(175, 375, 275, 475)
                   main.CopperPourToolStripButton.PerformClick()
                   main.SettingsToolStripMenuItem.PerformClick()
                   Dim settings = main.SettingsForm
                   settings.PrintOffsetTopXTextBox.Text = "20"
                   settings.PrintOffsetTopYTextBox.Text = "30"
                   settings.PrintOffsetBottomXTextBox.Text = "80"
                   settings.PrintOffsetBottomYTextBox.Text = "30"
                   settings.AlignmentLinesTextBox.Text = "3"
                   settings.OKButton.PerformClick()
               End Sub)
        Dim first = Ui.Read(Function() DirectCast(Frmmain.copperPourTop.copperArrayList(0), PointF()))
        Assert.Equal(87.15, first(0).X, 2)
        Assert.Equal(211.65, first(2).X, 2)
        Assert.Equal(161.85, first(2).Y, 2)
    End Sub

    ''' <summary>
    ''' Raises the document's PrintPage for one page, as printing does, on a white A4 bitmap at 10
    ''' pixels per millimetre. Unlike Print, this needs no installed printer.
    ''' </summary>
    Private Function PrintToBitmap() As Bitmap
        Return Ui.Read(Function()
                           Dim page As New Bitmap(2100, 2970)
                           page.SetResolution(254, 254)
                           Using g = Graphics.FromImage(page)
                               g.Clear(Color.White)
                               Dim bounds As New Rectangle(0, 0, 827, 1169)
                               GetType(PrintDocument).GetMethod("OnPrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(AppAccessors.Forms.MainForm.PrintDocument1, {New PrintPageEventArgs(g, bounds, bounds, Nothing)})
                           End Using
                           Return page
                       End Function)
    End Function

    Private Shared Function IsBlack(ByVal page As Bitmap, ByVal xMm As Single, ByVal yMm As Single) As Boolean
        Return page.GetPixel(CInt(xMm * 10), CInt(yMm * 10)).GetBrightness() < 0.5
    End Function

    <Fact>
    Public Sub PrintPageDrawsBothLayersAtTheSettingsOffsets()
        BuildBoardAndOffsets()
        Dim page = PrintToBitmap()
        Assert.Empty(Ui.Boxes)
        ' Top layer: the first pour at 20 + 8.715..21.165 mm, 30 + 8.715..16.185 mm, black on the
        ' white board; the second pour below it.
        Assert.True(IsBlack(page, 35, 42))
        Assert.True(IsBlack(page, 30, 50))
        Assert.False(IsBlack(page, 42, 42))
        Assert.False(IsBlack(page, 35, 37.5))
        ' Bottom layer: the bottom copper fills the whole 25 mm board at (80, 30).
        Assert.True(IsBlack(page, 80.5, 30.5))
        Assert.True(IsBlack(page, 104.5, 54.5))
        Assert.False(IsBlack(page, 79, 42))
        Assert.False(IsBlack(page, 106, 42))
        ' Alignment crosses: 5 mm arms centred 3 mm outside each board corner, e.g. (17, 27) and
        ' (48, 58) for the top, (111, 27) for the bottom.
        Assert.True(IsBlack(page, 17, 27))
        Assert.True(IsBlack(page, 21, 27))
        Assert.False(IsBlack(page, 23, 27))
        Assert.True(IsBlack(page, 48, 58))
        Assert.True(IsBlack(page, 108, 27))
    End Sub

    ''' <summary>
    ''' Each print option is a menu item whose check the page reads: mirror flips the top pour to
    ''' 20 + 25 - 21.165..8.715 mm, negative swaps black and white, top or bottom leaves a layer out
    ''' and alignment lines leaves the crosses out.
    ''' </summary>
    <Theory>
    <InlineData("MirrorToolStripMenuItem", 26, 42, True, 40, 42, False)>
    <InlineData("NegativeToolStripMenuItem", 35, 42, False, 42, 42, True)>
    <InlineData("TopToolStripMenuItem", 35, 42, False, 92, 42, True)>
    <InlineData("BottomToolStripMenuItem", 92, 42, False, 35, 42, True)>
    <InlineData("AlignmentLinesToolStripMenuItem", 17, 27, False, 35, 42, True)>
    Public Sub PrintOptionChangesThePage(ByVal item As String, ByVal x1 As Single, ByVal y1 As Single, ByVal black1 As Boolean, ByVal x2 As Single, ByVal y2 As Single, ByVal black2 As Boolean)
        BuildBoardAndOffsets()
        Dim option1 = Ui.Read(Function() DirectCast(GetType(Frmmain).GetProperty(item, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(AppAccessors.Forms.MainForm), ToolStripMenuItem))
        Ui.Run(Sub() option1.PerformClick())
        Try
            Dim page = PrintToBitmap()
            Assert.Equal(black1, IsBlack(page, x1, y1))
            Assert.Equal(black2, IsBlack(page, x2, y2))
        Finally
            Ui.Run(Sub() option1.PerformClick())
        End Try
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>A horizontal line in a pour keeps its clearance when its own pour box is ticked, as a vertical line does.</summary>
    <Fact>
    Public Sub LineInAPourKeepsItsClearanceWithItsPourBoxTicked()
        BuildBoardAndOffsets()
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   WindowsSteps.Raise(main.PictureBox1, "OnMouseEnter", EventArgs.Empty)
                   BoardSteps.Place(BoardSteps.AddMicrostrip(50, 5), 16, 14)
                   main.partsFrm.Hide()
               End Sub)
        Dim line = Ui.Read(Function() CType(Frmmain.boardComponentsTop(0), partObjectClass).part)
        Assert.False(line.orientationVertical)
        Dim unticked = PrintToBitmap()
        Ui.Run(Sub() line.topCopperPourFlag = True)
        Dim ticked = PrintToBitmap()
        ' The top layer lies at 20..45 mm x 30..55 mm.
        For x = 200 To 450 Step 2
            For y = 300 To 550 Step 2
                Assert.Equal(unticked.GetPixel(x, y), ticked.GetPixel(x, y))
            Next
        Next
    End Sub

    <Fact>
    Public Sub PrintPreviewShowsTheBoardPage()
        BuildBoardAndOffsets()
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   main.CircuitPreviewToolStripMenuItem1.PerformClick()
                   Assert.True(main.PrintPreviewDialog1.Visible)
                   Assert.Same(main.PrintDocument1, main.PrintPreviewDialog1.Document)
                   ' The page the preview shows, drawn by the document's own PrintPage handler.
                   Dim preview As New PreviewPrintController
                   Dim saved = main.PrintDocument1.PrintController
                   main.PrintDocument1.PrintController = preview
                   main.PrintDocument1.Print()
                   main.PrintDocument1.PrintController = saved
                   Assert.Single(preview.GetPreviewPageInfo())
                   main.PrintPreviewDialog1.Close()
                   ' A closed preview is disposed; the menu opens a new one.
                   main.CircuitPreviewToolStripMenuItem1.PerformClick()
                   Assert.True(main.PrintPreviewDialog1.Visible)
                   main.PrintPreviewDialog1.Close()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    <Fact>
    Public Sub PrintDialogPrintsTheBoardToThePdfPrinter()
        BuildBoardAndOffsets()
        Dim folder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "*.pdf"), {})
        Dim printerName As String = ""
        Ui.Run(Sub() AppAccessors.Forms.MainForm.CircuitToolStripMenuItem1.PerformClick(),
               answerWith:=Sub(box)
                               If box.Text <> "Print" Then Ui.PressFirstButton(box) : Return
                               printerName = Ui.FindAll(Of ComboBox)(box).First().Text
                               PressButton(box, "OK")
                           End Sub)
        Assert.Equal("PDF", printerName)
        Assert.Single(Ui.Boxes)
        ' cups-pdf writes the job into ~/PDF a few seconds later.
        Dim printed As String() = {}
        For i = 1 To 120
            printed = If(IO.Directory.Exists(folder), IO.Directory.GetFiles(folder, "*.pdf").Except(before).ToArray(), {})
            If printed.Length > 0 AndAlso New IO.FileInfo(printed(0)).Length > 0 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Dim pdf = Assert.Single(printed)
        Assert.StartsWith("%PDF", IO.File.ReadAllText(pdf).Substring(0, 4))
    End Sub

    <Fact>
    Public Sub PageSetupOkSetsThePageAndCancelKeepsIt()
        Dim settings = Ui.Read(Function() AppAccessors.Forms.MainForm.PrintDocument1.DefaultPageSettings)
        Dim landscape As Action(Of Form, String) = Sub(box, button)
                                                       ' Mono's "No printers are installed." box comes instead without a printer.
                                                       If box.Text <> "Page Setup" Then Ui.PressFirstButton(box) : Return
                                                       Ui.FindAll(Of RadioButton)(box).First(Function(r) r.Text = "L&andscape").PerformClick()
                                                       PressButton(box, button)
                                                   End Sub
        Ui.Run(Sub() AppAccessors.Forms.MainForm.PageSetupToolStripMenuItem1.PerformClick(), answerWith:=Sub(box) landscape(box, "Cancel"))
        Assert.False(Ui.Read(Function() AppAccessors.Forms.MainForm.PrintDocument1.DefaultPageSettings.Landscape))
        Ui.Run(Sub() AppAccessors.Forms.MainForm.PageSetupToolStripMenuItem1.PerformClick(), answerWith:=Sub(box) landscape(box, "OK"))
        Try
            Assert.Single(Ui.Boxes)
            Assert.True(Ui.Read(Function() AppAccessors.Forms.MainForm.PrintDocument1.DefaultPageSettings.Landscape))
        Finally
            Ui.Run(Sub() AppAccessors.Forms.MainForm.PrintDocument1.DefaultPageSettings.Landscape = False)
        End Try
    End Sub
End Class

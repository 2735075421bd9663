Imports PartLayout
Imports Selrorio

''' <summary>
''' Tests the main window's start-up: it shows with its controls, a new board gets its defaults and
''' is painted with the board brush, Escape sets a shared flag, and closing writes a settings file
''' that the next start reads. Each test runs its form work inside Ui.Run and then checks that
''' Ui.Boxes is empty, so any box a step raised fails the test. All tests share one main form and
''' the shared fields of Frmmain, so a test puts back what it changes, such as the escape flag or
''' the window size. The xUnit "UI" collection keeps these tests from running in parallel with the
''' others in it.
''' </summary>
<Collection("UI")>
Public Class StartTests
    <Fact>
    Public Sub MainWindowStartsWithItsControls()
        Ui.Run(Sub() AppAccessors.Forms.MainForm.Show())
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   Assert.True(main.Visible)
                   ' Lower bounds rather than exact counts, so adding menus or tool buttons does
                   ' not break the test.
                   Assert.True(main.MenuStrip1.Items.Count >= 8)
                   Assert.True(main.ToolStrip1.Items.Count > 20)
                   Assert.True(main.partsListBox.Visible)
                   Assert.True(main.SmithPictureBox.Visible)
                   Assert.True(main.PictureBox1.Visible)
                   Assert.True(main.PictureBox3.Visible)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    <Fact>
    Public Sub LoadGivesTheDefaultsAndDrawsTheEmptyBoard()
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   BoardSteps.NewBoard()
                   ' Refresh repaints the board at once after NewBoard, before the next block
                   ' captures it.
                   main.PictureBox1.Refresh()
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   Assert.Equal(1000000000.0F, Frmmain.frequencyRange)
                   Assert.Equal("10", main.StopFrequencyTextBox.Text)
                   Assert.Equal(25.0F, Frmmain.circuitBoardWidth)
                   Assert.NotNull(Frmmain.boardBrush)
                   Assert.True(Frmmain.numberGerber.Count >= 10)
                   ' The upper bound equals noOfAngles, so the array holds noOfAngles + 1 entries,
                   ' indexed from 0 through noOfAngles.
                   Assert.Equal(Frmmain.noOfAngles, Frmmain.farfield_theta.GetUpperBound(0))
                   Assert.StartsWith(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), main.setUpPath)
                   ' The board is filled with the board brush at the centre of PictureBox1.
                   Using shot As New Bitmap(main.PictureBox1.Width, main.PictureBox1.Height)
                       main.PictureBox1.DrawToBitmap(shot, New Rectangle(0, 0, shot.Width, shot.Height))
                       ' ToArgb compares only the colour value; Color equality would also compare
                       ' names, so a named brush colour would not equal a pixel read from the
                       ' bitmap.
                       Assert.Equal(Frmmain.boardBrush.Color.ToArgb(), shot.GetPixel(shot.Width \ 2, shot.Height \ 2).ToArgb())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub EscapeOnTheMainWindowSetsTheEscapeFlag()
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   main.Show()
                   Frmmain.escapeKeyPressedFlag = False
                   ' OnKeyDown is protected, so reflection raises the key event without real
                   ' keyboard input; the Enter press below shows that only Escape sets the flag.
                   GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(main, {New KeyEventArgs(Keys.Escape)})
                   Assert.True(Frmmain.escapeKeyPressedFlag)
                   Frmmain.escapeKeyPressedFlag = False
                   GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(main, {New KeyEventArgs(Keys.Enter)})
                   Assert.False(Frmmain.escapeKeyPressedFlag)
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWritesTheSettingsFileAndTheNextStartReadsIt()
        ' Both are filled inside the first Ui.Run so they can be used after the window is closed
        ' and shown again.
        Dim file As String = Nothing, opened As Size
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   main.Show()
                   opened = main.Size
                   file = main.setUpPath & main.setUpFile
                   Frmmain.savedFlag = True
                   main.Close()
               End Sub)
        Assert.Empty(Ui.Boxes)
        ' The signature line, then left, top, width and height after their prefixes, and the rest.
        Dim lines = IO.File.ReadAllLines(file)
        Assert.Equal("60707", lines(0))
        Assert.Equal(33, lines.Length)
        ' The next start reads it. With the placeholder strings no key matches the ids read, so
        ' no size comes back and the window keeps the size it opens with.
        Ui.Run(Sub() AppAccessors.Forms.MainForm.Show())
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   Assert.Equal(opened, main.Size)
                   ' Fixes the client area at 1768 by 703 for the next test, because the settings
                   ' file gives no size back.
                   main.ClientSize = New Size(1768, 703)
               End Sub)
    End Sub
End Class

Imports PartLayout
Imports Selrorio

<Collection("UI")>
Public Class StartTests
    <Fact>
    Public Sub MainWindowStartsWithItsControls()
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   main.Show()
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Dim main = AppAccessors.Forms.MainForm
                   Assert.True(main.Visible)
                   Assert.True(main.MenuStrip1.Items.Count >= 8)
                   Assert.True(main.ToolStrip1.Items.Count > 20)
                   Assert.NotNull(main.partsListBox)
                   Assert.True(main.SmithPictureBox.Visible)
                   Assert.True(main.PictureBox1.Visible)
                   Assert.True(main.PictureBox3.Visible)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub
End Class

' Lets the user view and edit the copper pour's selected rectangle as a position and a size. On
' load, the stored corners are divided by 10 and rounded to three decimals for display. On OK, the
' fields are parsed and scaled back by 10, and the corners are rebuilt. The pour is then resized,
' saved under its box index, and the picture box is redrawn.
Namespace Selrorio
Public Class RectanglePositionForm

    Private Sub RectanglePositionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        XTextBox.Text = Math.Round(Frmmain.copperPour.firstMousePos.X / 10, 3)
        YTextBox.Text = Math.Round(Frmmain.copperPour.firstMousePos.Y / 10, 3)
        ' Size is the absolute corner difference. For example, first X 250 and second X 100
        ' display as width 15.
        WidthTextBox.Text = Math.Round(Math.Abs(Frmmain.copperPour.secondMousePos.X - Frmmain.copperPour.firstMousePos.X) / 10, 3)
        HeightTextBox.Text = Math.Round(Math.Abs(Frmmain.copperPour.secondMousePos.Y - Frmmain.copperPour.firstMousePos.Y) / 10, 3)
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' The drag direction is captured before the corners are overwritten. With first X 250 and
        ' second X 100, signX is -1, so entering X 30 and width 15 gives corners 300 and 150.
        Dim signX As Integer = If(Frmmain.copperPour.secondMousePos.X < Frmmain.copperPour.firstMousePos.X, -1, 1)
        Dim signY As Integer = If(Frmmain.copperPour.secondMousePos.Y < Frmmain.copperPour.firstMousePos.Y, -1, 1)
        Frmmain.copperPour.firstMousePos.X = PartLayout.BoardOperations.ParseFloatOrZero(XTextBox.Text) * 10
        Frmmain.copperPour.firstMousePos.Y = PartLayout.BoardOperations.ParseFloatOrZero(YTextBox.Text) * 10
        ' Second corner is the new first corner plus the entered size in the original direction, so the
        ' first corner must be assigned beforehand.
        Frmmain.copperPour.secondMousePos.X = Frmmain.copperPour.firstMousePos.X + signX * PartLayout.BoardOperations.ParseFloatOrZero(WidthTextBox.Text) * 10
        Frmmain.copperPour.secondMousePos.Y = Frmmain.copperPour.firstMousePos.Y + signY * PartLayout.BoardOperations.ParseFloatOrZero(HeightTextBox.Text) * 10
        Frmmain.copperPour.MoveSize()
        Frmmain.copperPour.SavePour(Frmmain.copperPour.boxIndex)
        Frmmain.PictureBox1.Refresh()
        Close()
    End Sub

    ''' <summary>
    ''' Closes without changing the pour.
    ''' </summary>
    Private Sub CCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCancelButton.Click
        Close()
    End Sub
End Class
End Namespace

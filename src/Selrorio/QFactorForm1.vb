' Shows the current Q factor, and on OK stores a positive entry, redraws the Smith chart and
' closes, or else beeps.
Namespace Selrorio
Public Class QFactorForm1

    Private Sub QFactorForml_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        QFactorTextBox.Text = Frmmain.QFactor
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Dim Q As Single

        If IsNumeric(QFactorTextBox.Text) Then
            Q = QFactorTextBox.Text
        End If
        ' Non-numeric text leaves Q at 0, so this single check rejects it too.
        If Q > 0 Then
            Frmmain.QFactor = Q
            MainForm.SmithPictureBox.Refresh()
            Me.Close()
        Else
            Beep()
        End If
    End Sub
End Class
End Namespace

' Lets the user choose a 1, 2 or 3 coil transformer by writing that number to
' Frmmain.selectTransformerCoil, and restores the matching radio button from it when the form
' loads.
Namespace Selrorio
Public Class TransformerSelectForm
    ''' <summary>
    ''' Each handler writes its number on any change, including when its button is cleared, so the
    ''' stored value comes from whichever event is raised last.
    ''' </summary>
    Private Sub Coil1RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coil1RadioButton.CheckedChanged
        Frmmain.selectTransformerCoil = 1
    End Sub

    Private Sub Coil2RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coil2RadioButton.CheckedChanged
        Frmmain.selectTransformerCoil = 2
    End Sub

    Private Sub TransformerSelectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setting Checked here can raise the CheckedChanged handlers, which write back to
        ' Frmmain.selectTransformerCoil. Any other value leaves the buttons as they are.
        Select Case Frmmain.selectTransformerCoil
            Case 1
                Coil1RadioButton.Checked = True
                Coil2RadioButton.Checked = False
                Coil3RadioButton.Checked = False
            Case 2
                Coil1RadioButton.Checked = False
                Coil2RadioButton.Checked = True
                Coil3RadioButton.Checked = False
            Case 3
                Coil1RadioButton.Checked = False
                Coil2RadioButton.Checked = False
                Coil3RadioButton.Checked = True
            Case Else
        End Select
    End Sub

    Private Sub Coil3RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coil3RadioButton.CheckedChanged
        Frmmain.selectTransformerCoil = 3
    End Sub


End Class
End Namespace

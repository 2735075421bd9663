' A form whose single handler answers a Button1 click with an OK-only message box.
Namespace Selrorio
Public Class NewFileSystem

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MsgBox("This button is supposed to perform a new simulation, but it's not".ToString, vbOKOnly)
    End Sub
End Class
End Namespace

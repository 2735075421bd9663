Namespace Selrorio
Public Class NumberOfAnglesFrm

    Private Sub NumberOfAnglesFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        NoOfAnglesTextBox.Text = CStr(Frmmain.noOfAngles)
    End Sub

    Private Sub CancellButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancellButton.Click
        My.Forms.NumberOfAnglesFrm.Close()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Non-numeric text makes CInt throw before the angle count changes.
        Frmmain.noOfAngles = CInt(NoOfAnglesTextBox.Text)
        ' The far-field storage is resized before redisplay so it matches the new count.
        Frmmain.Redim_Farfield(Frmmain.FDTDNoOfPoints, Frmmain.noOfAngles, 2)
        My.Forms.NumberOfAnglesFrm.Close()
        Frmmain.DisplayFDTDData()
    End Sub
End Class
End Namespace

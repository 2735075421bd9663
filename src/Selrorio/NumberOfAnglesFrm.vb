' A dialog that edits Frmmain.noOfAngles. Loading shows the current count, and OK parses it,
' resizes the far-field storage and redraws. Cancel closes without changes.
Namespace Selrorio
Public Class NumberOfAnglesFrm

    Private Sub NumberOfAnglesFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        NoOfAnglesTextBox.Text = CStr(Frmmain.noOfAngles)
    End Sub

    Private Sub CancellButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancellButton.Click
        My.Forms.NumberOfAnglesFrm.Close()
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Non-numeric text is reported and the angle count stays as it was.
        Try
            Frmmain.noOfAngles = CInt(NoOfAnglesTextBox.Text)
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("Error reading the number of angles.", ex)
            Exit Sub
        End Try
        ' The far-field arrays are resized to the new count before DisplayFDTDData redraws, so the
        ' display reads storage that matches it.
        Frmmain.Redim_Farfield(Frmmain.FDTDNoOfPoints, Frmmain.noOfAngles, 2)
        My.Forms.NumberOfAnglesFrm.Close()
        Frmmain.DisplayFDTDData()
    End Sub
End Class
End Namespace

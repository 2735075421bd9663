' Computes a value from five measurements typed into text boxes and shows it on this form. Each
' entry is parsed with ParseFloatOrZero, and a zero frequency, length, width or height counts as
' missing. When all four are present, the five values go to ComputeSurfaceRoughnessLoss and the
' result goes into ErTextBox. Otherwise the form beeps and ErTextBox shows the error text.
Imports PartLayout.BoardOperations
Imports PartLayout.MicrostripMath

Namespace Selrorio
Public Class CalculateErFrm

    Private Sub CalculateButton_Click(Sender As System.Object, e As System.EventArgs) Handles CalculateButton.Click
        Dim F, L, W, H, T As Single
        Dim Er As Single
        Dim Msg As String = ""
        F = ParseFloatOrZero(FrequencyTextBox.Text)
        L = ParseFloatOrZero(LengthTextBox.Text)
        W = ParseFloatOrZero(WidthTextBox.Text)
        H = ParseFloatOrZero(HeightTextBox.Text)
        T = ParseFloatOrZero(ThicknessTextBox.Text)
        Dim Failed As Boolean
        ' Each failing check overwrites Msg, so only the last missing field is reported; with F
        ' and H both zero, the height message is shown.
        If F = 0.0F Then
            Msg = "Frequency is required."
            Failed = True
        End If
        If L = 0.0F Then
            Msg = "Trace length is required."
            Failed = True
        End If
        If W = 0.0F Then
            Msg = "Trace width is required."
            Failed = True
        End If
        If H = 0.0F Then
            Msg = "Trace top height is required."
            Failed = True
        End If
        ' Thickness T is never checked, so a zero thickness still reaches the calculation.
        If Not Failed Then
            Er = ComputeSurfaceRoughnessLoss(F, L, W, H, T)
            ErTextBox.Text = Er
            Exit Sub
        End If
        Beep()
        ErTextBox.Text = Msg
    End Sub

    Private Sub CCancelButton_Click(sender As System.Object, e As System.EventArgs) Handles CCancelButton.Click
        Me.Close()
    End Sub
End Class
End Namespace

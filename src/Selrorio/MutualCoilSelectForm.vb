' Edits which coil or coil pair is chosen, kept as two numbers on Frmmain: selectMutualCoil is 1–3
' for a single coil and selectMutualCoupling is 1–3 for the pairs 1–2, 1–3 and 2–3, with 0 meaning
' none. Each radio-button handler writes its own number and zeroes the other, so these handlers
' leave at most one of the two nonzero. Loading the form copies the stored numbers back onto the
' buttons.
Namespace Selrorio
Public Class MutualCoilSelectForm

    ''' <summary>
    ''' Coil handlers set the coil number and clear the coupling, so a single coil and a pair are
    ''' not held as chosen together.
    ''' </summary>
    Private Sub Coil1RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coil1RadioButton.CheckedChanged
        Frmmain.selectMutualCoil = 1
        Frmmain.selectMutualCoupling = 0
    End Sub

    Private Sub Coil2RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coil2RadioButton.CheckedChanged
        Frmmain.selectMutualCoil = 2
        Frmmain.selectMutualCoupling = 0
    End Sub

    Private Sub Coil3RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coil3RadioButton.CheckedChanged
        Frmmain.selectMutualCoil = 3
        Frmmain.selectMutualCoupling = 0
    End Sub

    ''' <summary>
    ''' Coupling numbers follow button order: 1 for pair 1–2, 2 for 1–3, 3 for 2–3.
    ''' </summary>
    Private Sub Coupling1_2RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coupling1_2RadioButton.CheckedChanged
        Frmmain.selectMutualCoil = 0
        Frmmain.selectMutualCoupling = 1

    End Sub

    Private Sub Coupling1_3RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coupling1_3RadioButton.CheckedChanged
        Frmmain.selectMutualCoil = 0
        Frmmain.selectMutualCoupling = 2
    End Sub

    Private Sub Coupling2_3RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Coupling2_3RadioButton.CheckedChanged
        Frmmain.selectMutualCoil = 0
        Frmmain.selectMutualCoupling = 3
    End Sub

    Private Sub MutualCoilSelectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting Checked here raises CheckedChanged, so the handlers above rewrite Frmmain's
        ' values while this runs; for example, with selectMutualCoil = 1, checking Coil1 sets
        ' selectMutualCoupling to 0 before the next Select reads it. A value outside 0–3 matches
        ' no case and leaves the buttons unchanged.
        Select Case Frmmain.selectMutualCoil
            Case 0
                Coil1RadioButton.Checked = False
                Coil2RadioButton.Checked = False
                Coil3RadioButton.Checked = False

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


        End Select
        ' Case 0 unchecks all three pair buttons, so no coupling is shown as chosen.
        Select Case Frmmain.selectMutualCoupling
            Case 0
                Coupling1_2RadioButton.Checked = False
                Coupling1_3RadioButton.Checked = False
                Coupling2_3RadioButton.Checked = False

            Case 1
                Coupling1_2RadioButton.Checked = True
                Coupling1_3RadioButton.Checked = False
                Coupling2_3RadioButton.Checked = False
            Case 2
                Coupling1_2RadioButton.Checked = False
                Coupling1_3RadioButton.Checked = True
                Coupling2_3RadioButton.Checked = False

            Case 3
                Coupling1_2RadioButton.Checked = False
                Coupling1_3RadioButton.Checked = False
                Coupling2_3RadioButton.Checked = True


        End Select
    End Sub
End Class
End Namespace

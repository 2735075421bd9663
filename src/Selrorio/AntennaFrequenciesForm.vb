' Keeps a shared list of antenna frequencies in hertz on Frmmain and shows it in ListBox1. The
' user picks a unit, adds typed values and deletes the selected entry. Every change keeps ListBox1
' in the same order as the shared ArrayList and sets NoOfAntennaFrequencies to its count. Option
' Compare Text makes the unit matching ignore case.
Option Compare Text

Namespace Selrorio
Public Class AntennaFrequenciesForm
    ''' <summary>
    ''' Factor that turns the typed number into hertz; starts at the GHz factor until a unit is
    ''' chosen.
    ''' </summary>
    Private Multiplier As Single = 1000000000

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            ' Unit text that matches no case leaves the previous factor in place.
            Select Case ComboBox1.Text
                Case "kHz"
                    Multiplier = 1000
                Case "MHz"
                    Multiplier = 1000000
                Case "GHz"
                    Multiplier = 1000000000
            End Select
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("Error selecting the frequency unit.", ex)
        End Try
    End Sub

    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        Dim SingleFrequency As Single

        ' Stores hertz, e.g. 2.4 GHz gives 2.4E9; empty or non-numeric text is rejected here.
        Try
            SingleFrequency = CSng(CStr(CSng(FrequenciesTextBox.Text) * Multiplier))
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("Error reading the frequency.", ex)
            Exit Sub
        End Try

        Frmmain.NoOfAntennaFrequenciesArrayList.Add(SingleFrequency)
        ' Sorting after each add keeps the list ascending, e.g. adding 1E9 to [2.4E9] gives [1E9,
        ' 2.4E9], so the list box is rebuilt rather than appended to.
        If Frmmain.NoOfAntennaFrequenciesArrayList.Count > 1 Then
            Frmmain.NoOfAntennaFrequenciesArrayList.Sort()
        End If

        ListBox1.BeginUpdate()
        ListBox1.Items.Clear()
        For i As Integer = 0 To Frmmain.NoOfAntennaFrequenciesArrayList.Count - 1
            ListBox1.Items.Add(Frmmain.NoOfAntennaFrequenciesArrayList.Item(i))
        Next i
        Frmmain.NoOfAntennaFrequencies = Frmmain.NoOfAntennaFrequenciesArrayList.Count
        ListBox1.EndUpdate()
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim CurrentFrequencyIndex As Integer
        CurrentFrequencyIndex = ListBox1.SelectedIndex
        ' SelectedIndex is -1 when no entry is selected.
        If CurrentFrequencyIndex < 0 Then
            Exit Sub
        End If
        ListBox1.BeginUpdate()
        ' The same index is valid in both lists only because the list box mirrors the ArrayList
        ' entry for entry.
        ListBox1.Items.RemoveAt(CurrentFrequencyIndex)
        Frmmain.NoOfAntennaFrequenciesArrayList.RemoveAt(CurrentFrequencyIndex)
        Frmmain.NoOfAntennaFrequencies = Frmmain.NoOfAntennaFrequenciesArrayList.Count
        ListBox1.EndUpdate()
    End Sub

    Private Sub ExceedingAntennaFrequenciesForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListBox1.BeginUpdate()
        ListBox1.Items.Clear()
        ' Refills from the shared list so values added earlier show again when the form is
        ' reopened.
        For i As Integer = 0 To Frmmain.NoOfAntennaFrequenciesArrayList.Count - 1
            ListBox1.Items.Add(Frmmain.NoOfAntennaFrequenciesArrayList.Item(i))
        Next i
        Frmmain.NoOfAntennaFrequencies = Frmmain.NoOfAntennaFrequenciesArrayList.Count
        ListBox1.EndUpdate()
    End Sub
End Class
End Namespace

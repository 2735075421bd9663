' Handles input on the parts form. Edits to the board and material text boxes are copied straight
' into shared fields on Frmmain, and the taper combo box relabels the dimension inputs. A replace
' runs the add-button path with replaceFlag set, then rebuilds the plot data and repaints the main
' board picture. Because of Option Compare Text, string comparisons here, including the Select
' Case on the combo item, ignore letter case.
Option Compare Text

Imports PartLayout

Namespace Selrorio
Partial Public Class partsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches the dimension labels, help text and the enabled state of sTextBox between the two
    ''' taper modes; any other selection leaves the controls unchanged.
    ''' </summary>
    Private Sub ApplyDiagonalTaperState()
        Try
            Select Case DiagonalTaperComboBox.SelectedItem
                Case ResourceStrings.GetString(66881)
                    wLabel.Text = "w1"
                    Width2Label.Text = "w2"
                    ' The first mode has no second length, so sTextBox is disabled and
                    ' LengthTextBox is cleared for a fresh entry.
                    sTextBox.Enabled = False
                    sLabel.Text = "NA"
                    LenghtLabel.Text = "Length"
                    LengthTextBox.Text = ""
                    RichTextBox1.Text = "Width1, Width2,Tapered Length."

                Case ResourceStrings.GetString(66910)
                    wLabel.Text = "Width1"
                    Width2Label.Text = "Width2"
                    sTextBox.Enabled = True
                    LenghtLabel.Text = "Length1"
                    sLabel.Text = "Length2"
                    RichTextBox1.Text = "Enter parameter 1, 2, 3 or 4, your width in mm in the Width1 box, both lengths in the length boxes and the distance between the lines in the distance box."
            End Select

        Catch ex As Exception
            ' Any exception is reported to the user instead of propagating out of the UI call.
            ChartUtilities.ShowErrorMessage("DiagonalTaperComboBox_SelectedIndexChanged Problem: ", ex)

        End Try
    End Sub

    Private Sub OnPartsListAddClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReplaceButton.Click
        ' A selected number of 0 means no part is chosen, so nothing is replaced.
        If partsListBoxSelectedNumber = 0 Then
            ChartUtilities.ShowMessage("No part is selected")
            Exit Sub
        End If
        ' PerformClick runs the AddButton Click handler synchronously, so the flag is set only for
        ' that call and is reset before the plot data is rebuilt.
        replaceFlag = True
        AddButton.PerformClick()
        replaceFlag = False
        'Calulate the ABCD and S Parameters
        FillThePlotArrayList(Frmmain.SParameterData, Frmmain.portNodeData)

        'Draw the new board again
        AppAccessors.Forms.MainForm.PictureBox1.Refresh()


    End Sub
    Private Sub OnSaveClick(sender As Object, e As EventArgs) Handles RenumberButton.Click
        ' Renumbering changes the parts, so savedFlag is cleared to mark the board as unsaved.
        BoardOperations.RenumberPartTypes(Frmmain.parts, Frmmain.boardComponentsTop)
        Frmmain.savedFlag = False
    End Sub
    Private Sub OnSimulationFrequencyChanged(sender As Object, e As EventArgs) Handles SimulationFrequencyTextBox.LostFocus
        ' Skipped on empty text, so leaving an empty box keeps the stored frequency. If
        ' frequencyRange were 1000, entering 2.5 would store 2500.
        If SimulationFrequencyTextBox.Text <> "" Then Frmmain.componentSweepfreq = BoardOperations.ParseFloatOrZero(SimulationFrequencyTextBox.Text) * Frmmain.frequencyRange
    End Sub

    Private Sub OnErChanged(sender As Object, e As EventArgs) Handles ErTextBox.TextChanged
        Frmmain.Permittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
    End Sub

    Private Sub OnThicknessHChanged(sender As Object, e As EventArgs) Handles hTextBox.TextChanged
        Frmmain.boardThickness = BoardOperations.ParseFloatOrZero(hTextBox.Text)
    End Sub

    Private Sub OnImpedanceChanged(sender As Object, e As EventArgs) Handles CharacteristicImpedanceTextBox.TextChanged
        Frmmain.CharacteristicImpedance = BoardOperations.ParseFloatOrZero(CharacteristicImpedanceTextBox.Text)
    End Sub

    Private Sub OnCopperThicknessChanged(sender As Object, e As EventArgs) Handles ThicknessTextBox.TextChanged
        Frmmain.copperThickness = BoardOperations.ParseFloatOrZero(ThicknessTextBox.Text)
    End Sub

    Private Sub OnResistanceChanged(sender As Object, e As EventArgs) Handles ResistanceTextBox.TextChanged
        Frmmain.copperResistance = BoardOperations.ParseFloatOrZero(ResistanceTextBox.Text)
    End Sub

    Private Sub OnLossTangentChanged(sender As Object, e As EventArgs) Handles LossTangentTextBox.TextChanged
        ' Skipped on empty text, so clearing the box leaves the stored loss tangent multiplier,
        ' its text and the frequency as they were.
        If LossTangentTextBox.Text <> "" Then ChartUtilities.ParseValueWithUnit(LossTangentTextBox.Text, Frmmain.lossTangentMultiplier, Frmmain.lossTangentMultiplierString, Frmmain.lossTangentFrequency)
    End Sub

    Private Sub OnSimulationFrequencyEdited(sender As Object, e As EventArgs) Handles SimulationFrequencyTextBox.TextChanged
        ' Unlike the LostFocus handler, this one runs even on empty text.
        Frmmain.componentSweepfreq = BoardOperations.ParseFloatOrZero(SimulationFrequencyTextBox.Text) * Frmmain.frequencyRange
    End Sub

    Private Sub OnLumpedSelectionChanged(sender As Object, e As EventArgs) Handles LumpedComboBox.SelectedIndexChanged
        Dim tempWidth As Single = 2
        Dim tempWidth2 As Single = 3
        Dim tempLenght As Single = 0

        ' The seed values 2, 3 and 0 are passed along with the selected item. The text boxes below
        ' are then filled from Frmmain.lumped, not from these locals.
        BoardOperations.SetLumpedDimensions(CStr(LumpedComboBox.SelectedItem), tempWidth, tempWidth2, tempLenght)
        WidthTextBox.Text = CStr(Frmmain.lumped.width * 1000)
        ' Each stored value is multiplied by 1000 for display, so a length2 of 0.003 shows as 3.
        Width2TextBox.Text = CStr((Frmmain.lumped.length2) * 1000) 'Applies for tapered microstrip lines.
        LengthTextBox.Text = CStr(Frmmain.lumped.length * 1000)
    End Sub
End Class
End Namespace

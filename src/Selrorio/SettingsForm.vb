' Lets the user edit display and output settings that live as shared fields on Frmmain: drawing
' colours, copper pour gap, connecting crosses, print origin offsets, alignment line offset and
' one of three CSV flags. On load the form fills its controls from Frmmain and keeps a copy of the
' values the colour buttons can change. Each colour button writes a new pen or brush into Frmmain
' at once and redraws PictureBox1, so the board previews the choice. Cancel writes the kept copy
' back, while the text box values reach Frmmain only through OK. The CSV list box writes its flag
' the moment an item is selected.
Namespace Selrorio
Public Class SettingsForm
    ' Stores the settings as they were when the form opened, so cancel can put them back.
    Dim connectingCrosses As Integer
    ''' <summary>
    ''' The brush and pens are kept as object references. This works as a saved copy because the
    ''' colour handlers put new objects into Frmmain instead of changing the colour of the existing
    ''' ones.
    ''' </summary>
    Dim boardBrush As Brush
    Dim lumpedPen As Pen
    Dim copperPen As Pen
    Dim selectedPen As Pen
    Dim connectingCrossesInactive As Pen
    Dim connectingCrossesActive As Pen
    Dim copperPourGap As Single

    Private Sub SettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Assign current setting values in Frmmain.
            ConnectingCrossesTextBox.Text = Selrorio.Frmmain.connectingCrosses
            BoardBrushButton.BackColor = Selrorio.Frmmain.boardBrush.Color
            CopperPenButton.BackColor = Selrorio.Frmmain.copperPen.Color
            SelectedPenButton.BackColor = Selrorio.Frmmain.selectedPen.Color
            CrossesInactiveButton.BackColor = Selrorio.Frmmain.connectingCrossesInactive.Color
            CrossesActiveButton.BackColor = Selrorio.Frmmain.connectingCrossesActive.Color
            CopperPourTextBox.Text = Selrorio.Frmmain.copperPourGap

            ' Store values in case we wish to cancel form
            connectingCrosses = Selrorio.Frmmain.connectingCrosses
            boardBrush = Selrorio.Frmmain.boardBrush
            lumpedPen = Selrorio.Frmmain.lumpedPen
            copperPen = Selrorio.Frmmain.copperPen
            selectedPen = Selrorio.Frmmain.selectedPen
            connectingCrossesInactive = Selrorio.Frmmain.connectingCrossesInactive
            connectingCrossesActive = Selrorio.Frmmain.connectingCrossesActive
            copperPourGap = Selrorio.Frmmain.copperPourGap

            ' Assign current setting values in Frmmain.
            PrintOffsetTopXTextBox.Text = Selrorio.Frmmain.printingOriginOffsetTop.X
            ' These offsets are not part of the saved copy. They reach Frmmain only through OK, so
            ' Cancel has nothing to put back for them.
            PrintOffsetTopYTextBox.Text = Selrorio.Frmmain.printingOriginOffsetTop.Y
            PrintOffsetBottomXTextBox.Text = Selrorio.Frmmain.printingOriginOffsetBottom.X
            PrintOffsetBottomYTextBox.Text = Selrorio.Frmmain.printingOriginOffsetBottom.Y
            AlignmentLinesTextBox.Text = Selrorio.Frmmain.alignmentLinesOffset

            ' Initialise the checked list box
            CSVCheckedListBox.SetItemChecked(0, False)
            CSVCheckedListBox.SetItemChecked(1, False)
            CSVCheckedListBox.SetItemChecked(2, False)

            ' After all three items are cleared, at most one is checked. The ElseIf order gives
            ' priority to the earlier flag, so if realImaginaryCSVFlag and logCSVFlag were both
            ' true, only item 0 would show as checked.
            If Selrorio.Frmmain.realImaginaryCSVFlag Then
                CSVCheckedListBox.SetItemChecked(0, True)
            ElseIf Selrorio.Frmmain.magAngCSVFlag Then
                CSVCheckedListBox.SetItemChecked(1, True)
            ElseIf Selrorio.Frmmain.logCSVFlag Then
                CSVCheckedListBox.SetItemChecked(2, True)
            End If
        Catch ex As Exception
            ' Errors are reported with the method name as a label and are not rethrown, so a
            ' failure part way through leaves the controls filled only up to that point.
            PartLayout.ChartUtilities.ShowErrorMessage("SettingsForm_Load", ex)
        End Try
    End Sub

    Private Sub BoardBrushButton_Click(sender As Object, e As EventArgs) Handles BoardBrushButton.Click
        Try
            ' Open a color select dialog and using the result set the board brush.
            If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                ' Any dialog result other than Cancel counts as acceptance. This handler reuses
                ' the form's ColorDialog1, while the other colour buttons each make their own
                ' dialog. The new brush goes into Frmmain straight away so the redraw shows it
                ' before OK.
                Selrorio.Frmmain.boardBrush = New SolidBrush(ColorDialog1.Color)
                BoardBrushButton.BackColor = ColorDialog1.Color
                Frmmain.PictureBox1.Refresh()
            End If
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("BoardBrushButton_Click", ex)
        End Try
    End Sub

    Private Sub CopperPenButton_Click(sender As Object, e As EventArgs) Handles CopperPenButton.Click
        Try
            ' Open a color select dialog and using the result set the copper pen.
            Dim colorPicker As New ColorDialog
            ' A fresh dialog is made for each click and disposed once its colour has been read.
            If colorPicker.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                ' A new pen is created rather than the current pen's colour being changed, which
                ' leaves the pen held in copperPen untouched for Cancel to restore.
                Selrorio.Frmmain.copperPen = New Pen(colorPicker.Color)
                CopperPenButton.BackColor = colorPicker.Color
                Frmmain.PictureBox1.Refresh()
            End If
            colorPicker.Dispose()
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("CopperPenButton_Click", ex)
        End Try
    End Sub

    Private Sub SelectedPenButton_Click(sender As Object, e As EventArgs) Handles SelectedPenButton.Click
        Try
            ' Open a color select dialog and using the result set the selected pen.
            Dim colorPicker As New ColorDialog
            If colorPicker.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                ' As with the copper pen, a new object replaces the old one so the saved
                ' selectedPen still has its original colour.
                Selrorio.Frmmain.selectedPen = New Pen(colorPicker.Color)
                SelectedPenButton.BackColor = colorPicker.Color
                Frmmain.PictureBox1.Refresh()
            End If
            colorPicker.Dispose()
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("SelectedPenButton_Click", ex)
        End Try
    End Sub

    Private Sub CrossesInactiveButton_Click(sender As Object, e As EventArgs) Handles CrossesInactiveButton.Click
        Try
            ' Open a color select dialog and using the result set the connecting crosses inactive pen.
            Dim colorPicker As New ColorDialog
            If colorPicker.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                ' Replacing the pen, not altering it, keeps the saved connectingCrossesInactive
                ' reference valid for Cancel.
                Selrorio.Frmmain.connectingCrossesInactive = New Pen(colorPicker.Color)
                CrossesInactiveButton.BackColor = colorPicker.Color
                Frmmain.PictureBox1.Refresh()
            End If
            colorPicker.Dispose()
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("CrossesInactiveButton_Click", ex)
        End Try
    End Sub

    Private Sub CrossesActiveButton_Click(sender As Object, e As EventArgs) Handles CrossesActiveButton.Click
        Try
            ' Open a color select dialog and using the result set the connecting crosses active pen.
            Dim colorPicker As New ColorDialog
            If colorPicker.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                ' Replacing the pen, not altering it, keeps the saved connectingCrossesActive
                ' reference valid for Cancel.
                Selrorio.Frmmain.connectingCrossesActive = New Pen(colorPicker.Color)
                CrossesActiveButton.BackColor = colorPicker.Color
                Frmmain.PictureBox1.Refresh()
            End If
            colorPicker.Dispose()
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("CrossesActiveButton_Click", ex)
        End Try
    End Sub

    Private Sub Cancel2Button_Click(sender As Object, e As EventArgs) Handles Cancel2Button.Click
        Try
            ' Put back settings to pre changed values.
            Selrorio.Frmmain.connectingCrosses = connectingCrosses
            ' Writing the saved references back undoes every colour picked since load, because
            ' each pick stored a new object and left the old one as it was.
            Selrorio.Frmmain.boardBrush = boardBrush
            Selrorio.Frmmain.lumpedPen = lumpedPen
            Selrorio.Frmmain.copperPen = copperPen
            Selrorio.Frmmain.selectedPen = selectedPen
            Selrorio.Frmmain.connectingCrossesInactive = connectingCrossesInactive
            Selrorio.Frmmain.connectingCrossesActive = connectingCrossesActive
            Selrorio.Frmmain.copperPourGap = copperPourGap

            ' Redraw before closing so the board stops showing the previewed colours.
            Selrorio.Frmmain.PictureBox1.Refresh()
            Me.Close()
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("Cancel2Button_Click", ex)
        End Try
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Try
            ' Get settings from the form.
            Selrorio.Frmmain.copperPourGap = PartLayout.BoardOperations.ParseFloatOrZero(CopperPourTextBox.Text)
            ' Text settings reach Frmmain only here, each read through the BoardOperations
            ' parsers. Colour changes were already stored when they were picked, so OK does not
            ' touch them.
            Selrorio.Frmmain.connectingCrosses = PartLayout.BoardOperations.ParseIntOrZero(ConnectingCrossesTextBox.Text)

            Selrorio.Frmmain.printingOriginOffsetTop.X = PartLayout.BoardOperations.ParseFloatOrZero(PrintOffsetTopXTextBox.Text)
            Selrorio.Frmmain.printingOriginOffsetTop.Y = PartLayout.BoardOperations.ParseFloatOrZero(PrintOffsetTopYTextBox.Text)

            Selrorio.Frmmain.printingOriginOffsetBottom.X = PartLayout.BoardOperations.ParseFloatOrZero(PrintOffsetBottomXTextBox.Text)
            Selrorio.Frmmain.printingOriginOffsetBottom.Y = PartLayout.BoardOperations.ParseFloatOrZero(PrintOffsetBottomYTextBox.Text)

            Selrorio.Frmmain.alignmentLinesOffset = PartLayout.BoardOperations.ParseFloatOrZero(AlignmentLinesTextBox.Text)

            ' Close comes after all the writes. If one of them throws, the form stays open with
            ' the earlier fields already stored in Frmmain.
            Me.Close()
        Catch ex As Exception
            PartLayout.ChartUtilities.ShowErrorMessage("OKButton_Click", ex)
        End Try
    End Sub

    Private Sub CSVCheckedListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CSVCheckedListBox.SelectedIndexChanged
        Try
            ' One box only.

            ' Set all flags to false.
            Selrorio.Frmmain.realImaginaryCSVFlag = False
            ' Clearing every flag and check before setting one keeps exactly one choice at most,
            ' even though a checked list box would otherwise allow several.
            CSVCheckedListBox.SetItemChecked(0, False)
            Selrorio.Frmmain.magAngCSVFlag = False
            CSVCheckedListBox.SetItemChecked(1, False)
            Selrorio.Frmmain.logCSVFlag = False
            CSVCheckedListBox.SetItemChecked(2, False)

            ' Set the one that was selected to true.
            Select Case CSVCheckedListBox.SelectedIndex
                ' For example, selecting item 1 while item 0 is checked first clears everything,
                ' then sets magAngCSVFlag and checks item 1 alone. With no selection the index is
                ' -1, no case matches, and all three flags stay false. The flag is written
                ' straight to Frmmain and is not in the saved copy, so Cancel does not undo it.
                Case 0
                    Selrorio.Frmmain.realImaginaryCSVFlag = True
                    CSVCheckedListBox.SetItemChecked(0, True)
                Case 1
                    Selrorio.Frmmain.magAngCSVFlag = True
                    CSVCheckedListBox.SetItemChecked(1, True)
                Case 2
                    Selrorio.Frmmain.logCSVFlag = True
                    CSVCheckedListBox.SetItemChecked(2, True)
            End Select
        Catch ex As Exception
            ' The label passed here is the control name rather than the handler name used by the
            ' other handlers.
            PartLayout.ChartUtilities.ShowErrorMessage("CSVCheckedListBox", ex)
        End Try
    End Sub
End Class
End Namespace

' Applies the board width, height and FDTD z height typed into this dialog. The OK button and
' Enter in any of the three text boxes all go through Do_OK_Click_Button, which may ask about
' saving and then calls DoFormResize. DoFormResize keeps the old sizes, reads the new ones and, if
' the z height passes its check, clears the arrays, restarts the main form, resynthesizes the
' microstrip port, recalculates the port FDTD and resizes port, open and closed parts. All of this
' state is shared through the imported Frmmain members.
Option Compare Text

Imports Selrorio.Frmmain

Namespace Selrorio
Public Class BoardSizeForm
    Private Sub Do_OK_Click_BoardSizeForm(sender As System.Object, e As System.EventArgs) Handles OKButton.Click
        Do_OK_Click_Button()

    End Sub

    Private Sub Do_Cancel_Click_BoardSizeForm(sender As System.Object, e As System.EventArgs) Handles CancelButton2.Click

        frmmain.BoardSizeForm.Close()

    End Sub
    Public Sub ResizePortsOpenClosed()

        Dim tempPart As partObjectClass

        For PartIndex As Integer = 0 To parts.Count - 1
            tempPart = parts.Item(PartIndex)

            ' Port, open and closed parts become squares of 16 * xScale / 1000; an xScale of 1000
            ' gives 16 by 16.
            If tempPart.part.partType = frmmain.Portt Or tempPart.part.partType = frmmain.Openn Or tempPart.part.partType = frmmain.Closedd Then
                tempPart.part.length = 16 * xScale / 1000.0F
                tempPart.part.width = 16 * xScale / 1000.0F
                ' Stores the changed part back at the same index in parts.
                parts.Item(PartIndex) = tempPart
            End If
        Next
        currentpartObject = currentpartEmpty.Clone
        PartLayout.BoardOperations.FillPartsRecursive(currentpartObject, True)

    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles xmmTextBox.KeyDown

        If e.KeyCode = Keys.Enter Then
            Do_OK_Click_Button()
            e.SuppressKeyPress = True 'no ding 
        End If
    End Sub
    Public Sub Do_OK_Click_Button()

        ' With an unsaved design, answering Yes only closes the dialog and leaves the sizes
        ' unchanged; answering No goes on to the resize.
        If savedFlag = False Then
            If MessageBox.Show("Do you want to save the design?", "Times up",
                  MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then
                frmmain.BoardSizeForm.Close()
                Exit Sub
            Else
                DoFormResize()
            End If
        Else
            DoFormResize()
        End If
    End Sub
    Public Sub DoFormResize()
        ' The old values are kept so a rejected z height can restore them.
        Dim heightDum As Double = circuitBoardHeight
        Dim widthDum As Double = circuitBoardWidth
        Dim zHeightDum As Double = FDTDzHeight
        circuitBoardWidth = PartLayout.BoardOperations.ParseFloatOrZero(xmmTextBox.Text)
        circuitBoardHeight = PartLayout.BoardOperations.ParseFloatOrZero(ymmTextBox.Text)

        ' Clearing runs only after the z check passes; a rejected z height restores the old width,
        ' height and z height.
        FDTDzHeight = PartLayout.BoardOperations.ParseFloatOrZero(zmmTextBox.Text)
        ' The z height must be strictly greater than boardThickness, so a thickness of 1.6 with a
        ' z height of 1.6 is rejected.
        If FDTDzHeight > boardThickness Then
            frmmain.ClearAllArrays1(True)

            frmmain.BoardSizeForm.Close()
            frmmain.BootUp(False)
            ' The port line is set up from the global copper, impedance, permittivity, thickness
            ' and sweep values before Synthesize runs.
            fdtdPortMicrostripline.t = copperThickness
            fdtdPortMicrostripline.theta = 360
            fdtdPortMicrostripline.Zo = CharacteristicImpedance
            fdtdPortMicrostripline.Zl = CharacteristicImpedance
            fdtdPortMicrostripline.Er = Permittivity
            fdtdPortMicrostripline.d = boardThickness
            fdtdPortMicrostripline.frequency = componentSweepfreq
            fdtdPortMicrostripline.Synthesize()
            ' The port FDTD is computed only after Synthesize, so it sees the new port values.
            frmmain.fdtd.CalculatePortFDTD(parts)
            ResizePortsOpenClosed()
            frmmain.PictureBox1.Refresh()
        Else
            circuitBoardWidth = widthDum
            circuitBoardHeight = heightDum
            FDTDzHeight = zHeightDum
            PartLayout.ChartUtilities.ShowMessage("FDTD Z height is grater than the vertical height. Won't proceed.")
        End If

    End Sub

    Private Sub ymmTextBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ymmTextBox.KeyDown

        If e.KeyCode = Keys.Enter Then
            Do_OK_Click_Button()
            e.SuppressKeyPress = True 'no ding 
        End If

    End Sub

    Private Sub zmmTextBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles zmmTextBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Do_OK_Click_Button()
            e.SuppressKeyPress = True 'no ding 
        End If
    End Sub
End Class
End Namespace

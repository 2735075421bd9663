' Menu and toolbar handlers on the main form that export S-parameter tables with
' GerberWriter.WriteSParameterCsv, switch Smith chart overlays and display modes, open tool
' windows, and apply or undo open-end and step-change length corrections on the selected
' microstrip part. Each export sets the form-level exportSeparator to a tab before writing, and
' failures are reported through ChartUtilities.ShowErrorMessage instead of being rethrown. The
' length-correction toggles change currentpartObject first, copy the new length into the first
' entry of parts with the same partTypeNumber, and then rewrite the list box row at that index.
' Option Compare Text makes = and <> on strings in this file case-insensitive.
Option Compare Text

Imports System
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

#Region "Variables"





#End Region

#Region "sparameters"

    ''' <summary>
    ''' Walks every entry of currentpartObject.multipleDevice.deviceArray and shows one save dialog
    ''' per non-Nothing device. Cancelling a dialog skips only that device. Each device's flat table
    ''' is repacked into a per-point 2x2 matrix, with magnitude, phase and log values added, before
    ''' it is written.
    ''' </summary>
    Private Sub ExportDeviceSParameters(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceSParametersToolStripMenuItem.Click
        Try
            Dim i As Integer
            For i = 0 To currentpartObject.multipleDevice.deviceArray.Count - 1
                ' device is a form-level field, not a local, so when the loop finishes it still
                ' holds the last array entry.
                device = currentpartObject.multipleDevice.deviceArray.Item(i)

                If device IsNot Nothing Then
                    SaveFileDialog1.Title = "Save S-Parameters to file"
                    SaveFileDialog1.FileName = ""
                    If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                        ' ".s2p" is appended to whatever name the dialog returns, whatever
                        ' extension the user typed.
                        Using filestream As New System.IO.FileStream(SaveFileDialog1.FileName + ".s2p", System.IO.FileMode.Create, System.IO.FileAccess.Write)
                        Using streamwriter As New System.IO.StreamWriter(filestream)

                        ' "/" is floating-point division, so the port count is converted when it
                        ' is passed; for example, noOfSParameters = 4 would give 2.
                        Dim spd As New SParameterDataClass(device.noOfPoints, device.noOfSParameters / 2)


                        Dim j As Integer

                        ' The bound is inclusive, so noOfPoints + 1 rows are copied, and both the
                        ' device table and spd must have a valid index noOfPoints.
                        For j = 0 To device.noOfPoints
                            ' Column 0 of the device row holds the frequency in its mag field, and
                            ' it is stored only on the (0,0) entry. Columns 1 to 4 map in order to
                            ' (0,0), (0,1), (1,0) and (1,1).
                            spd.sParameters(j, 0, 0).frequency = device.sParameters(j, 0).mag
                            spd.sParameters(j, 0, 0).real = device.sParameters(j, 1).real
                            spd.sParameters(j, 0, 0).imaginary = device.sParameters(j, 1).imaginary
                            spd.sParameters(j, 0, 1).real = device.sParameters(j, 2).real
                            spd.sParameters(j, 0, 1).imaginary = device.sParameters(j, 2).imaginary
                            spd.sParameters(j, 1, 0).real = device.sParameters(j, 3).real
                            spd.sParameters(j, 1, 0).imaginary = device.sParameters(j, 3).imaginary
                            spd.sParameters(j, 1, 1).real = device.sParameters(j, 4).real
                            spd.sParameters(j, 1, 1).imaginary = device.sParameters(j, 4).imaginary


                            ' Magnitude and phase are recomputed from the copied real and
                            ' imaginary parts, so any mag or ang already stored on the device is
                            ' not carried over.
                            spd.sParameters(j, 0, 0).mag = ChartUtilities.ComplexMagnitude(spd.sParameters(j, 0, 0).real, spd.sParameters(j, 0, 0).imaginary)
                            spd.sParameters(j, 0, 0).ang = ChartUtilities.ComplexPhaseDegrees(spd.sParameters(j, 0, 0).real, spd.sParameters(j, 0, 0).imaginary)
                            spd.sParameters(j, 0, 1).mag = ChartUtilities.ComplexMagnitude(spd.sParameters(j, 0, 1).real, spd.sParameters(j, 0, 1).imaginary)
                            spd.sParameters(j, 0, 1).ang = ChartUtilities.ComplexPhaseDegrees(spd.sParameters(j, 0, 1).real, spd.sParameters(j, 0, 1).imaginary)
                            spd.sParameters(j, 1, 0).mag = ChartUtilities.ComplexMagnitude(spd.sParameters(j, 1, 0).real, spd.sParameters(j, 1, 0).imaginary)
                            spd.sParameters(j, 1, 0).ang = ChartUtilities.ComplexPhaseDegrees(spd.sParameters(j, 1, 0).real, spd.sParameters(j, 1, 0).imaginary)
                            spd.sParameters(j, 1, 1).mag = ChartUtilities.ComplexMagnitude(spd.sParameters(j, 1, 1).real, spd.sParameters(j, 1, 1).imaginary)
                            spd.sParameters(j, 1, 1).ang = ChartUtilities.ComplexPhaseDegrees(spd.sParameters(j, 1, 1).real, spd.sParameters(j, 1, 1).imaginary)

                            ' These use the magnitudes set just above, so they must stay after the
                            ' magnitude lines.
                            spd.sParameters(j, 0, 0).log = BoardOperations.DecibelsFromRatio(spd.sParameters(j, 0, 0).mag)
                            spd.sParameters(j, 0, 1).log = BoardOperations.DecibelsFromRatio(spd.sParameters(j, 0, 1).mag)
                            spd.sParameters(j, 1, 0).log = BoardOperations.DecibelsFromRatio(spd.sParameters(j, 1, 0).mag)
                            spd.sParameters(j, 1, 1).log = BoardOperations.DecibelsFromRatio(spd.sParameters(j, 1, 1).mag)

                        Next

                        ' This shared field is changed before every export and is left as a tab
                        ' afterwards.
                        exportSeparator = vbTab
                        ' The writer receives the chosen name without the appended ".s2p" and gets
                        ' the extension as a separate argument.
                        GerberWriter.WriteSParameterCsv(streamwriter, spd, SaveFileDialog1.FileName, ".s2p")
                        ' The explicit Close calls run before the Using blocks dispose the same
                        ' objects, and disposing a closed stream does nothing further.
                        streamwriter.Close()
                        filestream.Close()
                        End Using
                        End Using
                    End If
                End If

            Next
        Catch ex As Exception
            ' A failure on any device leaves the loop, so devices after the failing one are not
            ' exported.
            ChartUtilities.ShowErrorMessage("e 7756 while exporting S - parameters to touchstone", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the form's SParameterData to the chosen path exactly as entered, with no extension
    ''' appended. A cancelled dialog writes nothing and opens no file.
    ''' </summary>
    Private Sub ExportSParameters(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SParametersPlotTouchstoneToolStripMenuItem.Click
        SaveFileDialog1.Title = "Save S-Parameters to file"
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            Try
                Using filestream As New System.IO.FileStream(SaveFileDialog1.FileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                    Using streamwriter As New System.IO.StreamWriter(filestream)
                        exportSeparator = vbTab
                        GerberWriter.WriteSParameterCsv(streamwriter, SParameterData, SaveFileDialog1.FileName, ".s2p")
                        streamwriter.Close()
                        filestream.Close()
                    End Using
                End Using
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("e 7789 while exporting S-parameters", ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes FDTDSParameterData. The stream is opened on the path as chosen, and only the name
    ''' argument given to the writer has ".fdtds" added.
    ''' </summary>
    Private Sub ExportFdtdSParameters(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDTDSParametersPlotTouchstoneToolStripMenuItem.Click
        SaveFileDialog1.Title = "Save S-Parameters to file"
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            Try
                Using filestream As New System.IO.FileStream(SaveFileDialog1.FileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                    Using streamwriter As New System.IO.StreamWriter(filestream)
                        exportSeparator = vbTab
                        GerberWriter.WriteSParameterCsv(streamwriter, FDTDSParameterData, SaveFileDialog1.FileName + ".fdtds", ".s2p")
                        streamwriter.Close()
                        filestream.Close()
                    End Using
                End Using
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("e 7822 while exporting S-parameters", ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only raises the form-level flag. Nothing in this handler clears it or starts any work.
    ''' </summary>
    Private Sub SimulateNextPortClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimulateNextPortToolStripMenuItem.Click

        simulateNextPortFlag = True


    End Sub

#End Region

#Region "layout"

    ''' <summary>
    ''' Switches between diagonal microstrip drawing and no mode. Clicking again while the mode is
    ''' active turns it off.
    ''' </summary>
    Private Sub ToggleDiagonalMicrostripMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiagonalMicrostiplineToolStripButton.Click
        ' The mode is saved before the editor reset and restored after it, so the test below
        ' compares against the mode that was active before the click rather than the reset state.
        Dim temp As PictureBoxMode = PictureBox1mode
        BoardOperations.ResetEditorState()
        PictureBox1mode = temp
        numberOfNodes = 0

        If PictureBox1mode = PictureBoxMode.diagonalMicrostriplineFlag Then
            PictureBox1mode = PictureBoxMode.none
            ReadyToolStripStatusLabel.Text = "Ready"
        Else
            PictureBox1mode = PictureBoxMode.diagonalMicrostriplineFlag
            ReadyToolStripStatusLabel.Text = "Press left mouse button to add corner point"
        End If
        showConnectedNodesFlag = False
        lineStretchFlag = False
        copperPourFlag = False
        numberOfNodes = 0

        ' The previous picbox cursor setting is kept in picBoxCursorTemp before being forced on,
        ' so it can be restored later.
        picBoxCursorTemp = LayoutBoxMain.picboxCursor
        LayoutBoxMain.picboxCursor = True

    End Sub

    ''' <summary>
    ''' Keeps a single filter calculator window. A new one is created only when none exists or the
    ''' previous one has been closed and disposed; otherwise the existing window is shown and
    ''' brought forward.
    ''' </summary>
    Private Sub ShowFilterCalculator(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterCalculatorToolStripMenuItem.Click
        Try
            If IsNothing(FilterCalculator) OrElse FilterCalculator.IsDisposed Then
                FilterCalculator = New FilterCalculator
            End If
            FilterCalculator.Show()
            FilterCalculator.Activate()
            FilterCalculator.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("e 7917 while starting filter calculator", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the Cut menu click to CutSelection, with the form as sender.
    ''' </summary>
    Private Sub RaiseRefreshRequested(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        CutSelection(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Forwards the Copy menu click to CopySelection, with the form as sender.
    ''' </summary>
    Private Sub RelayDeviceChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        CopySelection(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Forwards the Paste menu click to the toolbar paste handler, so both entry points share one
    ''' implementation.
    ''' </summary>
    Private Sub PasteRequested(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        PasteToolStripButton_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The flag is False in magnitude/angle mode and True in real/imaginary mode. The two menu
    ''' items are kept mutually exclusive, and the check list picture box is repainted to show the
    ''' change.
    ''' </summary>
    Private Sub ShowMagAngleView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MagAngleToolStripMenuItem.Click
        colouredCheckGraphicsMagDataFlag = False
        MagAngleToolStripMenuItem.Checked = True
        RealImaginaryToolStripMenuItem.Checked = False
        CheckListPictureBox.Refresh()
    End Sub

    Private Sub ShowRealImaginaryView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RealImaginaryToolStripMenuItem.Click
        colouredCheckGraphicsMagDataFlag = True
        MagAngleToolStripMenuItem.Checked = False
        RealImaginaryToolStripMenuItem.Checked = True
        CheckListPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Uses the same reuse-or-recreate rule as the filter calculator, applied to the amplifier
    ''' window held in AmpFrm.
    ''' </summary>
    Private Sub ShowAmplifierForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AmplifierCalaculatorToolStripMenuItem.Click
        Try
            If IsNothing(AmpFrm) OrElse AmpFrm.IsDisposed Then
                AmpFrm = New AmplifierForm
            End If
            AmpFrm.Show()
            AmpFrm.Activate()
            AmpFrm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("e 7992 while trying to start amplifer calculator", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Flips the overlay flag, mirrors it in the menu check mark and repaints the Smith chart. The
    ''' two stability-circle handlers below follow the same pattern.
    ''' </summary>
    Private Sub ToggleSpecificGainCircle(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpecificGainCircleToolStripMenuItem.Click
        specificGainFlag = Not specificGainFlag
        If specificGainFlag = True Then
            SpecificGainCircleToolStripMenuItem.Checked = True
        Else
            SpecificGainCircleToolStripMenuItem.Checked = False
        End If
        SmithPictureBox.Refresh()
    End Sub

    Private Sub ToggleInputStabilityCircle(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputStabilityCircleToolStripMenuItem.Click
        inputStabilityCircleFlag = Not inputStabilityCircleFlag
        If inputStabilityCircleFlag = True Then
            InputStabilityCircleToolStripMenuItem.Checked = True
        Else
            InputStabilityCircleToolStripMenuItem.Checked = False
        End If
        SmithPictureBox.Refresh()
    End Sub

    Private Sub ToggleOutputStabilityCircle(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputStabilityCircleToolStripMenuItem.Click
        outputStabilityCircleFlag = Not outputStabilityCircleFlag
        If outputStabilityCircleFlag = True Then
            OutputStabilityCircleToolStripMenuItem.Checked = True
        Else
            OutputStabilityCircleToolStripMenuItem.Checked = False
        End If
        SmithPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Flips lossyFlag and updates the menu check and the status label. No chart is redrawn here.
    ''' </summary>
    Private Sub ToggleLossyTransmissionLines(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LossyTransmisionLinesToolStripMenuItem.Click
        Try
            lossyFlag = Not lossyFlag
            If lossyFlag = True Then
                LossyTransmisionLinesToolStripMenuItem.Checked = True
                LossyLabel.Text = "Lossy"
            Else
                LossyTransmisionLinesToolStripMenuItem.Checked = False
                LossyLabel.Text = "Lossless"
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("e 9948 while turning on and off lossy transmission lines", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies or removes the open-end length correction on the current part, depending on its
    ''' OpenCircuitEndReductionFlag. Parts that are not microstrip lines are left unchanged.
    ''' </summary>
    Private Sub ToggleOpenEndReduction(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenEndReductionToolStripMenuItem.Click

        Dim k As Integer
        Dim temporaryString As String = ""
        Dim openEndLengthReduction As Single
        Dim partObject As partObjectClass

        Try

            If currentpartObject.part.partType = Microstriplinee Then
                If currentpartObject.part.OpenCircuitEndReductionFlag = False Then
                    ' The board thickness in mm is divided by 1000 so that it is in the units of
                    ' length and width, which the list text multiplies by 1000 for display.
                    openEndLengthReduction = MicrostripMath.ComputeFringingCorrection(currentpartObject.part.Ereff, boardThickness / 1000, currentpartObject.part.width)
                    ' The exact reduction is stored on the part so the undo branch can add the
                    ' same amount back.
                    currentpartObject.part.openEndLengthReduction = openEndLengthReduction
                    ' Example: a length of 0.01 with a reduction of 0.0004 becomes 0.0096, which
                    ' the list text shows as CInt(100 * 0.0096 * 1000) / 100 = 9.6.
                    currentpartObject.part.length = currentpartObject.part.length - openEndLengthReduction
                    ' Value and theta are rounded to two decimals with CInt(100 * x) / 100. Width
                    ' and length are first multiplied by 1000, so a width of 0.0015 appears as
                    ' 1.5.
                    temporaryString = currentpartObject.part.partTypeNumber & ": " & CInt(100 * currentpartObject.part.Value) / 100 & ", " & CInt(100 * currentpartObject.part.theta) / 100 & ", " & CInt(100 * currentpartObject.part.width * 1000) / 100 & ", " & CInt(100 * currentpartObject.part.length * 1000) / 100 & " open end reduced"
                    currentpartObject.part.OpenCircuitEndReductionFlag = True
                    OpenEndReductionToolStripMenuItem.Checked = True
                    ' Only the first entry with a matching partTypeNumber is updated, and Exit For
                    ' leaves k on that index for the list box update. If no entry matches, k ends
                    ' at parts.Count, the list box assignment throws, and the catch block reports
                    ' the error.
                    For k = 0 To parts.Count - 1
                        partObject = parts(k)
                        If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                            partObject.part.length = currentpartObject.part.length
                            partObject.part.openEndLengthReduction = openEndLengthReduction
                            partObject.part.OpenCircuitEndReductionFlag = True
                            parts(k) = partObject
                            Exit For
                        End If
                    Next
                Else
                    ' The undo adds back the amount stored when the reduction was applied. On the
                    ' parts entry, only the length and the flag are changed.
                    currentpartObject.part.length = currentpartObject.part.length + currentpartObject.part.openEndLengthReduction
                    temporaryString = currentpartObject.part.partTypeNumber & ": " & CInt(100 * currentpartObject.part.Value) / 100 & ", " & CInt(100 * currentpartObject.part.theta) / 100 & ", " & CInt(100 * currentpartObject.part.width * 1000) / 100 & ", " & CInt(100 * currentpartObject.part.length * 1000) / 100 & " open end reduced"
                    currentpartObject.part.OpenCircuitEndReductionFlag = False
                    OpenEndReductionToolStripMenuItem.Checked = False
                    For k = 0 To parts.Count - 1
                        partObject = parts(k)
                        If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                            partObject.part.length = currentpartObject.part.length
                            partObject.part.OpenCircuitEndReductionFlag = False
                            parts(k) = partObject
                            Exit For
                        End If
                    Next
                End If
                ' This assumes that row k of partsListBox describes the same part as parts(k).
                partsListBox.Items.Item(k) = temporaryString
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("e 8083 while performing open - end - reduction", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies or removes a step-change length correction, computed from the part's effective
    ''' permittivity, the board thickness, its width and a narrower width entered by the user. It
    ''' follows the same order as the open-end toggle: update the current part, copy to the matching
    ''' parts entry, then rewrite the list row.
    ''' </summary>
    Private Sub ToggleStepChangeReduction(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StepChangeReductionToolStripMenuItem.Click

        Dim k As Integer
        Dim temporaryString As String = ""
        Dim openEndLengthReduction As Single
        Dim stepChangeReduction As Single
        Dim partObject As partObjectClass
        Try

            If currentpartObject.part.partType = Microstriplinee Then
                If currentpartObject.part.StepChangeEndReductionFlag = False Then
                    ' The returned string is converted implicitly to Single. Entering 0.5 gives
                    ' 0.0005 after the next line. A cancelled or non-numeric entry throws here,
                    ' before anything is changed, and is reported by the catch block.
                    stepChangeReduction = InputBox("Width of narrower line in mm", "", "")
                    stepChangeReduction /= 1000  'convert from mm to m
                    ' The board thickness is scaled by 1/1000, matching the open-end case.
                    openEndLengthReduction = MicrostripMath.ComputeAdjustedFringingTerm(currentpartObject.part.Ereff, boardThickness / 1000, currentpartObject.part.width, stepChangeReduction)
                    ' The local openEndLengthReduction holds the step-change result here, and it
                    ' is stored in stepChangeReduction so the undo branch can add it back.
                    currentpartObject.part.stepChangeReduction = openEndLengthReduction
                    currentpartObject.part.length = currentpartObject.part.length - openEndLengthReduction
                    temporaryString = currentpartObject.part.partTypeNumber & ": " & CInt(100 * currentpartObject.part.Value) / 100 & ", " & CInt(100 * currentpartObject.part.theta) / 100 & ", " & CInt(100 * currentpartObject.part.width * 1000) / 100 & ", " & CInt(100 * currentpartObject.part.length * 1000) / 100 & " open end reduced"
                    currentpartObject.part.StepChangeEndReductionFlag = True
                    StepChangeReductionToolStripMenuItem.Checked = True
                    For k = 0 To parts.Count - 1
                        partObject = parts(k)
                        If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                            partObject.part.length = currentpartObject.part.length
                            partObject.part.stepChangeReduction = openEndLengthReduction
                            partObject.part.StepChangeEndReductionFlag = True
                            parts(k) = partObject
                            Exit For
                        End If
                    Next
                Else
                    ' The undo restores the length by adding back the stored stepChangeReduction.
                    ' That stored value itself is not cleared.
                    currentpartObject.part.length = currentpartObject.part.length + currentpartObject.part.stepChangeReduction
                    temporaryString = currentpartObject.part.partTypeNumber & ": " & CInt(100 * currentpartObject.part.Value) / 100 & ", " & CInt(100 * currentpartObject.part.theta) / 100 & ", " & CInt(100 * currentpartObject.part.width * 1000) / 100 & ", " & CInt(100 * currentpartObject.part.length * 1000) / 100 & " open end reduced"
                    currentpartObject.part.StepChangeEndReductionFlag = False
                    StepChangeReductionToolStripMenuItem.Checked = False
                    For k = 0 To parts.Count - 1
                        partObject = parts(k)
                        If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                            partObject.part.length = currentpartObject.part.length
                            partObject.part.StepChangeEndReductionFlag = False
                            parts(k) = partObject
                            Exit For
                        End If
                    Next
                End If
                ' As with the open-end toggle, k is the index of the first matching parts entry,
                ' or parts.Count when there is no match.
                partsListBox.Items.Item(k) = temporaryString
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("e 8189 while reducing open - end ", ex)
        End Try
    End Sub

#End Region

End Class
End Namespace

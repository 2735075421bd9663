' Holds Frmmain menu and toolbar handlers for far-field CSV export, tool windows, via placement
' mode, plot refresh and the Z-level and frequency-unit inputs, plus the form's Dispose. The three
' export handlers share one pattern: ask for a file name, add the suffixes, then write D-Theta and
' D-Phi slices for every point through GerberWriter. Several handlers only repaint PictureBox1, so
' the plot picks up state that other handlers change, such as zLevel. Text comparison mode also
' makes the Select Case on the unit combo box case-insensitive.
Option Compare Text

Imports System.IO
Imports LogicNP.CryptoLicensing
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    Private Sub OpenMutualCoilSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles MutualCoilSelectToolStripMenuItem.Click
        Try
            ' A window is reused while it is open, and a new one is created only if none was made
            ' yet or the last one was closed and disposed, so repeated clicks never open
            ' duplicates.
            If IsNothing(MutualCoilSelectForm) OrElse MutualCoilSelectForm.IsDisposed Then
                MutualCoilSelectForm = New MutualCoilSelectForm
            End If
            MutualCoilSelectForm.Show()
            MutualCoilSelectForm.Activate()
            MutualCoilSelectForm.BringToFront()
        Catch ex As Exception
            ' Failures are reported to the user instead of being thrown out of the click handler.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(40297), ex)
        End Try
    End Sub

    Private Sub OnNoActionClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ExportFarFieldPhiCut(ByVal sender As Object, ByVal e As System.EventArgs) Handles AntennaXYCSVToolStripMenuItem.Click
        SaveFileDialog1.Title = ResourceStrings.GetString(10638)
        SaveFileDialog1.FileName = ""
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Try
                ' Only the suffix from AppendIfMissing is stored back in the dialog, so the second
                ' suffix added on the next line never reaches the dialog's FileName.
                SaveFileDialog1.FileName = BoardOperations.AppendIfMissing(SaveFileDialog1.FileName, (ResourceStrings.GetString(10699)))
                ' FileMode.Create overwrites any existing file of the same name.
                Using myStream As New FileStream(SaveFileDialog1.FileName + ResourceStrings.GetString(7761), FileMode.Create, FileAccess.Write)
                Using outStream As New StreamWriter(myStream)
                ' Only the phi-cut export writes this header and blank line; the theta and
                ' third-cut files start straight with data.
                outStream.WriteLine((ResourceStrings.GetString(10708)))
                outStream.WriteLine("")

                ' exportSeparator is a form field, so this value stays set after the export ends.
                exportSeparator = (ResourceStrings.GetString(7118))

                ' The loop includes NoOfPoints itself, so it runs NoOfPoints + 1 times; with
                ' NoOfPoints = 10 it writes 11 D-Theta and 11 D-Phi slices, alternating.
                For x As Integer = 0 To NoOfPoints
                    ' Cut index 0 pairs with the phi angle array, while the other two exports pass
                    ' index 1 or 2 with the theta array.
                    GerberWriter.WriteFrequencySlice(outStream, x, farfield_D_Theta, farfield_phi, 0, (ResourceStrings.GetString(10747)))
                    GerberWriter.WriteFrequencySlice(outStream, x, farfield_D_Phi, farfield_phi, 0, (ResourceStrings.GetString(10810)))
                Next
                'D-Theta, D-Phi
                outStream.Close()
                myStream.Close()
                End Using
                End Using
            Catch Ex As Exception
                ' An error partway through can leave a partly written file on disk.
                ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(38430), Ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Follows the phi-cut export except that it passes cut index 1, uses farfield_theta and writes
    ''' no header.
    ''' </summary>
    Private Sub ExportFarFieldThetaCut(ByVal sender As Object, ByVal e As System.EventArgs) Handles AntennaXZCSVToolStripMenuItem.Click
        SaveFileDialog1.Title = ResourceStrings.GetString(10880)
        SaveFileDialog1.FileName = ""
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Try
                SaveFileDialog1.FileName = BoardOperations.AppendIfMissing(SaveFileDialog1.FileName, (ResourceStrings.GetString(10699)))
                Using myStream As New FileStream(SaveFileDialog1.FileName + ResourceStrings.GetString(7761), FileMode.Create, FileAccess.Write)
                Using outStream As New StreamWriter(myStream)
                exportSeparator = (ResourceStrings.GetString(7118))

                For x As Integer = 0 To NoOfPoints
                    GerberWriter.WriteFrequencySlice(outStream, x, farfield_D_Theta, farfield_theta, 1, (ResourceStrings.GetString(10941)))
                    GerberWriter.WriteFrequencySlice(outStream, x, farfield_D_Phi, farfield_theta, 1, (ResourceStrings.GetString(11004)))
                Next
                'D-Theta, D-Phi
                outStream.Close()
                myStream.Close()
                End Using
                End Using
            Catch Ex As Exception
                ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(38430), Ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as the theta-cut export but with cut index 2 and its own dialog title and column
    ''' labels.
    ''' </summary>
    Private Sub ExportFarFieldThirdCut(ByVal sender As Object, ByVal e As System.EventArgs) Handles AntennaYZCSVToolStripMenuItem.Click
        SaveFileDialog1.Title = ResourceStrings.GetString(11074)
        SaveFileDialog1.FileName = ""
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Try
                SaveFileDialog1.FileName = BoardOperations.AppendIfMissing(SaveFileDialog1.FileName, (ResourceStrings.GetString(10699)))
                Using myStream As New FileStream(SaveFileDialog1.FileName + ResourceStrings.GetString(7761), FileMode.Create, FileAccess.Write)
                Using outStream As New StreamWriter(myStream)
                exportSeparator = (ResourceStrings.GetString(7118))

                For x As Integer = 0 To NoOfPoints
                    GerberWriter.WriteFrequencySlice(outStream, x, farfield_D_Theta, farfield_theta, 2, (ResourceStrings.GetString(11135)))
                    GerberWriter.WriteFrequencySlice(outStream, x, farfield_D_Phi, farfield_theta, 2, (ResourceStrings.GetString(11198)))
                Next
                'D-Theta, D-Phi
                outStream.Close()
                myStream.Close()
                End Using
                End Using
            Catch Ex As Exception
                ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(38430), Ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This handler and the next two only repaint, so any drawing change comes from the paint code
    ''' reading the sweep text again.
    ''' </summary>
    Private Sub RefreshPlot(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sweep1ToolStripTextBox.TextChanged
        PictureBox1.Refresh()
    End Sub

    Private Sub RefreshPlotAlt(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sweep2ToolStripTextBox.TextChanged
        PictureBox1.Refresh()
    End Sub

    Private Sub RefreshPlotThird(ByVal sender As Object, ByVal e As System.EventArgs) Handles SweepToolStripSplitButton.TextChanged
        PictureBox1.Refresh()
    End Sub

    Private Sub EnableMultipleVias(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViasMultipleToolStripMenuItem.Click
        'Vias Multiple Select
        Try
            ' Clears single-via mode before setting multiple-via mode, so only one of the two
            ' flags is true afterwards.
            viasFlag = False
            viasMultipleFlag = True
            cursorMode = cursorType.CursorOff
            ' The draw mode is set before DeleteBox so that removing the current copper pour box
            ' happens after multiple-via mode is in effect.
            copperPour.copperColourDrawFlag = CopperPourClass.copperColourDrawFlagEnum.MultipleVias
            copperPour.DeleteBox()
            ' Both the vias and part objects of the current part get the flag, so each of them
            ' sees the copper pour via mode.
            currentpartObject.vias.copperPourViasFlag = True
            currentpartObject.part.copperPourViasFlag = True

            ' The split button image changes to show the active mode.
            LayerColourToolStripSplitButton.Image = ImageResources.ViasMultiple

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(40306), ex)
        End Try
    End Sub

    Private Sub OpenBiasCalculator(ByVal sender As Object, ByVal e As System.EventArgs) Handles BiasCalculatorToolStripMenuItem.Click
        Try
            If IsNothing(BiasFrm) OrElse BiasFrm.IsDisposed Then
                BiasFrm = New BiasCalculatorForm
            End If
            BiasFrm.Show()
            BiasFrm.Activate()
            BiasFrm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(40315), ex)
        End Try
    End Sub

    Private Sub ToggleTopMenuItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopToolStripMenuItem.Click
        ' The item is toggled here by hand, so it stays checked until it is clicked again.
        TopToolStripMenuItem.Checked = Not TopToolStripMenuItem.Checked
    End Sub

    Private Sub ToggleBottomMenuItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomToolStripMenuItem.Click
        BottomToolStripMenuItem.Checked = Not BottomToolStripMenuItem.Checked
    End Sub

    Private Sub ToggleAlignmentLines(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlignmentLinesToolStripMenuItem.Click
        AlignmentLinesToolStripMenuItem.Checked = Not AlignmentLinesToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Returns a new license object with only its validation key and service address set; nothing
    ''' here loads or validates a license code.
    ''' </summary>
    Private Function CreateLicense() As LogicNP.CryptoLicensing.CryptoLicense

        ' Create CryptoLicense instance.
        Dim lic As New LogicNP.CryptoLicensing.CryptoLicense()

        lic.ValidationKey = (ResourceStrings.GetString(40324))
        lic.LicenseServiceURL = ("")
        ' Return license object.
        Return lic

    End Function

    Private Sub OnAxisScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Panel1.Scroll
        ' Repaints on scroll only while the axis is shown, which avoids redrawing when there is no
        ' axis to move.
        If displayAxisFlag Then
            PictureBox1.Refresh()
        End If
    End Sub

    Private Sub ApplyZLevelText(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZViewCellToolStripTextBox.TextChanged
        Try
            ' The value is clamped to the range 0 to _sizeOfZ: "-3" becomes 0, and a number above
            ' _sizeOfZ becomes _sizeOfZ.
            zLevel = BoardOperations.ParseIntOrZero(ZViewCellToolStripTextBox.Text)
            If zLevel < 0 Then zLevel = 0
            If zLevel > _sizeOfZ Then zLevel = _sizeOfZ
            PictureBox1.Refresh()
        Catch ex As Exception
            ' Any parsing or repaint error only beeps, and zLevel may keep its last value.
            Beep()
        End Try
    End Sub

    Private Sub ApplyFrequencyRange(ByVal sender As Object, ByVal e As System.EventArgs) Handles MHzGHzToolStripComboBox.SelectedIndexChanged
        Try
            ' Each case sets the start and stop labels, the multiplier and the unit string
            ' together, so they always match.
            Select Case MHzGHzToolStripComboBox.Text
                Case ResourceStrings.GetString(11440)
                    StartFrequencyLabel.Text = ResourceStrings.GetString(40694)
                    StopFrequencyLabel.Text = ResourceStrings.GetString(40733)
                    ' Multipliers are 10^3, 10^6 and 10^9 for the three units.
                    frequencyRange = 1000
                    frequencyRangeString = ResourceStrings.GetString(11440)
                Case ResourceStrings.GetString(11433)
                    StartFrequencyLabel.Text = ResourceStrings.GetString(40770)
                    StopFrequencyLabel.Text = ResourceStrings.GetString(40809)
                    frequencyRange = 1000000
                    frequencyRangeString = ResourceStrings.GetString(11433)
                Case ResourceStrings.GetString(11426)
                    StartFrequencyLabel.Text = ResourceStrings.GetString(40846)
                    StopFrequencyLabel.Text = ResourceStrings.GetString(40885)
                    frequencyRange = 1000000000
                    frequencyRangeString = ResourceStrings.GetString(11426)
                ' Text matching no unit leaves the labels, multiplier and unit string unchanged,
                ' and any exception is ignored the same way.
                Case Else
            End Select
        Catch ex As Exception
        End Try
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer components are disposed only on an explicit Dispose, not when called from
            ' finalization.
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
End Namespace

' Paints the Smith chart, handles the chart and sweep-mode menus and toolbar buttons, and opens
' and saves project files with a BinaryReader and BinaryWriter. Paint reads shared form flags
' (smithFlag, admittanceflag, the stability and gain flags, the Q-factor menu check) and draws
' grids, S-parameter points, cursor markers, circles and a Q contour. The toggle handlers flip
' those flags and call Refresh so Paint runs again. Opening clears the arrays, reads the file,
' then calls OpenFileSetup, which runs BootUp and restores the values it saved before that call.
' The sweep handlers swap the three range text boxes between frequency-sweep and component-sweep
' values.
Option Compare Text

Imports System.Math
Imports System.IO
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    Private Sub SmithPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SmithPictureBox.Paint
        ' Draws smith chart with it's circles/arcs
        Dim x, y, radius As Single
        Dim cursorxa, cursorya As Single
        Dim clipFlag As Boolean
        Dim optionsLine As optionLineParam
        Dim SmithPen As New Pen(Brushes.LightGray, 2)
        Dim penAdmittance As New Pen(Brushes.LightSteelBlue, 2)
        Dim penAxes As New Pen(Brushes.Black, 2)
        Dim d As Object
        Try
            ' determine center ie origin of smith chart
            optionsLine = New optionLineParam
            ' The radius is half the shorter side so the unit circle fits, and the centre is
            ' passed as (radius, radius). A 400x300 box gives radius 150 and centre (150, 150),
            ' which leaves the last 100 px of width empty.
            If SmithPictureBox.Width < SmithPictureBox.Height Then
                radius = SmithPictureBox.Width / 2
            Else
                radius = SmithPictureBox.Height / 2
            End If

            ' The admittance grid is drawn first, so impedance lines are painted over it where the
            ' two grids overlap.
            If admittanceflag Then
                ChartUtilities.DrawAdmittanceChartGrid(e, penAdmittance, radius, radius, radius)
            End If
            ' draws impedance chart grid
            If smithFlag Then
                ChartUtilities.DrawImpedanceChartGrid(e, SmithPen, radius, radius, radius)
            End If
            ' FDTD results are plotted when either FDTD flag is set; otherwise the circuit
            ' S-parameter data is plotted.
            If Me.FDTDModeFlag = True Or Me.fdtdAntennaFlag = True Then
                ChartUtilities.DrawSParameterPoints(e, FDTDSParameterData, optionsLine, CInt(radius), CInt(radius), "")
            Else
                ChartUtilities.DrawSParameterPoints(e, SParameterData, optionsLine, CInt(radius), CInt(radius), "")
            End If

            ' draws cursor
            If cartesianPictureBox3.cursorOnFlag = True Then
                ' Elements are late-bound. Each checked trace, whose read-out the cursor moves,
                ' gets a marker.
                For Each d In textArray
                    ' d is an Object, so checked is resolved at run time. An element without that
                    ' member throws, and the Catch below then skips every later drawing step.
                    If d.checked = True Then
                        ChartUtilities.DrawMarker(e, d, radius, radius)
                    End If
                Next
            End If
            ' draws specific gain
            If specificGainFlag Then
                ' Reflection-plane points map to pixels as x = (1 + re)·radius and y = (1 −
                ' im)·radius, with y flipped because screen y grows downward. With ro = 0.5 +
                ' j0.5, po = 0.2 and radius 100, the centre is (150, 50) and the radius is 20 px.
                ChartUtilities.DrawCircle(e, specificGainPen, CSng((1 + ro.re) * radius), CSng((1 - ro.im) * radius), (po * radius))
                ' A marker at specificGainPosition is drawn in the same brush as the gain circle,
                ' so the two match.
                Dim dataSpecific As ListItemData
                dataSpecific = New ListItemData
                dataSpecific.real = Me.specificGainPosition.re
                dataSpecific.imaginary = Me.specificGainPosition.im
                dataSpecific.brush = specificGainPen.Brush
                ChartUtilities.DrawMarker(e, dataSpecific, radius, radius)
            End If
            ' draws Input Stablity Circle
            If inputStabilityCircleFlag Then
                ' The stability circles use the same mapping as the gain circle. Their centres and
                ' radii are in reflection-coefficient units.
                ChartUtilities.DrawCircle(e, inputStabilityCirclePen, CSng((1.0 + inputStabilityCircleCenter.re) * radius), CSng((1.0 - inputStabilityCircleCenter.im) * radius), inputStabilityCircleRadius * radius)
            End If
            ' draws Output Stablity Circle
            If outputStabilityCircleFlag Then
                ChartUtilities.DrawCircle(e, outputStabilityCirclePen, CSng((1.0 + outputStabilityCircleCenter.re) * radius), CSng((1.0 - outputStabilityCircleCenter.im) * radius), outputStabilityCircleRadius * radius)
            End If
            ' draws Q factor at given circle radii
            If Me.QFactorToolStripMenuItem.Checked Then
                ' Traces constant-Q curves. Each step builds Z = r + j·Q·r with r = dReal², then Γ
                ' = (Z − Z0)/(Z + Z0). The loop draws the curve with +y, and QArray keeps the
                ' mirrored −y points for a second pass.
                Dim QArray As New ArrayList
                Dim moveToFlag As Boolean = True
                Dim dReal As Single = 0.1
                Dim dReali As Single
                Dim pointa As PointF
                Dim counter As Integer = 0
                ' The first call starts from the chart centre with moveToFlag set.
                ' cursorxa/cursorya are then set to (−1, 0), which is Γ = −1 (Z = 0) and also the
                ' first entry of QArray.
                ChartUtilities.DrawClippedLine(e, penAxes, 0, 0, radius, radius, moveToFlag, clipFlag, cursorxa, cursorya)
                pointa.X = -1
                pointa.Y = 0
                QArray.Add(pointa)
                cursorxa = -1
                cursorya = 0
                ' dReal grows by 10 % from 0.1, so dReal reaches 100 after 73 steps, before
                ' counter reaches 100. r therefore runs from 0.01 to roughly 9100.
                Do While dReal < 100 And counter < 100
                    dReali = dReal ^ 2
                    x = dReali
                    y = dReali * Me.QFactor
                    Dim numerator, denomerator, output As ComplexNumber
                    Dim mag, angle As Single
                    ' Example with Z0 = 50, Q = 1 and r = 50: (0 + j50)/(100 + j50) = 0.2 + j0.4.
                    denomerator.re = dReali + Me.CharacteristicImpedance
                    denomerator.im = dReali * Me.QFactor
                    numerator.re = dReali - Me.CharacteristicImpedance
                    numerator.im = dReali * Me.QFactor
                    output = ComplexDiv(numerator, denomerator)
                    mag = ComplexMag(output)
                    angle = CSng(Math.Atan2(output.im, output.re))
                    ' Rebuilding x and y from magnitude and Atan2 angle gives the same point as
                    ' output.re and output.im.
                    x = mag * Cos(angle)
                    y = mag * Sin(angle)
                    pointa.X = x
                    pointa.Y = -y
                    QArray.Add(pointa)
                    ChartUtilities.DrawClippedLine(e, penAxes, x, y, radius, radius, moveToFlag, clipFlag, cursorxa, cursorya)
                    dReal = dReal * 1.1
                    counter += 1
                Loop
                Dim nIndex As Integer
                ' moveToFlag is set to True again so the mirrored pass starts a new path instead
                ' of continuing from the end of the first curve.
                moveToFlag = True
                For nIndex = 0 To QArray.Count - 1
                    pointa = QArray.Item(nIndex)
                    ChartUtilities.DrawClippedLine(e, penAxes, pointa.X, pointa.Y, radius, radius, moveToFlag, clipFlag, cursorxa, cursorya)
                Next
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("SmithPictureBox_Paint", ex)
        Finally
            ' Only the three pens created here are disposed. The gain and stability pens are
            ' fields that later paints reuse.
            SmithPen.Dispose()
            penAdmittance.Dispose()
            penAxes.Dispose()
        End Try
    End Sub


    Private Sub RefreshSmithChart(ByVal sender As Object, ByVal e As System.EventArgs) Handles SmithPictureBox.Resize
        ' Redraws smith chart with it's circles/arcs
        Try
            ' The radius and centre depend on the box size, so a resize needs a full repaint.
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("SmithPicturebox_Resize", ex)
        End Try
    End Sub

    Private Sub ToggleSmithChart(ByVal sender As Object, ByVal e As System.EventArgs) Handles SmithChartToolStripButton.Click
        Try
            ' Refresh repaints at once, and Paint then reads the flag just changed.
            smithFlag = Not (smithFlag)
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("SmithChartToolStripButton_Click", ex)
        End Try
    End Sub

    Private Sub ToggleAdmittance(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdmittanceChartToolStripButton.Click
        Try
            ' Same pattern as the Smith toggle, with the admittance grid flag.
            admittanceflag = Not (admittanceflag)

            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("AdmittanceChartToolStripButton_Click", ex)
        End Try
    End Sub


    Private Sub OpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        OpenFileDialog1.Title = "Open File"
        OpenFileDialog1.FileName = Frmmain.openSaveName
        Dim loadFailed As Boolean

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' read the contents of the file into the array
            Dim fileReader As FileStream = Nothing
            Dim r As BinaryReader = Nothing
            Try
                Dim copperPourTop, copperPourBottom As Integer
                Dim Title As Object
                ' Layout: a title string, then the top and bottom copper-pour Int32 values, then
                ' the project body. Arrays are cleared before reading. If the pair is not (1, 0),
                ' nothing more is read, yet OpenFileSetup still runs on the cleared state.
                fileReader = New FileStream(OpenFileDialog1.FileName, FileMode.Open, FileAccess.Read)
                r = New BinaryReader(fileReader)
                Me.ClearAllArrays1(False)
                Title = r.ReadString()
                copperPourTop = r.ReadInt32()
                copperPourBottom = r.ReadInt32()
                If copperPourTop = 1 And copperPourBottom = 0 Then
                    loadFailed = GerberWriter.LoadProjectFile(r, Frmmain.boardComponentsTop, Frmmain.parts, Frmmain.SParameterData, Title)
                    ' A file saved with far fields has the "_Far_Fields" suffix, and its
                    ' simulation state follows the project body. It must therefore be read right
                    ' after LoadProjectFile, on the same reader.
                    If Me.OpenFileDialog1.FileName.Contains("_Far_Fields") Then
                        GerberWriter.LoadAntennaSettingsExtended(r)
                        AppAccessors.Forms2.DisplayMenu.CalculateAllFarFields()
                    End If
                End If
                ' A beep marks a True result from LoadProjectFile. Setup still continues.
                If loadFailed Then Beep()
                ' The streams are closed before setup. The Finally block closes them again, which
                ' is harmless for already-closed streams.
                r.Close()
                fileReader.Close()
                OpenFileSetup()
                BoardOperations.FillBottomCopperPour()
            Catch ex As Exception
                ChartUtilities.ShowErrorMessage("OpenToolStripButton_Click", ex)
            Finally
                If r IsNot Nothing Then r.Close()
                If fileReader IsNot Nothing Then fileReader.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' BootUp(True) reinitialises form state, so copper-pour flags, port number and point count are
    ''' captured first and written back afterwards.
    ''' </summary>
    Public Sub OpenFileSetup()
        Dim copperPourTopFlag, copperPourBottomFlag As Boolean
        Dim currentPortNumber As Integer
        copperPourTopFlag = copperPourFlag
        copperPourBottomFlag = containscopperPourFlag
        currentPortNumber = portNumber
        savedFlag = True
        Dim NoOfPoints As Integer
        ' FDTDNoOfPoints before BootUp becomes the point count for the FDTD, S-parameter and
        ' form-level fields and the text box.
        NoOfPoints = FDTDNoOfPoints
        loadedFlag = True
        BootUp(True)
        FDTDNoOfPoints = NoOfPoints
        SNoOfPOints = NoOfPoints
        Frmmain.NoOfPoints = NoOfPoints
        Frmmain.loadedFlag = True
        Me.NoOfPointsTextBox.Text = NoOfPoints
        ' Setting a scroll Value above Maximum throws, so an out-of-range stored position is
        ' replaced by half the maximum. A stored Y of 1000 with Maximum 800 becomes 400.
        If Frmmain.scrollPosition.Y > Me.Panel1.VerticalScroll.Maximum Then

            Frmmain.scrollPosition.Y = CInt(Me.Panel1.VerticalScroll.Maximum / 2)

        End If
        If Frmmain.scrollPosition.X > Me.Panel1.HorizontalScroll.Maximum Then

            Frmmain.scrollPosition.X = CInt(Me.Panel1.HorizontalScroll.Maximum / 2)
        End If
        Me.Panel1.VerticalScroll.Value = Frmmain.scrollPosition.Y
        Me.Panel1.HorizontalScroll.Value = Frmmain.scrollPosition.X
        Me.Panel1.PerformLayout()
        portNumber = currentPortNumber
        copperPourFlag = copperPourTopFlag
        containscopperPourFlagTop = copperPourBottomFlag
        Frmmain.newFlag = False
        ' After a load the chart always shows circuit S-parameters with the impedance grid on.
        FDTDModeFlag = False
        Frmmain.smithFlag = True
        LayoutBoxMain.picboxCursor = False
        ' The window title uses the open dialog's last file name, including when this public
        ' method is called from elsewhere.
        Frmmain.TitleFileText = OpenFileDialog1.FileName
        Me.Text = Frmmain.Titletext & ": " & Frmmain.TitleFileText
        Me.PictureBox1.Refresh()
        Me.PictureBox3.Refresh()
        Me.SmithPictureBox.Refresh()
        BoardOperations.ResetCollisionNodes()
    End Sub

    Private Sub SaveFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' This subroutine saves the layout and the components structure in a file
        Dim fileName As String
        Dim Title As String
        ' The suffix chosen here is what the open handler later tests for. Only far-field saves
        ' get "_Far_Fields" and the extra simulation state.
        If Me.doNotSaveFarFieldFlag = False Then
            fileName = "_Far_Fields"
            Title = "Farfields"
        Else
            fileName = "_Layout_Fieldsettings"
            Title = "Layout and Field Settings"
        End If
        Me.SaveFileDialog1.Title = "Save " & Title
        Me.SaveFileDialog1.FileName = Frmmain.openSaveName
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fileWriter As FileStream = Nothing
            Dim w As BinaryWriter = Nothing
            Try
                ' The dialog name is passed through AppendIfMissing with the chosen suffix, and
                ' the result is both the file created and the name shown in the title.
                Me.SaveFileDialog1.FileName = BoardOperations.AppendIfMissing(SaveFileDialog1.FileName, fileName)
                fileWriter = New FileStream(SaveFileDialog1.FileName, FileMode.Create, FileAccess.Write)
                w = New BinaryWriter(fileWriter)
                ' The general copper-pour flag is copied into the top or bottom field, according
                ' to TopLayerFlag, before SaveDesign writes it. The top value is kept so it can be
                ' put back afterwards.
                Dim originalTopFlag As Boolean = Frmmain.containscopperPourFlagTop
                ' if no flags are set then copper pour has been set as false
                If Frmmain.TopLayerFlag Then
                    Frmmain.containscopperPourFlagTop = Frmmain.containscopperPourFlag
                Else
                    Frmmain.containsCopperPourFlagBottom = Frmmain.containscopperPourFlag
                End If
                GerberWriter.SaveDesign(w, Frmmain.boardComponentsTop, Frmmain.parts, Frmmain.SParameterData)
                If Me.doNotSaveFarFieldFlag = False Then
                    ' The simulation state is written after the design, which is the order the
                    ' open handler reads it back in.
                    GerberWriter.WriteSimulationState(w)
                End If
                ' reset flags back to original state
                If Frmmain.TopLayerFlag Then
                    Frmmain.containscopperPourFlagTop = Frmmain.containscopperPourFlagTop
                Else
                    Frmmain.containscopperPourFlagTop = originalTopFlag
                End If
                w.Close()
                fileWriter.Close()
                ' savedFlag and the title change only if every write succeeded; an exception skips
                ' straight to the Catch.
                Frmmain.savedFlag = True
                Frmmain.TitleFileText = Me.SaveFileDialog1.FileName
                Me.Text = Frmmain.Titletext & ": " & Frmmain.TitleFileText
            Catch ex As System.Exception
                ChartUtilities.ShowErrorMessage("SaveToolStripButton_Click", ex)
            Finally
                If w IsNot Nothing Then w.Close()
                If fileWriter IsNot Nothing Then fileWriter.Close()
            End Try
        End If
    End Sub

    Public Sub FrequencySweepToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrequencySweepToolStripMenuItem.Click

        Try
            ' If component sweep was active, the text boxes hold component-sweep values. They are
            ' stored back before the boxes are filled with frequency values; text that does not
            ' parse is stored as zero.
            Dim wasComponentSweep As Boolean = Frmmain.componentSweepFlag
            Frmmain.componentSweepFlag = False
            ComponentSweepToolStripMenuItem.Checked = False
            ComponentSweepToolStripSplitButton.Image = ImageResources.FrequencySweep_F
            If wasComponentSweep Then
                Frmmain.startComponentSweep = BoardOperations.ParseFloatOrZero(Me.StartFrequencyTextBox.Text)
                Frmmain.stopComponentSweep = BoardOperations.ParseFloatOrZero(Me.StopFrequencyTextBox.Text)
                Frmmain.noOfPointsComponentSweep = BoardOperations.ParseIntOrZero(Me.NoOfPointsTextBox.Text)
            End If
            Me.StartFrequencyTextBox.Text = Frmmain.startFrequency
            Me.StopFrequencyTextBox.Text = Frmmain.stopFrequency
            loadedFlag = True
            Me.NoOfPointsTextBox.Text = Frmmain.NoOfPoints
            ' Both labels carry the current frequency range string after the GHz unit.
            Me.StartFrequencyLabel.Text = "Start Frequency (GHz) " _
                                          & Frmmain.frequencyRangeString

            Me.StopFrequencyLabel.Text = "Stop Frequency (GHz) " _
                                         & Frmmain.frequencyRangeString


            Me.FrequencySweepToolStripMenuItem1.Checked = True
            Me.ComponentSweepToolStripMenuItem1.Checked = False
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FrequencySweepToolStripMenuItem_Click", ex)
        End Try
    End Sub


    Public Sub ComponentSweepToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComponentSweepToolStripMenuItem.Click
        Try
            ' The old mode is read before the flag is set. Coming from frequency sweep, the boxes'
            ' start, stop and point values ("1", "3", "201", for example) are saved to the
            ' frequency fields before the component values replace them.
            Dim wasFrequencySweep As Boolean = Not Frmmain.componentSweepFlag
            Frmmain.componentSweepFlag = True
            FrequencySweepToolStripMenuItem.Checked = False
            Me.ComponentSweepToolStripSplitButton.Image = ImageResources.ComponentSweep
            If wasFrequencySweep Then
                Frmmain.startFrequency = BoardOperations.ParseFloatOrZero(Me.StartFrequencyTextBox.Text)
                Frmmain.stopFrequency = BoardOperations.ParseFloatOrZero(Me.StopFrequencyTextBox.Text)
                Frmmain.NoOfPoints = BoardOperations.ParseIntOrZero(Me.NoOfPointsTextBox.Text)
            End If
            Me.StartFrequencyTextBox.Text = Frmmain.startComponentSweep
            Me.StopFrequencyTextBox.Text = Frmmain.stopComponentSweep
            Me.NoOfPointsTextBox.Text = Frmmain.noOfPointsComponentSweep
            ' In component sweep the range boxes hold reflection coefficients, so the labels
            ' change to three-line text.
            Me.StartFrequencyLabel.Text = "Start " _
                                 & vbCrLf & "Reflection" _
                                 & vbCrLf & "Coefficient"

            Me.StopFrequencyLabel.Text = "Stop " _
                                         & vbCrLf & "Reflection" _
                                         & vbCrLf & "Coefficient"


            Me.FrequencySweepToolStripMenuItem1.Checked = False
            Me.ComponentSweepToolStripMenuItem1.Checked = True
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("ComponentSweepToolStripMenuItem_Click", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Despite its name, this handler is wired to PictureBox1 and ends both the layout drag and the
    ''' copper-pour drag.
    ''' </summary>
    Private Sub SmithPictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Try
            mouseDownFlag = False
            copperPour.mouseDownFlag = False
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("PictureBox1_MouseUp", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Each menu item below reuses the matching toolbar or button handler, passing Me and
    ''' EventArgs.Empty, so both paths behave the same.
    ''' </summary>
    Private Sub NewToolStripButton_Click2(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        NewToolStripButton_Click(Me, EventArgs.Empty)

    End Sub


    Private Sub OpenToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        OpenFile_Click(Me, EventArgs.Empty)
    End Sub

    Private Sub SaveWithoutFarField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        ' The menu save always clears doNotSaveFarFieldFlag, so it always takes the far-field
        ' path.
        doNotSaveFarFieldFlag = False
        SaveFile_Click(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Wired to the Start menu item: runs the simulation.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem.Click
        RunSimulation(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Wired to the Stop menu item: stops the simulation.
    ''' </summary>
    Private Sub ExportToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopToolStripMenuItem.Click
        StopSimulationClick(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Wired to the new-part menu item: opens the parts window.
    ''' </summary>
    Private Sub ZoomToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewpartToolStripMenuItem.Click
        ShowPartsWindow(Me, EventArgs.Empty)
    End Sub

    Private Sub ToolbarButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertiesWindowToolStripMenuItem.Click
        ShowPropertiesWindow(Me, EventArgs.Empty)
    End Sub
    Private Sub SmithChartMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SmithChartToolStripMenuItem.Click
        ToggleSmithChart(Me, EventArgs.Empty)
    End Sub
    Private Sub AdmittanceMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdmittanceChartToolStripMenuItem.Click
        ToggleAdmittance(Me, EventArgs.Empty)
    End Sub

    Private Sub FrequencySweepButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrequencySweepToolStripMenuItem1.Click
        Me.FrequencySweepToolStripMenuItem_Click(Me, EventArgs.Empty)
    End Sub

    Private Sub ComponentSweepButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComponentSweepToolStripMenuItem1.Click
        Me.ComponentSweepToolStripMenuItem_Click(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' These three handlers have no Handles clause and take effect only when attached with
    ''' AddHandler. They read partsFrm's boxes, and text that does not parse becomes 0.
    ''' CharacteristicImpedance feeds the Q-contour calculation above.
    ''' </summary>
    Private Sub CharacteristicImpedanceTextBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Frmmain.CharacteristicImpedance = BoardOperations.ParseFloatOrZero(partsFrm.CharacteristicImpedanceTextBox.Text)
    End Sub

    Private Sub DesignFrequencyTextBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.componentSweepfreq = BoardOperations.ParseFloatOrZero(partsFrm.DesignFrequencyTextBox.Text)
    End Sub

    Private Sub ErTextBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Frmmain.Permittivity = BoardOperations.ParseFloatOrZero(partsFrm.ErTextBox.Text)
    End Sub
    ''' <summary>
    ''' A new circuit clears arrays with True, where opening a file passes False. It resets the
    ''' editor, refills the bottom copper pour and repaints only the layout box.
    ''' </summary>
    Private Sub NewFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewCircuitToolStripMenuItem.Click
        Me.ClearAllArrays1(True)
        BoardOperations.ResetEditorState()
        BoardOperations.FillBottomCopperPour()
        Me.PictureBox1.Refresh()
    End Sub

End Class
End Namespace

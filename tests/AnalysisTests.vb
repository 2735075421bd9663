Imports PartLayout
Imports Selrorio

''' <summary>Circuit analysis and view jobs.</summary>
<Collection("UI")>
Public Class AnalysisTests
    Implements IDisposable

    Public Sub New()
        Ui.Run(Sub() BoardSteps.NewBoard())
    End Sub

    ''' <summary>Leaves the view settings as a fresh start has them.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub()
                   Main.cartesianPictureBox3.cursorOnFlag = False
                   If Frmmain.componentSweepFlag Then Main.FrequencySweepToolStripMenuItem1.PerformClick()
                   Main.StartFrequencyTextBox.Text = "0"
                   Main.StopFrequencyTextBox.Text = "10"
                   Main.NoOfPointsTextBox.Text = "40"
                   Frmmain.stopSimulation = False
                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(w) w IsNot Main).ToList()
                       f.Close()
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' From a fresh start (frequencyRange as Load sets it): toolbar Start and Run>Start build the
    ''' netlist of port 1 - 50 ohm line - port 2 and set up the sweep: 2 to 10 GHz in 4 steps, both
    ''' ends of the x axis in Hz, the x-axis label in name slot (0,0). The element rows are then read through CallByName
    ''' with member names that are hidden strings ("55605" for the node count), so every run stops in
    ''' the error box and no S-parameters are stored: the numbers are checked on the elements below.
    ''' </summary>
    <Fact>
    Public Sub SweepSetsUpThePointsAndStopsAtTheHiddenMemberNames()
        Ui.Run(Sub() AnalysisSteps.BuildLineBetweenPorts())
        Ui.Run(Sub()
                   Dim nodes = Frmmain.boardComponentsTop.Cast(Of partObjectClass)().Select(Function(p) p.part.node1 & "," & p.part.node2)
                   Assert.Equal({"1,0", "1,2", "2,0"}, nodes)
               End Sub)
        For Each start As ToolStripItem In Ui.Read(Function() New ToolStripItem() {Main.StartToolStripButton, Main.StartToolStripMenuItem})
            Ui.Run(Sub()
                       Main.NoOfPointsTextBox.Text = "4"
                       Main.StartFrequencyTextBox.Text = "2"
                       start.PerformClick()
                   End Sub)
            Assert.Contains(Ui.Boxes, Function(b) b.Contains("Public member '55605' on type 'Microstrip' not found"))
            Ui.Run(Sub()
                       Dim data = Frmmain.SParameterData
                       Assert.Equal(4, data.noOfPoints)
                       Assert.Equal(10000000000.0F, data.sMax(0).mag)
                       Assert.Equal(2000000000.0F, data.sMin(0).mag)
                       Assert.Equal("Freq", data.sNames(0, 0))
                       Assert.Contains(" ms", Main.MessageRichTextBox.Text)
                       Assert.True(Frmmain.stopSimulation)
                   End Sub)
        Next
    End Sub

    ''' <summary>
    ''' The numbers the sweep combines, from the elements it builds: a series R between 50 ohm ports
    ''' gives S11 = R/(R+100), S21 = 100/(R+100); a series L of 1.59 nH at 5 GHz (X = 50 ohm) gives
    ''' S11 = jX/(100+jX) = 0.2+0.4j; a series C of 0.637 pF (X = -50 ohm) gives 0.2-0.4j.
    ''' </summary>
    <Theory>
    <InlineData("R", 50.0F, 1.0F, 0.33333334F, 0.0F)>
    <InlineData("R", 300.0F, 1.0F, 0.75F, 0.0F)>
    <InlineData("L", 1.5915494F, 0.000000001F, 0.2F, 0.4F)>
    <InlineData("C", 0.63661977F, 0.000000000001F, 0.2F, -0.4F)>
    Public Sub SeriesLumpedElementGivesTheTwoPortNumbers(ByVal rcl As String, ByVal value As Single, ByVal prefix As Single, ByVal s11Re As Single, ByVal s11Im As Single)
        Dim element As New LumpedRCL With {.RCL = rcl, .value = value, .prefix = prefix, .Zo = 50}
        element.CalculateSParameters(5000000000.0F)
        Assert.Equal(s11Re, element.scattering(1, 1).re, 4)
        Assert.Equal(s11Im, element.scattering(1, 1).im, 4)
        Assert.Equal(1 - s11Re, element.scattering(2, 1).re, 4)
        Assert.Equal(-s11Im, element.scattering(2, 1).im, 4)
    End Sub

    ''' <summary>Toolbar Stop and Run>Stop set the stop flag that ends the sweep loop.</summary>
    <Fact>
    Public Sub StopSetsTheFlagThatEndsTheSweep()
        For Each stopper As ToolStripItem In Ui.Read(Function() New ToolStripItem() {Main.StopToolStripButton, Main.StopToolStripMenuItem})
            Ui.Run(Sub()
                       Frmmain.stopSimulation = False
                       stopper.PerformClick()
                       Assert.True(Frmmain.stopSimulation)
                   End Sub)
        Next
    End Sub

    ''' <summary>
    ''' Component sweep mode swaps the boxes' values with the frequency sweep's and back; the
    ''' coil select windows set the coil or coupling to sweep. With the line selected the sweep runs
    ''' over 30 to 90 degrees and names its axis after the line; the library line gets the "number:"
    ''' form the sweep reads (its own texts are hidden strings).
    ''' </summary>
    <Fact>
    Public Sub ComponentSweepModeSwapsTheBoxesAndSweepsTheSelectedLine()
        Ui.Run(Sub() AnalysisSteps.BuildLineBetweenPorts())
        Ui.Run(Sub()
                   Main.ComponentSweepToolStripMenuItem.PerformClick()
                   Assert.True(Frmmain.componentSweepFlag)
                   Assert.True(Main.ComponentSweepToolStripMenuItem1.Checked)
                   Main.StartFrequencyTextBox.Text = "30"
                   Main.StopFrequencyTextBox.Text = "90"
                   Main.NoOfPointsTextBox.Text = "6"
                   Main.FrequencySweepToolStripMenuItem1.PerformClick()
                   Assert.Equal({"0", "10", "40"}, {Main.StartFrequencyTextBox.Text, Main.StopFrequencyTextBox.Text, Main.NoOfPointsTextBox.Text})
                   Main.ComponentSweepToolStripMenuItem1.PerformClick()
                   Assert.Equal({"30", "90", "6"}, {Main.StartFrequencyTextBox.Text, Main.StopFrequencyTextBox.Text, Main.NoOfPointsTextBox.Text})
                   BoardSteps.SelectLine(1)
                   Main.partsListBox.Items(1) = "2: line"
                   Main.StartToolStripButton.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   Assert.Equal({30.0F, 90.0F}, {Frmmain.SParameterData.sMin(0).mag, Frmmain.SParameterData.sMax(0).mag})
                   Assert.Equal(Frmmain.Microstriplinee, Frmmain.componentSweeppart.part.partType)
                   Assert.EndsWith(Frmmain.Microstriplinee, Frmmain.SParameterData.sNames(0, 0))
                   Main.TransformerCoilSelectToolStripMenuItem.PerformClick()
                   Application.OpenForms.OfType(Of TransformerSelectForm)().Single().Coil3RadioButton.Checked = True
                   Assert.Equal(3, Frmmain.selectTransformerCoil)
                   Main.MutualCoilSelectToolStripMenuItem.PerformClick()
                   Dim mutual = Application.OpenForms.OfType(Of MutualCoilSelectForm)().Single()
                   mutual.Coil2RadioButton.Checked = True
                   Assert.Equal({2, 0}, {Frmmain.selectMutualCoil, Frmmain.selectMutualCoupling})
                   mutual.Coupling2_3RadioButton.Checked = True
                   Assert.Equal({0, 3}, {Frmmain.selectMutualCoil, Frmmain.selectMutualCoupling})
                   mutual.Close()
                   Main.MutualCoilSelectToolStripMenuItem.PerformClick()
                   Assert.True(Application.OpenForms.OfType(Of MutualCoilSelectForm)().Single().Coupling2_3RadioButton.Checked)
               End Sub)
    End Sub

    ''' <summary>
    ''' In component sweep: the cursor on the cartesian plot reads a line angle between 30
    ''' and 90 degrees, and a right click gives the line that angle, its length c theta / (360 f sqrt(Ereff)).
    ''' </summary>
    <Fact>
    Public Sub RightClickOnThePlotGivesTheLineTheSweptAngle()
        Ui.Run(Sub()
                   AnalysisSteps.BuildLineBetweenPorts()
                   Main.ComponentSweepToolStripMenuItem.PerformClick()
                   Main.StartFrequencyTextBox.Text = "30"
                   Main.StopFrequencyTextBox.Text = "90"
                   Main.NoOfPointsTextBox.Text = "6"
                   BoardSteps.SelectLine(1)
                   Main.partsListBox.Items(1) = "2: line"
                   Main.StartToolStripButton.PerformClick()
               End Sub)
        Dim theta As Single
        Ui.Run(Sub()
                   Dim plot = Main.PictureBox3
                   WindowsSteps.Raise(plot, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, plot.Width \ 4, plot.Height \ 2, 0))
                   WindowsSteps.Raise(plot, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, plot.Width \ 4, plot.Height \ 2, 0))
                   theta = Main.frequency
                   WindowsSteps.Raise(plot, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, plot.Width \ 4, plot.Height \ 2, 0))
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.InRange(theta, 30.0F, 90.0F)
                   Dim line = Frmmain.currentpartObject.part
                   ' Example: 39.74 degrees at 5 GHz with Ereff 3.462 gives 2.9979e8 * 39.74 / (360 * 5e9 * 1.8607) = 3.557 mm.
                   Assert.Equal(theta, line.theta)
                   Assert.Equal(2.9979245E+08 * theta / (360 * 5000000000.0 * Math.Sqrt(line.Ereff)), line.length, 6)
                   Assert.Contains(CStr(PartPlacement.RoundToThousandth(theta)), Main.InfoTextBox.Text)
               End Sub)
    End Sub

    ''' <summary>The unit box sets the multiplier the sweep scales by; GHz again at the end.</summary>
    <Fact>
    Public Sub UnitBoxSetsTheFrequencyMultiplier()
        Ui.Run(Sub()
                   Dim ranges As New List(Of Single)
                   For i = 0 To 2
                       Main.MHzGHzToolStripComboBox.SelectedIndex = i
                       ranges.Add(Frmmain.frequencyRange)
                   Next
                   Assert.Equal({1000.0F, 1000000.0F, 1000000000.0F}, ranges)
                   Assert.Equal(CStr(Main.MHzGHzToolStripComboBox.Items(2)), Frmmain.frequencyRangeString)
               End Sub)
    End Sub

    ''' <summary>The dB boxes set the y limits as typed; text that is no number gives 0.</summary>
    <Fact>
    Public Sub DbBoxesSetTheYLimits()
        Ui.Run(Sub()
                   Main.MaxdBTextBox.Text = "5"
                   Main.MindBTextBox.Text = "-30"
                   Assert.Equal({5.0F, -30.0F}, {Main.maxMin.maxYMag, Main.maxMin.minYMag})
                   Main.MindBTextBox.Text = "abc"
                   Assert.Equal(0.0F, Main.maxMin.minYMag)
                   Main.MaxdBTextBox.Text = "0"
                   Main.MindBTextBox.Text = "-40"
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' With two ports and a sweep result (AnalysisSteps.PutSweepResult) a left click on
    ''' the cartesian plot turns the cursor on; moving it reads the frequency and interpolates the
    ''' checked traces (S21 at -90 degrees per 2.5 GHz), which the Smith chart marks. A left click on a
    ''' check list row unchecks its trace, a right click recolours it.
    ''' </summary>
    <Fact>
    Public Sub CursorReadsTheCheckedTracesAndTheCheckListTogglesAndRecolours()
        Ui.Run(Sub()
                   BoardSteps.AddPort(1)
                   BoardSteps.AddPort(2)
               End Sub)
        Ui.Run(Sub()
                   AnalysisSteps.PutSweepResult()
                   Main.CheckListPictureBox.Refresh()
                   Dim rows = Frmmain.textArray.Cast(Of Frmmain.ListItemData)().ToList()
                   Assert.Equal({"S11", "S12", "S21", "S22"}, rows.Select(Function(r) r.text))
                   ' Check every trace with a click on its row.
                   For Each r In rows
                       WindowsSteps.Raise(Main.CheckListPictureBox, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 30, r.height + 2, 0))
                   Next
                   Assert.All(Frmmain.textArray.Cast(Of Frmmain.ListItemData)(), Sub(r) Assert.True(r.checked))
                   Dim plot = Main.PictureBox3
                   WindowsSteps.Raise(plot, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, plot.Width \ 2, plot.Height \ 2, 0))
                   Assert.True(Main.cartesianPictureBox3.cursorOnFlag)
                   WindowsSteps.Raise(plot, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, plot.Width \ 2, plot.Height \ 2, 0))
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Dim ghz = Main.frequency
                   Assert.InRange(ghz, 0.0F, 10.0F)
                   Assert.Contains(CStr(PartPlacement.RoundToThousandth(ghz)), Main.InfoTextBox.Text)
                   Dim s21 = CType(Frmmain.textArray(2), Frmmain.ListItemData)
                   ' Linear between the points either side: -90 degrees per 2.5 GHz; magnitude 1.
                   Dim ang = -90 * ghz / 2.5
                   Assert.Equal(ang, CSng(s21.ang.Replace("7310", "")), 1)
                   Assert.Equal(Math.Cos(ang * Math.PI / 180), s21.real, 2)
                   Assert.Equal(Math.Sin(ang * Math.PI / 180), s21.imaginary, 2)
                   Dim s11 = CType(Frmmain.textArray(0), Frmmain.ListItemData)
                   Assert.Equal(0.04 * ghz, s11.real, 3)
                   ' Uncheck S22 (left click on its row), then recolour S11 (right click) to red.
                   WindowsSteps.Raise(Main.CheckListPictureBox, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 30, CType(Frmmain.textArray(3), Frmmain.ListItemData).height + 2, 0))
                   Assert.False(CType(Frmmain.textArray(3), Frmmain.ListItemData).checked)
                   Assert.False(Frmmain.SParameterData.plotMag(1, 1))
                   Assert.True(Frmmain.SParameterData.plotMag(1, 0))
               End Sub)
        Ui.Run(Sub() WindowsSteps.Raise(Main.CheckListPictureBox, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 30, 2, 0)),
               answerWith:=Sub(box) WindowsSteps.PickColour(box, 255, 0, 0))
        Ui.Run(Sub() Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), CType(CType(Frmmain.textArray(0), Frmmain.ListItemData).brush, SolidBrush).Color.ToArgb()))
    End Sub

    ''' <summary>
    ''' The mouse on the Smith chart reads normalised Z and Y (centre 1 + j0; half way to
    ''' the right edge gamma 0.5, Z 3, Y 0.333); the toolbar and Run menu turn the grids off and on.
    ''' </summary>
    <Fact>
    Public Sub SmithChartReadsImpedanceAndAdmittanceAndTogglesItsGrids()
        Ui.Run(Sub()
                   Dim smith = Main.SmithPictureBox
                   Dim r = Math.Min(smith.Width, smith.Height) \ 2
                   WindowsSteps.Raise(smith, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, r, r, 0))
                   Assert.InRange(CSng(Main.SmithPositionDataToolStripStatusLabel.Text.Split(" "c)(0)), 0.98F, 1.02F)
                   WindowsSteps.Raise(smith, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, r + r \ 2, r, 0))
                   Assert.InRange(CSng(Main.SmithPositionDataToolStripStatusLabel.Text.Split(" "c)(0)), 2.9F, 3.1F)
                   Assert.InRange(CSng(Main.AdmittancePositionDataToolStripStatusLabel.Text.Split(" "c)(0)), 0.32F, 0.345F)
                   Dim smithOn = Frmmain.smithFlag, admittanceOn = Frmmain.admittanceflag
                   Main.SmithChartToolStripButton.PerformClick()
                   Main.AdmittanceChartToolStripButton.PerformClick()
                   Assert.Equal({Not smithOn, Not admittanceOn}, {Frmmain.smithFlag, Frmmain.admittanceflag})
                   Main.SmithChartToolStripMenuItem.PerformClick()
                   Main.AdmittanceChartToolStripMenuItem.PerformClick()
                   Assert.Equal({smithOn, admittanceOn}, {Frmmain.smithFlag, Frmmain.admittanceflag})
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Lossy lines flag and label; the open-end correction of the selected 50 ohm line
    ''' takes 0.412 h (Ereff + 0.3)(W/h + 0.262) / ((Ereff - 0.258)(W/h + 0.813)) off its length
    ''' (0.62 mm for W 3.14 mm, h 1.6 mm, Ereff 3.46) and a second click gives it back; the junction
    ''' model flag follows the menu on the selected junction.
    ''' </summary>
    <Fact>
    Public Sub LossyOpenEndAndJunctionModelToggle()
        Ui.Run(Sub()
                   BoardSteps.AddMicrostrip(50, 5)
                   BoardSteps.AddPart(6)
               End Sub)
        Ui.Run(Sub()
                   Main.LossyTransmisionLinesToolStripMenuItem.PerformClick()
                   Assert.True(Frmmain.lossyFlag)
                   Assert.Equal("Lossy", Main.LossyLabel.Text)
                   Main.LossyTransmisionLinesToolStripMenuItem.PerformClick()
                   Assert.Equal("Lossless", Main.LossyLabel.Text)
                   BoardSteps.SelectLine(0)
                   Dim line = Frmmain.currentpartObject.part
                   Dim before = line.length
                   Dim wh = line.width / 0.0016
                   Dim expected = 0.0016 * 0.412 * (line.Ereff + 0.3) / (line.Ereff - 0.258) * (wh + 0.262) / (wh + 0.813)
                   Main.OpenEndReductionToolStripMenuItem.PerformClick()
                   Assert.InRange(expected, 0.0006, 0.00065)
                   Assert.Equal(before - expected, CType(Frmmain.parts(0), partObjectClass).part.length, 6)
                   Assert.EndsWith("open end reduced", CStr(Main.partsListBox.Items(0)))
                   Main.OpenEndReductionToolStripMenuItem.PerformClick()
                   Assert.Equal(before, CType(Frmmain.parts(0), partObjectClass).part.length, 6)
                   BoardSteps.SelectLine(1)
                   Main.JunctionDiscontinuityModelToolStripMenuItem.PerformClick()
                   Assert.True(CType(Frmmain.parts(1), partObjectClass).part.discontinuityModelFlag)
                   Main.JunctionDiscontinuityModelToolStripMenuItem.PerformClick()
                   Assert.False(CType(Frmmain.parts(1), partObjectClass).part.discontinuityModelFlag)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' The step-change and shunt-arm corrections ask for a width or distance in mm and
    ''' change the selected line's length; a second click gives it back. An answer that is no number
    ''' ends in the error box and leaves the length. A step from the 3.136 mm line (Ereff 3.46 on
    ''' 1.6 mm) to 0.5 mm shortens it by its open-end term times (1 - 0.5 / 3.136):
    ''' 0.412 * 1.6 * 3.76 / 3.20 * 2.222 / 2.773 = 0.620 mm, times 0.841 = 0.521 mm.
    ''' </summary>
    <Fact>
    Public Sub StepAndShuntArmCorrectionsAskAndGiveBack()
        Ui.Run(Sub() BoardSteps.AddMicrostrip(50, 5))
        Dim before = Ui.Read(Function()
                                 BoardSteps.SelectLine(0)
                                 Return Frmmain.currentpartObject.part.length
                             End Function)
        For Each item In Ui.Read(Function() New ToolStripMenuItem() {Main.StepChangeReductionToolStripMenuItem, Main.ShuntArmReductionToolStripMenuItem})
            Ui.Run(Sub() item.PerformClick(), answerWith:=AnalysisSteps.Answer("x"))
            Assert.Equal(2, Ui.Boxes.Count)
            Ui.Run(Sub() Assert.Equal(before, Frmmain.currentpartObject.part.length))
            Ui.Run(Sub() item.PerformClick(), answerWith:=AnalysisSteps.Answer("0.5"))
            Assert.Single(Ui.Boxes)
            Ui.Run(Sub()
                       Assert.True(item.Checked)
                       If item Is Main.StepChangeReductionToolStripMenuItem Then Assert.InRange(before - CType(Frmmain.parts(0), partObjectClass).part.length, 0.00051F, 0.00054F)
                       Assert.NotEqual(before, CType(Frmmain.parts(0), partObjectClass).part.length)
                       item.PerformClick()
                       Assert.False(item.Checked)
                       Assert.Equal(before, CType(Frmmain.parts(0), partObjectClass).part.length, 6)
                   End Sub)
        Next
    End Sub

    ''' <summary>
    ''' Y axis linear/log, Bode x axis, magnitude/angle or real/imaginary read-out in
    ''' impedance or admittance, coordinate axes and part numbers switch their flags and menu checks.
    ''' </summary>
    <Fact>
    Public Sub ViewMenuSwitchesThePlotAndLayoutOptions()
        Ui.Run(Sub()
                   Main.LinearPlotToolStripMenuItem.PerformClick()
                   Assert.Equal({False, True, False}, {Frmmain.logPlotFlag, Main.LinearPlotToolStripMenuItem.Checked, Main.LogPlotToolStripMenuItem.Checked})
                   Main.LogPlotToolStripMenuItem.PerformClick()
                   Assert.Equal({True, False, True}, {Frmmain.logPlotFlag, Main.LinearPlotToolStripMenuItem.Checked, Main.LogPlotToolStripMenuItem.Checked})
                   For Each item In {Main.XAxisLogPlotToolStripMenuItem, Main.DisplayAxisToolStripMenuItem, Main.PartNumbersToolStripMenuItem}
                       Dim was = item.Checked
                       item.PerformClick()
                       Assert.NotEqual(was, item.Checked)
                       item.PerformClick()
                   Next
                   Main.XAxisLogPlotToolStripMenuItem.PerformClick()
                   Assert.True(Frmmain.bodeFlag)
                   Main.XAxisLogPlotToolStripMenuItem.PerformClick()
                   Main.RealImaginaryToolStripMenuItem.PerformClick()
                   Main.AdmittanceToolStripMenuItem.PerformClick()
                   Assert.Equal({True, False}, {Frmmain.colouredCheckGraphicsMagDataFlag, Frmmain.smithAdmittanceFlag})
                   Main.SmithToolStripMenuItem.PerformClick()
                   Main.MagAngleToolStripMenuItem.PerformClick()
                   Assert.Equal({False, True}, {Frmmain.colouredCheckGraphicsMagDataFlag, Frmmain.smithAdmittanceFlag})
                   Main.PictureBox1.Refresh()
                   Main.PictureBox3.Refresh()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Gain and stability circles switch on the Smith chart; the Q window sets Q (0 is refused with a beep).</summary>
    <Fact>
    Public Sub CirclesAndConstantQCurveOnTheSmithChart()
        Ui.Run(Sub()
                   For Each item In {Main.SpecificGainCircleToolStripMenuItem, Main.InputStabilityCircleToolStripMenuItem, Main.OutputStabilityCircleToolStripMenuItem}
                       item.PerformClick()
                   Next
                   Assert.Equal({True, True, True}, {Frmmain.specificGainFlag, Frmmain.inputStabilityCircleFlag, Frmmain.outputStabilityCircleFlag})
                   Main.QFactorToolStripMenuItem.PerformClick()
                   Assert.True(Main.QfactorFrm.Visible)
                   Main.QfactorFrm.QFactorTextBox.Text = "0"
                   Main.QfactorFrm.OKButton.PerformClick()
                   Assert.True(Main.QfactorFrm.Visible)
                   Main.QfactorFrm.QFactorTextBox.Text = "2"
                   Main.QfactorFrm.OKButton.PerformClick()
                   Assert.Equal(2.0F, Frmmain.QFactor)
                   Main.SmithPictureBox.Refresh()
                   For Each item In {Main.SpecificGainCircleToolStripMenuItem, Main.InputStabilityCircleToolStripMenuItem, Main.OutputStabilityCircleToolStripMenuItem, Main.QFactorToolStripMenuItem}
                       item.PerformClick()
                   Next
                   Assert.False(Frmmain.specificGainFlag)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>The net list window lists the three parts of the circuit with their nodes.</summary>
    <Fact>
    Public Sub NetListShowsThePartsOfTheBoard()
        Ui.Run(Sub() AnalysisSteps.BuildLineBetweenPorts())
        Ui.Run(Sub() Main.NetListToolStripMenuItem.PerformClick())
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Dim text = Application.OpenForms.OfType(Of NetListForm)().Single().NetListRichTextBox.Text
                   Assert.Equal(2, text.Split({Frmmain.Portt}, StringSplitOptions.None).Length - 1)
                   Assert.Contains(Frmmain.Microstriplinee, text)
               End Sub)
    End Sub

    ''' <summary>S-parameter text with no device line chosen says so.</summary>
    <Fact>
    Public Sub SParameterTextAsksForADevice()
        Ui.Run(Sub()
                   BoardSteps.AddPort(1)
                   BoardSteps.SelectLine(0)
               End Sub)
        Ui.Run(Sub() Main.SParameterTextToolStripMenuItem.PerformClick())
        Assert.Contains("Please select a device in the parts list box.", Assert.Single(Ui.Boxes))
    End Sub

    ''' <summary>
    ''' Rules the network analysis rests on: a corner, a lossless L-C network, keeps
    ''' |S11|^2 + |S21|^2 = 1; inverting a matrix with a zero pivot swaps in a lower row, so a
    ''' permutation's inverse is its transpose.
    ''' </summary>
    <Fact>
    Public Sub CornerAndInverseKeepTheNetworkRules()
        Dim corner As New CornerClass With {.discontinuityModelFlag = True, .width = 0.003, .SubstrateThickness = 0.0016, .RelativePermittivity = 4.3, .CharacteristicImpedance = 50}
        corner.CalculateSParameters(1.0E+9F)
        Dim s11 = corner.scattering(1, 1), s21 = corner.scattering(2, 1)
        Assert.Equal(1, s11.re ^ 2 + s11.im ^ 2 + s21.re ^ 2 + s21.im ^ 2, 4)
        Dim m(2, 2) As ComplexNumbersModule.ComplexNumber
        m(0, 1).re = 1 : m(1, 2).re = 1 : m(2, 0).re = 1
        Dim inverse = ComplexMatrixModule.InvertMatrix(m)
        For r = 0 To 2
            For c = 0 To 2
                Assert.Equal(m(c, r).re, inverse(r, c).re, 5)
            Next
        Next
    End Sub

    Private Shared ReadOnly Property Main As Frmmain
        Get
            Return AppAccessors.Forms.MainForm
        End Get
    End Property
End Class

Imports PartLayout
Imports Selrorio
Imports FdtdSteps

''' <summary>
''' FDTD simulation and antenna jobs, on the
''' port-line-port board of FdtdSteps with 1 mm cells so that a run takes seconds.
''' </summary>
<Collection("UI")>
Public Class FdtdTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreDefaults()
    End Sub

    ''' <summary>
    ''' The settings window opens with the start-up values (0.5 mm = 25 mm / 50 points);
    ''' Enter in dx gives 25 mm / 1 mm = 25 points, Enter in z points raises 2 to the minimum 3 and
    ''' dz to 10 mm / 3, Enter in dz 1 mm gives the 10 mm z height 10 points; Enter in margin and
    ''' port length stores them at once, without Update.
    ''' </summary>
    <Fact>
    Public Sub SettingsWindowShowsStartValuesAndEnterRecomputes()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   Main.FDTDSettingsToolStripMenuItem.PerformClick()
                   Dim form = Application.OpenForms.OfType(Of FDTDForm)().Single()
                   Assert.Equal({"0.5", "0.5", "0.5", "50", "50", "20"}, {form.dxTextBox.Text, form.dyTextBox.Text, form.dzTextBox.Text, form.xPointsTextBox.Text, form.yPointsTextBox.Text, form.zPointsTextBox.Text})
                   Assert.Equal({"1000", "8", "10", "10", "10", "0.9", "360", "10"}, {form.StepsTextBox.Text, form.PMLPointsTextBox.Text, form.MarginXTextBox.Text, form.BorderZTextBox.Text, form.PortLengthTextBox.Text, form.CourantFactorTextbox.Text, form.NumberofAnglesTextBox.Text, form.DisplayStepsTextBox.Text})
                   form.dxTextBox.Text = "1"
                   WindowsSteps.Raise(form.dxTextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal("25", form.xPointsTextBox.Text)
                   form.zPointsTextBox.Text = "2"
                   WindowsSteps.Raise(form.zPointsTextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal("3", form.zPointsTextBox.Text)
                   Assert.Equal(10 / 3, CDbl(form.dzTextBox.Text), 5)
                   form.dzTextBox.Text = "1"
                   WindowsSteps.Raise(form.dzTextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal("10", form.zPointsTextBox.Text)
                   form.MarginXTextBox.Text = "4"
                   form.PortLengthTextBox.Text = "6"
                   WindowsSteps.Raise(form.MarginXTextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   WindowsSteps.Raise(form.PortLengthTextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal({4, 6}, {Frmmain.FDTDmarginX, Frmmain.portLength})
                   Assert.Equal(50, Frmmain.fdtdXpoints)
                   form.FDTDCloseButton.PerformClick()
                   Assert.True(form.IsDisposed)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Update stores 1 mm cells (25 x 25 x 10 points for the 25 mm board and 10 mm of
    ''' air), 50 steps, PML 4, margins 3 and port length 4, and rebuilds the grid: without CPML
    ''' 25 + 2 x 3 = 31 cells across and (1.6 + 2 x 10) / 1 + 6 = 27.6, stored as 28, up, 26 908
    ''' cells. A Courant factor of 1 is refused with its message.
    ''' </summary>
    <Fact>
    Public Sub UpdateStoresSettingsAndRebuildsGrid()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   ApplySettings("1", "1", "50", "4", "3", "4")
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.Equal(0.001F, Frmmain.CellSizeX)
                   Assert.Equal({25, 25, 10, 50, 4, 4, 3, 3, 4}, {Frmmain.fdtdXpoints, Frmmain.fdtdYpoints, Frmmain.fdtdZpoints, Frmmain.steps, Frmmain.FDTDPMLNo, Frmmain.PML_Depth, Frmmain.FDTDmarginX, Frmmain.FDTDmarginZ, Frmmain.portLength})
                   Assert.Equal({31, 31, 28}, {Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ})
                   Assert.Contains("Number of Cells: 26908", Main.MessageRichTextBox.Text)
                   Assert.Contains("FDTD Steps: 50", Main.MessageRichTextBox.Text)
                   ApplySettings("1", "1", "50", "4", "3", "4", courant:="1")
               End Sub)
        Assert.Equal({"Courant Factor | Invalid Courant Factor : The courant factor cannot be more than 1 or less than 0 | OK"}, Ui.Boxes)
    End Sub

    ''' <summary>
    ''' FDTD mode on builds the grid for the board (29 x 29 x 26 cells, the strip on layer
    ''' 15 = 10 air + 2 margin + 2 substrate + 1) and shows the metal instead of the layout; off
    ''' puts the labels back.
    ''' </summary>
    <Fact>
    Public Sub FdtdModeShowsTheGridAndOffRestores()
        BuildPortLinePort()
        Ui.Run(Sub()
                   ApplySettings("1", "1", "50", "4", "2", "4")
                   Main.FDTDToolStripMenuItem2.PerformClick()
                   Assert.True(Main.FDTDToolStripMenuItem2.Checked)
                   Assert.Equal({29, 29, 26}, {Frmmain._sizeOfX, Frmmain._sizeOfY, Frmmain._sizeOfZ})
                   Assert.Equal(15, Main.fdtd.metalLayer)
                   Assert.Equal("15", Main.ZViewCellToolStripTextBox.Text)
                   ' The strip's middle (10.9, 12.3 mm) is metal, black; the board beside it is not.
                   Dim board = Frmmain.LayoutBoxMain
                   Assert.Equal(Color.Black.ToArgb(), WindowsSteps.PaintedPixel(Main.PictureBox1, CInt(board.convertBoardToMouseX(109)), CInt(board.convertBoardToMouseY(123))).ToArgb())
                   Assert.NotEqual(Color.Black.ToArgb(), WindowsSteps.PaintedPixel(Main.PictureBox1, CInt(board.convertBoardToMouseX(50)), CInt(board.convertBoardToMouseY(123))).ToArgb())
                   Main.FDTDToolStripMenuItem2.PerformClick()
                   Assert.False(Frmmain.FDTDModeFlag)
                   Assert.Equal({"Step(0)", "Scattering"}, {Main.StepToolStripLabel.Text, Main.ScatteringToolStripLabel.Text})
                   Assert.Equal(Frmmain.boardBrush.Color.ToArgb(), WindowsSteps.PaintedPixel(Main.PictureBox1, CInt(board.convertBoardToMouseX(50)), CInt(board.convertBoardToMouseY(123))).ToArgb())
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>CPML on adds the 4 PML cells on both sides of every axis (29 to 37), off takes them away.</summary>
    <Fact>
    Public Sub CpmlAddsThePmlCells()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   ApplySettings("1", "1", "50", "4", "2", "4")
                   Main.FDTDCPMLToolStripMenuItem.PerformClick()
                   Assert.True(Main.FDTDCPMLToolStripMenuItem.Checked)
                   Assert.Equal({4, 37, 34}, {Frmmain.PML_Depth, Frmmain._sizeOfX, Frmmain._sizeOfZ})
                   Main.FDTDCPMLToolStripMenuItem.PerformClick()
                   Assert.False(Frmmain.FDTDPMLFlag)
                   Assert.Equal({0, 29, 26}, {Frmmain.PML_Depth, Frmmain._sizeOfX, Frmmain._sizeOfZ})
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub
    ''' <summary>
    ''' Two more copies of the line stand one 1 mm cell right of the port-line-port line and one
    ''' cell below each other, leaving empty metal-layer cells between copper: column 15 (rows 12-16)
    ''' and row 17 (columns 16-18). Join horizontal rebuilds the grid with FDTD mode left on and fills
    ''' the column with metal, the strip's own update coefficient; (15, 11), with copper on one side
    ''' only, stays empty. Join vertical fills the row; both off give the gaps back.
    ''' </summary>
    <Fact>
    Public Sub JoinHorizontalAndVerticalCloseOneCellGaps()
        BuildPortLinePort()
        Ui.Run(Sub()
                   BoardSteps.SelectLine(1)
                   WindowsSteps.ClickBoard(5, 5, MouseButtons.Right)
                   BoardSteps.Place(1, 17.1, 15)
                   BoardSteps.Place(1, 17.1, 21.3)
                   Main.CursorOffToolStripButton.PerformClick()
                   ApplySettings("1", "1", "50", "4", "2", "4")
                   Main.FDTDToolStripMenuItem2.PerformClick()
                   Dim fd = Main.fdtd
                   Dim z = fd.metalLayer
                   Dim gaps = Function() Enumerable.Range(12, 5).Select(Function(y) fd.partsGrid(15, y, z)).Concat(Enumerable.Range(16, 3).Select(Function(x) fd.partsGrid(x, 17, z))).ToArray()
                   Assert.Equal({0, 0, 0, 0, 0, 0, 0, 0}, gaps())
                   Main.JoinHorizontalToolStripMenuItem.PerformClick()
                   Assert.True(Main.JoinHorizontalToolStripMenuItem.Checked And Frmmain.FDTDModeFlag)
                   Assert.Equal({1, 1, 1, 1, 1, 0, 0, 0}, gaps())
                   Assert.Equal(fd.Ceye(14, 14, z), fd.Ceye(15, 14, z))
                   Assert.Equal(0, fd.partsGrid(15, 11, z))
                   Main.JoinVerticalToolStripMenuItem.PerformClick()
                   Assert.Equal({1, 1, 1, 1, 1, 1, 1, 1}, gaps())
                   Main.JoinHorizontalToolStripMenuItem.PerformClick()
                   Main.JoinVerticalToolStripMenuItem.PerformClick()
                   Assert.False(Frmmain.JoinHorizontalFlag Or Frmmain.JoinVerticalFlag)
                   Assert.Equal({0, 0, 0, 0, 0, 0, 0, 0}, gaps())
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Start with FDTD mode on runs port 1 of the 50 ohm line for 300 steps of 1 mm cells
    ''' (0 to 20 GHz, 10 points) and fills Frmmain.FDTDSParameterData. The nodal answer for a matched
    ''' lossless line is S21 = 1, S11 = 0; the FDTD gives at 0 Hz S21 0.94 and S11 0.40, so S21 is
    ''' near 1, S11 below it, |S11|² + |S21|² near 1 at 0 and 2 GHz, and S21 lags about 45 degrees
    ''' at 2 GHz (the line and half of each port strip, about 9 mm on FR4).
    ''' </summary>
    <Fact>
    Public Sub RunGivesSParametersOfTheLine()
        BuildPortLinePort()
        Ui.Run(Sub()
                   ApplySettings("1", "1", "300", "4", "2", "4")
                   Main.StopFrequencyTextBox.Text = "20"
                   Main.NoOfPointsTextBox.Text = "10"
                   Main.FDTDToolStripMenuItem2.PerformClick()
                   Main.StartToolStripButton.PerformClick()
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   ' The time loop steps a Single by the time step, so it ends after 299 or 300 steps.
                   Assert.InRange(CInt(Main.StepToolStripTextBox.Text), 299, 300)
                   Assert.False(Frmmain.fdtdRunFlag)
                   Assert.False(Main.Timer1.Enabled)
                   Assert.Equal(2.0E+9F, S(1, 0, 0).frequency)
                   Assert.InRange(S(0, 1, 0).mag, 0.85F, 1.05F)
                   Assert.InRange(S(0, 0, 0).mag, 0.0F, S(0, 1, 0).mag)
                   For n = 0 To 1
                       Assert.InRange(S(n, 0, 0).mag ^ 2 + S(n, 1, 0).mag ^ 2, 0.9, 1.1)
                   Next
                   Assert.InRange(S(1, 1, 0).ang, -60.0F, -30.0F)
                   ' Port 2 was not excited: its column stays empty.
                   Assert.Equal(0.0F, S(1, 1, 1).mag)
               End Sub)
    End Sub

    ''' <summary>
    ''' Stopping: Stop during the run asks whether to save the S-parameter data; No goes on,
    ''' the second Stop's Yes ends the run early with the data so far.
    ''' </summary>
    <Fact>
    Public Sub StopAsksToSaveNoGoesOnYesEnds()
        BuildPortLinePort()
        Ui.Run(Sub()
                   ApplySettings("1", "1", "2000", "4", "2", "4")
                   Main.FDTDToolStripMenuItem2.PerformClick()
               End Sub)
        Dim answers As New Queue(Of String)({"No", "Yes"})
        Dim stepsAtStop As New List(Of Integer)
        Ui.Run(Sub() StartWith(Sub()
                                   ' One Stop per answer: none while the question is open.
                                   If answers.Count = 0 Or stepsAtStop.Count <> 2 - answers.Count Then Return
                                   stepsAtStop.Add(CInt(Main.StepToolStripTextBox.Text))
                                   Main.StopToolStripButton.PerformClick()
                               End Sub),
               answerWith:=Sub(box) WindowsSteps.PressButton(box, answers.Dequeue()))
        Assert.Equal(Enumerable.Repeat("Abort FDTD | Do you want to save the S parameter data before exiting FDTD? | Yes | No | Cancel", 2), Ui.Boxes)
        Ui.Run(Sub()
                   Assert.True(stepsAtStop(1) > stepsAtStop(0))
                   Assert.InRange(CInt(Main.StepToolStripTextBox.Text), stepsAtStop(1), stepsAtStop(1) + 1)
                   Assert.False(Frmmain.fdtdRunFlag)
                   Assert.True(S(1, 0, 0).mag > 0)
               End Sub)
    End Sub

    ''' <summary>
    ''' Escape pressed on the main window while the run's loop pumps messages goes through
    ''' KeyPreview to Frmmain_KeyDown and reaches the run's question; Yes ends the run.
    ''' </summary>
    <Fact>
    Public Sub EscapeDuringRunAsksToSave()
        BuildPortLinePort()
        Ui.Run(Sub()
                   ApplySettings("1", "1", "2000", "4", "2", "4")
                   Main.FDTDToolStripMenuItem2.PerformClick()
               End Sub)
        Dim pressed = False
        Ui.Run(Sub() StartWith(Sub()
                                   If pressed Then Return
                                   pressed = True
                                   PressKey(Keys.Escape)
                               End Sub),
               answerWith:=Sub(box) WindowsSteps.PressButton(box, "Yes"))
        Assert.Equal({"Abort FDTD | Do you want to save the S parameter data before exiting FDTD? | Yes | No | Cancel"}, Ui.Boxes)
        Ui.Run(Sub()
                   Assert.True(CInt(Main.StepToolStripTextBox.Text) < 1999)
                   Assert.False(Frmmain.fdtdRunFlag Or Frmmain.escapeKeyPressedFlag)
               End Sub)
    End Sub

    ''' <summary>
    ''' With S11 and S22 ticked both ports are excited in turn; Simulate next port during
    ''' port 1 ends it early and port 2 runs its 100 steps.
    ''' </summary>
    <Fact>
    Public Sub SimulateNextPortSkipsToPort2()
        BuildPortLinePort(tickS22:=True)
        Ui.Run(Sub()
                   ApplySettings("1", "1", "100", "4", "2", "4")
                   Main.FDTDToolStripMenuItem2.PerformClick()
               End Sub)
        Dim skipped = -1
        Ui.Run(Sub() StartWith(Sub()
                                   If skipped >= 0 Then Return
                                   skipped = CInt(Main.StepToolStripTextBox.Text)
                                   Main.SimulateNextPortToolStripMenuItem.PerformClick()
                               End Sub))
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.InRange(skipped, 0, 98)
                   Assert.InRange(CInt(Main.StepToolStripTextBox.Text), 99, 100)
                   Assert.True(S(1, 0, 0).mag > 0)
                   Assert.True(S(1, 1, 1).mag > 0)
               End Sub)
    End Sub

    ''' <summary>
    ''' Antenna mode on builds the grid for radiation and shows the antenna data
    ''' window, which Window>Antenna data brings up again without a second copy; closing the window
    ''' leaves antenna mode.
    ''' </summary>
    <Fact>
    Public Sub AntennaModeShowsDataWindowAndClosingItLeaves()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   ApplySettings("1", "1", "50", "4", "2", "4")
                   Main.AntennaModeToolStripMenuItem.PerformClick()
                   Assert.True(Frmmain.fdtdAntennaFlag And Main.AntennaModeToolStripMenuItem.Checked)
                   Assert.False(Frmmain.FDTDModeFlag)
                   Assert.Equal("Radiation", Main.ScatteringToolStripLabel.Text)
                   Assert.Contains("Number of Cells: 21866", Main.MessageRichTextBox.Text)
                   Dim window = Application.OpenForms.OfType(Of AntennaData)().Single()
                   Main.AntennaDataToolStripMenuItem.PerformClick()
                   Assert.Same(window, Application.OpenForms.OfType(Of AntennaData)().Single())
                   window.Close()
                   Assert.False(Frmmain.fdtdAntennaFlag Or Main.AntennaModeToolStripMenuItem.Checked)
                   Assert.Equal({"Statee", "Scatteringg"}, {Main.StepToolStripLabel.Text, Main.ScatteringToolStripLabel.Text})
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' The antenna frequencies window (antenna data window, Update menu) adds 5 GHz and
    ''' 900 MHz in hertz, keeps them sorted and deletes the selected one.
    ''' </summary>
    <Fact>
    Public Sub AntennaFrequenciesAddSortAndDelete()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   Main.AntennaDataToolStripMenuItem.PerformClick()
                   Dim window = Application.OpenForms.OfType(Of AntennaData)().Single()
                   window.AntennaFrequenciesToolStripMenuItem.PerformClick()
                   Dim form = Application.OpenForms.OfType(Of AntennaFrequenciesForm)().Single()
                   form.FrequenciesTextBox.Text = "5"
                   form.AddButton.PerformClick()
                   form.ComboBox1.SelectedIndex = form.ComboBox1.FindStringExact("MHz")
                   form.FrequenciesTextBox.Text = "900"
                   form.AddButton.PerformClick()
                   Assert.Equal({900000000.0F, 5.0E+9F}, form.ListBox1.Items.Cast(Of Single)())
                   Assert.Equal(2, Frmmain.NoOfAntennaFrequencies)
                   For Each row In {0, 0}
                       form.ListBox1.SelectedIndex = row
                       form.DeleteButton.PerformClick()
                   Next
                   Assert.Empty(Frmmain.NoOfAntennaFrequenciesArrayList)
                   Assert.Equal(0, Frmmain.NoOfAntennaFrequencies)
                   form.Close()
                   window.Close()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' The number-of-angles window shows 360; OK with 36 resizes the far-field arrays to
    ''' angles 0..36, writes the summary and closes; Cancel closes without a change.
    ''' </summary>
    <Fact>
    Public Sub NumberOfAnglesOkResizesAndCloses()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   Main.AntennaDataToolStripMenuItem.PerformClick()
                   Dim window = Application.OpenForms.OfType(Of AntennaData)().Single()
                   window.NumberOfAnglesToolStripMenuItem.PerformClick()
                   Dim form = Application.OpenForms.OfType(Of NumberOfAnglesFrm)().Single()
                   Assert.Equal("360", form.NoOfAnglesTextBox.Text)
                   form.NoOfAnglesTextBox.Text = "36"
                   form.OKButton.PerformClick()
                   Assert.Equal(36, Frmmain.noOfAngles)
                   Assert.Equal(36, Frmmain.farfield_theta.GetUpperBound(0))
                   Assert.Equal(36, Frmmain.farfield_D_Theta.GetUpperBound(1))
                   Assert.Contains("Number Of Angles To Display: 36", Main.MessageRichTextBox.Text)
                   Assert.Empty(Application.OpenForms.OfType(Of NumberOfAnglesFrm)())
                   window.NumberOfAnglesToolStripMenuItem.PerformClick()
                   form = Application.OpenForms.OfType(Of NumberOfAnglesFrm)().Single()
                   form.NoOfAnglesTextBox.Text = "72"
                   form.CancellButton.PerformClick()
                   Assert.Empty(Application.OpenForms.OfType(Of NumberOfAnglesFrm)())
                   Assert.Equal(36, Frmmain.noOfAngles)
                   window.NumberOfAnglesToolStripMenuItem.PerformClick()
                   form = Application.OpenForms.OfType(Of NumberOfAnglesFrm)().Single()
                   ' Text that is no number gives an error box and leaves the count and the window.
                   form.NoOfAnglesTextBox.Text = "abc"
                   form.OKButton.PerformClick()
                   Assert.Equal(36, Frmmain.noOfAngles)
                   Assert.Same(form, Application.OpenForms.OfType(Of NumberOfAnglesFrm)().Single())
                   form.NoOfAnglesTextBox.Text = "360"
                   form.OKButton.PerformClick()
                   window.Close()
               End Sub)
        Assert.Contains("Error reading the number of angles.", Assert.Single(Ui.Boxes))
    End Sub

    ''' <summary>
    ''' With antenna frequencies 2 and 5 GHz and 36 angles, a 60-step
    ''' radiation run fills the far fields for both frequencies. After the angles window clears them,
    ''' Calculate for one frequency fills only the current one and Calculate for all the other; the
    ''' frequency steps stop at the last antenna frequency; the XY, XZ and YZ files of the current
    ''' frequency hold its angles and, in dB, 10 log10 of its directivities.
    ''' </summary>
    <Fact>
    Public Sub AntennaRunFarFieldsStepsAndCsv()
        BuildPortLinePort()
        Dim window As AntennaData = Nothing
        Ui.Run(Sub()
                   ApplySettings("1", "1", "60", "4", "2", "4")
                   Main.StopFrequencyTextBox.Text = "20"
                   Main.NoOfPointsTextBox.Text = "10"
                   Main.AntennaModeToolStripMenuItem.PerformClick()
                   window = Application.OpenForms.OfType(Of AntennaData)().Single()
                   window.AntennaFrequenciesToolStripMenuItem.PerformClick()
                   Dim frequencies = Application.OpenForms.OfType(Of AntennaFrequenciesForm)().Single()
                   For Each f In {"2", "5"}
                       frequencies.FrequenciesTextBox.Text = f
                       frequencies.AddButton.PerformClick()
                   Next
                   frequencies.Close()
                   SetAngles(window, "36")
                   Main.StartToolStripButton.PerformClick()
               End Sub)
        Assert.Empty(Ui.Boxes)
        Dim files = {"xy", "xz", "yz"}.Select(Function(n) IO.Path.Combine(IO.Path.GetTempPath(), "fdtd-" & n & Guid.NewGuid().ToString("N") & ".csv")).ToArray()
        Try
            Ui.Run(Sub()
                       Assert.Equal({2, 36, 2}, {Frmmain.farfield_D_Theta.GetUpperBound(0), Frmmain.farfield_D_Theta.GetUpperBound(1), Frmmain.farfield_D_Theta.GetUpperBound(2)})
                       Assert.True(Frmmain.farfield_D_Theta(0, 0, 0) > 0 And Frmmain.farfield_D_Theta(1, 0, 0) > 0)
                       Dim atTwo = Frmmain.farfield_D_Theta(0, 9, 1)
                       SetAngles(window, "36")
                       Assert.Equal(0.0F, Frmmain.farfield_D_Theta(0, 9, 1))
                       window.CalculateFarfieldsSingleFrequencyToolStripMenuItem.PerformClick()
                       Assert.Equal(atTwo, Frmmain.farfield_D_Theta(0, 9, 1))
                       Assert.Equal(0.0F, Frmmain.farfield_D_Theta(1, 9, 1))
                       window.CalculateFarfieldsAllFrequenciesToolStripMenuItem.PerformClick()
                       Assert.True(Frmmain.farfield_D_Theta(1, 9, 1) > 0)
                       window.LinearDisplayToolStripMenuItem.PerformClick()
                       Assert.Equal(atTwo, window.Log10OrLinear(atTwo))
                       window.LogDisplayToolStripMenuItem.PerformClick()
                       Assert.True(Frmmain.AntennaLogFlag And window.LogDisplayToolStripMenuItem.Checked)
                       Assert.Equal("dB =", window.dB3ToolStripLabel.Text)
                       For i = 1 To 2
                           window.UpToolStripButton.PerformClick()
                           Assert.Equal(1, Frmmain.antennaFrequencyNumber)
                           Assert.StartsWith("Frequency = 5", window.FrequencyToolStripLabel.Text)
                       Next
                       window.DownToolStripButton.PerformClick()
                       Assert.StartsWith("Frequency = 2", window.FrequencyToolStripLabel.Text)
                   End Sub)
            Assert.Empty(Ui.Boxes)
            Dim items = Ui.Read(Function() {window.AntennaXYCSVCurrentToolStripMenuItem, window.AntennaXZCSVCurrentToolStripMenuItem, window.AntennaYZCSVCurrentToolStripMenuItem})
            For i = 0 To 2
                Dim file = files(i)
                Ui.Run(Sub() items(i).PerformClick(), answerWith:=Sub(box) SaveAs(box, file))
                Assert.Single(Ui.Boxes)
                ' Theta values, then Phi values: a row per angle 0..36 of plane i in the current frequency.
                Dim rows = IO.File.ReadAllLines(file).Where(Function(l) l.Split(","c).Length = 3).Select(Function(l) l.Split(","c).Select(Function(v) CDbl(v)).ToArray()).ToArray()
                Assert.Equal(74, rows.Length)
                Dim plane = i
                Ui.Run(Sub()
                           Dim angles = If(plane = 0, Frmmain.farfield_phi, Frmmain.farfield_theta)
                           Assert.Equal(angles(9, plane), rows(9)(1), 4)
                           Assert.Equal(10 * Math.Log10(Frmmain.farfield_D_Theta(0, 9, plane)), rows(9)(2), 3)
                           Assert.Equal(10 * Math.Log10(Frmmain.farfield_D_Phi(0, 9, plane)), rows(37 + 9)(2), 3)
                       End Sub)
            Next
        Finally
            Ui.Run(Sub()
                       Frmmain.NoOfAntennaFrequenciesArrayList.Clear()
                       Frmmain.NoOfAntennaFrequencies = 0
                       window.Close()
                   End Sub)
            For Each f In files
                IO.File.Delete(f)
            Next
        End Try
        Ui.Run(Sub() Assert.False(Frmmain.fdtdAntennaFlag))
    End Sub

    ''' <summary>
    ''' After a 60-step run each of View>Ex..Hz ticks itself alone, and the field view reads
    ''' that component under the pointer: at 10.2, 7.2 mm, by port 1, cell (10 + 2, 7 + 2) of the
    ''' margin-2 grid on Z level 14. S-parameters draws the ticked S11 in its colour on the lower plot (with the
    ''' user's 0 to -40 dB limits); Wave switches it to the grid line plot, which draws Ez along the
    ''' line through the cell the pointer reads at the typed place (X from the board's left, Y up from
    ''' its bottom, Z the layer height, in mm): X sweep at Y 18, Z 14 is row 9; Y sweep at X 10, Z 14
    ''' column 12; Z sweep at X 11 (first box), Y 14 (second box) cell (13, 13). The plot's
    ''' range is that line's extremes and the curve's highest point lies over its largest sample.
    ''' </summary>
    <Fact>
    Public Sub FieldViewsAndLowerPlot()
        BuildPortLinePort()
        Ui.Run(Sub()
                   ApplySettings("1", "1", "60", "4", "2", "4")
                   Main.StopFrequencyTextBox.Text = "20"
                   Main.FDTDToolStripMenuItem2.PerformClick()
                   Main.StartToolStripButton.PerformClick()
                   Main.ZViewCellToolStripTextBox.Text = "14"
                   Dim board = Frmmain.LayoutBoxMain
                   WindowsSteps.Raise(Main.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, CInt(board.convertBoardToMouseX(102)), CInt(board.convertBoardToMouseY(72)), 0))
                   Dim fd = Main.fdtd
                   Dim items = {Main.ExToolStripMenuItem, Main.EyToolStripMenuItem, Main.EzToolStripMenuItem, Main.HxToolStripMenuItem, Main.HyToolStripMenuItem, Main.HzToolStripMenuItem}
                   Dim fields = {fd.ElectricFieldX, fd.ElectricFieldY, fd.ElectricFieldZ, fd.MagneticFieldX, fd.MagneticFieldY, fd.MagneticFieldZ}
                   For i = 0 To 5
                       items(i).PerformClick()
                       Assert.Equal(i, Array.FindIndex(items, Function(item) item.Checked))
                       Assert.Single(items, Function(item) item.Checked)
                       Main.PictureBox1.Refresh()
                       Assert.Equal(fields(i)(12, 9, 14).ToString("#0.000") & If(i < 3, " (V/m)", " (H/m)"), Main.FDTDValueToolStripStatusLabel.Text)
                   Next
                   Assert.Equal(6, fields.Select(Function(f) f(12, 9, 14).ToString("#0.000")).Distinct().Count())
                   Main.SParametersToolStripMenuItem.PerformClick()
                   Main.MaxdBTextBox.Text = "0"
                   Main.MindBTextBox.Text = "-40"
                   Dim trace = DirectCast(CType(Frmmain.textArray(0), Frmmain.ListItemData).brush, SolidBrush).Color.ToArgb()
                   Using picture As New Bitmap(Main.PictureBox3.Width, Main.PictureBox3.Height)
                       Main.PictureBox3.DrawToBitmap(picture, New Rectangle(0, 0, picture.Width, picture.Height))
                       Dim count = 0
                       For x = 0 To picture.Width - 1 Step 2
                           For y = 0 To picture.Height - 1
                               If picture.GetPixel(x, y).ToArgb() = trace Then count += 1
                           Next
                       Next
                       Assert.True(count > 100)
                   End Using
                   Main.WaveToolStripMenuItem.PerformClick()
                   Assert.True(Main.WaveToolStripMenuItem.Checked And Not Main.SParametersToolStripMenuItem.Checked)
                   Assert.Equal(Frmmain.SPar_Wave.wave, Frmmain.FDTDModeDisplay)
                   Main.EzToolStripMenuItem.PerformClick()
                   Dim ez = fd.ElectricFieldZ
                   Dim sweeps = {(Main.XSweepToolStripMenuItem, "18", Frmmain._sizeOfX, Function(n As Integer) ez(n, 9, 14)),
                                 (Main.YSweepToolStripMenuItem, "10", Frmmain._sizeOfY, Function(n As Integer) ez(12, n, 14)),
                                 (Main.ZSweepToolStripMenuItem, "11", Frmmain._sizeOfZ, Function(n As Integer) ez(13, 13, n))}
                   For Each sweep In sweeps
                       sweep.Item1.PerformClick()
                       Main.Sweep1ToolStripTextBox.Text = sweep.Item2
                       Main.Sweep2ToolStripTextBox.Text = "14"
                       fd.maxDisplayPlotGrid = 0
                       fd.minDisplayPlotGrid = 0
                       Dim values = Enumerable.Range(0, sweep.Item3 + 1).Select(sweep.Item4).ToList()
                       Dim peak = values.IndexOf(values.Max())
                       Using picture As New Bitmap(Main.PictureBox3.Width, Main.PictureBox3.Height)
                           Main.PictureBox3.DrawToBitmap(picture, New Rectangle(0, 0, picture.Width, picture.Height))
                           Assert.Equal(Math.Max(0, values.Max()), fd.maxDisplayPlotGrid)
                           Assert.Equal(Math.Min(0, values.Min()), fd.minDisplayPlotGrid)
                           Dim top = Enumerable.Range(0, picture.Height).SelectMany(Function(y) Enumerable.Range(0, picture.Width).Where(Function(x) picture.GetPixel(x, y).ToArgb() = Color.Red.ToArgb())).First()
                           Dim origin = Main.cartesianPictureBox3.XOrigin, spacing = (picture.Width - 2 * origin) / sweep.Item3
                           Assert.InRange(top, origin + (peak - 1) * spacing, origin + (peak + 1) * spacing)
                       End Using
                   Next
                   Main.SParametersToolStripMenuItem.PerformClick()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' The view-plane items set the sweep labels and variable; the Z level box keeps the
    ''' layer within 0 to 26; Enter in the step box shows that display step; a step that is not a
    ''' number gives the error box. Timer1, which would step the display on its own, stays off.
    ''' </summary>
    <Fact>
    Public Sub DisplayControls()
        BuildPortLinePort()
        Ui.Run(Sub()
                   ApplySettings("1", "1", "20", "4", "2", "4")
                   Main.FDTDToolStripMenuItem2.PerformClick()
                   Main.StartToolStripButton.PerformClick()
                   Dim planes = {Main.XSweepToolStripMenuItem, Main.YSweepToolStripMenuItem, Main.ZSweepToolStripMenuItem}
                   Dim expected = {({"X Sweep (-am)", "X Sweep(am)", "Y Sweep(r)", "am"}), ({"Y Sweep (-r)", "Z Sweep(th)", "Y Sweep(r)", "r"}), ({"Z Sweep (-th)", "Z Sweep(th)", "X Sweep(am)", "th"})}
                   For i = 0 To 2
                       planes(i).PerformClick()
                       Assert.Equal(expected(i), {Main.SweepToolStripSplitButton.Text, Main.Sweep1ToolStripLabel.Text, Main.Sweep2ToolStripLabel.Text, Frmmain.sweepVariableString})
                   Next
                   Main.Sweep1ToolStripTextBox.Text = "12"
                   Main.Sweep2ToolStripTextBox.Text = "2"
                   For Each level In {({"-3", "0"}), ({"99", "26"}), ({"14", "14"})}
                       Main.ZViewCellToolStripTextBox.Text = level(0)
                       Assert.Equal(CInt(level(1)), Frmmain.zLevel)
                   Next
                   Main.StepToolStripTextBox.Text = "7"
                   WindowsSteps.Raise(Main.StepToolStripTextBox.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                   Assert.Equal(7, Main.fdtd.displayCounter)
                   Assert.Contains(" Display: 7 ", Main.InfoTextBox.Text)
                   Assert.False(Main.Timer1.Enabled)
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Main.StepToolStripTextBox.Text = "x"
                   WindowsSteps.Raise(Main.StepToolStripTextBox.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
               End Sub)
        Assert.Single(Ui.Boxes)
        Assert.Contains("StepToolStripTextBox_KeyDown  error: ", Ui.Boxes(0))
    End Sub

    ''' <summary>Number-of-angles window of the antenna data window: the count, then OK.</summary>
    Private Shared Sub SetAngles(ByVal window As AntennaData, ByVal count As String)
        window.NumberOfAnglesToolStripMenuItem.PerformClick()
        Dim form = Application.OpenForms.OfType(Of NumberOfAnglesFrm)().Single()
        form.NoOfAnglesTextBox.Text = count
        form.OKButton.PerformClick()
    End Sub
End Class

Imports PartLayout
Imports Selrorio

''' <summary>Parts window and Properties window.</summary>
<Collection("UI")>
Public Class PartsTests
    Implements IDisposable

    ''' <summary>Each test starts on a new board with a fresh Parts window.</summary>
    Public Sub New()
        Ui.Run(Sub()
                   Main.Show()
                   If Not Main.partsFrm.IsDisposed Then Main.partsFrm.Close()
                   BoardSteps.NewBoard()
                   Main.NewpartToolStripButton.PerformClick()
               End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Run(Sub()
                   Main.partsFrm.Close()
                   Main.propertiesDataForm.Close()
               End Sub)
    End Sub

    Private Shared ReadOnly Property Parts As partsForm
        Get
            Return Main.partsFrm
        End Get
    End Property

    ''' <summary>Toolbar, Run and Window menu each open the window loaded with the main form's substrate.</summary>
    <Fact>
    Public Sub PartsWindowOpensFromToolbarRunAndWindowMenu()
        For Each opener As ToolStripItem In Ui.Read(Function() New ToolStripItem() {Main.NewpartToolStripButton, Main.NewpartToolStripMenuItem, Main.PartsWindowToolStripMenuItem})
            Ui.Run(Sub()
                       Parts.Close()
                       Frmmain.boardThickness = 0.8
                       opener.PerformClick()
                   End Sub)
            Assert.Empty(Ui.Boxes)
            Ui.Run(Sub()
                       Assert.True(Parts.Visible)
                       Assert.Equal({"4.4", "0.8", "50", "0.035", "1"}, {Parts.ErTextBox.Text, Parts.hTextBox.Text, Parts.CharacteristicImpedanceTextBox.Text, Parts.ThicknessTextBox.Text, Parts.SimulationFrequencyTextBox.Text})
                       Parts.hTextBox.Text = "1.6"
                   End Sub)
        Next
    End Sub

    ''' <summary>Each of the 17 types offers synthesis, analysis or a device file as its case says, with its picture.</summary>
    <Fact>
    Public Sub EveryPartTypeSetsUpTheForm()
        For i = 0 To 16
            Dim type = i
            Ui.Run(Sub() Parts.partsSelectListBox.SelectedIndex = type)
            Assert.Empty(Ui.Boxes)
            Ui.Run(Sub()
                       Assert.Equal({1, 2, 6, 8, 9}.Contains(type), Parts.SynthesizeButton.Enabled)
                       Assert.Equal({1, 2, 6, 8, 9}.Contains(type), Parts.AnalyzeButton.Enabled)
                       Assert.Equal(type = 7 Or type = 14, Parts.DeviceButton.Enabled)
                       Assert.NotNull(Parts.PictureBox2.Image)
                   End Sub)
        Next
    End Sub

    ''' <summary>A 50 ohm line synthesized at the 1 GHz design frequency analyses back to 50 ohm and 60 degrees.</summary>
    <Fact>
    Public Sub MicrostripFor50OhmAnalysesBackTo50Ohm()
        Ui.Run(Sub()
                   Parts.partsSelectListBox.SelectedIndex = 1
                   Parts.ImpedanceTextBox.Text = "50"
                   Parts.AngleTextBox.Text = "60"
                   Parts.DesignFrequencyTextBox.Text = "1"
                   Parts.SynthesizeButton.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   ' Wheeler: W/h = 1.911 for Er 4.4, so 3.058 mm on 1.6 mm, plus 1.25 t/pi (1 + ln 2h/t) h = 0.077 mm for 35 um copper;
                   ' Ereff 3.373 at 1 GHz makes 60 degrees 27.20 mm.
                   Assert.InRange(CSng(Parts.WidthTextBox.Text), 3.13, 3.14)
                   Assert.InRange(CSng(Parts.LengthTextBox.Text), 27.15, 27.25)
                   Assert.InRange(CSng(Parts.EreffTextBox.Text), 3.37, 3.38)
                   Parts.AnalyzeButton.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   ' Hammerstad at W/h 1.911 (copper taken off again): Ereff 3.381, Z 49.86 ohm.
                   Assert.InRange(CSng(Parts.ImpedanceTextBox.Text), 49.7, 50.1)
                   Assert.InRange(CSng(Parts.AngleTextBox.Text), 59.9, 60.2)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Synthesis for coupled lines (with the window's 15 dB coupling), radial stub and via.</summary>
    <Fact>
    Public Sub CoupledLinesRadialStubAndViaSynthesize()
        Ui.Run(Sub()
                   Parts.partsSelectListBox.SelectedIndex = 2
                   Parts.ImpedanceTextBox.Text = "50"
                   Parts.AngleTextBox.Text = "60"
                   Parts.SynthesizeButton.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   ' p = 10^(-15/20) = 0.1778: Zoe = 50 sqrt(1.1778/0.8222) = 59.85, Zoo = 50 sqrt(0.8222/1.1778) = 41.77.
                   Assert.InRange(CSng(Parts.ZoeTextBox.Text), 59.8, 59.9)
                   Assert.InRange(CSng(Parts.ZooTextBox.Text), 41.72, 41.82)
                   Assert.InRange(CSng(Parts.sTextBox.Text), 0.1, 3)
                   Parts.AnalyzeButton.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   Assert.InRange(CSng(Parts.CouplingTextBox.Text), 14.5, 16.5)
                   Parts.partsSelectListBox.SelectedIndex = 8
                   Parts.AngleTextBox.Text = "60"
                   Parts.LumpedTextBox.Text = "1"
                   Parts.DesignFrequencyTextBox.Text = "1"
                   Parts.SynthesizeButton.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   ' 60 degree fit: log10 Ro = -0.8232 log10(sqrt 4.4) + 0.0572 log10 0.0016 + 0.1169 log10 0.001 - 0.8082 = -1.5837.
                   Assert.InRange(CSng(Parts.LengthTextBox.Text), 26.0, 26.2)
                   Parts.partsSelectListBox.SelectedIndex = 9
                   Parts.ImpedanceTextBox.Text = "50"
                   Parts.SynthesizeButton.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   ' The via pad is square and as wide as the 50 ohm line.
                   Assert.InRange(CSng(Parts.WidthTextBox.Text), 3.13, 3.14)
                   Assert.Equal(Parts.WidthTextBox.Text, Parts.LengthTextBox.Text)
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Port 1, a 50 ohm line, port 2 and a 50 ohm lumped part go into the library.</summary>
    <Fact>
    Public Sub AddPutsPartsIntoTheLibrary()
        Dim lines As New List(Of Integer)
        Ui.Run(Sub()
                   lines.Add(BoardSteps.AddPort(1))
                   lines.Add(BoardSteps.AddMicrostrip())
                   lines.Add(BoardSteps.AddPort(2))
                   lines.Add(BoardSteps.AddPart(0, Sub(p) p.LumpedTextBox.Text = "50R"))
               End Sub)
        Assert.Empty(Ui.Boxes)
        Assert.Equal({0, 1, 2, 3}, lines)
        Ui.Run(Sub()
                   Dim library = Frmmain.parts.Cast(Of partObjectClass)().Select(Function(p) p.part).ToList()
                   Assert.Equal({Frmmain.Portt, Frmmain.Microstriplinee, Frmmain.Portt, Frmmain.Lumpedd}, library.Select(Function(p) p.partType))
                   Assert.Equal({1, 2, 3, 4}, library.Select(Function(p) p.partTypeNumber))
                   Assert.Equal({1, 2}, {library(0).portNumber(1), library(2).portNumber(1)})
                   ' The synthesized 3.136 mm by 27.20 mm (see MicrostripFor50OhmAnalysesBackTo50Ohm) is stored in metres.
                   Assert.InRange(library(1).width * 1000, 3.13, 3.14)
                   Assert.InRange(library(1).length * 1000, 27.15, 27.25)
                   Assert.Equal(50, library(3).value)
                   Assert.Equal(4, Main.partsListBox.Items.Count)
                   Assert.Equal(4, Parts.partsListBox.Items.Count)
               End Sub)
    End Sub

    ''' <summary>Refusals: a port number used twice, a lumped value without its letter, a wire value that is no number.</summary>
    <Theory>
    <InlineData(5, "1")>
    <InlineData(0, "50")>
    <InlineData(10, "lumped")>
    Public Sub AddRefusesAndKeepsTheNumbering(ByVal type As Integer, ByVal text As String)
        Ui.Run(Sub() BoardSteps.AddPort(1))
        Ui.Run(Sub() BoardSteps.AddPart(type, Sub(p)
                                                  p.PortNumberTextBox.Text = text
                                                  p.LumpedTextBox.Text = text
                                              End Sub))
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.Equal(1, Frmmain.parts.Count)
                   Assert.Equal(1, Main.partsListBox.Items.Count)
                   Assert.Equal(1, Frmmain.pNumberOld)
               End Sub)
    End Sub

    ''' <summary>A port with an empty or non-numeric number box adds no line, no port and uses up no number.</summary>
    <Fact>
    Public Sub AddOfAPortWithoutANumberAddsNothing()
        Ui.Run(Sub() BoardSteps.AddPort(1))
        For Each number In {"", "a"}
            Ui.Run(Sub() BoardSteps.AddPart(5, Sub(p) p.PortNumberTextBox.Text = number))
            Assert.Empty(Ui.Boxes)
            Ui.Run(Sub()
                       Assert.Equal(1, Frmmain.parts.Count)
                       Assert.Equal(1, Main.partsListBox.Items.Count)
                       Assert.Equal(1, Frmmain.portArrayList.Count)
                       Assert.Equal(1, Frmmain.pNumberOld)
                   End Sub)
        Next
    End Sub

    ''' <summary>A Replace refused for its infinite width leaves the placed copies of the line as they were.</summary>
    <Fact>
    Public Sub RefusedReplaceLeavesThePlacedParts()
        Ui.Run(Sub() BoardSteps.Place(BoardSteps.AddMicrostrip(), 12, 12))
        Ui.Run(Sub()
                   ' The Parts window's own list reads the chosen number behind a hidden separator, so
                   ' the number its selection gives is set here.
                   Parts.partsListBoxSelectedNumber = 1
                   Parts.partsSelectListBox.SelectedIndex = 1
                   Parts.WidthTextBox.Text = "Infinity"
                   Parts.ReplaceButton.PerformClick()
                   Dim placed = CType(Frmmain.boardComponentsTop(0), partObjectClass).part
                   Assert.False(Single.IsInfinity(placed.width))
                   Assert.Equal(CType(Frmmain.parts(0), partObjectClass).part.width, placed.width)
               End Sub)
    End Sub

    ''' <summary>Replace with no library line chosen says so and changes nothing.</summary>
    <Fact>
    Public Sub ReplaceWithoutAChosenLineSaysSo()
        Ui.Run(Sub() BoardSteps.AddPort(1))
        Ui.Run(Sub() Parts.ReplaceButton.PerformClick())
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub() Assert.Equal(Frmmain.Portt, CType(Frmmain.parts(0), partObjectClass).part.partType))
    End Sub

    ''' <summary>
    ''' A two-port file chosen in the Open dialog becomes the device, Add puts it in the
    ''' library, a second click before Add opens nothing. The option line may be indented, and a
    ''' row's last number is read whole.
    ''' </summary>
    <Fact>
    Public Sub DeviceFileBecomesADevicePart()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "parts-amp.tdp")
        IO.File.WriteAllText(file, " ! GHZ S RI R 50" & vbLf & "1 0.5 -0.2 0.05 0.02 1.0 1.7 0.4 -0.3" & vbLf & "2 0.4 -0.3 0.06 0.03 0.9 1.6 0.3 -0.4" & vbLf)
        Ui.Run(Sub()
                   Parts.partsSelectListBox.SelectedIndex = 7
                   Parts.DeviceButton.PerformClick()
               End Sub, answerWith:=OpenFile(file))
        Ui.Run(Sub()
                   Assert.True(Frmmain.device.deviceAdded)
                   Assert.Equal(DeviceClass.NumberOfPorts.TwoPort, Frmmain.device.noOfPorts)
                   Assert.Equal({1.0E+9F, 2.0E+9F}, {Frmmain.device.sParameters(0, 0).frequency, Frmmain.device.sParameters(1, 0).frequency})
                   ' The number that ends a row is read whole.
                   Dim at As Integer = 2
                   Assert.Equal(-0.35, Val(ChartUtilities.ReadNumberToken("1 -0.35", at)))
               End Sub)
        Ui.Run(Sub() Parts.DeviceButton.PerformClick())
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Parts.AddButton.PerformClick()
                   Assert.Equal(Frmmain.Devicee, CType(Frmmain.parts(0), partObjectClass).part.partType)
               End Sub)
    End Sub

    ''' <summary>The Footprint button opens the footprint window and clears the footprint name.</summary>
    <Fact>
    Public Sub FootprintButtonOpensTheFootprintWindow()
        Ui.Run(Sub()
                   Parts.partsSelectListBox.SelectedIndex = 7
                   Parts.FootPrintTextBox.Text = "old"
                   Parts.FootPrintButton.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   Assert.True(Main.footPrintForm.Visible)
                   Assert.Equal("", Parts.FootPrintTextBox.Text)
                   Main.footPrintForm.Close()
               End Sub)
    End Sub

    ''' <summary>Substrate boxes write the main form's values as they are typed.</summary>
    <Fact>
    Public Sub SubstrateBoxesWriteTheMainForm()
        Try
            Ui.Run(Sub()
                       Parts.ErTextBox.Text = "3.0"
                       Parts.hTextBox.Text = "0.8"
                       Parts.CharacteristicImpedanceTextBox.Text = "75"
                       Parts.ThicknessTextBox.Text = "0.018"
                       Parts.ResistanceTextBox.Text = "2"
                       Parts.SimulationFrequencyTextBox.Text = "2.4"
                   End Sub)
            Ui.Run(Sub() Assert.Equal({3.0F, 0.8F, 75.0F, 0.018F, 2.0F, 2.4E+9F}, {Frmmain.Permittivity, Frmmain.boardThickness, Frmmain.CharacteristicImpedance, Frmmain.copperThickness, Frmmain.copperResistance, Frmmain.componentSweepfreq}))
        Finally
            Ui.Run(Sub()
                       Parts.ErTextBox.Text = "4.4"
                       Parts.hTextBox.Text = "1.6"
                       Parts.CharacteristicImpedanceTextBox.Text = "50"
                       Parts.ThicknessTextBox.Text = "0.035"
                       Parts.ResistanceTextBox.Text = "0"
                       Parts.SimulationFrequencyTextBox.Text = "1"
                   End Sub)
        End Try
    End Sub

    ''' <summary>
    ''' Closing the window writes the global boxes back; the loss tangent reads "value,
    ''' separator, frequency, unit", and a frequency with no unit (the placeholder units never match)
    ''' is taken in hertz instead of ending in an error.
    ''' </summary>
    <Fact>
    Public Sub ClosingWritesTheGlobalBoxesAndTheLossTangent()
        Ui.Run(Sub()
                   Parts.CouplingTextBox.Text = "12"
                   Parts.AngleTextBox.Text = "45"
                   Parts.LossTangentTextBox.Text = "0.01" & ResourceStrings.GetString(55979) & "3"
                   Parts.Close()
               End Sub)
        Assert.Empty(Ui.Boxes)
        ' One character of the separator is skipped, so the placeholder's other four digits lead the number.
        Ui.Run(Sub() Assert.Equal({12.0F, 45.0F, 0.01F, 59793.0F, 1.0F}, {Frmmain.coupling, Frmmain.angle, Frmmain.lossTangent, Frmmain.lossTangentFrequency, Frmmain.lossTangentMultiplier}))
        Ui.Run(Sub()
                   Frmmain.coupling = 15
                   Frmmain.angle = 60
                   Frmmain.lossTangent = 0.02
                   Frmmain.lossTangentFrequency = 1000000000
                   Frmmain.lossTangentMultiplier = 1000000000
               End Sub)
    End Sub

    ''' <summary>
    ''' Renumber numbers the library 1, 2, 3 in list order and puts the number before the
    ''' colon of each line; lines get the "number:text" form the code expects, as the placeholder
    ''' strings carry no colon. Board parts follow their line, also when the old numbers were out
    ''' of order, as a removed line's number given to a new line leaves them.
    ''' </summary>
    <Fact>
    Public Sub RenumberNumbersTheLibraryInListOrder()
        Ui.Run(Sub()
                   BoardSteps.AddPort(1)
                   BoardSteps.AddPort(2)
               End Sub)
        Ui.Run(Sub()
                   For i = 0 To 1
                       CType(Frmmain.parts(i), partObjectClass).part.partTypeNumber = 2 - i
                       Main.partsListBox.Items(i) = "9:port" & i
                       Dim placed As New partObjectClass
                       placed.part.partTypeNumber = 2 - i
                       Frmmain.boardComponentsTop.Add(placed)
                   Next
                   Parts.RenumberButton.PerformClick()
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.Equal({1, 2}, Frmmain.parts.Cast(Of partObjectClass)().Select(Function(p) p.part.partTypeNumber))
                   Assert.Equal({1, 2}, Frmmain.boardComponentsTop.Cast(Of partObjectClass)().Select(Function(p) p.part.partTypeNumber))
                   Frmmain.boardComponentsTop.Clear()
                   Assert.Equal({"1:port0", "2:port1"}, Main.partsListBox.Items.Cast(Of String)())
               End Sub)
    End Sub

    ''' <summary>Toolbar, Run and Window menu each show the Properties window; Cancel closes it.</summary>
    <Fact>
    Public Sub PropertiesWindowOpensAndCancelCloses()
        For Each opener As ToolStripItem In Ui.Read(Function() New ToolStripItem() {Main.PropertiesToolStripButton, Main.PropertiesWindowToolStripMenuItem, Main.PropertiesWindowToolStripMenuItem1})
            Ui.Run(Sub() opener.PerformClick())
            Ui.Run(Sub()
                       Assert.True(Main.propertiesDataForm.Visible)
                       Main.propertiesDataForm.CancelButton1.PerformClick()
                       Assert.False(Main.propertiesDataForm.Visible)
                   End Sub)
        Next
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>Fills the Open dialog's file name and presses Open once the dialog has settled (Mono's file view deadlocks if closed at once).</summary>
    Private Shared Function OpenFile(ByVal path As String) As Action(Of Form)
        Dim ticks = 0
        Return Sub(box)
                   Dim name = Ui.FindAll(Of ComboBox)(box).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   ticks += 1
                   If name Is Nothing Then
                       Ui.PressFirstButton(box)
                   ElseIf ticks = 10 Then
                       name.Text = path
                       Dim open = Ui.FindAll(Of Button)(box).First(Function(b) b.Text = "Open")
                       box.BeginInvoke(CType(Sub() open.PerformClick(), MethodInvoker))
                   End If
               End Sub
    End Function
End Class

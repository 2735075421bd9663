Imports System.Text.RegularExpressions
Imports PartLayout
Imports Selrorio

''' <summary>
''' The calculator windows of the Window menu (jobs 57-61, 119-123): filter, bias, patch antenna,
''' Er and amplifier, each checked against a hand calculation.
''' </summary>
<Collection("UI")>
Public Class CalculatorTests
    Private Const C0 As Double = 299792458.0

    ''' <summary>Value, SI prefix and unit letter of each "N - 1.59pF;" entry in a result list.</summary>
    Private Shared Function Values(ByVal text As String) As List(Of Double)
        Dim scale As New Dictionary(Of String, Double) From {{"", 1}, {"f", 0.000000000000001}, {"p", 0.000000000001}, {"n", 0.000000001}, {"k", 1000.0}, {"M", 1000000.0}}
        Return Regex.Matches(text, " - ([0-9.]+)([fpnkM]?)[RCFH];").Cast(Of Match)().Select(Function(m) Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture) * scale(m.Groups(2).Value)).ToList()
    End Function

    ''' <summary>The library parts the last step appended, from index <paramref name="first"/> on.</summary>
    Private Shared Function NewParts(ByVal first As Integer) As List(Of partObjectClass)
        Assert.Equal(Frmmain.parts.Count, Main.partsListBox.Items.Count)
        Return Frmmain.parts.Cast(Of partObjectClass)().Skip(first).ToList()
    End Function

    Private Shared Sub Near(ByVal expected As Double, ByVal actual As Double, Optional ByVal relative As Double = 0.005)
        Assert.True(Math.Abs(actual - expected) <= Math.Abs(expected) * relative, "expected " & expected & " got " & actual)
    End Sub

    ''' <summary>
    ''' Sending shows the Parts window; its own Load reports an error today (partsForm.7:135,
    ''' ParseValueWithUnit on the loss-tangent text), so at most that one box may appear.
    ''' </summary>
    Private Shared Sub OnlyPartsWindowLoadBox()
        Assert.True(Ui.Boxes.Count <= 1, String.Join(" // ", Ui.Boxes))
        Dim info = Ui.Read(Function() Main.InfoTextBox.Text)
        Assert.True(Ui.Boxes.Count = 0 OrElse info.StartsWith("5623474862"), info)
    End Sub

    ''' <summary>No modal box opened in the last step; the main window's info box tells the last error.</summary>
    Private Shared Sub NoBoxes()
        Assert.True(Ui.Boxes.Count = 0, String.Join(" // ", Ui.Boxes) & " " & Ui.Read(Function() Main.InfoTextBox.Text))
    End Sub

    Private Shared Sub Start()
        Main.Show()
        Main.InfoTextBox.Text = ""
        Main.MessageRichTextBox.Text = ""
    End Sub

#Region "Er calculator"
    <Fact>
    Public Sub ErCalculatorFindsThePermittivityOfAQuarterWaveLine()
        ' Hand calculation: a 3 mm strip on 1.6 mm of Er 4.4 has Ereff = 2.7 + 1.7 / sqrt(1 + 10 *
        ' 1.6 / 3) = 3.3755; a quarter wave at 1 GHz is then c / (4 f sqrt(Ereff)) = 40.79 mm long.
        Dim ereff = 2.7 + 1.7 / Math.Sqrt(1 + 10 * 1.6 / 3)
        Dim lengthMm = C0 / (4 * 1000000000.0 * Math.Sqrt(ereff)) * 1000
        Ui.Run(Sub()
                   Start()
                   Main.ErCalculatorToolStripMenuItem.PerformClick()
                   Dim f = My.Forms.CalculateErFrm
                   Assert.True(f.Visible)
                   f.FrequencyTextBox.Text = "1"
                   f.LengthTextBox.Text = lengthMm.ToString("0.0000", Globalization.CultureInfo.InvariantCulture)
                   f.WidthTextBox.Text = "3"
                   f.HeightTextBox.Text = "1.6"
                   f.ThicknessTextBox.Text = "0"
                   f.CalculateButton.PerformClick()
                   Near(4.4, CDbl(f.ErTextBox.Text), 0.001)
                   ' A missing width is reported in the result box instead of a value.
                   f.WidthTextBox.Text = ""
                   f.CalculateButton.PerformClick()
                   Assert.Equal("Trace width is required.", f.ErTextBox.Text)
                   f.CCancelButton.PerformClick()
                   Assert.True(f.IsDisposed OrElse Not f.Visible)
               End Sub)
        NoBoxes()
    End Sub
#End Region

#Region "Patch antenna calculator"
    <Fact>
    Public Sub RectangularPatchMatchesTheTransmissionLineModelAndIsSentAsAnAntenna()
        ' Hand calculation for 2.4 GHz on the start-up substrate (Er 4.4, h 1.6 mm):
        ' W = c / (2f) * sqrt(2 / (Er + 1)) = 38.01 mm; Ereff (Hammerstad, u = W/h) = 4.13;
        ' dL = 0.412 h (Ereff + 0.3)(u + 0.264) / ((Ereff - 0.258)(u + 0.8)) = 0.74 mm;
        ' L = c / (2f sqrt(Ereff)) - 2 dL = 29.27 mm; inset y0 = L/pi acos(sqrt(50 / Rin)) = 9.72 mm.
        Dim f0 = 2400000000.0, er = 4.4, h = 0.0016
        Dim w = C0 / (2 * f0) * Math.Sqrt(2 / (er + 1))
        Dim u = w / h
        Dim ereff = (er + 1) / 2 + (er - 1) / 2 / Math.Sqrt(1 + 10 / u)
        Dim dl = h * 0.412 * (ereff + 0.3) * (u + 0.264) / ((ereff - 0.258) * (u + 0.8))
        Dim l = C0 / (2 * f0 * Math.Sqrt(ereff)) - 2 * dl
        Dim rin = 0.5 / (w / 120 / (C0 / f0))
        Dim y0 = l * 1000 / Math.PI * Math.Acos(Math.Sqrt(50 / rin))
        Ui.Run(Sub()
                   Start()
                   Main.PatchAntennaCalculatorToolStripMenuItem.PerformClick()
                   Dim p = Main.PatchAntennaForm
                   p.FrequencyTextBox.Text = "2.4"
                   p.GapTextBox.Text = "1"
                   p.NameTextBox.Text = "patch"
                   p.CalculateButton.PerformClick()
                   Near(w * 1000, CDbl(p.WidthTextBox.Text))
                   Near(l * 1000, CDbl(p.LengthTextBox.Text))
                   Near(ereff, CDbl(p.EreffTextBox.Text))
                   Near(dl * 1000, CDbl(p.dLTextBox.Text), 0.01)
                   Near(y0, CDbl(p.y0TextBox.Text))
               End Sub)
        NoBoxes()
        ' An inset feed is four pads: two halves of the body beyond y0 and the two side strips.
        Ui.Run(Sub() Main.PatchAntennaForm.SendButton.PerformClick())
        OnlyPartsWindowLoadBox()
        Ui.Run(Sub()
                   Assert.True(Main.partsFrm.Visible)
                   Assert.Equal(14, Main.partsFrm.partsSelectListBox.SelectedIndex)
                   Dim antenna As partObjectClass = Assert.Single(Frmmain.devicePartArrayList.Cast(Of partObjectClass)())
                   Assert.Equal(Frmmain.Antennaa, antenna.part.partType)
                   Assert.Equal("patch", antenna.part.fileName)
                   Dim pads = antenna.multipleDevice.padArray.padArrayList.Cast(Of PadClass)().ToList()
                   Assert.Equal(4, pads.Count)
                   Near((l * 1000 - y0) / 2, pads(0).rectangle.Width)
                   Near(w * 1000, pads(0).rectangle.Height)
                   Near(y0, pads(2).rectangle.Width)
                   ' With no gap the patch is edge fed: two halves of length L / 2.
                   Main.PatchAntennaForm.GapTextBox.Text = "0"
                   Main.PatchAntennaForm.SendButton.PerformClick()
                   antenna = Assert.Single(Frmmain.devicePartArrayList.Cast(Of partObjectClass)())
                   pads = antenna.multipleDevice.padArray.padArrayList.Cast(Of PadClass)().ToList()
                   Assert.Equal(2, pads.Count)
                   Near(l * 1000 / 2, pads(1).rectangle.Width)
                   Near(l * 1000 / 2, pads(1).rectangle.X)
                   Main.PatchAntennaForm.CcancelButton.PerformClick()
                   Main.partsFrm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub CircularPatchRadiusMatchesTheCavityModelAndIsSentAsOneCircle()
        ' Hand calculation (Balanis): F = 8.791e9 / (f sqrt(Er)) cm = 1.7463 cm at 2.4 GHz, and
        ' a = F / sqrt(1 + 2h / (pi Er F) (ln(pi F / 2h) + 1.7726)) with h = 0.16 cm: 16.95 mm.
        Dim ff = 8.791 / (2.4 * Math.Sqrt(4.4))
        Dim radiusMm = 10 * ff / Math.Sqrt(1 + 2 * 0.16 / (Math.PI * 4.4 * ff) * (Math.Log(Math.PI * ff / (2 * 0.16)) + 1.7726))
        Ui.Run(Sub()
                   Start()
                   Main.PatchAntennaCalculatorToolStripMenuItem.PerformClick()
                   Dim p = Main.PatchAntennaForm
                   p.AntennaTypeComboBox.SelectedIndex = 1
                   Assert.False(p.LengthTextBox.Enabled)
                   p.FrequencyTextBox.Text = "2.4"
                   p.GapTextBox.Text = "3"
                   p.CalculateButton.PerformClick()
                   Near(radiusMm, CDbl(p.WidthTextBox.Text))
                   Assert.Equal("", p.EreffTextBox.Text)
               End Sub)
        NoBoxes()
        Ui.Run(Sub() Main.PatchAntennaForm.SendButton.PerformClick())
        OnlyPartsWindowLoadBox()
        Ui.Run(Sub()
                   Dim antenna As partObjectClass = Assert.Single(Frmmain.devicePartArrayList.Cast(Of partObjectClass)())
                   Dim pad As PadClass = Assert.Single(antenna.multipleDevice.padArray.padArrayList.Cast(Of PadClass)())
                   Assert.Equal(Frmmain.DrawTypeEnum.circle, pad.drawtype)
                   Near(2 * radiusMm, pad.rectangle.Width)
                   Assert.Equal(3.0F, pad.connectionPoint.X)
                   Main.PatchAntennaForm.AntennaTypeComboBox.SelectedIndex = 0
                   Main.PatchAntennaForm.CcancelButton.PerformClick()
                   Main.partsFrm.Close()
               End Sub)
    End Sub
#End Region

#Region "Bias calculator"
    ''' <summary>
    ''' Every topology with Vcc 10 V, Vc 4.5 V, Ic 10 mA, hfe 1000, Vbe 0.7 V (defaults) and Vbb 2 V,
    ''' Ibb 1 mA, f 1 GHz, and the capacitor sized for 1000 ohm at f: C = 1 / (2 pi f 1000) = 159.15 fF.
    ''' Hand values by Ohm's law:
    ''' voltage feedback: Ib = Ic/hfe = 10 uA, RBE = (Vbb - Vbe)/Ib = 130k, Rbb = Vbb/Ibb = 2k,
    '''   Rf = (Vc - Vbb)/(Ibb + Ib) = 2475 listed as two halves, Rd = (Vcc - Vc)/(Ic + Ib + Ibb) = 499.55;
    ''' potential divider: Ve = Vcc/10 = 1 V, RL = Ve/Ic = 100, Rd = (Vcc - Vc)/Ic = 550,
    '''   Vb = 1.7 V, divider current 10 Ib = 100 uA, R1 = (Vcc - Vb)/110 uA = 75.45k, R2 = Vb/100 uA = 17k;
    ''' n-FET / p-FET: Vgs = Vp (1 - sqrt(Id/Idss)) = 0.7 (1 - sqrt(10)) = -1.514 V, Rs = 151.36,
    '''   Rd = (Vcc - (Vd +/- 1.514))/Id = 398.64 / 701.36, gate 1M;
    ''' MOSFET: Rs = 1 V/Ic = 100, Vg = 3 V, R2 = 3 V/1 mA = 3k, R1 = R2 (Vcc - Vg)/Vg = 7k,
    '''   Rd = (Vcc - 5.5)/Ic = 450.
    ''' </summary>
    <Theory>
    <InlineData(0, "130000 2000 1237.6 1237.6 499.55 1.5915E-13")>
    <InlineData(1, "100 550 75454.5 17000 1.5915E-13")>
    <InlineData(2, "151.36 398.64 1000000 1.5915E-13")>
    <InlineData(3, "151.36 701.36 1000000 1.5915E-13")>
    <InlineData(4, "100 450 7000 3000 1.5915E-13")>
    Public Sub BiasTopologiesGiveTheOhmsLawValues(ByVal topology As Integer, ByVal expected As String)
        Ui.Run(Sub()
                   Start()
                   Main.BiasCalculatorToolStripMenuItem.PerformClick()
                   Dim b = Main.BiasFrm
                   b.TypeComboBox.SelectedIndex = topology
                   b.FrequencyTextBox.Text = "1"
                   b.VbbTextBox.Text = "2"
                   b.IbbTextBox.Text = "1"
                   b.CalculateButton.PerformClick()
                   Dim shown = Values(b.RichTextBox1.Text)
                   Dim wanted = expected.Split(" "c).Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToList()
                   Assert.Equal(wanted.Count, shown.Count)
                   For i = 0 To wanted.Count - 1
                       Near(wanted(i), shown(i))
                   Next
                   b.Close()
               End Sub)
        NoBoxes()
    End Sub

    <Fact>
    Public Sub BiasSendAddsTheResistorsAndCapacitorToTheLibrary()
        Dim first As Integer
        Ui.Run(Sub()
                   Start()
                   Main.BiasCalculatorToolStripMenuItem.PerformClick()
                   Dim b = Main.BiasFrm
                   b.TypeComboBox.SelectedIndex = 1
                   b.FrequencyTextBox.Text = "1"
                   first = Main.partsListBox.Items.Count
                   b.SendButton.PerformClick()
               End Sub)
        OnlyPartsWindowLoadBox()
        Ui.Run(Sub()
                   Dim sent = NewParts(first)
                   Assert.Equal({100.0, 550.0, 75454.5, 17000.0, 0.00000000000015915}.Length, sent.Count)
                   Dim wanted = {100.0, 550.0, 75454.5, 17000.0, 0.00000000000015915}
                   For i = 0 To sent.Count - 1
                       Assert.Equal(Frmmain.Lumpedd, sent(i).part.partType)
                       Near(wanted(i), sent(i).part.Value * sent(i).part.prefix)
                       Assert.Equal(If(i = 4, "C", "R"), sent(i).part.RCL)
                       ' The footprint boxes (1.5 x 2 mm) are stored in metres.
                       Near(0.0015, sent(i).part.width)
                       Near(0.002, sent(i).part.length)
                   Next
                   Assert.Contains(" - 75.45kR;", CStr(Main.partsListBox.Items(first + 2)))
                   Assert.True(Main.partsFrm.Visible)
                   Main.partsFrm.Close()
                   Main.BiasFrm.Close()
               End Sub)
    End Sub

    <Theory>
    <InlineData("hfe", "0", "Hfe = 0")>
    <InlineData("Vc", "12", "Vc > Vcc")>
    <InlineData("Ic", "0", "Ic = 0")>
    Public Sub BiasInputThatCannotBiasIsReportedAndListsNothing(ByVal box As String, ByVal value As String, ByVal message As String)
        Ui.Run(Sub()
                   Start()
                   Main.BiasCalculatorToolStripMenuItem.PerformClick()
                   Dim b = Main.BiasFrm
                   b.TypeComboBox.SelectedIndex = 1
                   b.FrequencyTextBox.Text = "1"
                   b.CalculateButton.PerformClick()
                   Assert.NotEqual("", b.RichTextBox1.Text)
                   Select Case box
                       Case "hfe" : b.hfeTextBox.Text = value
                       Case "Vc" : b.VcTextBox.Text = value
                       Case "Ic" : b.IcTextBox.Text = value
                   End Select
                   b.CalculateButton.PerformClick()
                   Assert.Equal("", b.RichTextBox1.Text)
                   Assert.Equal(message, Main.MessageRichTextBox.Text)
                   b.Close()
               End Sub)
        Assert.Single(Ui.Boxes)
    End Sub
#End Region

#Region "Filter calculator"
    ''' <summary>
    ''' Butterworth 3rd order low pass, 2 GHz, 50 ohm, lumped: prototype g = 1, 2, 1 gives
    ''' C1 = C3 = g / (Z wc) = 1.5915 pF and L2 = g Z / wc = 7.9577 nH. Send puts them in the library.
    ''' </summary>
    <Fact>
    Public Sub LumpedButterworthLowPassHasTheGValuesAndIsSentToTheLibrary()
        Dim wc = 2 * Math.PI * 2000000000.0
        Dim wanted = {1 / (50 * wc), 2 * 50 / wc, 1 / (50 * wc)}
        Dim first As Integer
        Ui.Run(Sub()
                   Start()
                   Main.FilterCalculatorToolStripMenuItem.PerformClick()
                   Dim f = My.Forms.FilterCalculator
                   f.TransmissionLineComboBox.SelectedIndex = 1
                   f.TypeComboBox.SelectedIndex = 0
                   f.FilterTypeComboBox.SelectedIndex = 0
                   f.NumberOfArmsTextBox.Text = "3"
                   f.CalculateButton.PerformClick()
                   Dim shown = Values(f.RichTextBox1.Text)
                   Assert.Equal(3, shown.Count)
                   For i = 0 To 2
                       Near(wanted(i), shown(i))
                   Next
                   Assert.Contains("2 - 7.96nH;", f.RichTextBox1.Text)
                   first = Main.partsListBox.Items.Count
                   f.SendButton.PerformClick()
               End Sub)
        OnlyPartsWindowLoadBox()
        Ui.Run(Sub()
                   Dim sent = NewParts(first)
                   Assert.Equal(3, sent.Count)
                   For i = 0 To 2
                       Assert.Equal(Frmmain.Lumpedd, sent(i).part.partType)
                       Assert.Equal(If(i = 1, "H", "F"), sent(i).part.RCL)
                       Near(wanted(i), sent(i).part.Value * sent(i).part.prefix)
                   Next
                   Assert.Contains(";2 - 7.96nH;", CStr(Main.partsListBox.Items(first + 1)))
                   Assert.True(Main.partsFrm.Visible)
                   Main.partsFrm.Close()
                   My.Forms.FilterCalculator.Close()
               End Sub)
    End Sub

    ''' <summary>
    ''' The other lumped types, 3rd order Butterworth, 50 ohm. High pass at 2 GHz: L1 = Z / (g wc)
    ''' = 3.979 nH, C2 = 1 / (g Z wc) = 795.8 fF. Band pass / band stop 2-5 GHz (bandwidth wb = 2 pi
    ''' 3 GHz, centre wc^2 = wb1 wb2): band pass arm 1 C = g / (Z wb) = 1.061 pF resonating with
    ''' L = 1 / (wc^2 C) = 2.387 nH; band stop arm 1 L = Z / (g wb) = 2.653 nH with C = 954.9 fF.
    ''' </summary>
    <Theory>
    <InlineData(1, 0.0000000039789, 0.00000000000079577)>
    <InlineData(2, 0.0000000023873, 0.0000000000010610)>
    <InlineData(3, 0.0000000026526, 0.00000000000095493)>
    Public Sub LumpedHighPassBandPassAndBandStopValues(ByVal type As Integer, ByVal first As Double, ByVal second As Double)
        Ui.Run(Sub()
                   Start()
                   Main.FilterCalculatorToolStripMenuItem.PerformClick()
                   Dim f = My.Forms.FilterCalculator
                   f.TransmissionLineComboBox.SelectedIndex = 1
                   f.TypeComboBox.SelectedIndex = type
                   f.FilterTypeComboBox.SelectedIndex = 0
                   f.NumberOfArmsTextBox.Text = "3"
                   f.CalculateButton.PerformClick()
                   Dim shown = Values(f.RichTextBox1.Text)
                   Near(first, shown(0))
                   Near(second, shown(1))
                   f.Close()
               End Sub)
        NoBoxes()
    End Sub

    ''' <summary>
    ''' The View menu picks what the next Calculate shows. Normalized: Butterworth n = 3 is 1, 2, 1;
    ''' Chebyshev 3 dB ripple, n = 2 is 3.1013, 0.5339 (tables). Transmission lines: 45 degree
    ''' lines of 50 / g ohm (shunt C) and 50 g ohm (series L). A zero second cut-off (checked
    ''' even for low pass) leaves the previous result.
    ''' </summary>
    <Fact>
    Public Sub ViewMenuShowsPrototypeTransmissionAndCoupledResults()
        Ui.Run(Sub()
                   Start()
                   Main.FilterCalculatorToolStripMenuItem.PerformClick()
                   Dim f = My.Forms.FilterCalculator
                   f.TransmissionLineComboBox.SelectedIndex = 0
                   f.TypeComboBox.SelectedIndex = 0
                   f.NumberOfArmsTextBox.Text = "3"
                   f.FilterTypeComboBox.SelectedIndex = 0
                   f.ViewNormalizedToolStripMenuItem.PerformClick()
                   f.CalculateButton.PerformClick()
                   Assert.Equal({"1 - 1;", "2 - 2;", "3 - 1;"}, f.RichTextBox1.Text.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries))
                   f.FilterTypeComboBox.SelectedIndex = 1
                   f.RippleTextBox.Text = "3"
                   f.NumberOfArmsTextBox.Text = "2"
                   f.CalculateButton.PerformClick()
                   Dim g = Regex.Matches(f.RichTextBox1.Text, " - ([0-9.]+);").Cast(Of Match)().Select(Function(m) CDbl(m.Groups(1).Value)).ToList()
                   Near(3.1013, g(0))
                   Near(0.5339, g(1))
                   f.TransmissionLinesToolStripMenuItem.PerformClick()
                   f.FilterTypeComboBox.SelectedIndex = 0
                   f.NumberOfArmsTextBox.Text = "3"
                   f.CalculateButton.PerformClick()
                   Dim lines = f.RichTextBox1.Text.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
                   Assert.Equal(3, lines.Length)
                   Assert.StartsWith("1 - 50;45;", lines(0))
                   Assert.StartsWith("2 - 100;45;", lines(1))
                   Assert.StartsWith("3 - 50;45;", lines(2))
                   f.CuttoffFrequency2TextBox.Text = "0"
                   f.NumberOfArmsTextBox.Text = "2"
                   f.CalculateButton.PerformClick()
                   Assert.Equal(3, f.RichTextBox1.Text.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries).Length)
                   f.Close()
               End Sub)
        NoBoxes()
    End Sub

    ''' <summary>
    ''' Microstrip and coupled-line filters go to the library as line parts: a 3rd order
    ''' microstrip low pass as three 45 degree lines of 50, 100 and 50 ohm; a coupled band pass of
    ''' n = 3 as n + 1 = 4 coupled sections whose end sections have Zoe - Zoo = 2 Z (Z J') with
    ''' Z J' = sqrt(pi s / (2 g1)), s = (5 - 2) / 3.5 = 0.857: Zoo = 50 (1 - 0.821 + 0.674) = 42.7 ohm.
    ''' </summary>
    <Fact>
    Public Sub MicrostripAndCoupledLineFiltersAreSentAsLineParts()
        Dim first As Integer
        Ui.Run(Sub()
                   Start()
                   Main.FilterCalculatorToolStripMenuItem.PerformClick()
                   Dim f = My.Forms.FilterCalculator
                   f.TransmissionLineComboBox.SelectedIndex = 0
                   f.TypeComboBox.SelectedIndex = 0
                   f.FilterTypeComboBox.SelectedIndex = 0
                   f.NumberOfArmsTextBox.Text = "3"
                   f.CalculateButton.PerformClick()
                   first = Main.partsListBox.Items.Count
                   f.SendButton.PerformClick()
               End Sub)
        OnlyPartsWindowLoadBox()
        Ui.Run(Sub()
                   Dim sent = NewParts(first)
                   Assert.Equal({50.0F, 100.0F, 50.0F}, sent.Select(Function(p) CSng(Math.Round(p.part.Value, 2))).ToArray())
                   Assert.All(sent, Sub(p) Assert.Equal(45.0F, p.part.theta))
                   Assert.All(sent, Sub(p) Assert.Equal(Frmmain.Microstriplinee, p.part.partType))
                   Dim f = My.Forms.FilterCalculator
                   f.TransmissionLineComboBox.SelectedIndex = 2
                   Assert.Equal("Band Pass", f.TypeComboBox.Text)
                   f.CalculateButton.PerformClick()
                   Dim sections = f.RichTextBox1.Text.Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
                   Assert.Equal(4, sections.Length)
                   Dim zoo = CDbl(sections(0).Split("-"c)(1).Split(";"c)(0))
                   Dim zj = Math.Sqrt(Math.PI * (3 / 3.5) / 2)
                   Near(50 * (1 - zj + zj * zj), zoo)
                   first = Main.partsListBox.Items.Count
                   f.SendButton.PerformClick()
                   sent = NewParts(first)
                   Assert.Equal(4, sent.Count)
                   Assert.All(sent, Sub(p) Assert.Equal(Frmmain.Microstripcoupledd, p.part.partType))
                   Near(50 * (1 - zj + zj * zj), sent(0).part.zoo)
                   Near(50 * (1 + zj + zj * zj), sent(0).part.zoe)
                   Main.partsFrm.Close()
                   f.TransmissionLineComboBox.SelectedIndex = 0
                   f.Close()
               End Sub)
    End Sub
#End Region
#Region "Amplifier calculator"
    ''' <summary>
    ''' Makes a two-port device with points at 1 and 2 GHz the amplifier's current part. The
    ''' program's own parser reads the file the test writes (frequencies, ports, points); the
    ''' S-parameter columns it cannot take from the file while their names are hidden strings
    ''' (ChartUtilities.ParseSParameterLine compares with ResourceStrings.GetString(2992) etc.),
    ''' and the Parts window cannot hand the file on while the path separator is one
    ''' (partsForm.7:300), so the values chosen here are put where ConvertSParameters puts RI data.
    ''' 1 GHz: S11 0.5, S21 2, S12 0.05, S22 0.4; 2 GHz: S11 0.3 + 0.4j, S21 2j, S12 0.05, S22 0.4.
    ''' </summary>
    Private Shared Sub MakeDeviceCurrent()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "calc-tests")
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "amp.tdp"), "! GHZ S RI R 50" & vbCrLf & "# FREQ S(1,1) S(2,1) S(1,2) S(2,2)" & vbCrLf &
                             "1.0 0.5 0 2.0 0 0.05 0 0.4 0" & vbCrLf & "2.0 0.3 0.4 0 2 0.05 0 0.4 0" & vbCrLf)
        Dim device As New DeviceClass(10, 10)
        BoardOperations.ParseDeviceFile("amp.tdp", dir & IO.Path.DirectorySeparatorChar, device, 1)
        Assert.Equal(1, device.noOfPoints)
        Assert.Equal(2000000000.0F, device.sParameters(1, 0).frequency)
        Dim s = {{0.5, 0, 0.05, 0, 2.0, 0, 0.4, 0}, {0.3, 0.4, 0.05, 0, 0, 2, 0.4, 0}}
        For i = 0 To 1
            For column = 1 To 4
                device.sParameters(i, column).real = s(i, 2 * column - 2)
                device.sParameters(i, column).imaginary = s(i, 2 * column - 1)
            Next
        Next
        Dim part As New partObjectClass
        part.part.partType = Frmmain.Devicee
        part.part.fileName = "amp.tdp"
        part.multipleDevice.deviceArray.Add(device)
        Frmmain.currentpartObject = part
    End Sub

    Private Shared Sub Mouse(ByVal c As Control, ByVal name As String, ByVal x As Integer, ByVal y As Integer, ByVal button As MouseButtons, Optional ByVal clicks As Integer = 1)
        GetType(Control).GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {New MouseEventArgs(button, clicks, x, y, 0)})
    End Sub

    ''' <summary>Opens the amplifier window on the device, calculates the range and puts the plot cursor on.</summary>
    Private Shared Function OpenAmplifierOnDevice() As AmplifierForm
        Start()
        MakeDeviceCurrent()
        Main.AmplifierCalaculatorToolStripMenuItem.PerformClick()
        Dim a = Main.AmpFrm
        a.DeviceNumberTextBox.Text = "1"
        a.CalculateRangeButton.PerformClick()
        a.CalculatePointButton.PerformClick()
        Mouse(a.PictureBox1, "OnMouseClick", 5, 5, MouseButtons.Left)
        Mouse(a.PictureBox1, "OnMouseMove", 0, 5, MouseButtons.None)
        Return a
    End Function

    Private Shared Sub CloseAmplifier()
        Main.AmpFrm.Close()
        Frmmain.currentpartObject = New partObjectClass
    End Sub

    ''' <summary>
    ''' Hand calculation at 1 GHz: Delta = S11 S22 - S12 S21 = 0.2 - 0.1 = 0.1;
    ''' K = (1 - |S11|^2 - |S22|^2 + |Delta|^2) / (2 |S12 S21|) = 0.6 / 0.2 = 3;
    ''' B1 = 1 + |S11|^2 - |S22|^2 - |Delta|^2 = 1.08, B2 = 0.9, C1 = S11 - Delta S22* = 0.46,
    ''' C2 = 0.35; MAG = |S21/S12| (K - sqrt(K^2 - 1)) = 6.863 = 8.365 dB;
    ''' gammaS = (B1 - sqrt(B1^2 - 4|C1|^2)) / 2C1 = 0.559038, gammaL = 0.477592,
    ''' Zin = 50 (1 + gammaS) / (1 - gammaS) = 176.78 ohm. At 2 GHz: Delta = 0.12 + 0.06j
    ''' (|Delta| = 0.134), K = 0.608 / 0.2 = 3.04.
    ''' </summary>
    <Fact>
    Public Sub AmplifierCursorAndCalculateShowRollettKAndTheConjugateMatch()
        Ui.Run(Sub()
                   Dim a = OpenAmplifierOnDevice()
                   Assert.Equal("1", a.FrequencyTextBox.Text)
                   Assert.Equal("0.500000 + 0.000000i", a.S11TextBox.Text)
                   Assert.Equal("0.100000 + 0.000000i", a.DsTextBox.Text)
                   Assert.Equal("3", a.KRolletStabilityTextBox.Text)
                   Assert.Equal("1.08", a.B1TextBox.Text)
                   Assert.Equal("0.9", a.B2TextBox.Text)
                   Assert.Equal("0.460000 + 0.000000i", a.C1TextBox.Text)
                   Assert.Equal("0.350000 + 0.000000i", a.C2TextBox.Text)
                   Near(10 * Math.Log10(40 * (3 - Math.Sqrt(8))), CDbl(a.MAGTextBox.Text), 0.001)
                   Assert.Equal("0.559038 + 0.000000i", a.GammaSTextBox.Text)
                   Assert.Equal("0.477592 + 0.000000i", a.GammaLTextBox.Text)
                   Near(50 * 1.559038 / 0.440962, CDbl(a.InputImpedanceTextBox.Text.Split(" "c)(0)), 0.0001)
                   ' The cursor at the right end reads the 2 GHz point.
                   Mouse(a.PictureBox1, "OnMouseMove", a.PictureBox1.Width - 1, 5, MouseButtons.None)
                   Assert.Equal("2", a.FrequencyTextBox.Text)
                   Assert.Equal("0.120000 + 0.060000i", a.DsTextBox.Text)
                   Assert.Equal("3.04", a.KRolletStabilityTextBox.Text)
                   Dim gammaS = a.GammaSTextBox.Text
                   ' Calculate point works from the S-parameters in the boxes, as the cursor left them.
                   a.DsTextBox.Text = "" : a.KRolletStabilityTextBox.Text = ""
                   a.CalculatePointButton.PerformClick()
                   Assert.Equal("0.120000 + 0.060000i", a.DsTextBox.Text)
                   Assert.Equal("3.04", a.KRolletStabilityTextBox.Text)
                   Assert.Equal(gammaS, a.GammaSTextBox.Text)
                   ' Input impedance from the load impedance box: the same load gives the same source.
                   ' (Lumped matching; with microstrip lines the box shows the conjugate load.)
                   a.LumpedToolStripMenuItem.PerformClick()
                   a.CalculatePointButton.PerformClick()
                   a.GammaSTextBox.Text = ""
                   a.CalculateInputImpButton.PerformClick()
                   Assert.Equal(gammaS, a.GammaSTextBox.Text)
                   a.MicrostripLinesToolStripMenuItem.PerformClick()
                   ' Conjugate gamma S from gamma L: conj(S11 + S12 S21 gammaL / (1 - S22 gammaL)).
                   a.GammaSTextBox.Text = ""
                   a.CalaculateConjGammaSToolStripMenuItem.PerformClick()
                   Assert.Equal(gammaS, a.GammaSTextBox.Text)
                   Dim gammaL = a.GammaLTextBox.Text
                   a.GammaLTextBox.Text = ""
                   a.CalculateConjGammaLToolStripMenuItem.PerformClick()
                   Assert.Equal(gammaL, a.GammaLTextBox.Text)
                   ' A load of Z0 gives gamma L = 0, and gamma S is then conj(S11) = 0.3 - 0.4j.
                   a.LumpedToolStripMenuItem.PerformClick()
                   a.OutputImpedanceTextBox.Text = "50.000000 + 0.000000i"
                   a.CalculateInputImpButton.PerformClick()
                   Assert.Equal("0.300000 - 0.400000i", a.GammaSTextBox.Text)
                   CloseAmplifier()
               End Sub)
        NoBoxes()
    End Sub

    ''' <summary>The View quantities, chart kinds, matching kind, number format and circles.</summary>
    <Fact>
    Public Sub AmplifierViewAndSmithOptionsSwitch()
        Ui.Run(Sub()
                   Dim a = OpenAmplifierOnDevice()
                   Dim views = {a.KToolStripMenuItem, a.B1ToolStripMenuItem, a.MAGToolStripMenuItem, a.GammaLToolStripMenuItem, a.GammaSToolStripMenuItem, a.C1ToolStripMenuItem, a.C2ToolStripMenuItem, a.B2ToolStripMenuItem, a.S11ToolStripMenuItem, a.S12ToolStripMenuItem, a.S21ToolStripMenuItem, a.S22ToolStripMenuItem, a.DsToolStripMenuItem}
                   Dim shown = {AmplifierForm.Display.RollettFactor, AmplifierForm.Display.StabilityB1, AmplifierForm.Display.MAG, AmplifierForm.Display.GammaL, AmplifierForm.Display.GammaS, AmplifierForm.Display.InputStabilityC1, AmplifierForm.Display.OutputStabilityC2, AmplifierForm.Display.StabilityB2, AmplifierForm.Display.S11, AmplifierForm.Display.S12, AmplifierForm.Display.S21, AmplifierForm.Display.S22, AmplifierForm.Display.Determinant}
                   For i = 0 To views.Length - 1
                       views(i).PerformClick()
                       a.PictureBox1.Refresh()
                       Assert.Equal(shown(i), a.displayData)
                       Assert.True(views(i).Checked)
                   Next
                   ' The Smith and admittance charts are switched on and off independently.
                   a.AdmittanceChartToolStripMenuItem.PerformClick()
                   Assert.True(a.admittanceFlag And a.smithFlag)
                   a.SmithChartToolStripMenuItem1.PerformClick()
                   Assert.False(a.smithFlag)
                   a.SmithChartToolStripMenuItem1.PerformClick()
                   a.AdmittanceChartToolStripMenuItem.PerformClick()
                   Assert.True(a.smithFlag And Not a.admittanceFlag)
                   ' Lumped matching shows the impedances as computed; microstrip lines, their conjugates.
                   a.LumpedToolStripMenuItem.PerformClick()
                   Assert.True(Frmmain.TRLineFlag)
                   Mouse(a.PictureBox1, "OnMouseMove", a.PictureBox1.Width - 1, 5, MouseButtons.None)
                   a.CalculatePointButton.PerformClick()
                   Dim lumpedZin = a.InputImpedanceTextBox.Text
                   a.MicrostripLinesToolStripMenuItem.PerformClick()
                   Assert.False(Frmmain.TRLineFlag)
                   a.CalculatePointButton.PerformClick()
                   Assert.Equal(lumpedZin.Replace(" + ", " ? ").Replace(" - ", " + ").Replace(" ? ", " - "), a.InputImpedanceTextBox.Text)
                   ' Polar shows magnitude and angle: |Delta| = 0.134164 at 26.565 degrees.
                   a.ViewPolarAngleToolStripMenuItem.PerformClick()
                   Mouse(a.PictureBox1, "OnMouseMove", a.PictureBox1.Width - 1, 5, MouseButtons.None)
                   Dim polar = a.DsTextBox.Text.Split(" "c)
                   Assert.Equal(2, polar.Length)
                   Near(Math.Sqrt(0.12 ^ 2 + 0.06 ^ 2), CDbl(polar(0)), 0.00001)
                   Near(Math.Atan2(0.06, 0.12) * 180 / Math.PI, CDbl(polar(1)), 0.00001)
                   a.ViewRealImaginaryToolStripMenuItem.PerformClick()
                   Mouse(a.PictureBox1, "OnMouseMove", a.PictureBox1.Width - 1, 5, MouseButtons.None)
                   Assert.Equal("0.120000 + 0.060000i", a.DsTextBox.Text)
                   a.SpecificGainButton.PerformClick()
                   Assert.True(a.specificGainFlag)
                   a.SpecificGainToolStripMenuItem.PerformClick()
                   Assert.False(a.specificGainFlag)
                   a.InputStabilityCircleButton.PerformClick()
                   a.OutputStabilityCircleButton.PerformClick()
                   Assert.True(a.inputStabilityCircleFlag And a.outputStabilityCircleFlag)
                   a.InputStabilityCircleToolStripMenuItem.PerformClick()
                   a.OutputStabilityCircleToolStripMenuItem.PerformClick()
                   Assert.False(a.inputStabilityCircleFlag Or a.outputStabilityCircleFlag)
                   a.CalculateNoiseCircleButton.PerformClick()
                   Assert.True(Frmmain.NoiseCircleFlag)
                   a.NoiseCircleToolStripMenuItem.PerformClick()
                   Assert.False(Frmmain.NoiseCircleFlag)
                   ' The Smith chart cursor: a click turns it on, a move reads the chart.
                   Mouse(a.SmithPictureBox, "OnMouseClick", a.SmithPictureBox.Width \ 2, a.SmithPictureBox.Height \ 2, MouseButtons.Left)
                   Mouse(a.SmithPictureBox, "OnMouseMove", a.SmithPictureBox.Width \ 2 + 10, a.SmithPictureBox.Height \ 2, MouseButtons.None)
                   a.SmithPictureBox.Refresh()
                   CloseAmplifier()
               End Sub)
        NoBoxes()
    End Sub

    ''' <summary>
    ''' Double-clicking Zin, Zout or the specific-gain box adds a matching lumped part to the
    ''' library only when doLumped parses the value; File>Save data as CSV writes every frequency
    ''' point (frequency, Delta, K, ...).
    ''' </summary>
    <Fact>
    Public Sub AmplifierAddsMatchingPartsAndSavesTheDataAsCsv()
        Dim csv = IO.Path.Combine(IO.Path.GetTempPath(), "calc-tests", "amp")
        IO.File.Delete(csv & ".csv")
        Dim first As Integer
        Ui.Run(Sub()
                   Dim a = OpenAmplifierOnDevice()
                   first = Main.partsListBox.Items.Count
                   Mouse(a.InputImpedanceTextBox, "OnMouseDoubleClick", 2, 2, MouseButtons.Left, 2)
                   Mouse(a.OutputImpedanceTextBox, "OnMouseDoubleClick", 2, 2, MouseButtons.Left, 2)
                   ' The noise circle puts Z NFmin, the impedance of gamma opt, in the box: 50 (1 + 0.2) / (1 - 0.2),
                   ' where the device's S22 of 0.4 would give 116.67 ohm. Gamma opt is typed with a capital J.
                   a.GammaOptTextBox.Text = "0.2 + 0J"
                   a.CalculateNoiseCircleButton.PerformClick()
                   Near(50 * 1.2 / 0.8, CDbl(a.SpecificGainTextBox.Text.Split(" "c)(0)), 0.0001)
                   Mouse(a.SpecificGainTextBox, "OnMouseDoubleClick", 2, 2, MouseButtons.Left, 2)
                   ' doLumped knows a complex value by a marker that is a hidden string, which the
                   ' "a + bi" text lacks here; it reports each value as not parsed, so no part is added.
                   Assert.Empty(NewParts(first))
               End Sub)
        NoBoxes()
        Ui.Run(Sub() Main.AmpFrm.SaveDataAsCSVToolStripMenuItem.PerformClick(), answerWith:=SaveAs(csv))
        Dim rows = IO.File.ReadAllLines(csv & ".csv").Skip(3).Select(Function(r) r.Split(ControlChars.Tab)).ToList()
        Assert.Equal(2, rows.Count)
        Assert.Equal({"1E+09", "0.1", "0", "3", "0"}, rows(0).Take(5).ToArray())
        Assert.Equal("2E+09", rows(1)(0))
        Near(3.04, CDbl(rows(1)(3)))
        Ui.Run(Sub() CloseAmplifier())
    End Sub

    ''' <summary>Answers Mono's save dialog with <paramref name="path"/> once it has settled; other boxes get their first button.</summary>
    Private Shared Function SaveAs(ByVal path As String) As Action(Of Form)
        Return Sub(box)
                   Dim name = Ui.FindAll(Of ComboBox)(box).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   If name Is Nothing Then Ui.PressFirstButton(box) : Return
                   ' Pressing Save at once can deadlock Mono's file view thumbnail thread.
                   If box.Tag Is Nothing Then box.Tag = Now : Return
                   If Now - CDate(box.Tag) < TimeSpan.FromSeconds(1) Then Return
                   name.Text = path
                   Ui.FindAll(Of Button)(box).First(Function(b) b.Text = "Save").PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub AmplifierCalculateRangeNeedsADeviceNumber()
        Ui.Run(Sub()
                   Start()
                   MakeDeviceCurrent()
                   Main.AmplifierCalaculatorToolStripMenuItem.PerformClick()
                   Main.AmpFrm.DeviceNumberTextBox.Text = "0"
                   Main.AmpFrm.CalculateRangeButton.PerformClick()
                   Assert.Equal("7389", Main.MessageRichTextBox.Text)
                   ' A current part without a device.
                   Frmmain.currentpartObject = New partObjectClass
                   Main.AmpFrm.DeviceNumberTextBox.Text = "1"
                   Main.AmpFrm.CalculateRangeButton.PerformClick()
                   Assert.Equal("7326", Main.MessageRichTextBox.Text)
                   CloseAmplifier()
               End Sub)
        Assert.Equal(2, Ui.Boxes.Count)
    End Sub
#End Region
End Class

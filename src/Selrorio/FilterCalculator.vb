' Turns a filter specification entered on the form into component values, microstrip line sections
' or coupled-line sections, and text listings of them. CalculateButton_Click builds lowpass
' prototype values from the order and response type. It scales them by impedance and frequency,
' and fills one text buffer per view. It also leaves arrays and angular frequencies in class
' fields, which SendButton_Click reads later to build part objects, add them to the shared parts
' collection and list box, and show the parts form. For that reason Calculate must run with the
' same settings before Send. SeparateIntoMantisaAndExponent and GetPartString turn raw values into
' prefixed, rounded text for both paths. Option Compare Text makes every string Select Case below
' case-insensitive.
Option Compare Text

Imports PartLayout.BoardOperations
Imports PartLayout.ChartUtilities
Imports PartLayout.AppAccessors.Forms2.MainForm

Namespace Selrorio
''' <summary>
''' Form whose event handlers share state only through the fields declared below, so the order in
''' which the user presses the buttons matters.
''' </summary>
Public Class FilterCalculator
    ''' <summary>
    ''' Selects which of the four text buffers is copied into RichTextBox1 at the end of a
    ''' calculation.
    ''' </summary>
    Enum viewParameters
        normalized = 1
        lumped = 2
        transmission = 3
        coupled = 4
    End Enum

    ''' <summary>
    ''' Starts on the lumped listing; the view menu items and SetTypeComboBox change it, but the
    ''' change only reaches the screen on the next calculation.
    ''' </summary>
    Dim currentView As viewParameters = viewParameters.lumped
    ''' <summary>
    ''' Prototype element values, used at indices 1 to numberArms; the declared size is discarded by
    ''' the ReDim in CalculateButton_Click.
    ''' </summary>
    Dim M_i(8) As Single
    ''' <summary>
    ''' Working terms for the Ripple recurrence only; they are resized only when that response type
    ''' is chosen.
    ''' </summary>
    Dim J_i(8) As Single
    Dim a_i(8) As Single
    ''' <summary>
    ''' Per-section inverter value, odd-mode impedance and even-mode impedance for the co-planar
    ''' band pass, indexed 0 to numberArms, giving numberArms + 1 sections; SendButton_Click reads
    ''' B_i and s_i back without recomputing them.
    ''' </summary>
    Dim aprime_i(8) As Single
    Dim B_i(8) As Single
    Dim s_i(8) As Single

    ''' <summary>
    ''' Holds the ripple figure typed by the user, not an intermediate of the recurrence.
    ''' </summary>
    Dim beta As Single
    ''' <summary>
    ''' Angular frequency in rad/s whose meaning depends on the filter: the first cutoff for low and
    ''' high pass, the band width wb2 - wb1 for microstrip or lumped band pass and band stop, and
    ''' the band centre for co-planar; SendButton_Click reuses it for low and high pass.
    ''' </summary>
    Dim wb As Single
    Dim wb1 As Single
    Dim wb2 As Single
    ''' <summary>
    ''' Filter order; it sizes every array and bounds every element loop in both buttons.
    ''' </summary>
    Dim numberArms As Integer
    ''' <summary>
    ''' One output buffer per view; SendButton_Click also reuses coupledString as a per-row label.
    ''' </summary>
    Dim lumpedString As String
    Dim normalizedString As String
    Dim transmissionString As String
    Dim coupledString As String
    ''' <summary>
    ''' Despite their names, impedance_i collects inductances and length_i collects capacitances,
    ''' while reactance_i keeps each element's value (either L or C) in element order.
    ''' </summary>
    Dim impedance_i(1) As Single
    Dim length_i(1) As Single
    Dim reactance_i(1) As Single

    ''' <summary>
    ''' For positive input, man ends up in the range 1 to below 1000, exp holds the multiplier 10^E
    ''' rather than E itself, and prefixLetter holds the matching SI letter.
    ''' </summary>
    Structure MantisaExponent
        Dim man As Single
        Dim exp As Single
        Dim prefixLetter As String
    End Structure

    ''' <summary>
    ''' Parses all inputs, computes the prototype values, then branches on filter type and line type
    ''' to fill the buffers and arrays. Nothing is produced unless both cutoff frequencies parse to
    ''' positive values.
    ''' </summary>
    Private Sub CalculateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateButton.Click
        'Reads input and generates string output
        Try


            Dim n As Integer
            Dim m As Integer
            Dim wc As Single
            Dim s As Single 'pcb gap
            Dim valString As String

            'Part parameters
            Dim width = ParseFloatOrZero(WidthTextBox.Text)
            Dim length = ParseFloatOrZero(LengthTextBox.Text)
            Dim length2 = ParseFloatOrZero(Length2TextBox.Text)
            ' Passes the typed dimensions to SetLumpedDimensions and then reads them back from
            ' Frmmain.lumped, so the values used below are whatever that call leaves there, not
            ' the raw text.
            SetLumpedDimensions(CStr(FootPrintComboBox.SelectedItem), width, length, length2)
            width = Frmmain.lumped.width
            length = Frmmain.lumped.length
            length2 = Frmmain.lumped.length2

            Dim txtInput = TextInputTextBox.Text

            ' coupledString is not cleared here; only the co-planar band pass path rebuilds it, so
            ' the coupled view can still show an earlier run after another filter type is
            ' calculated.
            lumpedString = ""
            normalizedString = ""
            transmissionString = ""

            ' The ReDims discard all previous values. A zero order makes every element loop empty,
            ' and in the Ripple branch the access to M_i(1) fails and is reported by the Catch.
            numberArms = ParseIntOrZero(NumberOfArmsTextBox.Text)
            ReDim M_i(numberArms)
            ReDim reactance_i(numberArms)
            ReDim aprime_i(numberArms)
            ReDim B_i(numberArms)
            ReDim s_i(numberArms)

            Dim manExpC As MantisaExponent
            Dim mantisaC As Single
            Dim prefixLetter As String

            'Obtain all M_i's before converting to prototypes
            Select Case FilterTypeComboBox.Text
                ' Maximally flat prototype: M_n = 2 sin((2n-1)π/2N). For N = 3 this gives M_1 = 2
                ' sin(30°) = 1, M_2 = 2 sin(90°) = 2, M_3 = 1.
                Case "Normal"
                    For n = 1 To numberArms
                        M_i(n) = 2 * Math.Sin((2 * n - 1) * Math.PI / (2 * numberArms))
                    Next
                ' Equal-ripple prototype built from the ripple figure: J_i and a_i are sine terms,
                ' and M_i follows from a recurrence seeded by gamma.
                Case "Ripple"
                    Dim gamma As Single
                    ReDim J_i(numberArms)
                    ReDim a_i(numberArms)
                    beta = ParseFloatOrZero(RippleTextBox.Text)
                    ' Takes the log of cosh/sinh of the scaled ripple (the log of its hyperbolic
                    ' cotangent), divides by 2N and applies sinh to give gamma. A ripple of zero
                    ' makes sinh zero and the ratio infinite.
                    gamma = Math.Sinh(CSng(Math.Log(Math.Cosh(beta / 17.37) / Math.Sinh(beta / 17.37))) / (2 * numberArms))

                    For n = 1 To numberArms
                        J_i(n) = Math.Sin((2 * n - 1) * Math.PI / (2 * numberArms))
                        a_i(n) = gamma ^ 2 + (Math.Sin(n * Math.PI / numberArms)) ^ 2
                    Next
                    ' Each M_n after the first depends on M_(n-1), so the values must be filled
                    ' strictly in ascending order.
                    M_i(1) = 2 * J_i(1) / gamma
                    For n = 2 To numberArms
                        M_i(n) = 4 * J_i(n - 1) * J_i(n) / (a_i(n - 1) * M_i(n - 1))
                    Next

            End Select

            'Converts prototype into frequency selective filter
            Dim cuttoffOneG As Single
            ' Scale factor for the typed frequencies. Text matching none of the cases leaves it at
            ' zero, which zeroes wb1 and wb2 so the positivity check below skips the whole
            ' calculation.
            Select Case MHzGHzComboBox.Text

                Case "kHz"
                    cuttoffOneG = 1000
                Case "MHz"
                    cuttoffOneG = 1000000
                Case "GHz"
                    cuttoffOneG = 1000000000
            End Select
            Dim Z As Single
            Z = ParseFloatOrZero(ImpedanceTextBox.Text)
            ' Loads the board parameters into the shared microstrip line object; the Zl set here
            ' is overwritten for each element before Synthesize is called.
            MainForm.microStripLine.Er = Frmmain.Permittivity
            MainForm.microStripLine.d = Frmmain.boardThickness
            MainForm.microStripLine.Zo = Frmmain.CharacteristicImpedance
            MainForm.microStripLine.Zl = Z
            MainForm.microStripLine.t = Frmmain.copperThickness

            ' Converts to angular frequency: 1 MHz gives 1 × 1000000 × 2π ≈ 6.283e6 rad/s.
            wb1 = ParseFloatOrZero(CuttoffFrequency1TextBox.Text) * cuttoffOneG * 2 * Math.PI
            wb2 = ParseFloatOrZero(CuttoffFrequency2TextBox.Text) * cuttoffOneG * 2 * Math.PI

            ' Both cutoffs must be positive even for low and high pass, which use only wb1 and
            ' disable the second box; otherwise the view is left unchanged.
            If ((wb1 > 0) And (wb2 > 0)) Then


                Select Case TypeComboBox.Text

                    Case "Low Pass"
                        ' Low pass alternates shunt capacitors (odd n) and series inductors (even
                        ' n), packed into separate arrays. For N = 3, n = 1 and 3 go to
                        ' length_i(1) and length_i(2), and n = 2 goes to impedance_i(1).
                        m = Int(numberArms / 2)
                        ReDim impedance_i(m)
                        ReDim length_i(m + 1)


                        wb = wb1
                        ' Every low pass section is synthesized as a 45 degree line at the cutoff
                        ' frequency.
                        MainForm.microStripLine.theta = 45
                        MainForm.microStripLine.frequency = wb / (2 * Math.PI)
                        For n = 1 To numberArms
                            If n Mod 2 = 0 Then
                                ' Series inductance L = M·Z/wb. With M = 2, Z = 50 and wb ≈
                                ' 6.283e6 this gives about 1.59e-5 H, which prints as 15.9 with
                                ' prefix u.
                                reactance_i(n) = M_i(n) * Z / wb
                                manExpC = SeparateIntoMantisaAndExponent(reactance_i(n))
                                mantisaC = manExpC.man
                                prefixLetter = manExpC.prefixLetter
                                valString = "H"
                                normalizedString = normalizedString & n & " - " & M_i(n) & ";" & vbNewLine
                                lumpedString = lumpedString & GetPartString(n, n, mantisaC, width, length, 45, prefixLetter, valString, True, txtInput & ";" & FootPrintComboBox.SelectedItem) & ";" & vbNewLine
                                m = Int(n / 2)
                                impedance_i(m) = reactance_i(n)
                                ' The line impedance is scaled from a fixed 50 ohms, not from the
                                ' typed Z: a high M gives a high-impedance line for the inductive
                                ' element.
                                MainForm.microStripLine.Zl = M_i(n) * 50
                            Else
                                ' Shunt capacitance C = M/(Z·wb). With M = 1, Z = 50 and wb ≈
                                ' 6.283e6 this gives about 3.18e-9 F, which prints as 3.18 with
                                ' prefix n.
                                reactance_i(n) = M_i(n) / Z / wb
                                manExpC = SeparateIntoMantisaAndExponent(reactance_i(n))
                                mantisaC = manExpC.man
                                prefixLetter = manExpC.prefixLetter
                                valString = "F"
                                normalizedString = normalizedString & n & " - " & M_i(n) & ";" & vbNewLine
                                lumpedString = lumpedString & GetPartString(n, n, mantisaC, width, length, 45, prefixLetter, valString, True, txtInput & ";" & FootPrintComboBox.SelectedItem) & ";" & vbNewLine
                                ' Odd n = 1, 3, 5 maps to capacitor slots 1, 2, 3.
                                m = Int(n / 2) + 1
                                length_i(m) = reactance_i(n)
                                MainForm.microStripLine.Zl = 50 / M_i(n)
                            End If
                            ' Synthesize fills in width and length for the chosen Zl and theta.
                            ' Each value is shown to two decimals through CInt(100·x)/100, and the
                            ' length is scaled by 1000 first.
                            MainForm.microStripLine.Synthesize()
                            transmissionString = transmissionString & n & " - " & CInt(100 * MainForm.microStripLine.Zl) / 100 & ";" _
                                & CInt(100 * MainForm.microStripLine.theta) / 100 & ";" & CInt(100 * MainForm.microStripLine.width) / 100 & ";" & CInt(100 * MainForm.microStripLine.length * 1000) / 100 & ";" & vbNewLine
                        Next
                    Case "High Pass"
                        ' High pass swaps the roles: odd elements become inductors (Int(N/2)+1 of
                        ' them) and even elements become capacitors, so the array sizes are the
                        ' mirror of low pass.
                        m = Int(numberArms / 2)
                        ReDim impedance_i(m + 1)
                        ReDim length_i(m)
                        wb = wb1

                        MainForm.microStripLine.theta = 45
                        MainForm.microStripLine.frequency = wb / (2 * Math.PI)

                        For n = 1 To numberArms
                            If n Mod 2 = 0 Then
                                ' Capacitance C = 1/(M·Z·wb). With M = 2, Z = 50 and wb ≈ 6.283e6
                                ' this gives about 1.59e-9 F, or 1.59 with prefix n.
                                reactance_i(n) = 1 / M_i(n) / Z / wb
                                manExpC = SeparateIntoMantisaAndExponent(reactance_i(n))
                                mantisaC = manExpC.man
                                prefixLetter = manExpC.prefixLetter
                                valString = "F"
                                normalizedString = normalizedString & n & " - " & M_i(n) & ";" & vbNewLine
                                lumpedString = lumpedString & GetPartString(n, n, mantisaC, width, length, 45, prefixLetter, valString, True, txtInput & ";" & FootPrintComboBox.SelectedItem) & ";" & vbNewLine
                                m = Int(n / 2)
                                length_i(m) = reactance_i(n)
                                MainForm.microStripLine.Zl = 50 / M_i(n)
                            Else
                                ' Inductance L = Z/(M·wb). With M = 1 this gives about 7.96e-6 H,
                                ' or 7.96 with prefix u.
                                reactance_i(n) = Z / M_i(n) / wb
                                manExpC = SeparateIntoMantisaAndExponent(reactance_i(n))
                                mantisaC = manExpC.man
                                prefixLetter = manExpC.prefixLetter
                                valString = "H"
                                normalizedString = normalizedString & n & " - " & M_i(n) & ";" & vbNewLine
                                lumpedString = lumpedString & GetPartString(n, n, mantisaC, width, length, 45, prefixLetter, valString, True, txtInput & ";" & FootPrintComboBox.SelectedItem) & ";" & vbNewLine
                                m = Int(n / 2) + 1
                                impedance_i(m) = reactance_i(n)
                                MainForm.microStripLine.Zl = M_i(n) * 50
                            End If
                            MainForm.microStripLine.Synthesize()
                            transmissionString = transmissionString & n & " - " & CInt(100 * MainForm.microStripLine.Zl) / 100 & ";" _
                                & CInt(100 * MainForm.microStripLine.theta) / 100 & ";" & CInt(100 * MainForm.microStripLine.width) / 100 & ";" & CInt(100 * MainForm.microStripLine.length * 1000) / 100 & ";" & vbNewLine
                        Next
                    Case "Band Pass"
                        ' The co-planar path runs without comparing wb2 to wb1, unlike the other
                        ' band pass path below.
                        If TransmissionLineComboBox.Text = "Co-planar Waveguide" Then 'centre 
                            ' wb is the arithmetic band centre and s the fractional width. For 1
                            ' and 1.2 GHz, the centre is 1.1 GHz and s = 0.2/1.1 ≈ 0.18.
                            wb = (wb2 - wb1) / 2 + wb1
                            s = (wb2 - wb1) / wb
                            MainForm.microCoupled.RelativePermittivity = Frmmain.Permittivity
                            MainForm.microCoupled.SubstrateHeight = Frmmain.boardThickness
                            MainForm.microCoupled.CharacteristicImpedance = Frmmain.CharacteristicImpedance 'characteristic impedence
                            MainForm.microCoupled.theta = 90 ' length in degrees
                            MainForm.microCoupled.frequency = wb / (2 * Math.PI)
                            MainForm.microCoupled.coupling = 0
                            MainForm.microCoupled.Thickness = Frmmain.copperThickness

                            ' End inverter from the first prototype value. With Z = 50, M_1 = 1
                            ' and s = 0.1: aprime ≈ 0.02 × √0.157 ≈ 0.00793, so Z·aprime ≈ 0.396.
                            aprime_i(0) = 1 / Z * Math.Sqrt(Math.PI * s / (2 * M_i(1)))
                            ' Odd-mode impedance Z(1 − ZJ + (ZJ)²) and even-mode impedance Z(1 +
                            ' ZJ + (ZJ)²). For ZJ ≈ 0.396 these are about 38.0 and 77.7 ohms.
                            B_i(0) = Z * (1 - Z * aprime_i(0) + (Z * aprime_i(0)) ^ 2)
                            s_i(0) = Z * (1 + Z * aprime_i(0) + (Z * aprime_i(0)) ^ 2)

                            MainForm.microCoupled.OddImpedance = B_i(0)
                            MainForm.microCoupled.EvenImpedance = s_i(0)
                            MainForm.microCoupled.coupling = 0 'coupling amount (space between lines)
                            ' Coupling is reset to zero before each synthesis, so each section
                            ' starts from the same state instead of the previous section's result.
                            MainForm.microCoupled.Synthesize() 'given zoo and zoe, calculates width, length and separation

                            ' Assigned rather than appended, so the coupled listing restarts with
                            ' section 1.
                            coupledString = 1 & " - " & CInt(100 * MainForm.microCoupled.OddImpedance) / 100 & ";" _
                            & CInt(100 * MainForm.microCoupled.EvenImpedance) / 100 & ";" & CInt(100 * MainForm.microCoupled.theta) / 100 _
                            & ";" & CInt(100 * MainForm.microCoupled.width) / 100 _
                            & ";" & CInt(100 * MainForm.microCoupled.length * 1000) / 100 & ";" & CInt(100 * MainForm.microCoupled.separation) / 100 & ";" & vbNewLine

                            ' The normalized listing also restarts here, with a fixed value of 1
                            ' for the first row.
                            normalizedString = 1 & " - " & 1 & ";" & vbNewLine

                            ' Interior inverters sit between neighbouring prototype values M_n and
                            ' M_(n+1) and are listed as sections 2 to N.
                            For n = 1 To numberArms - 1
                                aprime_i(n) = 1 / Z * Math.PI * s / (2 * Math.Sqrt(M_i(n) * M_i(n + 1)))
                                B_i(n) = Z * (1 - Z * aprime_i(n) + (Z * aprime_i(n)) ^ 2)
                                s_i(n) = Z * (1 + Z * aprime_i(n) + (Z * aprime_i(n)) ^ 2)

                                MainForm.microCoupled.OddImpedance = B_i(n)
                                MainForm.microCoupled.EvenImpedance = s_i(n)
                                MainForm.microCoupled.coupling = 0 'coupling amount (space between lines)
                                MainForm.microCoupled.Synthesize() 'given zoo and zoe, calculates width, length and separation

                                coupledString = coupledString & n + 1 & " - " & CInt(100 * MainForm.microCoupled.OddImpedance) / 100 & ";" _
                                & CInt(100 * MainForm.microCoupled.EvenImpedance) / 100 & ";" & CInt(100 * MainForm.microCoupled.theta) / 100 _
                                & ";" & CInt(100 * MainForm.microCoupled.width) / 100 _
                                & ";" & CInt(100 * MainForm.microCoupled.length * 1000) / 100 & ";" & CInt(100 * MainForm.microCoupled.separation) / 100 & ";" & vbNewLine

                                normalizedString = normalizedString & n + 1 & " - " & M_i(n) & ";" & vbNewLine
                            Next n

                            ' The last section mirrors the first but uses M_N, giving N + 1
                            ' coupled sections in total.
                            aprime_i(numberArms) = 1 / Z * Math.Sqrt(Math.PI * s / (2 * M_i(numberArms)))
                            B_i(numberArms) = Z * (1 - Z * aprime_i(numberArms) + (Z * aprime_i(numberArms)) ^ 2)
                            s_i(numberArms) = Z * (1 + Z * aprime_i(numberArms) + (Z * aprime_i(numberArms)) ^ 2)

                            MainForm.microCoupled.OddImpedance = B_i(numberArms)
                            MainForm.microCoupled.EvenImpedance = s_i(numberArms)
                            MainForm.microCoupled.coupling = 0 'coupling amount (space between lines)
                            MainForm.microCoupled.Synthesize() 'given zoo and zoe, calculates width, length and separation

                            coupledString = coupledString & numberArms + 1 & " - " & CInt(100 * MainForm.microCoupled.OddImpedance) / 100 & ";" _
                            & CInt(100 * MainForm.microCoupled.EvenImpedance) / 100 & ";" & CInt(100 * MainForm.microCoupled.theta) / 100 _
                            & ";" & CInt(100 * MainForm.microCoupled.width) / 100 _
                            & ";" & CInt(100 * MainForm.microCoupled.length * 1000) / 100 & ";" & CInt(100 * MainForm.microCoupled.separation) / 100 & ";" & vbNewLine

                            normalizedString = normalizedString & numberArms + 1 & " - " & M_i(numberArms) & ";" & vbNewLine

                        ElseIf wb2 > wb1 Then
                            ' Here wb is the band width. The line is synthesized as a 90 degree
                            ' section at the arithmetic centre, while the lumped resonators use
                            ' the geometric centre wc.
                            wb = wb2 - wb1
                            MainForm.microStripLine.theta = 90

                            MainForm.microStripLine.frequency = ((wb2 - wb1) / 2 + wb1) / (2 * Math.PI)
                            wc = Math.Sqrt(wb1 * wb2)

                            ' Unlike low and high pass, the arrays are indexed directly by n,
                            ' because every element has both an L and a C.
                            ReDim impedance_i(numberArms)
                            ReDim length_i(numberArms)
                            For n = 1 To numberArms

                                If n Mod 2 = 0 Then
                                    ' Even elements are series inductors L = M·Z/wb, paired with a
                                    ' capacitor chosen so that wc²·L·C = 1, resonating at the
                                    ' geometric centre.
                                    reactance_i(n) = M_i(n) * Z / wb
                                    impedance_i(n) = reactance_i(n)
                                    length_i(n) = 1 / (wc ^ 2) / impedance_i(n)

                                    MainForm.microStripLine.Zl = M_i(n) * 50

                                    normalizedString = normalizedString & n & " - " & M_i(n) & ";" & vbNewLine
                                Else
                                    ' Odd elements are shunt capacitors C = M/(Z·wb), with the
                                    ' inductor found from the same resonance condition.
                                    reactance_i(n) = M_i(n) / Z / wb
                                    length_i(n) = reactance_i(n)
                                    impedance_i(n) = 1 / (wc ^ 2) / length_i(n)
                                    MainForm.microStripLine.Zl = 50 / M_i(n)

                                    normalizedString = normalizedString & n & " - " & M_i(n) & ";" & vbNewLine
                                End If

                                ' Each element produces two listing lines, the inductor first and
                                ' the capacitor second, both with the same element number.
                                manExpC = SeparateIntoMantisaAndExponent(impedance_i(n))
                                mantisaC = manExpC.man
                                prefixLetter = manExpC.prefixLetter
                                valString = "H"
                                lumpedString = lumpedString & GetPartString(n, n, mantisaC, width, length, 45, prefixLetter, valString, True, txtInput & ";" & FootPrintComboBox.SelectedItem) & ";" & vbNewLine

                                manExpC = SeparateIntoMantisaAndExponent(length_i(n))
                                mantisaC = manExpC.man
                                prefixLetter = manExpC.prefixLetter
                                valString = "F"
                                lumpedString = lumpedString & GetPartString(n, n, mantisaC, width, length, 45, prefixLetter, valString, True, txtInput & ";" & FootPrintComboBox.SelectedItem) & ";" & vbNewLine
                                MainForm.microStripLine.Synthesize()

                                transmissionString = transmissionString & n & " - " & CInt(100 * MainForm.microStripLine.Zl) / 100 & ";" _
                                 & CInt(100 * MainForm.microStripLine.theta) / 100 & ";" & CInt(100 * MainForm.microStripLine.width) / 100 _
                                 & ";" & CInt(100 * MainForm.microStripLine.length * 1000) / 100 & ";" & vbNewLine
                            Next n
                        End If

                    Case "Band Stop"
                        ' When the upper cutoff is not above the lower one, nothing is computed
                        ' and the cleared buffers stay empty.
                        If wb2 > wb1 Then
                            wb = wb2 - wb1
                            MainForm.microStripLine.theta = 90

                            MainForm.microStripLine.frequency = ((wb2 - wb1) / 2 + wb1) / (2 * Math.PI)
                            wc = Math.Sqrt(wb1 * wb2)

                            ReDim impedance_i(numberArms)
                            ReDim length_i(numberArms)
                            For n = 1 To numberArms

                                If n Mod 2 = 0 Then
                                    ' Band stop inverts the band pass roles: even elements start
                                    ' from a capacitor 1/(Z·M·wb) and odd ones from an inductor
                                    ' Z/(M·wb), each with a partner that resonates at wc.
                                    reactance_i(n) = 1 / Z / M_i(n) / wb
                                    length_i(n) = reactance_i(n)
                                    impedance_i(n) = 1 / (wc ^ 2) / length_i(n)
                                    ' A raw L and C line is written before the two formatted part
                                    ' lines, so band stop gives three lumped lines per element.
                                    lumpedString = lumpedString & n & " - C = " & length_i(n) & ", L = " & impedance_i(n) & ";" & vbNewLine
                                    normalizedString = normalizedString & n & " - " & M_i(n) & ";" & vbNewLine
                                    MainForm.microStripLine.Zl = 50 / M_i(n)
                                Else
                                    reactance_i(n) = Z / M_i(n) / wb
                                    impedance_i(n) = reactance_i(n)
                                    length_i(n) = 1 / (wc ^ 2) / impedance_i(n)
                                    lumpedString = lumpedString & n & " - L = " & impedance_i(n) & ", C = " & length_i(n) & ";" & vbNewLine
                                    normalizedString = normalizedString & n & " - " & M_i(n) & ";" & vbNewLine
                                    MainForm.microStripLine.Zl = M_i(n) * 50
                                End If

                                manExpC = SeparateIntoMantisaAndExponent(impedance_i(n))
                                mantisaC = manExpC.man
                                prefixLetter = manExpC.prefixLetter
                                valString = "H"
                                lumpedString = lumpedString & GetPartString(n, n, mantisaC, width, length, 45, prefixLetter, valString, True, txtInput & ";" & FootPrintComboBox.SelectedItem) & ";" & vbNewLine

                                manExpC = SeparateIntoMantisaAndExponent(length_i(n))
                                mantisaC = manExpC.man
                                prefixLetter = manExpC.prefixLetter
                                valString = "F"
                                lumpedString = lumpedString & GetPartString(n, n, mantisaC, width, length, 45, prefixLetter, valString, True, txtInput & ";" & FootPrintComboBox.SelectedItem) & ";" & vbNewLine
                                MainForm.microStripLine.Synthesize()

                                transmissionString = transmissionString & n & " - " & CInt(100 * MainForm.microStripLine.Zl) / 100 & ";" _
                                & CInt(100 * MainForm.microStripLine.theta) / 100 & ";" & CInt(100 * MainForm.microStripLine.width) / 100 _
                                & ";" & CInt(100 * MainForm.microStripLine.length * 1000) / 100 & ";" & vbNewLine
                            Next n
                        End If
                End Select

                ' Shows only the buffer for the current view; the other buffers stay in the fields
                ' for later use.
                Select Case currentView
                    Case viewParameters.lumped
                        RichTextBox1.Text = lumpedString
                    Case viewParameters.normalized
                        RichTextBox1.Text = normalizedString
                    Case viewParameters.transmission
                        RichTextBox1.Text = transmissionString
                    Case viewParameters.coupled
                        RichTextBox1.Text = coupledString
                End Select
            End If
        Catch ex As Exception
            ' Any failure in the calculation, including index or conversion errors from bad input,
            ' ends up here, and the buffers keep whatever was built up to that point.
            ShowErrorMessage("Error calculating filter", ex)
        End Try


    End Sub

    ''' <summary>
    ''' Keeps the two cutoff labels in step with the unit that the calculation will multiply by.
    ''' </summary>
    Private Sub MHzGHzComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MHzGHzComboBox.SelectedIndexChanged
        Try


            Select Case MHzGHzComboBox.Text

                Case "kHz"
                    CuttoffFrequency1Label.Text = "Cuttoff frequency 1 (kHz)"
                    CuttoffFrequency2Label.Text = "Cuttoff frequency 2 (kHz)"

                Case "MHz"
                    CuttoffFrequency1Label.Text = "Cuttoff frequency 1 (MHz)"
                    CuttoffFrequency2Label.Text = "Cuttoff frequency 2 (MHz)"

                Case "GHz"
                    CuttoffFrequency1Label.Text = "Cuttoff frequency 1 (GHz)"
                    CuttoffFrequency2Label.Text = "Cuttoff frequency 2 (GHz)"
            End Select
        Catch ex As Exception
            ShowErrorMessage("Error Attempting to set GHz, MHZ and to cuttoff frequecy labels", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds part objects from the fields left by the last calculation (numberArms, M_i, B_i, s_i,
    ''' impedance_i, length_i, wb, wb1, wb2). It adds each part with a matching label to the shared
    ''' list, then shows the parts form.
    ''' </summary>
    Private Sub SendButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendButton.Click
        'Writes parts to part list boxes and displays parts form
        Try
            Dim n As Integer
            Dim m As Integer
            Dim textInput = TextInputTextBox.Text


            Select Case TransmissionLineComboBox.Text
                Case "Co-planar Waveguide"

                    ' Recomputes the band centre from wb1 and wb2, so the coupled sections are
                    ' synthesized at the same frequency the calculation used.
                    wb = (wb2 - wb1) / 2 + wb1
                    MainForm.microCoupled.RelativePermittivity = Frmmain.Permittivity
                    MainForm.microCoupled.SubstrateHeight = Frmmain.boardThickness
                    MainForm.microCoupled.CharacteristicImpedance = Frmmain.CharacteristicImpedance 'characteristic impedence
                    MainForm.microCoupled.theta = 90 ' length in degrees
                    MainForm.microCoupled.frequency = wb / (2 * Math.PI)
                    MainForm.microCoupled.coupling = 0
                    MainForm.microCoupled.Thickness = Frmmain.copperThickness

                    coupledString = ""

                    ' Walks the same numberArms + 1 sections as the calculation, using its stored
                    ' odd-mode and even-mode impedances.
                    For n = 0 To numberArms

                        MainForm.microCoupled.OddImpedance = B_i(n)
                        MainForm.microCoupled.EvenImpedance = s_i(n)
                        MainForm.microCoupled.coupling = 0 'coupling amount (space between lines)
                        MainForm.microCoupled.Synthesize() 'given zoo and zoe, calculates width, length and separation

                        Dim part As New partObjectClass()
                        SetCoupledMicrostripPart(part, MainForm.microCoupled)
                        ' Each row is labelled with Frmmain.pNumber and the section number n + 1,
                        ' in the same rounded format as the coupled listing.
                        coupledString = Frmmain.pNumber & " - " & textInput & ";" & n + 1 & ";" _
                        & CInt(100 * MainForm.microCoupled.OddImpedance) / 100 & ";" & CInt(100 * MainForm.microCoupled.EvenImpedance) / 100 & ";" & CInt(100 * MainForm.microCoupled.theta) / 100 _
                        & ";" & CInt(100 * MainForm.microCoupled.width) / 100 _
                        & ";" & CInt(100 * MainForm.microCoupled.length * 1000) / 100 & ";" & CInt(100 * MainForm.microCoupled.separation) / 100 & ";" & vbNewLine

                        ' The part and its label are appended together, so the collection and the
                        ' list box grow in the same order.
                        Dim count As Integer = Frmmain.parts.Add(part)
                        Dim xx As Integer = MainForm.partsListBox.Items.Add(coupledString)
                    Next
                Case "Microstrip line"
                    MainForm.microStripLine.Er = Frmmain.Permittivity
                    MainForm.microStripLine.d = Frmmain.boardThickness
                    MainForm.microStripLine.Zo = Frmmain.CharacteristicImpedance
                    MainForm.microStripLine.t = Frmmain.copperThickness

                    ' The Zl rules below must match the ones in the calculation, or the sent parts
                    ' will differ from what was listed.
                    Select Case TypeComboBox.Text

                        Case "Low Pass"
                            MainForm.microStripLine.theta = 45
                            ' wb here is the first cutoff left by the last low or high pass
                            ' calculation.
                            MainForm.microStripLine.frequency = wb / (2 * Math.PI)

                            For n = 1 To numberArms
                                If n Mod 2 = 0 Then
                                    MainForm.microStripLine.Zl = M_i(n) * 50
                                Else
                                    MainForm.microStripLine.Zl = 50 / M_i(n)
                                End If

                                MainForm.microStripLine.Synthesize() 'given char. impedance calcs width and length

                                'Creation of part from microstrip used for parts form
                                Dim part As New partObjectClass()
                                SetMicrostripPart(part, MainForm.microStripLine)
                                AddPartsToListBoxes(part, n, False, textInput)


                            Next n

                        Case "High Pass"
                            MainForm.microStripLine.theta = 45
                            MainForm.microStripLine.frequency = wb / (2 * Math.PI)

                            For n = 1 To numberArms
                                If n Mod 2 = 0 Then
                                    MainForm.microStripLine.Zl = 50 / M_i(n)
                                Else
                                    MainForm.microStripLine.Zl = M_i(n) * 50
                                End If

                                MainForm.microStripLine.Synthesize() 'given char. impedance calcs width and length

                                'Creation of part from microstrip used for parts form
                                Dim part As New partObjectClass()
                                SetMicrostripPart(part, MainForm.microStripLine)
                                AddPartsToListBoxes(part, n, False, textInput)


                            Next n

                        Case "Band Pass"
                            MainForm.microStripLine.theta = 90
                            ' Band pass and band stop rebuild the centre frequency from wb1 and
                            ' wb2 rather than from wb, which holds the band width for these types.
                            MainForm.microStripLine.frequency = ((wb2 - wb1) / 2 + wb1) / (2 * Math.PI)

                            For n = 1 To numberArms
                                If n Mod 2 = 0 Then
                                    MainForm.microStripLine.Zl = M_i(n) * 50
                                Else
                                    MainForm.microStripLine.Zl = 50 / M_i(n)
                                End If

                                MainForm.microStripLine.Synthesize()

                                'Creation of part from microstrip used for parts form
                                Dim part As New partObjectClass()
                                SetMicrostripPart(part, MainForm.microStripLine)
                                AddPartsToListBoxes(part, n, False, textInput)


                            Next n
                        Case "Band Stop"
                            MainForm.microStripLine.theta = 90
                            MainForm.microStripLine.frequency = ((wb2 - wb1) / 2 + wb1) / (2 * Math.PI)

                            For n = 1 To numberArms
                                If n Mod 2 = 0 Then
                                    MainForm.microStripLine.Zl = 50 / M_i(n)
                                Else
                                    MainForm.microStripLine.Zl = M_i(n) * 50
                                End If

                                MainForm.microStripLine.Synthesize()
                                'Creation of part from microstrip used for parts form
                                Dim part As New partObjectClass()
                                SetMicrostripPart(part, MainForm.microStripLine)
                                AddPartsToListBoxes(part, n, False, textInput)

                            Next n
                    End Select
                Case Frmmain.Lumpedd

                    ' Copies the dimension boxes straight into Frmmain.lumped without calling
                    ' SetLumpedDimensions, so the sent footprint uses whatever is typed.
                    Frmmain.lumped.width = ParseFloatOrZero(WidthTextBox.Text)
                    Frmmain.lumped.length = ParseFloatOrZero(LengthTextBox.Text)
                    Frmmain.lumped.length2 = ParseFloatOrZero(Length2TextBox.Text)
                    Frmmain.lumped.footPrint = FootPrintComboBox.Text

                    Select Case TypeComboBox.Text

                        Case "Low Pass"

                            For n = 1 To numberArms
                                Dim part As New partObjectClass()
                                SetMicrostripPart(part, MainForm.microStripLine)
                                ' The boxes show the stored values multiplied by 1000 (see the
                                ' footprint handler), so dividing by 1000 restores the stored
                                ' scale.
                                part.part.width = Frmmain.lumped.width / 1000
                                part.part.length = Frmmain.lumped.length / 1000
                                part.part.length2 = Frmmain.lumped.length2 / 1000
                                part.part.footPrint = Frmmain.lumped.footPrint
                                part.part.partType = Frmmain.Lumpedd
                                ' Uses the same odd/even slot mapping as the low pass calculation:
                                ' even n reads inductor slot n/2, odd n reads capacitor slot
                                ' Int(n/2)+1.
                                If n Mod 2 = 0 Then
                                    m = Int(n / 2)
                                    Dim manExp = SeparateIntoMantisaAndExponent(impedance_i(m))
                                    part.part.Value = manExp.man
                                    ' The part's prefix receives the multiplier 10^E, not the
                                    ' exponent.
                                    part.part.prefix = manExp.exp
                                    part.part.prefixLetter = manExp.prefixLetter
                                    part.part.RCL = "H"
                                    part.part.drawColour = Frmmain.inductorPen
                                Else
                                    m = Int(n / 2) + 1
                                    Dim manExp = SeparateIntoMantisaAndExponent(length_i(m))
                                    part.part.Value = manExp.man
                                    part.part.prefix = manExp.exp
                                    part.part.prefixLetter = manExp.prefixLetter
                                    part.part.RCL = "F"
                                    part.part.drawColour = Frmmain.capacitorPen
                                End If
                                ' String offsets are set from the part's unit before the part is
                                ' listed.
                                MainForm.partsFrm.DoStringOffsets(part.part, part.part.RCL)
                                AddPartsToListBoxes(part, n, True, textInput)


                            Next


                        ' High pass mapping is the mirror image: even n reads capacitor slot n/2,
                        ' odd n reads inductor slot Int(n/2)+1.
                        Case "High Pass"
                            For n = 1 To numberArms
                                Dim part As New partObjectClass()
                                SetMicrostripPart(part, MainForm.microStripLine)
                                part.part.width = Frmmain.lumped.width / 1000
                                part.part.length = Frmmain.lumped.length / 1000
                                part.part.length2 = Frmmain.lumped.length2 / 1000
                                part.part.footPrint = Frmmain.lumped.footPrint
                                part.part.partType = Frmmain.Lumpedd

                                If n Mod 2 = 0 Then
                                    m = Int(n / 2)
                                    Dim manExp = SeparateIntoMantisaAndExponent(length_i(m))
                                    part.part.Value = manExp.man
                                    part.part.prefix = manExp.exp
                                    part.part.prefixLetter = manExp.prefixLetter
                                    part.part.RCL = "F"
                                    part.part.drawColour = Frmmain.capacitorPen
                                Else
                                    m = Int(n / 2) + 1

                                    Dim manExp = SeparateIntoMantisaAndExponent(impedance_i(m))
                                    part.part.Value = manExp.man
                                    part.part.prefix = manExp.exp
                                    part.part.prefixLetter = manExp.prefixLetter
                                    part.part.RCL = "H"
                                    part.part.drawColour = Frmmain.inductorPen
                                End If
                                MainForm.partsFrm.DoStringOffsets(part.part, part.part.RCL)
                                AddPartsToListBoxes(part, n, True, textInput)
                            Next
                        ' Both band types send two parts per element, a capacitor from length_i(n)
                        ' and then an inductor from impedance_i(n), both listed under the same
                        ' number n.
                        Case "Band Pass", "Band Stop"
                            For n = 1 To numberArms

                                'Add capacitor part
                                Dim partLonger As New partObjectClass()
                                SetMicrostripPart(partLonger, MainForm.microStripLine)
                                partLonger.part.width = Frmmain.lumped.width / 1000
                                partLonger.part.length = Frmmain.lumped.length / 1000
                                partLonger.part.length2 = Frmmain.lumped.length2 / 1000
                                partLonger.part.footPrint = Frmmain.lumped.footPrint
                                partLonger.part.partType = Frmmain.Lumpedd

                                Dim manExp As MantisaExponent

                                manExp = SeparateIntoMantisaAndExponent(length_i(n))
                                partLonger.part.Value = manExp.man
                                partLonger.part.prefix = manExp.exp
                                partLonger.part.prefixLetter = manExp.prefixLetter
                                partLonger.part.RCL = "F"
                                partLonger.part.drawColour = Frmmain.capacitorPen
                                MainForm.partsFrm.DoStringOffsets(partLonger.part, partLonger.part.RCL)

                                AddPartsToListBoxes(partLonger, n, True, textInput)

                                'Add inductor part
                                Dim partShorter As New partObjectClass()
                                SetMicrostripPart(partShorter, MainForm.microStripLine)
                                partShorter.part.width = Frmmain.lumped.width / 1000
                                partShorter.part.length = Frmmain.lumped.length / 1000
                                partShorter.part.length2 = Frmmain.lumped.length2 / 1000
                                partShorter.part.footPrint = Frmmain.lumped.footPrint
                                partShorter.part.partType = Frmmain.Lumpedd

                                manExp = SeparateIntoMantisaAndExponent(impedance_i(n))
                                partShorter.part.Value = manExp.man
                                partShorter.part.prefix = manExp.exp
                                partShorter.part.prefixLetter = manExp.prefixLetter
                                partShorter.part.RCL = "H"
                                partShorter.part.drawColour = Frmmain.inductorPen
                                MainForm.partsFrm.DoStringOffsets(partShorter.part, partLonger.part.RCL)

                                AddPartsToListBoxes(partShorter, n, True, textInput)
                            Next
                    End Select
            End Select
            ' The parts form is recreated if it was never opened or has been closed, then shown
            ' and brought forward.
            If IsNothing(MainForm.partsFrm) OrElse MainForm.partsFrm.IsDisposed Then
                MainForm.partsFrm = New partsForm
            End If
            MainForm.partsFrm.Show()
            MainForm.partsFrm.Activate()
            MainForm.partsFrm.BringToFront()
        Catch ex As Exception
            ShowErrorMessage("Error sending parts to part list boxes / displaying parts form", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Splits a positive value into a mantissa and an engineering exponent that is a multiple of
    ''' three, with an SI prefix letter, for display in listings and on parts.
    ''' </summary>
    Function SeparateIntoMantisaAndExponent(ByVal number As Single) As MantisaExponent
        Try
            Dim E As Integer
            Dim a As Integer 'floor of log(number)
            Dim G As Integer

            Dim manExp As MantisaExponent = New MantisaExponent()

            ' Int rounds down, so 3.18e-9 (log10 ≈ -8.50) gives a = -9, while 1.59e-5 (log10 ≈
            ' -4.80) gives a = -5.
            a = Int(Math.Log10(number))
            ' VB Mod keeps the sign of the dividend: -5 Mod 3 = -2, so E = -5 − (-2) = -3.
            G = a Mod 3
            E = a - G

            ' For negative a that is not a multiple of three, E lands above a, which would give a
            ' mantissa below 1; stepping down by 3 turns -3 into -6 for 1.59e-5, giving 15.9 and
            ' prefix u.
            If E > a Then E -= 3
            manExp.exp = 10 ^ E
            manExp.man = number / manExp.exp

            'Adjust prefix letter according to E value
            manExp.prefixLetter = ""
            ' E is always a multiple of three here; E = 0 matches no case and leaves the prefix
            ' empty.
            Select Case E
                Case Is <= -18
                    manExp.prefixLetter = "a"
                Case -15
                    manExp.prefixLetter = "f"
                Case -12
                    manExp.prefixLetter = "p"
                Case -9
                    manExp.prefixLetter = "n"
                Case -6
                    manExp.prefixLetter = "u"
                Case -3
                    manExp.prefixLetter = "m"
                Case 3
                    manExp.prefixLetter = "k"
                Case 6
                    manExp.prefixLetter = "M"
                Case 9
                    manExp.prefixLetter = "G"
                Case 12
                    manExp.prefixLetter = "T"
                Case 15
                    manExp.prefixLetter = "P"
                Case Is >= 18
                    manExp.prefixLetter = "E"
            End Select

            Return manExp
        Catch ex As Exception
            ShowErrorMessage("Error seperating into mantisa and exponent", ex)
            Return New MantisaExponent
        End Try
    End Function

    ''' <summary>
    ''' Labels a finished part with Frmmain.pNumber, then appends the part to Frmmain.parts and the
    ''' label to the parts list box in one step.
    ''' </summary>
    Public Sub AddPartsToListBoxes(ByRef part As partObjectClass, ByVal number As Integer, ByVal lumpedflag As Boolean, ByVal textInput As String)
        'adds parts to list box
        Try
            Dim parttoAddstring As String = GetPartString(Frmmain.pNumber, number, part.part.Value, part.part.width, part.part.length, part.part.theta, part.part.prefixLetter, part.part.RCL, lumpedflag, textInput)
            Dim count As Integer = Frmmain.parts.Add(part)
            Dim xx As Integer = MainForm.partsListBox.Items.Add(parttoAddstring)
        Catch ex As Exception
            ShowErrorMessage("Error adding lumped parts to list box", ex)
        End Try


    End Sub

    ''' <summary>
    ''' Formats one listing row, with values rounded to two decimals via CInt(100·x)/100 and width
    ''' and length multiplied by 1000. For example, pNumber 4, number 2, value 15.9, prefix u, unit
    ''' H, width 0.002 and length 0.003 in lumped form give "4 - [L|LC|CL] text;2 - 15.9uH;2 x 3;".
    ''' </summary>
    Public Function GetPartString(ByVal pNumber As Integer, ByVal number As Integer, ByVal value As Single, ByVal width As Single, ByVal length As Single,
                                  ByVal theta As Single, ByVal prefixLetter As String, ByVal RCL As String, ByVal lumpedFlag As Boolean, ByVal textInput As String) As String
        Try
            Dim partToAddstring As String
            Dim NumberString As String
            ' An element number of zero is printed as an empty field.
            If number = 0 Then
                NumberString = ""
            Else
                NumberString = number
            End If


            If lumpedFlag = False Then
                ' The line form prints value, theta, width and length as separate fields, without
                ' prefix or unit.
                partToAddstring = pNumber & " - " & textInput & ";" & NumberString & " - " & CInt(100 * value) / 100 _
                 & ";" & CInt(100 * theta) / 100 & ";" & CInt(100 * width * 1000) / 100 _
                  & ";" & CInt(100 * length * 1000) / 100 & ";"
            Else
                ' The lumped form appends the prefix letter and unit to the value and prints the
                ' footprint as width x length; theta is not shown.
                partToAddstring = pNumber & " - [L|LC|CL] " & textInput & ";" & NumberString & " - " & CInt(100 * value) / 100 _
                 & prefixLetter & RCL & ";" & CInt(100 * width * 1000) / 100 & " x " _
                  & CInt(100 * length * 1000) / 100 & ";"
            End If
            Return partToAddstring
        Catch ex As Exception
            ShowErrorMessage("Error Getting part String", ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' The view menu items only record the choice; RichTextBox1 changes on the next calculation.
    ''' </summary>
    Private Sub NormalizedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewNormalizedToolStripMenuItem.Click

        currentView = viewParameters.normalized
    End Sub

    Private Sub ComponentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LumpedToolStripMenuItem.Click

        currentView = viewParameters.lumped
    End Sub

    Private Sub TransmissionLinesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmissionLinesToolStripMenuItem.Click
        currentView = viewParameters.transmission
    End Sub

    Private Sub CoupledLinesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoupledLinesToolStripMenuItem.Click
        currentView = viewParameters.coupled
    End Sub

    ''' <summary>
    ''' Enables the dimension boxes only for lumped parts, then refreshes the picture, help text and
    ''' view for the current filter type.
    ''' </summary>
    Private Sub TransmissionLineComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TransmissionLineComboBox.SelectedIndexChanged
        Select Case TransmissionLineComboBox.Text

            Case "Co-planar Waveguide"
                ' Co-planar output exists only in the band pass branches, so the filter type is
                ' forced to Band Pass.
                TypeComboBox.Text = "Band Pass"
                WidthTextBox.Enabled = False
                LengthTextBox.Enabled = False
                Length2TextBox.Enabled = False
            Case "Microstrip line"
                WidthTextBox.Enabled = False
                LengthTextBox.Enabled = False
                Length2TextBox.Enabled = False
            Case Frmmain.Lumpedd

                WidthTextBox.Enabled = True
                LengthTextBox.Enabled = True
                Length2TextBox.Enabled = True

        End Select

        SetTypeComboBox()
    End Sub

    Private Sub TypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TypeComboBox.SelectedIndexChanged
        SetTypeComboBox()
    End Sub

    ''' <summary>
    ''' Chooses the diagram, help text and default view for each pairing of filter type and line
    ''' type, and enables the second cutoff only for the two band types.
    ''' </summary>
    Sub SetTypeComboBox()
        'Changes display for different types of filters
        Try
            Dim displayString As String = ""
            Select Case TypeComboBox.Text

                Case "Low Pass"
                    Select Case (TransmissionLineComboBox.Text)
                        Case Frmmain.Lumpedd

                            PictureBox1.Image = Frmmain.LowPassLumped
                            displayString = "All the L-circuits should be trimmed to the left-hand of the circuit,e.g., all those defined " & vbCrLf &
                            "(L/LC/CL) should be trimmed to left. "
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.lumped
                        Case "Microstrip line"
                            PictureBox1.Image = Frmmain.LowPassTLine
                            displayString = "All the small lengths should be trimmed to the left-hand of the circuit, e.g., all those as defined." & vbCrLf &
                                            "Also the small lengths will be compensated due to capacitance in the transmission line effect by  " & vbCrLf &
                                            "reduction to a third of 1st element (theta<45deg) "
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.transmission

                    End Select
                    ' Low pass uses only the first cutoff, but the calculation still requires the
                    ' second to be positive.
                    CuttoffFrequency2TextBox.Enabled = False
                Case "High Pass"
                    Select Case (TransmissionLineComboBox.Text)
                        Case Frmmain.Lumpedd

                            PictureBox1.Image = Frmmain.HighPassLumped
                            displayString = "All the C-circuits should be trimmed to the left-hand of the circuit, e.g., all those defined" & vbCrLf &
                            "(C/CF/FC) should be trimmed to left." & vbCrLf &
                            "Others are defined (F/FH/HF)."
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.lumped
                        Case "Microstrip line"
                            PictureBox1.Image = Frmmain.HighPassTLine
                            displayString = "All the small lengths should be trimmed to the left-hand of the circuit, e.g., all those as defined." & vbCrLf &
                            "Then subtract the first element length from the w/g calculated " & vbCrLf &
                            "a value of 45 degrees. Thus total length = wavelength / 8 - (0.45 wavelength) " & vbCrLf &
                            "Zo low impedance line needs Zo 100 ohms,  " & vbCrLf &
                            "Then at the nodes use an open ended stub or bend the line, e.g,, " & vbCrLf &
                            "Put all the Zl parts of th circut in parallel and then put m_2, 4 and 6 in series " & vbCrLf &
                            "between the first to parallel elements and then trim to left."
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.transmission
                    End Select
                    CuttoffFrequency2TextBox.Enabled = False
                Case "Band Pass"

                    Select Case (TransmissionLineComboBox.Text)
                        Case Frmmain.Lumpedd

                            PictureBox1.Image = Frmmain.BandPassLumped
                            displayString = "All the L-circuit of the LC and CL should be trimmed to left" & vbCrLf &
                                            "of the circuits"
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.lumped
                        Case "Microstrip line"
                            PictureBox1.Image = Frmmain.BandPassTLine

                            displayString = "The relative sizes of the parts can be adjusted by   " & vbCrLf &
                                            "triming off parts to the left-hand side of the part, " & vbCrLf &
                                            "right,F/FC/CF or left HF/HCF or C/CH/HC, F/FH/HF " & vbCrLf &
                                            "At microwave frequencies values of theta less " & vbCrLf &
                                            "than 45 degrees should be used: " & vbCrLf &
                                            "For b = 150 to < 200 MHz, theta = 45 +(0.45 w/b to < w/b) degrees " & vbCrLf &
                                            "For b = 200 to < 450 MHz, theta = 45 +(0.3 w/b to < w/b) degrees " & vbCrLf &
                                            "For b = 450 to < 550 MHz, theta = 30 +(0.05 w/b to < w/b) degrees " & vbCrLf &
                                            "For b = 550 to <800 MHz, theta =30 +(0.12 w/b to < w/b) degrees " & vbCrLf &
                                            "Note: Where component values are small parts maybe necessory to be enlarged"
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.transmission
                        ' Co-planar has no help text and switches to the coupled listing.
                        Case "Co-planar Waveguide"
                            PictureBox1.Image = Frmmain.BandPassCoupled
                            displayString = ""
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.coupled
                    End Select
                    CuttoffFrequency2TextBox.Enabled = True
                Case "Band Stop"
                    Select Case (TransmissionLineComboBox.Text)
                        Case Frmmain.Lumpedd

                            PictureBox1.Image = Frmmain.BandStopLumped
                            displayString = "All the L-circuit of the LC and CL should be trimmed to left" & vbCrLf &
                                            "of the circuits"
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.lumped
                        Case "Microstrip line"
                            PictureBox1.Image = Frmmain.BandStopTLine
                            displayString = "MUST PUT SOMETHING IN HERE .....  "
                            RichTextBox2.Text = displayString
                            currentView = viewParameters.transmission
                    End Select
                    CuttoffFrequency2TextBox.Enabled = True
            End Select
        Catch ex As Exception
            ShowErrorMessage("Error setting type combo box", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The ripple box is used only by the Ripple prototype, so it is enabled only for that choice.
    ''' </summary>
    Private Sub FilterTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FilterTypeComboBox.SelectedIndexChanged
        Try
            Select Case (FilterTypeComboBox.Text)

                Case "Normal"
                    RippleTextBox.Enabled = False
                Case "Ripple"
                    RippleTextBox.Enabled = True
            End Select
        Catch ex As Exception
            ShowErrorMessage("Error setting filter type combo box", ex)
        End Try
    End Sub

    Private Sub FootPrintComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles FootPrintComboBox.DropDownClosed

    End Sub

    ''' <summary>
    ''' Applies default dimensions of 2 by 3 by 0 to the newly chosen footprint, then shows the
    ''' stored values multiplied by 1000 in the dimension boxes.
    ''' </summary>
    Private Sub FootPrintComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FootPrintComboBox.SelectedIndexChanged

        'resets dimensions of lumped parts

        Dim width As Single = 2
        Dim length As Single = 3
        Dim length2 As Single = 0

        SetLumpedDimensions(CStr(FootPrintComboBox.SelectedItem), width, length, length2)

        ' The value goes through CStr and CDbl before scaling, so the box shows the stored figure
        ' as text times 1000.
        WidthTextBox.Text = CStr(CDbl(CStr(Frmmain.lumped.width)) * 1000)
        LengthTextBox.Text = CStr(CDbl(CStr(Frmmain.lumped.length)) * 1000)
        Length2TextBox.Text = CStr(CDbl(CStr(Frmmain.lumped.length2)) * 1000)

    End Sub
End Class
End Namespace

' Computes bias-network resistor values and one capacitor for a BJT, FET or MOSFET stage from
' voltages and currents typed by the user, and lists each value as a numbered part string.
' Choosing a circuit type sets the shared field bias, swaps the schematic and help text, and
' relabels or enables the input boxes. calculateBias then branches on bias. Calculate only fills
' RichTextBox1, while Send also passes every value through buildLumpedPart into the program's
' parts list and then shows the parts form. Frmmain.lumped holds the part dimensions and is
' written both by the footprint handler and by buildLumpedPart.
Option Compare Text
Imports PartLayout

Namespace Selrorio
Public Class BiasCalculatorForm
    ''' <summary>
    ''' Each value selects one branch of the Select Case in calculateBias, and
    ''' TypeComboBox_SelectedIndexChanged sets it from the combo box text.
    ''' </summary>
    Enum whichBias
        BJTVoltageFeedback
        BJTPotentialDivider
        n_FET
        p_FET
        MOSFET
    End Enum
    ''' <summary>
    ''' Written only by the type selection handler, and it stays at BJTVoltageFeedback (value 0)
    ''' until then; the Load handler forces a selection so it matches the combo box before the first
    ''' calculation.
    ''' </summary>
    Dim bias As whichBias
    ''' <summary>
    ''' The same text boxes serve every topology and are only relabelled, so VcTextBox holds Vd and
    ''' VbbTextBox holds Vgg for the FET types. Text that matches no case leaves the picture, help
    ''' text and bias unchanged.
    ''' </summary>
    Private Sub TypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TypeComboBox.SelectedIndexChanged
        Try
            Dim r As String
            r = ""
            Dim t As String = TypeComboBox.Text
            ' Option Compare Text makes these string cases match without regard to letter case, so
            ' "n-fet" selects the n-FET branch.
            Select Case t
                Case "BJT Voltage Feedback"
                    PictureBox1.Image = Frmmain.BJT_Voltage_feedback
                    r = "Vcc = 9V, Vbe = 0.7V, Vc = 4.5V with a W = 1.5mm, L = 2.0 mm resistor between drain and collector. Ic = 10mA with hfe of 50 when the bias is configured in a microstrip."
                    RichTextBox2.Text = r
                    bias = whichBias.BJTVoltageFeedback
                    hfeTextBox.Enabled = True
                    VbeTextBox.Enabled = True
                    VcLabel.Text = "Vc (V)"
                    VcTextBox.Enabled = True
                    IcLabel.Text = "Ic (mA)"
                    IcTextBox.Enabled = True
                    VbbLabel.Text = "Vbb (V)"
                    VbbTextBox.Enabled = True
                    hfeLabel.Text = "hfe"
                    hfeTextBox.Enabled = True
                    IbbLabel.Text = "Ibb (mA)"
                    IbbTextBox.Enabled = True
                    VbeLabel.Text = "Vbe (V)"
                    VbeTextBox.Enabled = True
                ' Differs from voltage feedback only in disabling Vbb and Ibb, because the
                ' potential divider branch of calculateBias overwrites both with values derived
                ' from Vcc, Vbe, Ic and hfe.
                Case "BJT Potential divider"
                    PictureBox1.Image = Frmmain.BJT_Potential_divider
                    r = "Vcc = 9V, Vbe = 0.7V, Vc = 4.5V with a W = 1.5mm, L = 2.0 mm resistor between drain and collector. Ic = 10mA with hfe of 50 when the bias is configured in a microstrip."
                    RichTextBox2.Text = r
                    bias = whichBias.BJTPotentialDivider
                    hfeTextBox.Enabled = True
                    VbeTextBox.Enabled = True
                    VcLabel.Text = "Vc (V)"
                    VcTextBox.Enabled = True
                    IcLabel.Text = "Ic (mA)"
                    IcTextBox.Enabled = True
                    VbbLabel.Text = "Vbb (V)"
                    VbbTextBox.Enabled = False
                    hfeLabel.Text = "hfe"
                    hfeTextBox.Enabled = True
                    IbbLabel.Text = "Ibb (mA)"
                    IbbTextBox.Enabled = False
                    VbeLabel.Text = "Vbe (V)"
                    VbeTextBox.Enabled = True
                ' hfe is disabled because the FET branch never reads it. The box labelled Ig still
                ' feeds Ibb, which calculateBias uses as the divisor of Id under the square root.
                Case "n-FET"
                    PictureBox1.Image = Frmmain.NChannelFetImage
                    r = "Vcc = 9 V, Ic = 10mA, the bias is configured for n-FET in a microstrip. "
                    r &= "Select W = 2, L = 3 and consider every possible bias solution in this order. 1. If Vp(p-FET pinch of voltage) and Idss(drain source current at gate source short circuit) are not negative, then specify the accurate values of Vp and Idss, 2. calculate the IDQ using equation (10-36) and compute the Rs, the first VGSQ value using equation (10-35). if VGSQ negative then continue to third item. 3. If the VGSQ is not negative then calculate the ID using equation (10-35), Rs using equation (10-31), (10-28), and VDSQ using equation (10-34). If any of VGSQ, IDQ, and VDSQ are not negative, then go to step four, if those are most negatives go to step five. Ii. CALCULATE Rd, if Rd is negative, then keep it positive for now. "
                    r &= "4. Calculate RL using equation (10-22), if RL is negative, then skip the next step. 5. Return the warning and finish the calculation."
                    RichTextBox2.Text = r
                    bias = whichBias.n_FET
                    hfeTextBox.Enabled = False
                    VbeTextBox.Enabled = True
                    VcLabel.Text = "Vd (V)"
                    VcTextBox.Enabled = True
                    IcLabel.Text = "Id (mA)"
                    IcTextBox.Enabled = True
                    VbbLabel.Text = "Vgg (V)"
                    VbbTextBox.Enabled = True
                    VbeLabel.Text = "Vgs (V)"
                    VbeTextBox.Enabled = True
                    IbbLabel.Text = "Ig (mA)"
                    IbbTextBox.Enabled = True
                ' Uses the same controls as n-FET. In calculateBias the two differ only in the
                ' sign applied when adjusting Vc by the gate voltage.
                Case "p-FET"
                    PictureBox1.Image = Frmmain.PChannelFetImage
                    r = "Vcc = 9 V, Ic = 10mA, the bias is configured for p-FET in a microstrip. "
                    r &= "Select W = 2, L = 3 and consider every possible bias solution in this order. 1. If Vp(p-FET pinch of voltage) and Idss(drain source current at gate source short circuit) are not negative, then specify the accurate values of Vp and Idss, 2. calculate the IDQ using equation (10-36) and compute the Rs, the first VGSQ value using equation (10-35). if VGSQ negative then continue to third item. 3. If the VGSQ is not negative then calculate the ID using equation (10-35), Rs using equation (10-31), (10-28), and VDSQ using equation (10-34). If any of VGSQ, IDQ, and VDSQ are not negative, then go to step four, if those are most negatives go to step five. Ii. CALCULATE Rd, if Rd is negative, then keep it positive for now. "
                    r &= "4. Calculate RL using equation (10-22), if RL is negative, then skip the next step. 5. Return the warning and finish the calculation."
                    RichTextBox2.Text = r
                    bias = whichBias.p_FET
                    hfeTextBox.Enabled = False
                    VbeTextBox.Enabled = True
                    VcLabel.Text = "Vd (V)"
                    VcTextBox.Enabled = True
                    IcLabel.Text = "Id (mA)"
                    IcTextBox.Enabled = True
                    VbbLabel.Text = "Vgg (V)"
                    VbbTextBox.Enabled = True
                    VbeLabel.Text = "Vgs (V)"
                    VbeTextBox.Enabled = True
                    IbbLabel.Text = "Ig (mA)"
                    IbbTextBox.Enabled = True
                ' Vbe is disabled because the MOSFET branch does not read it. The box relabelled
                ' gm is still parsed as Ibb in mA and divided into the gate voltage to get R2.
                Case "MOSFET"
                    PictureBox1.Image = Frmmain.MOSFET
                    r = "Select W = 2, L = 3. 1. If Vt(voltage threshold) and kn (Beta) are positive then specify their value. 2. Calculate Rd, if it is negative then skip the next step. "
                    r &= "3. Calculate RL, if it is negative then skip the next step. 4. Return the warning and finish the calculation."
                    RichTextBox2.Text = r
                    bias = whichBias.MOSFET
                    hfeTextBox.Enabled = False
                    VbeTextBox.Enabled = False
                    VcLabel.Text = "Vd (V)"
                    VcTextBox.Enabled = True
                    IcLabel.Text = "Id (mA)"
                    IcTextBox.Enabled = True
                    VbbLabel.Text = "Vgg (V)"
                    VbbTextBox.Enabled = True
                    IbbLabel.Text = "gm"
                    IbbTextBox.Enabled = True
            End Select


        Catch ex As Exception
            ' Exceptions raised while switching topology are shown in a message box and do not
            ' propagate out of the event handler.
            ChartUtilities.ShowErrorMessage("Bias Calculator", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passing False computes and displays the part strings without adding anything to the parts
    ''' list.
    ''' </summary>
    Private Sub CalculateButton_Click(sender As Object, e As EventArgs) Handles CalculateButton.Click
        calculateBias(False)
    End Sub
    ''' <summary>
    ''' Reads every input, converts the mA fields to amperes, and runs the branch for the current
    ''' bias. Each branch checks its guards in nested order, and the first failing guard shows a
    ''' message and skips all later steps. In that case result stays empty and RichTextBox1 is
    ''' cleared. When build is True, each displayed part is also passed to buildLumpedPart with the
    ''' same number.
    ''' </summary>
    Private Sub calculateBias(build As Boolean)
        Try
            ' Numbers the parts in the order they are emitted, starting at 1. The same number goes
            ' into the part string and into buildLumpedPart.
            Dim ii As Integer = 1
            Dim width, length, length2 As Single

            width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text)
            length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text)
            length2 = BoardOperations.ParseFloatOrZero(Length2TextBox.Text)

            Dim result As String = ""
            Dim partsValue As FilterCalculator.MantisaExponent
            Dim partsMantissa As Single
            Dim capacitorValueString As String
            Dim descriptionString As String = TextInputTextBox.Text

            Dim Vcc As Single = BoardOperations.ParseFloatOrZero(VccTextBox.Text)
            Dim Vc As Single = BoardOperations.ParseFloatOrZero(VcTextBox.Text)
            ' Currents are typed in mA and scaled to amperes so that the resistances come out in
            ' ohms, for example 10 mA becomes 0.01 A.
            Dim Ic As Single = BoardOperations.ParseFloatOrZero(IcTextBox.Text) / 1000
            Dim Vbb As Single = BoardOperations.ParseFloatOrZero(VbbTextBox.Text)
            Dim Ibb As Single = BoardOperations.ParseFloatOrZero(IbbTextBox.Text) / 1000
            Dim Vbe As Single = BoardOperations.ParseFloatOrZero(VbeTextBox.Text)
            Dim hfe As Single = BoardOperations.ParseFloatOrZero(hfeTextBox.Text)
            ' This value is multiplied later by Frmmain.frequencyRange, so the box holds a number
            ' in the unit shown by FrequencyLabel.
            Dim Frequency As Single = BoardOperations.ParseFloatOrZero(FrequencyTextBox.Text)
            Dim capacitorResistanceRatio As Single = BoardOperations.ParseFloatOrZero(CapacitorResistanceRatioTextBox.Text)

            ' The footprint and typed dimensions go to SetLumpedDimensions. The width and lengths
            ' used afterwards are read back from Frmmain.lumped, not from the text boxes.
            BoardOperations.SetLumpedDimensions(CStr(FootPrintComboBox.SelectedItem), width, length, length2)
            width = Frmmain.lumped.width
            length = Frmmain.lumped.length
            length2 = Frmmain.lumped.length2

            ' Only the locals that the selected branch needs are assigned. Each branch picks which
            ' of them it emits as parts.
            Dim RL As Single
            Dim Rf As Single
            Dim Rc As Single
            Dim Re As Single
            Dim Re2 As Single
            Dim Rbb As Single
            Dim R2 As Single
            Dim Ib As Single
            Dim RBE As Single
            Dim Rd As Single
            Dim Rin As Single
            Dim Capacitor As Single
            Dim capacitorPartString As String
            Select Case bias
                Case whichBias.BJTVoltageFeedback
                    ' Guards the division Ib = Ic / hfe on the next line.
                    If (hfe = 0) Then
                        ChartUtilities.ShowMessage("Hfe = 0")
                    Else
                        ' With the help text values Ic = 10 mA and hfe = 50, Ib = 0.01 / 50 =
                        ' 0.0002 A.
                        Ib = Ic / hfe
                        If (Vbe > Vbb) Then
                            ChartUtilities.ShowMessage("Vbe > Vbb")
                        Else
                            ' Base resistor sized to drop Vbb - Vbe at Ib. For example, Vbb = 1.2
                            ' V and Vbe = 0.7 V give 0.5 / 0.0002 = 2500 ohms.
                            RBE = (Vbb - Vbe) / Ib
                            If (Ibb = 0) Then
                                ChartUtilities.ShowMessage("Iee = 0")
                            ElseIf (Ibb = 0) Then
                                ChartUtilities.ShowMessage("Iee = 0")
                            Else
                                ' Bleed resistor from base to ground carrying Ibb. For example,
                                ' Ibb = 1 mA and Vbb = 1.2 V give 1200 ohms.
                                Rbb = Vbb / Ibb
                                If (Vbb > Vc) Then
                                    ChartUtilities.ShowMessage("Vbb > Vc ")
                                Else
                                    ' The feedback resistor carries both the bleed and base
                                    ' currents from the collector node. For example, (4.5 - 1.2) /
                                    ' 0.0012 = 2750 ohms.
                                    Rf = (Vc - Vbb) / (Ibb + Ib)
                                    If (Vc > Vcc) Then
                                        ChartUtilities.ShowMessage("Vc > Vcc")
                                    Else
                                        ' The supply resistor carries Ic, Ib and Ibb together.
                                        ' With Vcc = 9 V and Vc = 4.5 V, 4.5 / 0.0112 is about
                                        ' 401.8 ohms.
                                        Rd = (Vcc - Vc) / (Ic + Ib + Ibb)
                                        If (Ic = 0) Then
                                            ChartUtilities.ShowMessage("Ic = 0")
                                        Else
                                            ' Resistor Re calculation
                                            Re = 25 / (Ic + Ib)
                                            ' Re = 25 / (Ic + Ib) is about 2451 for the currents
                                            ' above, and scaling by hfe gives about 122549. Rin is
                                            ' the parallel combination of Rbb, RBE + Re2 and
                                            ' Frmmain.CharacteristicImpedance, placed in series
                                            ' with Rf/2. That result is then paralleled with Rf/2
                                            ' plus Rd in parallel with the characteristic
                                            ' impedance.
                                            Re2 = (hfe * Re)
                                            Rin = 1 / (1 / Rbb + 1 / (RBE + Re2) + 1 / Frmmain.CharacteristicImpedance)
                                            Rin = Rf / 2 + Rin
                                            Rin = 1 / (1 / Rin + 1 / (Rf / 2 + 1 / (1 / Rd + 1 / Frmmain.CharacteristicImpedance)))


                                            ' cap calculation
                                            Capacitor = 1 / (2 * Math.PI * Frequency * Frmmain.frequencyRange * capacitorResistanceRatio)
                                            ' Each part follows the same pattern: split the value
                                            ' into mantissa, exponent and prefix letter, format it
                                            ' with GetPartString, and add it to result. Here the
                                            ' order is RBE, Rbb, Rf/2, Rf/2, Rd and the capacitor,
                                            ' numbered 1 to 6.
                                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(RBE)
                                            partsMantissa = partsValue.man
                                            capacitorValueString = (partsValue.prefixLetter)
                                            result = (FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem)) & vbCrLf
                                            ' capacitorPartString serves as scratch text for every
                                            ' part, resistors included.
                                            capacitorPartString = result
                                            ' The final argument, "R" or "C", is stored by
                                            ' buildLumpedPart as the part's RCL type.
                                            If build Then buildLumpedPart(partsValue, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem, ii, "R")
                                            ii += 1
                                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Rbb)
                                            partsMantissa = partsValue.man
                                            capacitorValueString = (partsValue.prefixLetter)
                                            capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                            result = result & capacitorPartString
                                            If build Then buildLumpedPart(partsValue, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem, ii, "R")
                                            ii += 1
                                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Rf / 2)
                                            partsMantissa = partsValue.man
                                            capacitorValueString = (partsValue.prefixLetter)
                                            capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                            result = result & capacitorPartString
                                            If build Then buildLumpedPart(partsValue, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem, ii, "R")
                                            ii += 1
                                            ' Reuses the mantissa and prefix of Rf/2 from the
                                            ' previous part, so the feedback resistor appears as
                                            ' two equal halves numbered 3 and 4.
                                            capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                            result = result & capacitorPartString
                                            If build Then buildLumpedPart(partsValue, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem, ii, "R")
                                            ii += 1
                                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Rd)
                                            partsMantissa = partsValue.man
                                            capacitorValueString = (partsValue.prefixLetter)
                                            capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                            result = result & capacitorPartString
                                            If build Then buildLumpedPart(partsValue, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem, ii, "R")
                                            ii += 1

                                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Capacitor)
                                            partsMantissa = partsValue.man
                                            capacitorValueString = (partsValue.prefixLetter)
                                            capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "C", True, descriptionString & "Capacitor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                            result = result & capacitorPartString
                                            If build Then buildLumpedPart(partsValue, descriptionString & "Capacitor" & FootPrintComboBox.SelectedItem, ii, "C")
                                            ii += 1

                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If

                ' Rc is a tenth of Vcc and is used as a voltage here. With Vcc = 9 V and Ic = 10
                ' mA it gives 0.9 V, and RL = 0.9 / 0.01 = 90 ohms.
                Case whichBias.BJTPotentialDivider
                    Rc = 0.1 * Vcc
                    If (Ic = 0) Then
                        ChartUtilities.ShowMessage("Ic = 0")
                    Else
                        RL = Rc / Ic
                        If (Vc > Vcc) Then
                            ChartUtilities.ShowMessage("Vc > Vcc")
                        Else
                            ' For example, (9 - 4.5) / 0.01 = 450 ohms.
                            Rd = (Vcc - Vc) / Ic
                            If (hfe = 0) Then
                                ChartUtilities.ShowMessage("Hfe = 0")
                            Else
                                Ib = Ic / hfe
                                ' Vbb and Ibb are derived here and replace whatever the disabled
                                ' boxes hold. The base sits Vbe above Rc, giving 0.9 + 0.7 = 1.6
                                ' V, and the divider current is ten times Ib, giving 0.002 A.
                                Vbb = Rc + Vbe
                                Ibb = 10 * Ib
                                If (Ibb = 0) Then
                                    ChartUtilities.ShowMessage("Iee = 0")
                                Else
                                    ' For example, 1.6 / 0.002 = 800 ohms to ground.
                                    R2 = Vbb / Ibb
                                    If (Vbb > Vcc) Then
                                        ChartUtilities.ShowMessage("Vbb > Vcc")
                                    Else
                                        ' The upper divider resistor carries Ibb plus Ib. For
                                        ' example, (9 - 1.6) / 0.0022 is about 3364 ohms.
                                        Rbb = (Vcc - Vbb) / (Ibb + Ib)

                                        Re = 25 / (Ic + Ib)

                                        Capacitor = 1 / (2 * Math.PI * Frequency * Frmmain.frequencyRange * capacitorResistanceRatio)
                                        ' Emits RL tagged R1, then Rd, Rbb, R2 tagged R3, and the
                                        ' capacitor, numbered 1 to 5.
                                        partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(RL)
                                        partsMantissa = partsValue.man
                                        capacitorValueString = (partsValue.prefixLetter)
                                        result = (FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "ResistorR1" & FootPrintComboBox.SelectedItem)) & vbCrLf
                                        capacitorPartString = result
                                        If build Then buildLumpedPart(partsValue, descriptionString & "ResistorR1" & FootPrintComboBox.SelectedItem, ii, "R")

                                        ii += 1
                                        partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Rd)
                                        partsMantissa = partsValue.man
                                        capacitorValueString = (partsValue.prefixLetter)
                                        capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                        result = result & capacitorPartString
                                        If build Then buildLumpedPart(partsValue, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem, ii, "R")
                                        ii += 1
                                        partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Rbb)
                                        partsMantissa = partsValue.man
                                        capacitorValueString = (partsValue.prefixLetter)
                                        capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                        result = result & capacitorPartString
                                        If build Then buildLumpedPart(partsValue, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem, ii, "R")
                                        ii += 1
                                        partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(R2)
                                        partsMantissa = partsValue.man
                                        capacitorValueString = (partsValue.prefixLetter)
                                        capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "ResistorR3" & FootPrintComboBox.SelectedItem) & vbCrLf
                                        result = result & capacitorPartString
                                        If build Then buildLumpedPart(partsValue, descriptionString & "ResistorR3" & FootPrintComboBox.SelectedItem, ii, "R")
                                        ii += 1
                                        partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Capacitor)
                                        partsMantissa = partsValue.man
                                        capacitorValueString = (partsValue.prefixLetter)
                                        capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "C", True, descriptionString & "Capacitor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                        result = result & capacitorPartString
                                        If build Then buildLumpedPart(partsValue, descriptionString & "Capacitor" & FootPrintComboBox.SelectedItem, ii, "C")
                                    End If
                                End If

                            End If
                        End If
                    End If
                ' Shared by both FET types; only the direction of the Vc adjustment below depends
                ' on bias.
                Case whichBias.n_FET, whichBias.p_FET
                    ' When Ibb is nonzero the gate voltage is recomputed from the Vgs box and the
                    ' current ratio; otherwise the typed Vgg is kept. For example, Vgs = -4, Ic =
                    ' 10 mA and Ibb = 40 mA give -4 × (1 - 0.5) = -2.
                    If (Ibb <> 0) Then

                        Vbb = CSng(Vbe * (1 - Math.Sqrt(Ic / Ibb)))
                    End If

                    If (Ic = 0) Then
                        ChartUtilities.ShowMessage("Ic = 0")
                    Else
                        ' Taking the magnitude keeps RL positive for a negative gate voltage. For
                        ' example, 2 / 0.01 = 200 ohms.
                        RL = Math.Abs(Vbb / Ic)
                        ' n-FET raises the drain voltage by |Vbb| and p-FET lowers it. For
                        ' example, 4.5 + 2 = 6.5 V gives Rd = (9 - 6.5) / 0.01 = 250 ohms.
                        If bias = whichBias.n_FET Then
                            Vc = Vc + Math.Abs(Vbb)
                        Else
                            Vc = Vc - (Math.Abs(Vbb))
                        End If

                        If (Vc > Vcc) Then
                            ChartUtilities.ShowMessage("Vc > Vcc")
                        Else
                            Rd = (Vcc - Vc) / Ic


                            Capacitor = 1 / (2 * Math.PI * Frequency * Frmmain.frequencyRange * capacitorResistanceRatio)
                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(RL)
                            partsMantissa = partsValue.man
                            capacitorValueString = (partsValue.prefixLetter)
                            result = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "ResistorR1" & FootPrintComboBox.SelectedItem) & vbCrLf
                            capacitorPartString = result
                            If build Then buildLumpedPart(partsValue, descriptionString & "ResistorR1" & FootPrintComboBox.SelectedItem, ii, "R")

                            ii += 1
                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Rd)
                            partsMantissa = partsValue.man
                            capacitorValueString = (partsValue.prefixLetter)
                            capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "ResistorR2" & FootPrintComboBox.SelectedItem) & vbCrLf
                            result = result & capacitorPartString
                            If build Then buildLumpedPart(partsValue, descriptionString & "ResistorR2" & FootPrintComboBox.SelectedItem, ii, "R")
                            ii += 1
                            ' The third resistor is the fixed value 1,000,000, whatever the
                            ' inputs.
                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(1000000)
                            partsMantissa = partsValue.man
                            capacitorValueString = partsValue.prefixLetter
                            capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "ResistorR3" & FootPrintComboBox.SelectedItem) & vbCrLf
                            result = result & capacitorPartString
                            If build Then buildLumpedPart(partsValue, descriptionString & "ResistorR3" & FootPrintComboBox.SelectedItem, ii, "R")
                            ii += 1
                            partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Capacitor)
                            partsMantissa = partsValue.man
                            capacitorValueString = partsValue.prefixLetter
                            capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "C", True, descriptionString & "Capacitor" & FootPrintComboBox.SelectedItem) & vbCrLf
                            result = result & capacitorPartString
                            If build Then buildLumpedPart(partsValue, descriptionString & "Capacitor" & FootPrintComboBox.SelectedItem, ii, "C")
                        End If
                    End If

                ' Rc is a tenth of Vcc, as in the potential divider. With Vcc = 9 V and Ic = 10
                ' mA, RL = 90 ohms, and a typed Vgg of 3 V becomes 3.9 V.
                Case whichBias.MOSFET
                    Rc = 0.1 * Vcc
                    If (Ic = 0) Then
                        ChartUtilities.ShowMessage("Ic = 0")
                    Else
                        RL = Rc / Ic
                        Vbb = Vbb + Rc

                        If (Ibb = 0) Then
                            ChartUtilities.ShowMessage("Ibb = 0")
                        Else

                            ' For example, 3.9 V over Ibb = 1 mA gives R2 = 3900 ohms.
                            R2 = Vbb / Ibb
                            If (Vbb > Vc) Then
                                ChartUtilities.ShowMessage("Vbb > Vc ")
                            Else
                                ' Sizes the upper divider so that Rbb and R2 split Vcc to give
                                ' Vbb. For example, 3900 × (9 - 3.9) / 3.9 = 5100 ohms.
                                Rbb = R2 * (Vcc - Vbb) / Vbb

                                ' The drain voltage is raised by Rc as well. For example, 4.5 +
                                ' 0.9 = 5.4 V gives Rd = 3.6 / 0.01 = 360 ohms.
                                Vc = Rc + Vc
                                If (Vc > Vcc) Then
                                    ChartUtilities.ShowMessage("Vc > Vcc")
                                Else
                                    Rd = (Vcc - Vc) / Ic

                                    Capacitor = 1 / (2 * Math.PI * Frequency * Frmmain.frequencyRange * capacitorResistanceRatio)
                                    ' Emits RL tagged R1, Rd tagged R2, Rbb, R2 tagged R3, and the
                                    ' capacitor, numbered 1 to 5.
                                    partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(RL)
                                    partsMantissa = partsValue.man
                                    capacitorValueString = (partsValue.prefixLetter)
                                    result = (FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "ResistorR1" & FootPrintComboBox.SelectedItem)) & vbCrLf
                                    capacitorPartString = result
                                    If build Then buildLumpedPart(partsValue, descriptionString & "ResistorR1" & FootPrintComboBox.SelectedItem, ii, "R")
                                    ii += 1
                                    partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Rd)
                                    partsMantissa = partsValue.man
                                    capacitorValueString = (partsValue.prefixLetter)
                                    capacitorPartString = (FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "ResistorR2" & FootPrintComboBox.SelectedItem)) & vbCrLf
                                    result = result & capacitorPartString
                                    If build Then buildLumpedPart(partsValue, descriptionString & "ResistorR2" & FootPrintComboBox.SelectedItem, ii, "R")
                                    ii += 1
                                    partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Rbb)
                                    partsMantissa = partsValue.man
                                    capacitorValueString = (partsValue.prefixLetter)
                                    capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                    result = result & capacitorPartString
                                    If build Then buildLumpedPart(partsValue, descriptionString & "Resistor" & FootPrintComboBox.SelectedItem, ii, "R")
                                    ii += 1
                                    partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(R2)
                                    partsMantissa = partsValue.man
                                    capacitorValueString = (partsValue.prefixLetter)
                                    capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "R", True, descriptionString & "ResistorR3" & FootPrintComboBox.SelectedItem) & vbCrLf
                                    result = result & capacitorPartString
                                    If build Then buildLumpedPart(partsValue, descriptionString & "ResistorR3" & FootPrintComboBox.SelectedItem, ii, "R")
                                    ii += 1
                                    partsValue = FilterCalculator.SeparateIntoMantisaAndExponent(Capacitor)
                                    partsMantissa = partsValue.man
                                    capacitorValueString = (partsValue.prefixLetter)
                                    capacitorPartString = FilterCalculator.GetPartString(ii, 0, partsMantissa, width, length, 0, capacitorValueString, "C", True, descriptionString & "Capacitor" & FootPrintComboBox.SelectedItem) & vbCrLf
                                    result = result & capacitorPartString
                                    If build Then buildLumpedPart(partsValue, descriptionString & "Capacitor" & FootPrintComboBox.SelectedItem, ii, "C")
                                End If
                            End If
                        End If
                    End If
            End Select
            ' Assigned after the Select, so a run stopped by a guard replaces earlier output with
            ' empty text.
            RichTextBox1.Text = result
        Catch ex As Exception
            ' Any exception during the calculation or part building is reported here, and
            ' RichTextBox1 then keeps its previous text.
            ChartUtilities.ShowErrorMessage("Bias Calculator", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the current parts form and runs calculateBias(True) so that each part goes through
    ''' buildLumpedPart. If the form is missing or disposed, a new partsForm is created, and it is
    ''' then shown and brought to the front.
    ''' </summary>
    Private Sub SendButton_Click(sender As Object, e As EventArgs) Handles SendButton.Click
        Frmmain.partsFrm.Close()
        calculateBias(True)
        If IsNothing(Frmmain.partsFrm) OrElse Frmmain.partsFrm.IsDisposed Then
            Frmmain.partsFrm = New partsForm
        End If
        Frmmain.partsFrm.Show()
        Frmmain.partsFrm.Activate()
        Frmmain.partsFrm.BringToFront()
    End Sub
    ''' <summary>
    ''' Copies the dimension boxes and footprint into Frmmain.lumped, overwriting what
    ''' SetLumpedDimensions stored during the calculation. It then builds a partObjectClass from
    ''' Frmmain.microStripLine, fills in dimensions, mantissa, exponent, prefix letter, the R or C
    ''' type and the description, and hands it to DoStringOffsets and AddPartsToListBoxes.
    ''' </summary>
    Private Sub buildLumpedPart(parts As FilterCalculator.MantisaExponent, part As String, ii As Integer, ByRef result As String)
        Frmmain.lumped.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text)
        Frmmain.lumped.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text)
        Frmmain.lumped.length2 = BoardOperations.ParseFloatOrZero(Length2TextBox.Text)
        Frmmain.lumped.footPrint = FootPrintComboBox.Text

        Dim AllPartsList As New partObjectClass
        BoardOperations.SetMicrostripPart(AllPartsList, Frmmain.microStripLine)
        ' Dividing by 1000 undoes the ×1000 applied when the footprint handler fills the boxes, so
        ' a box showing 2 becomes 0.002.
        AllPartsList.part.width = Frmmain.lumped.width / 1000
        AllPartsList.part.length = Frmmain.lumped.length / 1000
        AllPartsList.part.length2 = Frmmain.lumped.length2 / 1000
        AllPartsList.part.footPrint = Frmmain.lumped.footPrint
        AllPartsList.part.partType = Frmmain.Lumpedd
        AllPartsList.part.Value = parts.man
        AllPartsList.part.prefix = parts.exp
        AllPartsList.part.prefixLetter = parts.prefixLetter
        AllPartsList.part.RCL = result
        AllPartsList.part.descriptionString = part
        Frmmain.partsFrm.DoStringOffsets(AllPartsList.part, AllPartsList.part.RCL)
        FilterCalculator.AddPartsToListBoxes(AllPartsList, 0, True, part)
    End Sub
    ''' <summary>
    ''' Setting index 1 and then 0 makes SelectedIndexChanged fire for index 0 even if the combo box
    ''' already starts there, so bias, the labels and the picture are set up on load.
    ''' </summary>
    Private Sub FrmBias_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TypeComboBox.SelectedIndex = 1
        TypeComboBox.SelectedIndex = 0
        FrequencyLabel.Text = "Frequency (" & Frmmain.frequencyRangeString

    End Sub

    ''' <summary>
    ''' SetLumpedDimensions receives the footprint item with starting values 2, 3 and 0. The boxes
    ''' are then filled from Frmmain.lumped scaled by 1000, so a stored width of 0.002 shows as 2.
    ''' </summary>
    Private Sub FootPrintComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FootPrintComboBox.SelectedIndexChanged
        Dim partWidth As Single = 2
        Dim partLength As Single = 3
        Dim partLength2 As Single = 0
        BoardOperations.SetLumpedDimensions(CStr(FootPrintComboBox.SelectedItem), partWidth, partLength, partLength2)
        WidthTextBox.Text = CDbl(CStr(Frmmain.lumped.width)) * 1000
        LengthTextBox.Text = CDbl(CStr(Frmmain.lumped.length)) * 1000
        Length2TextBox.Text = CDbl(CStr(Frmmain.lumped.length2)) * 1000
    End Sub

End Class
End Namespace

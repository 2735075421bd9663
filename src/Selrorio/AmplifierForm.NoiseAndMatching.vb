' Event handlers for an amplifier design form: showing a noise circle, choosing rectangular or
' polar number display, adding a lumped part built from the impedance text box, and computing
' conjugate source and load reflection coefficients from S-parameters. The calculation handlers
' parse complex values from text boxes with GetComplexNumberFromStringRe_Im and combine them with
' ComplexMult, ComplexSub, ComplexDiv and ComplexAdd. Each reflection coefficient is turned into a
' normalized impedance by ComplexGammaToImpedance and then scaled to ohms by
' Frmmain.CharacteristicImpedance. Shared state lives on Frmmain (NoiseCircleFlag, parts, the
' parts list boxes), and SmithPictureBox.Refresh is called after the flag changes so the chart is
' redrawn.
Imports PartLayout

Namespace Selrorio
Partial Public Class AmplifierForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members take the default values 0 to 12 in declaration order, so inserting or reordering
    ''' members changes their numbers.
    ''' </summary>
    Public Enum Display
        Determinant
        RollettFactor
        StabilityB1
        MAG
        OutputStabilityC2
        StabilityB2
        GammaL
        GammaS
        S11
        S12
        S21
        S22
        InputStabilityC1

    End Enum


    Private Sub NoiseCircleOnClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateNoiseCircleButton.Click
        Try
            Frmmain.NoiseCircleFlag = True
            NoiseCircleToolStripMenuItem.Checked = True
            ' This runs before GammaOptTextBox is read and before the chart is refreshed.
            Call CalculateLowNoiseCenterAndRadius()

            Dim gamma As ComplexNumber

            Dim string1 = GammaOptTextBox.Text
            gamma = GetComplexNumberFromStringRe_Im(string1)

            ' The optimum-noise reflection coefficient becomes a normalized impedance; the next
            ' two lines scale it to ohms, e.g. normalized 0.8+j0.2 with a characteristic impedance
            ' of 50 gives 40+j10.
            gamma = ComplexGammaToImpedance(gamma)

            gamma.re = gamma.re * Frmmain.CharacteristicImpedance
            gamma.im = gamma.im * Frmmain.CharacteristicImpedance

            ' The gain text box and its label are reused to show the minimum-noise impedance, and
            ' double-clicking that box runs AddLumpedPartClick on this text.
            SpecificGainTextBox.Text = ComplexToString(gamma, True, False)
            SpecificGainLabel.Text = "Z NFmin"
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(My.Resources.strLowNoiseFigure, ex)
        End Try
    End Sub

    Private Sub ToggleNoiseCircleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoiseCircleToolStripMenuItem.Click
        Try
            ' The menu check mark is set from the new flag value so it matches what the chart
            ' draws.
            Frmmain.NoiseCircleFlag = Not Frmmain.NoiseCircleFlag
            If Frmmain.NoiseCircleFlag Then
                NoiseCircleToolStripMenuItem.Checked = True
            Else
                NoiseCircleToolStripMenuItem.Checked = False
            End If
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(My.Resources.strNoiseCircle, ex)
        End Try
    End Sub

    Private Sub ViewRealImaginaryClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewRealImaginaryToolStripMenuItem.Click
        ' The two view items are kept mutually exclusive; nothing is refreshed here.
        realImaginaryFlag = True
        ViewRealImaginaryToolStripMenuItem.Checked = True
        ViewPolarAngleToolStripMenuItem.Checked = False

    End Sub

    Private Sub ViewPolarAngleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewPolarAngleToolStripMenuItem.Click
        realImaginaryFlag = False
        ViewRealImaginaryToolStripMenuItem.Checked = False
        ViewPolarAngleToolStripMenuItem.Checked = True
    End Sub


    Private Sub AddLumpedPartClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpecificGainTextBox.MouseDoubleClick

        Try

            Dim partOBJ As New partObjectClass
            BoardOperations.SetMicrostripPart(partOBJ, Frmmain.microStripLine)
            ' doLumped is given the text box contents and returns True on error, in which case
            ' nothing is added to any list.
            Dim lumpedError As Boolean = Frmmain.partsFrm.doLumped(SpecificGainTextBox.Text, True)
            If lumpedError Then Exit Sub
            Frmmain.lumped.width = 2000 / 1000.0
            Frmmain.lumped.length = 3000 / 1000.0
            With partOBJ.part
                .width = CSng(Frmmain.lumped.width / 1000.0!)
                .length = CSng(Frmmain.lumped.length / 1000.0!)
                .Value = Frmmain.lumped.value
                .valueImaginary = Frmmain.lumped.valueImaginary
                .partType = Frmmain.Lumpedd
                .RCL = Frmmain.lumped.RCL
            End With
            Dim lvi As String
            Dim cplxnumber As String = ComplexNumbersModule.ReturnComplexString(partOBJ)
            ' List entry format: number, type number, the complex value in parentheses, then width
            ' and length.
            lvi = CStr(Frmmain.pNumber) & " " & CStr(Frmmain.currentpartObject.part.partTypeNumber) & _
                " (" & cplxnumber & ") " & _
                " Wid:" & CStr(partOBJ.part.width * 1000) & _
                " Len:" & CStr(partOBJ.part.length * 1000)

            ' Offsets are set on the part before it is added to Frmmain.parts.
            Frmmain.partsFrm.DoStringOffsets(partOBJ.part, partOBJ.part.RCL)
            Frmmain.parts.Add(partOBJ)

            ' The same string goes into both list boxes, so their entries line up with
            ' Frmmain.parts.
            Dim item1 As Integer = Frmmain.partsListBox.Items.Add(lvi)
            Frmmain.partsFrm.partsListBox.Items.Add(lvi)

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(My.Resources.strRCLComponent, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Computes Γin = S11 + S12·S21·ΓL / (1 − S22·ΓL) from the text boxes and shows its conjugate
    ''' as ΓS. It then shows ΓS as Zin and the entered ΓL as Zout, both in ohms.
    ''' </summary>
    Private Sub ComputeSourceGamma(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalaculateConjGammaSToolStripMenuItem.Click
        Dim s21Complex As ComplexNumber
        Dim s12Complex As ComplexNumber
        Dim complexOne As ComplexNumber
        ' complexOne is the constant 1 + j0 in the 1 − S22·ΓL term. It must be set before ComplexSub
        ' uses it.
        complexOne.re = 1
        complexOne.im = 0
        Dim gammaSComplex As ComplexNumber
        Dim gammaLComplex As ComplexNumber
        Dim gammaS1 As ComplexNumber
        Dim tempDelta As ComplexNumber
        Dim zInComplex As ComplexNumber
        Dim string1 = S11TextBox.Text
        Dim s11Complex As ComplexNumber = GetComplexNumberFromStringRe_Im(string1)

        string1 = S21TextBox.Text
        s21Complex = GetComplexNumberFromStringRe_Im(string1)

        string1 = S12TextBox.Text
        s12Complex = GetComplexNumberFromStringRe_Im(string1)

        string1 = S22TextBox.Text : Dim s22Complex As ComplexNumber = GetComplexNumberFromStringRe_Im(string1)
        string1 = GammaLTextBox.Text : gammaLComplex = GetComplexNumberFromStringRe_Im(string1)

        'Get GammaSConj from SSC
        gammaS1 = ComplexMult(s12Complex, s21Complex)
        gammaS1 = ComplexMult(gammaS1, gammaLComplex)
        tempDelta = ComplexMult(s22Complex, gammaLComplex)
        tempDelta = ComplexSub(complexOne, tempDelta)
        gammaS1 = ComplexDiv(gammaS1, tempDelta)
        gammaSComplex = ComplexAdd(s11Complex, gammaS1)
        ' Negating only the imaginary part gives the complex conjugate, e.g. Γin 0.3+j0.4 becomes
        ' ΓS 0.3−j0.4.
        gammaSComplex.im = -gammaSComplex.im
        GammaSText(gammaSComplex)
        zInComplex = ComplexGammaToImpedance(gammaSComplex)
        zInComplex.re = zInComplex.re * Frmmain.CharacteristicImpedance
        zInComplex.im = zInComplex.im * Frmmain.CharacteristicImpedance

        ZinText(zInComplex)
        ' gammaLComplex is overwritten here and holds an impedance in ohms from this point on, not
        ' a reflection coefficient.
        gammaLComplex = ComplexGammaToImpedance(gammaLComplex)
        gammaLComplex.re = gammaLComplex.re * Frmmain.CharacteristicImpedance
        gammaLComplex.im = gammaLComplex.im * Frmmain.CharacteristicImpedance

        ZoutText(gammaLComplex)
    End Sub

    ''' <summary>
    ''' This mirrors ComputeSourceGamma for the output side. It computes Γout = S22 + S12·S21·ΓS /
    ''' (1 − S11·ΓS), shows its conjugate as ΓL and as Zout, and shows the entered ΓS as Zin.
    ''' </summary>
    Private Sub ComputeLoadGamma(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateConjGammaLToolStripMenuItem.Click
        Dim s11Complex As ComplexNumber
        Dim s21Complex As ComplexNumber
        Dim s12Complex As ComplexNumber
        Dim complexOne As ComplexNumber
        complexOne.re = 1
        complexOne.im = 0
        Dim gammaSComplex As ComplexNumber
        Dim gammaLComplex As ComplexNumber
        Dim tempDelta As ComplexNumber
        Dim denominator As ComplexNumber
        Dim zOutComplex As ComplexNumber
        Dim string1 = S11TextBox.Text
        s11Complex = GetComplexNumberFromStringRe_Im(string1)

        string1 = S21TextBox.Text
        s21Complex = GetComplexNumberFromStringRe_Im(string1)

        string1 = S12TextBox.Text
        s12Complex = GetComplexNumberFromStringRe_Im(string1)

        string1 = S22TextBox.Text : Dim s22Complex As ComplexNumber = GetComplexNumberFromStringRe_Im(string1)
        string1 = GammaSTextBox.Text : gammaSComplex = GetComplexNumberFromStringRe_Im(string1)

        tempDelta = ComplexMult(s12Complex, s21Complex)
        tempDelta = ComplexMult(tempDelta, gammaSComplex)
        denominator = ComplexMult(s11Complex, gammaSComplex)
        denominator = ComplexSub(complexOne, denominator)
        tempDelta = ComplexDiv(tempDelta, denominator)
        gammaLComplex = ComplexAdd(s22Complex, tempDelta)
        ' The conjugate of Γout is the load reflection coefficient that gives a conjugate match at
        ' the output.
        gammaLComplex.im = -gammaLComplex.im
        GammaLText(gammaLComplex)
        zOutComplex = ComplexGammaToImpedance(gammaLComplex)
        zOutComplex.re = zOutComplex.re * Frmmain.CharacteristicImpedance
        zOutComplex.im = zOutComplex.im * Frmmain.CharacteristicImpedance
        ZoutText(zOutComplex)

        ' gammaSComplex is reused to hold the source impedance in ohms after its reflection value
        ' has been used above.
        gammaSComplex = ComplexGammaToImpedance(gammaSComplex)
        gammaSComplex.re = gammaSComplex.re * Frmmain.CharacteristicImpedance
        gammaSComplex.im = gammaSComplex.im * Frmmain.CharacteristicImpedance
        ZinText(gammaSComplex)

    End Sub

End Class
End Namespace

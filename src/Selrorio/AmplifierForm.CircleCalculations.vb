' Handles the amplifier design side of the form. It reads the four S-parameters typed into text
' boxes and computes stability figures, the matching source and load reflections and impedances, a
' constant specific-gain circle, both stability circles, a noise circle and a source gain circle.
' Results are stored in form fields (ro, po, the stability circle centers and radii, Cf, Rf, Cs,
' Rs) rather than returned. The menu and button handlers set display flags and call Refresh so the
' charts are redrawn. SpecificGainInputOutputCircles has to run before
' GetCircleLineInterceptPoints, which reads ro and po to intersect a line through the mouse
' position with the gain circle.
Imports PartLayout

Namespace Selrorio
Partial Public Class AmplifierForm
    Inherits System.Windows.Forms.Form

    Private Sub ToggleSpecificGainClick(ByVal sender As Object, ByVal e As EventArgs) Handles SpecificGainToolStripMenuItem.Click
        Try
            ' The toggle flips the flag and keeps the menu check mark equal to it. It does not
            ' recompute any circle, so showing the layer reuses whatever the last calculation
            ' stored.
            specificGainFlag = Not specificGainFlag

            If (specificGainFlag) Then
                SpecificGainToolStripMenuItem.Checked = True
            Else
                SpecificGainToolStripMenuItem.Checked = False
            End If

            ' Refresh repaints the chart at once so the changed flag shows without waiting for
            ' another redraw.
            SmithPictureBox.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7824), ex)
        End Try

    End Sub

    ''' <summary>
    ''' This works the same way as the specific gain toggle, but for the input stability circle; the
    ''' circle values are not recalculated here.
    ''' </summary>
    Private Sub ToggleInputStabilityCircleClick(ByVal sender As Object, ByVal e As EventArgs) Handles InputStabilityCircleToolStripMenuItem.Click
        Try
            inputStabilityCircleFlag = Not inputStabilityCircleFlag

            If (inputStabilityCircleFlag) Then
                InputStabilityCircleToolStripMenuItem.Checked = True
            Else
                InputStabilityCircleToolStripMenuItem.Checked = False
            End If

            SmithPictureBox.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7833), ex)
        End Try

    End Sub

    ''' <summary>
    ''' This works the same way as the specific gain toggle, but for the output stability circle.
    ''' </summary>
    Private Sub ToggleOutputStabilityCircleClick(ByVal sender As Object, ByVal e As EventArgs) Handles OutputStabilityCircleToolStripMenuItem.Click
        Try
            outputStabilityCircleFlag = Not outputStabilityCircleFlag

            If (outputStabilityCircleFlag) Then
                OutputStabilityCircleToolStripMenuItem.Checked = True
            Else
                OutputStabilityCircleToolStripMenuItem.Checked = False
            End If

            SmithPictureBox.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7842), ex)
        End Try

    End Sub

    'Calculates the Input and Output stability circles.
    Public Sub SpecificGainInputOutputCircles()

        Try
            ' The names do not match the contents: s12_s21Complex receives S21, tempComplex
            ' receives S12, and cFComplex ends up holding conj(C2), which is reused as the output
            ' circle center numerator.
            Dim s11Complex, s12_s21Complex, s22Complex, DsComplex, rOComplex, cSComplex, cLComplex, cFComplex, cL0Complex, tempComplex As New ComplexNumber
            Dim k As Single
            Dim g As Single
            Dim Mag_DsComplex As Single
            Dim gMag As Single

            Dim targetG As Single
            Dim f As Single = BoardOperations.ParseFloatOrZero(FrequencyTextBox.Text)
            Dim startFrequency As Single = frequencyRange
            Dim leftString As String

            leftString = S11TextBox.Text

            ' A box whose Text is Nothing leaves that parameter as a fresh ComplexNumber.
            If Not IsNothing(leftString) Then
                s11Complex = GetComplexNumberFromStringRe_Im(leftString)
            End If

            leftString = S21TextBox.Text

            If Not IsNothing(leftString) Then
                s12_s21Complex = GetComplexNumberFromStringRe_Im(leftString)
            End If

            leftString = S12TextBox.Text

            If Not IsNothing(leftString) Then
                tempComplex = GetComplexNumberFromStringRe_Im(leftString)
            End If

            leftString = S22TextBox.Text

            If Not IsNothing(leftString) Then
                s22Complex = GetComplexNumberFromStringRe_Im(leftString)
            End If


            targetG = BoardOperations.ParseFloatOrZero(SpecificGainTextBox.Text)
            ' The target gain is entered in dB and becomes a power ratio, e.g. 10 dB gives 10 and
            ' 3 dB gives about 2.
            targetG = 10 ^ (targetG / 10)

            ' S21 and S12 are passed in the same order that CalculateParameters uses for
            ' CalculateDs and CalculateK.
            DsComplex = CalculateDs(s11Complex, s12_s21Complex, tempComplex, s22Complex)
            k = CalculateK(DsComplex, s11Complex, s12_s21Complex, tempComplex, s22Complex)
            ' This is |S22|² − |Ds|², the gain circle denominator term; it equals the g recomputed
            ' later for the output stability circle.
            Mag_DsComplex = Math.Pow(ComplexMag(s22Complex), 2) - Math.Pow(ComplexMag(DsComplex), 2)

            ' S11 is conjugated in place for the product below and flipped back before the input
            ' circle, so the two sign flips must stay paired.
            s11Complex.im = -s11Complex.im

            cFComplex = ComplexMult(DsComplex, s11Complex)

            ' cF = S22 − Ds·conj(S11), i.e. C2.
            cFComplex = ComplexSub(s22Complex, cFComplex)

            ' The gain is normalised by |S21|², e.g. 10 with |S21| = 2 gives 2.5.
            targetG = targetG / Math.Pow(ComplexMag(s12_s21Complex), 2)

            cFComplex.im = -cFComplex.im

            cL0Complex.re = targetG * cFComplex.re
            cL0Complex.im = targetG * cFComplex.im

            ' This is the real denominator 1 + g·(|S22|² − |Ds|²). Dividing g·conj(C2) by it gives
            ' ro, the gain circle center in the reflection plane.
            cSComplex.re = 1 + targetG * Mag_DsComplex
            cSComplex.im = 0

            rOComplex = ComplexDiv(cL0Complex, cSComplex) 'cL0Complex/cSComplex
            ro = rOComplex 'Assign to global variable in Frmmain.vb

            gMag = ComplexMag(ComplexMult(tempComplex, s12_s21Complex))

            ' Radius po = sqrt(1 − 2K·|S12S21|·g + |S12S21|²·g²) / (1 + g·(|S22|² − |Ds|²)). A
            ' negative radicand makes Math.Sqrt return NaN rather than throw.
            po = Math.Sqrt(1 - 2 * k * gMag * targetG + (gMag ^ 2) * targetG ^ 2) / cSComplex.re

            ' S22 is conjugated for C1, and S11 is restored to its entered value.
            s22Complex.im = -s22Complex.im
            s11Complex.im = -s11Complex.im

            ' This gives conj(C1), with C1 = S11 − Ds·conj(S22).
            cLComplex = ComplexSub(s11Complex, ComplexMult(DsComplex, s22Complex))
            cLComplex.im = -cLComplex.im

            g = (Math.Pow(ComplexMag(s11Complex), 2) - Math.Pow(ComplexMag(DsComplex), 2))

            ' Center = conj(C1)/(|S11|² − |Ds|²). Single division by a zero g yields infinity or
            ' NaN, not an exception, so the catch block never sees that case.
            inputStabilityCircleCenter.re = cLComplex.re / g
            inputStabilityCircleCenter.im = cLComplex.im / g

            cLComplex = ComplexMult(tempComplex, s12_s21Complex)

            cLComplex.re = cLComplex.re / g
            cLComplex.im = cLComplex.im / g

            ' Radius = |S12·S21| / ||S11|² − |Ds|²|. Taking the magnitude after dividing both
            ' parts by g removes the sign of g.
            inputStabilityCircleRadius = ComplexMag(cLComplex)

            ' S22 is restored so the output denominator uses its entered value. cFComplex already
            ' holds conj(C2) from above.
            s22Complex.im = -s22Complex.im

            g = (Math.Pow(ComplexMag(s22Complex), 2) - Math.Pow(ComplexMag(DsComplex), 2))

            outputStabilityCircleCenter.re = cFComplex.re / g
            outputStabilityCircleCenter.im = cFComplex.im / g

            cLComplex = ComplexMult(tempComplex, s12_s21Complex)

            cLComplex.re = cLComplex.re / g
            cLComplex.im = cLComplex.im / g

            outputStabilityCircleRadius = ComplexMag(cLComplex)

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7851), ex)
        End Try

    End Sub

    Private Sub ShowInputStabilityCircleClick(ByVal sender As Object, ByVal e As EventArgs) Handles InputStabilityCircleButton.Click
        Try
            ' Unlike the menu toggle, the button always turns the circle on and recomputes the
            ' circles from the current text boxes before repainting.
            inputStabilityCircleFlag = True
            InputStabilityCircleToolStripMenuItem.Checked = True
            SpecificGainInputOutputCircles()
            InputStabilityCircleToolStripMenuItem.Checked = True
            SmithPictureBox.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7860), ex)

        End Try

    End Sub

    Private Sub ShowOutputStabilityCircleClick(ByVal sender As Object, ByVal e As EventArgs) Handles OutputStabilityCircleButton.Click
        Try
            ' This works the same way as the input button, but for the output stability circle.
            outputStabilityCircleFlag = True
            OutputStabilityCircleToolStripMenuItem.Checked = True
            SpecificGainInputOutputCircles()
            OutputStabilityCircleToolStripMenuItem.Checked = True
            SmithPictureBox.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7869), ex)

        End Try

    End Sub

    'Returns the line - circle interception coordinates in x-y format which are in the first or in the forth quadrant. 
    'These are the coordinates of the point defining the Rs and the correspondent Gs creating the Gp constant gain circle.
    Public Function GetCircleLineInterceptPoints(ByRef e As MouseEventArgs) As PointF

        Dim pointB As PointF
        Dim pointA As PointF
        Dim point As PointF
        Dim centerX As Single
        Dim centerY As Single
        Dim radius As Single
        Dim centerD As Single
        Dim m, c As Single
        Dim B, determinantSqrt As Single
        Dim Z0Complex As New ComplexNumber

        ' Gamma coordinates are shifted by +1 in x and mirrored in y (1 − im) so the chart center
        ' lands at (1, 1). The mouse point is moved the same way, and both intersections are
        ' shifted back at the end.
        centerX = 1 + ro.re
        centerY = 1 - ro.im
        radius = po

        ' Half the smaller picture box side is the chart radius in pixels used to scale the mouse
        ' position.
        If SmithPictureBox.Width < SmithPictureBox.Height Then
            centerD = SmithPictureBox.Width / 2
        Else
            centerD = SmithPictureBox.Height / 2
        End If

        'Convert the mouse coordinates
        Z0Complex = ChartUtilities.MouseToComplex(e, centerD)
        Z0Complex = ComplexGammaToImpedance(Z0Complex)


        'Calculate the interception and assing it to pointA
        Z0Complex.im = 1 - Z0Complex.im
        Z0Complex.re = 1 + Z0Complex.re

        ' This is the slope of the line through the circle center and the shifted mouse point. A
        ' vertical line divides by zero, and the resulting infinity is clamped to ±1E20.
        m = (centerY - Z0Complex.im) / (centerX - Z0Complex.re)

        If Double.IsPositiveInfinity(m) Then
            m = 1E+20
        ElseIf Double.IsNegativeInfinity(m) Then
            m = -1E+20
        End If

        ' c makes the line pass through the circle center.
        c = centerY - m * centerX

        globalM = m
        globalC = c
        Dim denom As Single

        ' Substituting y = mx + c into (x − cx)² + (y − cy)² = r² gives (1+m²)x² + 2Bx + cx² + (c
        ' − cy)² − r² = 0. B is half the linear coefficient, so the roots are (−B ± sqrt(B² −
        ' denom·rest))/denom.
        B = (c - centerY) * m - centerX 'Step 1
        denom = Math.Pow(m, 2) + 1 'Step 1
        determinantSqrt = Math.Sqrt(Math.Pow(B, 2) - denom * (Math.Pow(centerX, 2) + Math.Pow(c - centerY, 2) - Math.Pow(radius, 2))) 'Step 2

        ' Because the line runs through the center, the discriminant reduces to (1+m²)·r², so NaN
        ' comes only from a NaN radius or rounding. Zero makes both points collapse onto the
        ' center.
        If Double.IsNaN(determinantSqrt) Then
            determinantSqrt = 0
        End If


        ' The roots are cx ± r/sqrt(1+m²), and pointA takes the larger x. Example: ro = 0, po =
        ' 0.5 and a shifted mouse point at (1.5, 1) give m = 0, c = 1, B = −1, denom = 1 and root
        ' 1.5, so pointA becomes (0.5, 0) after shifting back.
        pointA.X = (-B + determinantSqrt) / denom 'Step 3
        pointA.Y = 1 - (m * pointA.X + c)
        pointA.X = pointA.X - 1

        pointB.X = (-B - determinantSqrt) / denom
        pointB.Y = 1 - (m * pointB.X + c)
        pointB.X = pointB.X - 1

        ' This picks the intersection on the same side of the center as the mouse point and
        ' records which root was used in specificGainCircleInterceptPointSign.
        If Z0Complex.re > centerX Then
            point.X = pointA.X
            point.Y = pointA.Y
            specificGainCircleInterceptPointSign = True
        Else
            point.X = pointB.X
            point.Y = pointB.Y
            specificGainCircleInterceptPointSign = False
        End If

        Return point

    End Function

    'Refreshes the View to show the set Z0 locus (line)
    Private Sub RefreshSmithChart(ByVal sender As Object, ByVal e As EventArgs) Handles SmithPictureBox.Resize
        SmithPictureBox.Refresh()
    End Sub

    Private Sub SyncCartesianPlotSize(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox1.Resize
        ' Keeps cartesianPictureBox the same size as PictureBox1 before repainting.
        cartesianPictureBox.Height = PictureBox1.Height
        cartesianPictureBox.Width = PictureBox1.Width
        PictureBox1.Refresh()
    End Sub

    Private Sub RecalculateParametersClick(ByVal sender As Object, ByVal e As EventArgs) Handles CalculateInputImpButton.Click
        Try
            ' True means the load side is taken from the impedance typed in OutputImpedanceTextBox
            ' rather than derived from B2 and C2.
            CalculateParameters(True)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The method computes and displays Ds, K, B1, C1, MAG, C2 and B2. It then finds the load
    ''' reflection, derives the source reflection from it, and shows both impedances.
    ''' </summary>
    Public Sub CalculateParameters(ByVal inputImpFlag As Boolean)

        Dim s11, s22, s12, s21, Ds, C1, C2, gammaS, zIn, gammaL, zOut As New ComplexNumber
        Dim TempComplex As New ComplexNumber
        Dim K, B1, B2 As Single
        Dim MAG As Single
        Dim rightString As String
        Dim f As Single = BoardOperations.ParseFloatOrZero(FrequencyTextBox.Text)
        Dim startFrequency As Single = frequencyRange

        TempComplex.re = 1   'Real part
        TempComplex.im = 0   'Imag part

        rightString = S11TextBox.Text

        s11 = GetComplexNumberFromStringRe_Im(rightString)

        rightString = S21TextBox.Text

        s21 = GetComplexNumberFromStringRe_Im(rightString)

        rightString = S12TextBox.Text

        s12 = GetComplexNumberFromStringRe_Im(rightString)

        rightString = S22TextBox.Text


        s22 = GetComplexNumberFromStringRe_Im(rightString)


        Ds = CalculateDs(s11, s21, s12, s22)

        DsText(Ds)

        K = CalculateK(Ds, s11, s21, s12, s22)

        KText(K)

        B1 = CalculateB1(Ds, s11, s22)

        B1Text(B1)

        C1 = CalculateC1(Ds, s11, s22)

        C1Text(C1)

        MAG = CalculateMAG(K, B1, s21, s12)

        MAGText(MAG)

        TempComplex.re = s11.re
        TempComplex.im = -s11.im

        ' C2 = S22 − Ds·conj(S11) is built inline, with the conjugate of S11 held in TempComplex.
        C2 = ComplexSub(s22, ComplexMult(Ds, TempComplex))

        C2Text(C2)

        B2 = CalculateB2(Ds, s11, s22)

        B2Text(B2)

        If inputImpFlag = False Then

            gammaL = CalculateGammaL(B2, C2)
            GammaLText(gammaL)

            ' Gamma is converted to a normalized impedance and scaled to ohms, e.g. normalized 1 +
            ' j0.5 with a 50 Ω CharacteristicImpedance gives 50 + j25 Ω.
            zOut = ComplexGammaToImpedance(gammaL)

            zOut.re = zOut.re * CharacteristicImpedance
            zOut.im = zOut.im * CharacteristicImpedance

            ' In microstrip mode (TRLineFlag False) the conjugate of the impedance is displayed.
            If TRLineFlag = False Then
                zOut = ComplexConjugate(zOut)
            End If

            ' The polar display divides back to normalized values, so only the rectangular form
            ' shows ohms.
            If realImaginaryFlag = False Then
                Dim tempImp As New ComplexNumber
                tempImp.re = zOut.re / CharacteristicImpedance
                tempImp.im = zOut.im / CharacteristicImpedance
                OutputImpedanceTextBox.Text = ComplexRectToPolarString(tempImp, False)
            Else
                ZoutText(zOut)
            End If
        Else
            ' The typed load impedance is parsed as real and imaginary ohms, normalized, and
            ' turned into a reflection coefficient, so gammaL is set in both branches before
            ' CalculateGammaS.
            rightString = OutputImpedanceTextBox.Text
            zOut = GetComplexNumberFromStringRe_Im(rightString)
            zOut.re = zOut.re / CharacteristicImpedance
            zOut.im = zOut.im / CharacteristicImpedance
            gammaL = ComplexImpedanceToGamma(zOut)
        End If

        gammaS = CalculateGammaS(gammaL, s11, s21, s12, s22)

        GammaSText(gammaS)

        zIn = ComplexGammaToImpedance(gammaS)

        zIn.re = zIn.re * CharacteristicImpedance
        zIn.im = zIn.im * CharacteristicImpedance

        If TRLineFlag = False Then
            zIn = ComplexConjugate(zIn)
        End If
        If realImaginaryFlag = False Then
            Dim tempImp As New ComplexNumber
            tempImp.re = zIn.re / CharacteristicImpedance
            tempImp.im = zIn.im / CharacteristicImpedance
            InputImpedanceTextBox.Text = ComplexToString(tempImp, realImaginaryFlag, False)
        Else
            ZinText(zIn)
        End If

    End Sub


    Private Sub ShowC2DisplayClick(ByVal sender As Object, ByVal e As EventArgs) Handles C2ToolStripMenuItem.Click
        Try
            ' Selects what PictureBox1 plots. All view menu checks are cleared first so only this
            ' item ends up checked.
            displayData = Display.OutputStabilityC2
            ResetAllMenuItemsInView()
            C2ToolStripMenuItem.Checked = True
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7878), ex)
        End Try
    End Sub

    Private Sub ShowB2DisplayClick(ByVal sender As Object, ByVal e As EventArgs) Handles B2ToolStripMenuItem.Click
        Try
            ' This works the same way as the C2 handler, but selects B2.
            displayData = Display.StabilityB2
            ResetAllMenuItemsInView()
            B2ToolStripMenuItem.Checked = True
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7887), ex)
        End Try

    End Sub

    Private Sub ShowC1DisplayClick(ByVal sender As Object, ByVal e As EventArgs) Handles C1ToolStripMenuItem.Click
        Try
            ' This works the same way as the C2 handler, but selects C1.
            displayData = Display.InputStabilityC1
            ResetAllMenuItemsInView()
            C1ToolStripMenuItem.Checked = True
            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7896), ex)
        End Try
    End Sub

    Private Sub AddInputImpedanceLumpedPart(ByVal sender As Object, ByVal e As MouseEventArgs) Handles InputImpedanceTextBox.MouseDoubleClick
        Try
            Dim tempPart As New partObjectClass
            BoardOperations.SetMicrostripPart(tempPart, MainForm.microStripLine)
            ' A double-click turns the displayed impedance into a lumped part. A True return from
            ' doLumped aborts without adding anything.
            If MainForm.partsFrm.doLumped(InputImpedanceTextBox.Text, realImaginaryFlag) Then Exit Sub
            ' The footprint is fixed at 2 mm by 3 mm on the shared lumped object and stored on the
            ' part in meters. The label multiplies back by 1000 to show millimetres.
            Frmmain.lumped.width = 2 'mm
            Frmmain.lumped.length = 3
            tempPart.part.width = Frmmain.lumped.width / 1000 'convert to meters
            tempPart.part.length = Frmmain.lumped.length / 1000
            tempPart.part.Value = Frmmain.lumped.value
            tempPart.part.valueImaginary = Frmmain.lumped.valueImaginary
            tempPart.part.partType = Lumpedd
            tempPart.part.RCL = Frmmain.lumped.RCL

            Dim addString As String

            Dim valueString As String = ReturnComplexString(tempPart)
            addString = pNumber & ResourceStrings.GetString(7905) & Frmmain.currentpartObject.part.partTypeNumber & ResourceStrings.GetString(7942) & valueString & ResourceStrings.GetString(7947) & tempPart.part.width * 1000 & ResourceStrings.GetString(7950) & tempPart.part.length * 1000 & ResourceStrings.GetString(7957)

            MainForm.partsFrm.DoStringOffsets(tempPart.part, tempPart.part.RCL)

            ' The part is appended to parts and its label to both list boxes in one step, keeping
            ' the three collections in the same order.
            parts.Add(tempPart)
            MainForm.partsListBox.Items.Add(addString)
            MainForm.partsFrm.partsListBox.Items.Add(addString)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7962), ex)
        End Try
    End Sub

    Private Sub AddOutputImpedanceLumpedPart(ByVal sender As Object, ByVal e As MouseEventArgs) Handles OutputImpedanceTextBox.MouseDoubleClick
        Try
            Dim tempPart As New partObjectClass
            BoardOperations.SetMicrostripPart(tempPart, MainForm.microStripLine)
            ' This mirrors the input handler for the output impedance box, differing only in the
            ' label resource.
            If MainForm.partsFrm.doLumped(OutputImpedanceTextBox.Text, realImaginaryFlag) Then Exit Sub
            Frmmain.lumped.width = 2 'mm
            Frmmain.lumped.length = 3
            tempPart.part.width = Frmmain.lumped.width / 1000 'convert to meters
            tempPart.part.length = Frmmain.lumped.length / 1000
            tempPart.part.Value = Frmmain.lumped.value
            tempPart.part.valueImaginary = Frmmain.lumped.valueImaginary
            tempPart.part.partType = Lumpedd
            tempPart.part.RCL = Frmmain.lumped.RCL

            Dim addString As String

            Dim valueString As String = ReturnComplexString(tempPart)
            addString = pNumber & ResourceStrings.GetString(7971) & Frmmain.currentpartObject.part.partTypeNumber & ResourceStrings.GetString(7942) & valueString & ResourceStrings.GetString(7947) & tempPart.part.width * 1000 & ResourceStrings.GetString(7950) & tempPart.part.length * 1000 & ResourceStrings.GetString(7957)
            MainForm.partsFrm.DoStringOffsets(tempPart.part, tempPart.part.RCL)
            parts.Add(tempPart)
            MainForm.partsListBox.Items.Add(addString)
            MainForm.partsFrm.partsListBox.Items.Add(addString)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(8010), ex)
        End Try

    End Sub


    Private Sub SwitchToMicrostripLinesClick(ByVal sender As Object, ByVal e As EventArgs) Handles MicrostripLinesToolStripMenuItem.Click
        ' The two mode menu items are kept mutually exclusive. TRLineFlag only changes whether
        ' CalculateParameters conjugates impedances, so it takes effect at the next calculation.
        TRLineFlag = False
        MicrostripLinesToolStripMenuItem.Checked = True
        LumpedToolStripMenuItem.Checked = False
        MicrostripLinesToolStripStatusLabel.Text = ResourceStrings.GetString(3867)
        InputImpedanceLabel.Text = ResourceStrings.GetString(5786) 'Source and Load
        OutputImpedanceLabel.Text = ResourceStrings.GetString(2264)

    End Sub

    Private Sub SwitchToLumpedClick(ByVal sender As Object, ByVal e As EventArgs) Handles LumpedToolStripMenuItem.Click
        ' Lumped mode sets TRLineFlag True, so CalculateParameters shows impedances without
        ' conjugating them.
        TRLineFlag = True
        MicrostripLinesToolStripMenuItem.Checked = False
        LumpedToolStripMenuItem.Checked = True
        MicrostripLinesToolStripStatusLabel.Text = Lumpedd
        InputImpedanceLabel.Text = ResourceStrings.GetString(7173) 'Source and Load
        OutputImpedanceLabel.Text = ResourceStrings.GetString(7214)

    End Sub

    'Calculates the low noise oscillator circle center and radius and assigns it to Frmmain.
    Public Sub CalculateLowNoiseCenterAndRadius()

        Dim NoiseF1 As New ComplexNumber
        Dim NoiseF2 As New ComplexNumber
        Dim gammaSComplex As New ComplexNumber
        Dim gammaOpt As New ComplexNumber
        Dim TempSingle3, N, Fopt, Fn As Single

        ' Noise circle: N = (F − Fmin)·|1 + Γopt|² / (4·Rn/Z0). The center Γopt/(N+1) goes to Cf,
        ' and the radius sqrt(N(N+1 − |Γopt|²))/(N+1) goes to Rf.
        NoiseF1.re = 1
        NoiseF1.im = 0

        gammaSComplex = GetComplexNumberFromStringRe_Im(S11TextBox.Text)
        gammaOpt = GetComplexNumberFromStringRe_Im(GammaOptTextBox.Text)
        Fopt = BoardOperations.ParseFloatOrZero(FminTextBox.Text)
        Fn = BoardOperations.ParseFloatOrZero(FNoisedBTextBox.Text)
        TempSingle3 = BoardOperations.ParseFloatOrZero(RnTextBox.Text)

        ' Noise figures arrive in dB and are converted to ratios first. When F equals Fmin, N is
        ' 0, which gives a zero-radius circle at Γopt.
        Fn = MathFunctions.DecibelsToRatio(Fn)
        Fopt = MathFunctions.DecibelsToRatio(Fopt)

        NoiseF2 = ComplexAdd(NoiseF1, gammaOpt)
        N = ((Fn - Fopt) * CSng(ComplexMag(NoiseF2) ^ 2)) / (4 * TempSingle3 / CharacteristicImpedance)

        Cf.re = gammaOpt.re / (N + 1)
        Cf.im = gammaOpt.im / (N + 1)

        Rf = (Math.Sqrt(N * (N + 1 - Math.Pow(ComplexMag(gammaOpt), 2)))) / (N + 1)

    End Sub

    ''' <summary>
    ''' Source gain circle for a gain in dB: x = G/Gsmax with Gsmax = 1/(1 − |S11|²), and z = 1 − (1
    ''' − x)|S11|². The center is Cs = x·conj(S11)/z and the radius is Rs = sqrt(1 − x)(1 −
    ''' |S11|²)/z.
    ''' </summary>
    Public Sub CalculateGsGainCircle(ByVal gain As Single)
        Dim rightString As String
        Dim s11 As New ComplexNumber
        Dim x, y, z As Single

        rightString = S11TextBox.Text


        s11 = GetComplexNumberFromStringRe_Im(rightString)

        y = 1 / (1 - Math.Pow(ComplexMag(s11), 2))

        x = MathFunctions.DecibelsToRatio(gain) / y

        z = 1 - (1 - x) * Math.Pow(ComplexMag(s11), 2)

        Cs = ComplexConjugate(s11)
        Cs.re = Cs.re * x / z
        Cs.im = Cs.im * x / z
        ' A gain at or above Gsmax (x ≥ 1) collapses the circle to a point and keeps Math.Sqrt
        ' away from negative input. Example: |S11| = 0.5 and 0 dB give y ≈ 1.333, x = 0.75 and z =
        ' 0.9375, so |Cs| = 0.4 and Rs = 0.4.
        If x >= 1 Then
            Rs = 0
        Else
            Rs = (Math.Sqrt((1 - x)) * (1 - Math.Pow(ComplexMag(s11), 2))) / z
        End If

    End Sub


End Class
End Namespace

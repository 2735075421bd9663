' Plots the amplifier's stability and gain quantities against frequency and shows their values at
' a movable cursor. On load, AmpInitialise sets the display flags, menu checks and title. A left
' click on the plot toggles the cursor. Mouse moves then interpolate every stored quantity at the
' cursor frequency through GetSParametersFromFrequencyAmp, fill the text boxes and redraw both
' picture boxes. Paint maps displayData to an index pair into the shared SParameterData array and
' a maxMin entry for the axis limits. The Calculate functions hold the stability and gain formulas
' built on the complex helpers.
Option Compare Text
Imports System.Math
Imports PartLayout

Namespace Selrorio
Partial Public Class AmplifierForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that a Handles clause can bind to this menu item's events.
    ''' </summary>
    Friend WithEvents CalaculateConjGammaSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    'Handling the events

    Private Sub ResetRangeAndCalculate(sender As Object, e As EventArgs) Handles CalculatePointButton.Click
        Try
            ' OnPlotMouseMove returns at once while calculateRangeFlag is True, so clearing it
            ' before calculating lets the cursor readouts work again for the single-point result.
            calculateRangeFlag = False
            CalculateParameters(False)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(My.Resources.Amplifier_Form_Cls, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Zin and Zout always pass True for rectangular form, whatever realImaginaryFlag is, while the
    ''' Gamma, C1, C2 and Ds setters follow the user's real/imaginary or polar choice.
    ''' </summary>
    Public Sub ZoutText(Zout As ComplexNumber)
        OutputImpedanceTextBox.Text = ComplexToString(Zout, True, False)
    End Sub
    Public Sub ZinText(Zin As ComplexNumber)
        InputImpedanceTextBox.Text = ComplexToString(Zin, True, False)
    End Sub
    Public Sub GammaSText(GammaS As ComplexNumber)
        GammaSTextBox.Text = ComplexToString(GammaS, realImaginaryFlag, False)
    End Sub
    Public Sub GammaLText(GammaL As ComplexNumber)
        GammaLTextBox.Text = ComplexToString(GammaL, realImaginaryFlag, False)
    End Sub
    ''' <summary>
    ''' The scalar readouts (MAG, B1, B2, K) are formatted to three decimal places by the main
    ''' form's fdtd.ConvertTo3DP.
    ''' </summary>
    Public Sub MAGText(MAG As Single)
        MAGTextBox.Text = My.Forms.MainForm.fdtd.ConvertTo3DP(MAG)
    End Sub
    Public Sub C1Text(C1 As ComplexNumber)
        C1TextBox.Text = ComplexToString(C1, realImaginaryFlag, False)
    End Sub
    Public Sub C2Text(C2 As ComplexNumber)
        C2TextBox.Text = ComplexToString(C2, realImaginaryFlag, False)
    End Sub
    Public Sub B2Text(B2 As Single)
        B2TextBox.Text = My.Forms.MainForm.fdtd.ConvertTo3DP(B2)
    End Sub
    Public Sub B1Text(B1 As Single)
        B1TextBox.Text = My.Forms.MainForm.fdtd.ConvertTo3DP(B1)
    End Sub
    Public Sub KText(K As Single)
        KRolletStabilityTextBox.Text = My.Forms.MainForm.fdtd.ConvertTo3DP(K)
    End Sub
    Public Sub DsText(Ds As ComplexNumber)
        DsTextBox.Text = ComplexToString(Ds, realImaginaryFlag, False)
    End Sub

    ''' <summary>
    ''' Parses a "magnitude°angle" string into re (magnitude) and im (angle). Val reads leading
    ''' digits and stops at the first character it cannot parse, so "0.5°30" gives re 0.5 from
    ''' "0.5°" and im 30 from "30". Text without a degree sign gives zero for both parts. On an
    ''' exception the error is shown and the function returns its default value.
    ''' </summary>
    Function GetMagAngFromString(st As String) As ComplexNumber
        Dim S As ComplexNumber

        Try
            If st.Contains(Chr(176)) Then
                ' InStr is 1-based, so Left(st, position) keeps the degree sign itself, which Val
                ' ignores, and Right takes everything after it.
                Dim position As Integer = InStr(st, Chr(176))
                Dim ss As String = Strings.Left(st, position)
                S.re = Val(ss)
                ss = Strings.Right(st, Len(st) - position)
                S.im = Val(ss)
            Else
                S.re = 0
                S.im = 0
            End If
            GetMagAngFromString = S
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("GetMagAngFromString", ex)
        End Try
    End Function

    Private Sub HandleKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim key As Keys = e.KeyCode

    End Sub

    ''' <summary>
    ''' Binds the form to the current part and resets the view state: cursor off, Ds selected,
    ''' impedance Smith chart, and real/imaginary number display. OnFormLoad calls it before any
    ''' plotting happens.
    ''' </summary>
    Public Sub AmpInitialise()
        partClassObj = currentpartObject
        Me.Text = My.Resources.Stability_Gain_and_the_Smith_Chart & partClassObj.part.fileName
        cursorOnFlag = False

        DsToolStripMenuItem.Checked = True
        smithFlag = True

        admittanceFlag = False
        SmithChartToolStripMenuItem1.Checked = True
        AdmittanceChartToolStripMenuItem.Checked = False

        itemPlot.brush = pen.Brush

        specificGainFlag = False 'This flag is set true to determine Pin and Pout when showing constant specific gain contours on the Smith Chart

        ' The Lumped and Microstrip menu checks and the status label follow TRLineFlag. The
        ' impedance labels are the same in both branches.
        If TRLineFlag = True Then
            MicrostripLinesToolStripMenuItem.Checked = False
            LumpedToolStripMenuItem.Checked = True
            MicrostripLinesToolStripStatusLabel.Text = Lumpedd
            InputImpedanceLabel.Text = My.Resources.Zin
            OutputImpedanceLabel.Text = My.Resources.Zout
        Else
            LumpedToolStripMenuItem.Checked = False
            MicrostripLinesToolStripMenuItem.Checked = True
            MicrostripLinesToolStripStatusLabel.Text = My.Resources.Microstrip
            InputImpedanceLabel.Text = My.Resources.Zin
            OutputImpedanceLabel.Text = My.Resources.Zout
        End If

        ' Rectangular form is the default, so every ComplexToString call that passes
        ' realImaginaryFlag starts out showing real and imaginary parts.
        realImaginaryFlag = True
        ViewRealImaginaryToolStripMenuItem.Checked = True
        ViewPolarAngleToolStripMenuItem.Checked = False

        FrequencyLabel.Text = My.Resources.Frequency_2 & frequencyRangeString

    End Sub

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            AmpInitialise()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(My.Resources.Amplifier_Form_Cls_2, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles only on a left click and only when at least one device is loaded. The flag is copied
    ''' into cartesianPictureBox because OnPlotMouseMove tests that copy, not the form's own flag.
    ''' </summary>
    Private Sub ToggleCursorOnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Try
            If (e.Button = Windows.Forms.MouseButtons.Left) And (partClassObj.multipleDevice.deviceArray.Count > 0) Then
                cursorOnFlag = Not cursorOnFlag
                cartesianPictureBox.cursorOnFlag = cursorOnFlag
                PictureBox1.Refresh()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(My.Resources.Amplifier_Form_Cls_3, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every mouse move over the plot. At the cursor frequency it interpolates each
    ''' quantity, updates its text box, copies the one that matches displayData into itemPlot,
    ''' recomputes the Smith chart circles and repaints.
    ''' </summary>
    Private Sub OnPlotMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        Try

            Dim sFrequency As Single
            Dim frequency As Single
            Dim Complex As New ComplexNumber
            Dim itemData As ListItemData

            itemData = New ListItemData

            If calculateRangeFlag = True Then
                Exit Sub
            End If

            Select Case displayData
                Case Display.Determinant
                    itemData.brush = pen.Brush
                Case Display.RollettFactor
                    itemData.brush = pen.Brush
                Case Display.StabilityB1
                    itemData.brush = pen.Brush
                Case Display.InputStabilityC1
                    itemData.brush = pen.Brush
                Case Display.MAG
                    itemData.brush = pen.Brush
                Case Display.OutputStabilityC2
                    itemData.brush = pen.Brush
                Case Display.StabilityB2
                    itemData.brush = pen.Brush
                Case Display.GammaL
                    itemData.brush = pen.Brush
                Case Display.GammaS
                    itemData.brush = pen.Brush
            End Select

            ' Readouts stay frozen until a left click has switched the cursor on.
            If cartesianPictureBox.cursorOnFlag = False Then
                Exit Sub
            End If

            FrequencyLabel.Text = My.Resources.Frequency_2 & frequencyRangeString

            sFrequency = cartesianPictureBox.FrequencyFromMouse(e.X)

            ' Clamps the mouse frequency to the plotted range so interpolation stays within the
            ' data. For example, if the plot starts at 1e9 and the pointer sits in the left margin
            ' at 0.8e9, 1e9 is used.
            If sFrequency < maxminPlot.minFrequency Then
                sFrequency = maxminPlot.minFrequency
            ElseIf sFrequency > maxminPlot.maxFrequency Then
                sFrequency = maxminPlot.maxFrequency
            End If

            ' Index convention, the same one OnPlotPaint uses. Row 3 holds S11, S12, S21 and S22
            ' in columns 0 to 3. Row 0 holds Ds, K, B1 and C1. Row 1 holds MAG, C2 and B2. Row 2
            ' holds GammaL, GammaS, and Zin and Zout (normalised).
            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 3, 0)
            Complex.re = itemData.real
            Complex.im = itemData.imaginary

            If displayData = Display.S11 Then
                itemPlot = itemData
            End If

            S11TextBox.Text = ComplexToString(Complex, realImaginaryFlag, False)
            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 3, 1)

            Complex.re = itemData.real
            Complex.im = itemData.imaginary

            If displayData = Display.S12 Then
                itemPlot = itemData
            End If

            S12TextBox.Text = ComplexToString(Complex, realImaginaryFlag, False)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 3, 2)
            Complex.re = itemData.real
            Complex.im = itemData.imaginary

            If displayData = Display.S21 Then
                itemPlot = itemData
            End If

            S21TextBox.Text = ComplexToString(Complex, realImaginaryFlag, False)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 3, 3)
            Complex.re = itemData.real
            Complex.im = itemData.imaginary

            If displayData = Display.S22 Then
                itemPlot = itemData
            End If

            S22TextBox.Text = ComplexToString(Complex, realImaginaryFlag, False)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 0, 0)
            Complex.re = itemData.real
            Complex.im = itemData.imaginary

            If displayData = Display.Determinant Then
                itemPlot = itemData
            End If

            DsTextBox.Text = ComplexToString(Complex, realImaginaryFlag, False)

            ' Divides by frequencyRange for display in the unit named by frequencyRangeString.
            ' With a frequencyRange of 1e9, a cursor at 2.4e9 shows 2.4.
            frequency = sFrequency / frequencyRange
            FrequencyTextBox.Text = frequency.ToString

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 0, 1)

            If displayData = Display.RollettFactor Then
                itemPlot = itemData
            End If

            Complex.re = itemData.real
            Complex.im = itemData.imaginary

            ' K, B1, MAG and B2 are shown as the magnitude of the stored complex value. For
            ' example, 0.6+0.8j displays as 1.000.
            Complex.re = ComplexMag(Complex)

            KText(Complex.re)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 0, 2)

            If displayData = Display.StabilityB1 Then
                itemPlot = itemData
            End If

            Complex.re = itemData.real
            Complex.im = itemData.imaginary

            Complex.re = ComplexMag(Complex)
            B1Text(Complex.re)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 0, 3)

            If displayData = Display.InputStabilityC1 Then
                itemPlot = itemData
            End If

            Complex.re = itemData.real
            Complex.im = itemData.imaginary

            C1Text(Complex)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 1, 0)

            If displayData = Display.MAG Then
                itemPlot = itemData
            End If

            Complex.re = itemData.real
            Complex.im = itemData.imaginary
            Complex.re = ComplexMag(Complex)
            MAGText(Complex.re)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 1, 1)

            If displayData = Display.OutputStabilityC2 Then
                itemPlot = itemData
            End If

            Complex.re = itemData.real
            Complex.im = itemData.imaginary
            C2Text(Complex)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 1, 2)

            If displayData = Display.StabilityB2 Then
                itemPlot = itemData
            End If

            Complex.re = itemData.real
            Complex.im = itemData.imaginary
            Complex.re = ComplexMag(Complex)

            B2Text(Complex.re)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 2, 0)

            If displayData = Display.GammaL Then
                itemPlot = itemData
            End If

            Complex.re = itemData.real
            Complex.im = itemData.imaginary
            GammaLText(Complex)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 2, 1)

            If displayData = Display.GammaS Then
                itemPlot = itemData
            End If

            Complex.re = itemData.real
            Complex.im = itemData.imaginary
            GammaSText(Complex)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 2, 2)
            ' Zin and Zout are stored normalised, so they are scaled back to ohms here. A stored
            ' 1.2-0.4j with a CharacteristicImpedance of 50 shows as 60-20j.
            Complex.re = itemData.real * CharacteristicImpedance
            Complex.im = itemData.imaginary * CharacteristicImpedance
            ZinText(Complex)

            itemData = GetSParametersFromFrequencyAmp(sFrequency, SParameterData, 2, 3)
            Complex.re = itemData.real * CharacteristicImpedance
            Complex.im = itemData.imaginary * CharacteristicImpedance
            ZoutText(Complex)

            If componentSweepFlag = False Then
                sFrequency = sFrequency / 1000000000
            End If

            ' Recomputes the specific-gain and low-noise circles for the new cursor frequency
            ' before the Smith chart is refreshed.
            SpecificGainInputOutputCircles()
            CalculateLowNoiseCenterAndRadius()

            ' The stored pointer position is used on repaint, where mouseX is passed to PlotAxis
            ' to draw the cursor line.
            mouseX = e.X
            mouseY = e.Y

            SmithPictureBox.Refresh()
            PictureBox1.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(My.Resources.Amplifier_Form_Cls_4, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Linearly interpolates quantity (a, b) at a frequency. It scans the samples for the first
    ''' index i whose frequency is at or above the target and blends samples i-1 and i. For example,
    ''' samples at 1 GHz (-10 dB) and 2 GHz (-6 dB) with a target of 1.25 GHz give a ratio of 0.25
    ''' and -9 dB. If no sample reaches the target, or any exception occurs, the result carries only
    ''' the brush, with zero values.
    ''' </summary>
    Function GetSParametersFromFrequencyAmp(frequency As Single, ByRef sParameters As SParameterDataClass, a As Integer, b As Integer) As ListItemData

        Try
            Dim itemFrequency As Single
            Dim ratioFrequency As Single
            Dim angle As Single
            Dim itemData As ListItemData

            'Used when mouse is moved over CartesianPictureBox1

            itemData = New ListItemData
            itemData.brush = pen.Brush

            ' The loop reads index noOfPoints, so that index must exist in the array. If it does
            ' not, the access throws and the Catch returns a blank item.
            For i As Integer = 1 To SParameterData.noOfPoints

                ' Frequencies are always read from element (i, 0, 0), so every quantity shares one
                ' frequency axis.
                itemFrequency = SParameterData.sParameters(i - 1, 0, 0).frequency

                If SParameterData.sParameters(i, 0, 0).frequency >= frequency Then

                    ratioFrequency = (frequency - itemFrequency) / (SParameterData.sParameters(i, 0, 0).frequency - SParameterData.sParameters(i - 1, 0, 0).frequency)

                    ' Magnitude (dB) and angle are returned as rounded display strings with their
                    ' unit. Real and imaginary parts stay numeric for the complex readouts.
                    itemData.mag = PartPlacement.RoundToThousandth((SParameterData.sParameters(i, a, b).log - SParameterData.sParameters(i - 1, a, b).log) * ratioFrequency + SParameterData.sParameters(i - 1, a, b).log) & " dB"

                    angle = (SParameterData.sParameters(i, a, b).ang - SParameterData.sParameters(i - 1, a, b).ang) * ratioFrequency + SParameterData.sParameters(i - 1, a, b).ang

                    itemData.ang = PartPlacement.RoundToThousandth(angle) & Chr(176)
                    itemData.real = (SParameterData.sParameters(i, a, b).real - SParameterData.sParameters(i - 1, a, b).real) * ratioFrequency + SParameterData.sParameters(i - 1, a, b).real
                    itemData.imaginary = (SParameterData.sParameters(i, a, b).imaginary - SParameterData.sParameters(i - 1, a, b).imaginary) * ratioFrequency + SParameterData.sParameters(i - 1, a, b).imaginary

                    Exit For

                End If

            Next

            Return itemData

        Catch ex As Exception
            Return New ListItemData With {.brush = pen.Brush}
        End Try

    End Function
    ''' <summary>
    ''' Draws the axes and the curve for the quantity selected by displayData. bodeFlag,
    ''' componentSweepFlag and logPlotFlag are saved and cleared so the plotting routines draw a
    ''' plain linear frequency plot, then restored afterwards.
    ''' </summary>
    Private Sub OnPlotPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        Dim a As Integer
        Dim b As Integer

        Dim ss As Boolean


        Try

            ss = bodeFlag
            bodeFlag = False

            ' Each case picks the same (a, b) pair that OnPlotMouseMove uses for that quantity,
            ' plus the maxMin entry that gives its axis limits and the label for its vertical
            ' axis.
            Select Case displayData

                Case Display.Determinant
                    a = 0
                    b = 0
                    maxminPlot = maxMin(0)
                    verticalLabel = My.Resources.Ds
                Case Display.RollettFactor
                    a = 0
                    b = 1
                    maxminPlot = maxMin(1)
                    verticalLabel = My.Resources.K_Rollet_Stability
                Case Display.StabilityB1
                    a = 0
                    b = 2
                    maxminPlot = maxMin(2)
                    verticalLabel = My.Resources.B1
                Case Display.InputStabilityC1
                    a = 0
                    b = 3
                    maxminPlot = maxMin(14)
                    verticalLabel = My.Resources.C1
                Case Display.MAG
                    a = 1
                    b = 0
                    maxminPlot = maxMin(3)
                    verticalLabel = My.Resources.MAG
                Case Display.OutputStabilityC2
                    a = 1
                    b = 1
                    maxminPlot = maxMin(8)
                    verticalLabel = My.Resources.C2
                Case Display.StabilityB2
                    a = 1
                    b = 2
                    maxminPlot = maxMin(9)
                    verticalLabel = My.Resources.B2
                Case Display.GammaL
                    a = 2
                    b = 0
                    maxminPlot = maxMin(4)
                    verticalLabel = My.Resources.Gamma_L
                Case Display.GammaS
                    a = 2
                    b = 1
                    maxminPlot = maxMin(5)
                    verticalLabel = My.Resources.Gamma_S
                Case Display.S11
                    a = 3
                    b = 0
                    maxminPlot = maxMin(8)
                    verticalLabel = My.Resources.S
                Case Display.S12
                    a = 3
                    b = 1
                    maxminPlot = maxMin(9)
                    verticalLabel = My.Resources.S_12
                Case Display.S21
                    a = 3
                    b = 2
                    maxminPlot = maxMin(10)
                    verticalLabel = My.Resources.S_21
                Case Display.S22
                    a = 3
                    b = 3
                    maxminPlot = maxMin(11)
                    verticalLabel = My.Resources.S_22
            End Select

            Dim csPointsFlag As Boolean = componentSweepFlag 'As process becomes compicated with componentSweepFlag open
            componentSweepFlag = False

            Dim logFlag As Boolean = logPlotFlag
            logPlotFlag = False
            ' Matches the helper's size to the visible picture box so the axis and
            ' mouse-to-frequency mapping use the real pixel extent.
            cartesianPictureBox.Height = PictureBox1.Height
            cartesianPictureBox.Width = PictureBox1.Width
            Call cartesianPictureBox.PlotAxis(e, frequencyRangeString, cursorOnFlag, mouseX, 2, maxminPlot, verticalLabel)

            cartesianPictureBox.PlotTheSParameters(e, SParameterData, a, b, pen.Brush)

            logPlotFlag = logFlag
            componentSweepFlag = csPointsFlag

            bodeFlag = ss

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(My.Resources.Amplifier_Form_Cls_5, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Determinant Ds = S11·S22 − S12·S21. For example, with real values S11=0.5, S22=0.4, S12=0.1
    ''' and S21=2, this gives 0.2 − 0.2 = 0.
    ''' </summary>
    Public Function CalculateDs(S11 As ComplexNumber, S21 As ComplexNumber, S12 As ComplexNumber, S22 As ComplexNumber) As ComplexNumber

        Dim S3, S4 As ComplexNumber
        S3 = (ComplexMult(S11, S22))
        S4 = (ComplexMult(S12, S21))
        CalculateDs = ComplexSub(S3, S4)

    End Function
    ''' <summary>
    ''' Rollett factor K = (1 + |Ds|² − |S11|² − |S22|²) / (2|S21||S12|). It returns 0 when either
    ''' transmission magnitude is zero, which avoids dividing by zero. With the example values
    ''' above, K = 0.59 / 0.4 = 1.475.
    ''' </summary>
    Function CalculateK(Ds As ComplexNumber, S11 As ComplexNumber, S21 As ComplexNumber, S12 As ComplexNumber, S22 As ComplexNumber) As Single

        If (ComplexMag(S21) = 0) Or (ComplexMag(S12) = 0) Then
            CalculateK = 0
        Else
            CalculateK = (1 + Pow(ComplexMag(Ds), 2) - Pow(ComplexMag(S11), 2) - Pow(ComplexMag(S22), 2)) / (2 * ComplexMag(S21) * ComplexMag(S12))
        End If

    End Function
    ''' <summary>
    ''' B1 = 1 + |S11|² − |S22|² − |Ds|². With the example values this is 1 + 0.25 − 0.16 − 0 =
    ''' 1.09. Its sign chooses the root in CalculateMAG.
    ''' </summary>
    Function CalculateB1(Ds As ComplexNumber, S11 As ComplexNumber, S22 As ComplexNumber) As Single

        CalculateB1 = 1 + Pow(ComplexMag(S11), 2) - Pow(ComplexMag(S22), 2) - Pow(ComplexMag(Ds), 2)

    End Function
    ''' <summary>
    ''' Maximum available gain in dB: 10·log10(|S21|/|S12|) + 10·log10(K ∓ √(K²−1)), using the minus
    ''' sign when B1 &gt; 0. It returns 0 unless K &gt; 1. Because CalculateK yields 0 when |S12| is
    ''' zero, that case never reaches the division. Example: K=1.475 and B1=1.09 give 13.01 +
    ''' 10·log10(0.391) ≈ 8.93 dB.
    ''' </summary>
    Function CalculateMAG(K As Single, B1 As Single, S21 As ComplexNumber, S12 As ComplexNumber) As Single

        If K > 1 Then
            If B1 > 0 Then
                CalculateMAG = 10 * Log10(ComplexMag(S21) / ComplexMag(S12)) + 10 * Log10(K - Sqrt((K ^ 2) - 1))
            Else
                CalculateMAG = 10 * Log10(ComplexMag(S21) / ComplexMag(S12)) + 10 * Log10(K + Sqrt((K ^ 2) - 1))
            End If
        Else
            CalculateMAG = 0
        End If

    End Function
    ''' <summary>
    ''' C2 = S22 − Ds·conj(S11). The conjugate is built by negating S11's imaginary part.
    ''' </summary>
    Function CalculateC2(Ds As ComplexNumber, S11 As ComplexNumber, S22 As ComplexNumber) As ComplexNumber

        Dim s3 As ComplexNumber

        s3.re = S11.re
        s3.im = -S11.im
        CalculateC2 = ComplexSub(S22, ComplexMult(Ds, s3))

    End Function
    ''' <summary>
    ''' C1 = S11 − Ds·conj(S22), the input-side counterpart of CalculateC2, with the roles of S11
    ''' and S22 swapped.
    ''' </summary>
    Function CalculateC1(Ds As ComplexNumber, S11 As ComplexNumber, S22 As ComplexNumber) As ComplexNumber

        Dim s3 As ComplexNumber
        s3.re = S22.re
        s3.im = -S22.im

        CalculateC1 = ComplexSub(S11, ComplexMult(Ds, s3))

    End Function
    ''' <summary>
    ''' B2 = 1 + |S22|² − |S11|² − |Ds|². With the example values this is 1 + 0.16 − 0.25 − 0 =
    ''' 0.91.
    ''' </summary>
    Function CalculateB2(Ds As ComplexNumber, S11 As ComplexNumber, S22 As ComplexNumber) As Single

        CalculateB2 = 1 + Pow(ComplexMag(S22), 2) - Pow(ComplexMag(S11), 2) - Pow(ComplexMag(Ds), 2)

    End Function

End Class
End Namespace

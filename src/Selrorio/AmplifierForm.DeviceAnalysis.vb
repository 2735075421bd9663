' Computes and charts amplifier stability and matching quantities for one device, point by point
' over frequency. AnalyseDevice runs on the range button: it reads the chosen device's
' S-parameters, calls the Ds, K, B1, C1, C2, B2 and MAG helpers, then CalculateGammaL and
' CalculateGammaS2, and writes every result into SParameterData plus per-quantity ranges in
' maxMin. The view menu handlers only switch displayData and repaint, so they show whatever the
' last analysis stored. A right click on the Smith chart reuses CalculateGammaS with S-parameters
' typed into the form's text boxes, not the device data.
Imports PartLayout

Namespace Selrorio
Partial Public Class AmplifierForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Solves the quadratic for GammaL. When the discriminant is positive it picks the
    ''' smaller-magnitude root. Example: B2 = 3, C2 = 1+0j gives Temp = 9 - 4 = 5, b = 3 - 2.236 =
    ''' 0.764, and GammaL = 0.764 / 2 = 0.382.
    ''' </summary>
    Public Function CalculateGammaL(ByVal B2 As Single, ByVal C2 As ComplexNumber) As ComplexNumber

        Dim CGamma As ComplexNumber
        Dim b As ComplexNumber
        Dim d As ComplexNumber
        Dim CTemp As ComplexNumber
        Dim Temp As Single

        'Gamma_L = (B2 (+-) sqrt(B2^2 - 4 * |C2|^2))/(2*C2)

        d.re = 2
        d.im = 0

        ' Temp is the discriminant B2^2 - 4|C2|^2 and is held as a Single.
        Temp = (B2 ^ 2) - (4.0 * ComplexMag(C2) ^ 2)

        ' A zero or negative discriminant makes the root purely imaginary. Then |B2 ±
        ' j*sqrt(-Temp)|^2 = B2^2 - Temp = 4|C2|^2, so the result always has magnitude 1.
        If Temp > 0 Then
            b.re = Math.Sqrt(Temp)
            b.im = 0
        Else
            b.re = 0
            b.im = Math.Sqrt(-Temp)
        End If

        CTemp.re = B2
        CTemp.im = 0

        ' The root's sign is opposite to B2's sign, so the subtraction shrinks the numerator. B2 =
        ' 0 falls into the add branch.
        If B2 > 0 Then

            b = ComplexSub(CTemp, b)

        Else

            b = ComplexAdd(CTemp, b)

        End If

        ' The denominator is 2*C2, built from the constant d set above.
        CGamma = ComplexDiv(b, ComplexMult(d, C2))


        ' Any NaN component from the division is replaced by 0, so later magnitude, angle and plot
        ' code never sees NaN.
        If Double.IsNaN(CGamma.re) Then

            CGamma.re = 0

        End If

        If Double.IsNaN(CGamma.im) Then

            CGamma.im = 0

        End If

        Return CGamma

    End Function

    ''' <summary>
    ''' Same root selection as CalculateGammaL, applied to B1 and C1. AnalyseDevice uses its result
    ''' as gammaS.
    ''' </summary>
    Public Function CalculateGammaS2(ByVal B1 As Single, ByVal C1 As ComplexNumber) As ComplexNumber

        Dim CGamma As ComplexNumber
        Dim b As ComplexNumber
        Dim d As ComplexNumber
        Dim CTemp As ComplexNumber
        Dim Temp As Single


        'Gamma_n = (B1 (+-) sqrt(B1^2 - 4 * |C1|^2))/(2*C1)

        d.re = 2
        d.im = 0

        ' Discriminant B1^2 - 4|C1|^2. A non-positive value again yields a result of magnitude 1.
        Temp = (B1 ^ 2) - (4.0 * ComplexMag(C1) ^ 2)

        If Temp > 0 Then
            b.re = Math.Sqrt(Temp)
            b.im = 0
        Else
            b.re = 0
            b.im = Math.Sqrt(-Temp)
        End If

        CTemp.re = B1
        CTemp.im = 0

        ' Subtracting for positive B1 keeps the smaller root when the discriminant is positive.
        If B1 > 0 Then

            b = ComplexSub(CTemp, b)

        Else

            b = ComplexAdd(CTemp, b)
        End If


        ' Each NaN component of the quotient is zeroed below, as in CalculateGammaL.
        CGamma = ComplexDiv(b, ComplexMult(d, C1))

        'not sure if the following is required
        If Double.IsNaN(CGamma.re) Then

            CGamma.re = 0

        End If

        If Double.IsNaN(CGamma.im) Then

            CGamma.im = 0

        End If

        Return CGamma

    End Function

    ''' <summary>
    ''' Evaluates S11 + S21*S12*GammaL / (1 - S22*GammaL) and returns it with its angle negated. The
    ''' only caller here is the Smith chart right-click handler.
    ''' </summary>
    Public Function CalculateGammaS(ByVal GammaL As ComplexNumber, ByVal S11 As ComplexNumber, ByVal S21 As ComplexNumber, ByVal S12 As ComplexNumber, ByVal S22 As ComplexNumber) As ComplexNumber


        'DS = S11 + ((S21 *S12 *GammaL)/(1-S22 *GammaL))


        Dim CGammaS, CC1, CC2, CC3, CC4, CC5 As ComplexNumber

        ' A GammaL of exactly 0+0j skips the formula and returns the conjugate of S11.
        If GammaL.re <> 0 Or GammaL.im <> 0 Then

            CC2.re = 1
            CC2.im = 0

            ' The numerator S21*S12*GammaL is formed first; then 1 - S22*GammaL is built in CC1
            ' from the unit value in CC2.
            CC3 = ComplexMult(ComplexMult(S21, S12), GammaL)
            CC1 = ComplexMult(S22, GammaL)

            CC1 = ComplexSub(CC2, CC1)
            CC4 = ComplexDiv(CC3, CC1)
            CC5 = ComplexAdd(S11, CC4)

            CGammaS = CC5
            ' The result is repacked with magnitude in re and angle in im, so that negating im
            ' mirrors the angle before ComplexPolarToRectSParameter converts back. This matches
            ' the else branch, which conjugates S11 directly.
            CGammaS.re = ComplexMag(CC5)
            CGammaS.im = ComplexAngDeg2(CC5)

            CGammaS.im = -CGammaS.im

            CC5 = ComplexPolarToRectSParameter(CGammaS)

            If Double.IsNaN(CC5.re) Then

                CC5.re = 0

            End If

            If Double.IsNaN(CC5.im) Then

                CC5.im = 0

            End If

        Else

            CC5 = ComplexConjugate(S11)

        End If

        Return CC5

    End Function

    ''' <summary>
    ''' Handles the range button. It rebuilds all analysis data for the device whose 1-based number
    ''' is in DeviceNumberTextBox, then repaints both charts. Any exception is caught and reported
    ''' through ChartUtilities.
    ''' </summary>
    Private Sub AnalyseDevice(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateRangeButton.Click

        Dim actualDevice As DeviceClass
        Dim deviceNumber As Integer
        Dim i As Integer

        Dim freq, k, B1, B2, magG, MaxFrequency, MinFrequency As Single

        Dim s11, s12, s21, s22, TempComplex, DS, c1, c2, gammaS, gammaL, tempData As ComplexNumber

        Try

            ' Initialisation runs before the flag is set and the frequency ranges of all 15 maxMin
            ' entries are cleared.
            AmpInitialise()

            calculateRangeFlag = True

            For i = 0 To 14

                maxMin(i).minFrequency = 0
                maxMin(i).maxFrequency = 0

            Next

            Dim qq As Boolean = False

            ' The text is converted to an integer; only numbers 1 to deviceArray.Count select a
            ' device.
            deviceNumber = BoardOperations.ParseIntOrZero(DeviceNumberTextBox.Text)

            If deviceNumber > 0 And deviceNumber <= partClassObj.multipleDevice.deviceArray.Count Then

                ' Subtracting 1 maps the 1-based number shown to the user onto the zero-based
                ' deviceArray index.
                actualDevice = partClassObj.multipleDevice.deviceArray.Item(deviceNumber - 1)

                ' SParameterData is resized for this device's point count before the loop fills
                ' it. The loop then runs from 0 to noOfPoints inclusive.
                SParameterData.Redimention(actualDevice.noOfPoints, 4, False, False)

                'grid up the data
                For i = 0 To actualDevice.noOfPoints

                    ' Column 0 of the device's sParameters holds the frequency. The first point
                    ' seeds MinFrequency and MaxFrequency through the qq flag.
                    freq = actualDevice.sParameters(i, 0).frequency

                    'initialise max min frequency
                    If qq = False Then
                        MinFrequency = freq
                        MaxFrequency = freq

                        qq = True
                    End If

                    ' Input columns are ordered 1 = S11, 2 = S12, 3 = S21, 4 = S22. S12 comes
                    ' before S21, and the same order is kept in plane 3 of SParameterData.
                    s11.re = actualDevice.sParameters(i, 1).real
                    s11.im = actualDevice.sParameters(i, 1).imaginary

                    s12.re = actualDevice.sParameters(i, 2).real
                    s12.im = actualDevice.sParameters(i, 2).imaginary

                    s21.re = actualDevice.sParameters(i, 3).real
                    s21.im = actualDevice.sParameters(i, 3).imaginary

                    s22.re = actualDevice.sParameters(i, 4).real
                    s22.im = actualDevice.sParameters(i, 4).imaginary

                    'Save the selected S-parameters
                    'one might get the same S-parameter for a set frequency pont

                    SParameterData.sParameters(i, 3, 0).real = s11.re
                    SParameterData.sParameters(i, 3, 0).imaginary = s11.im
                    ' Plane 3 keeps the raw S-parameters with magnitude and angle, so the S11 to
                    ' S22 views can plot them next to the derived quantities.
                    SParameterData.sParameters(i, 3, 0).mag = ComplexMag(s11)
                    SParameterData.sParameters(i, 3, 0).ang = ComplexAngDeg2(s11)

                    SParameterData.sParameters(i, 3, 1).real = s12.re
                    SParameterData.sParameters(i, 3, 1).imaginary = s12.im
                    SParameterData.sParameters(i, 3, 1).mag = ComplexMag(s12)
                    SParameterData.sParameters(i, 3, 1).ang = ComplexAngDeg2(s12)

                    SParameterData.sParameters(i, 3, 2).real = s21.re
                    SParameterData.sParameters(i, 3, 2).imaginary = s21.im
                    SParameterData.sParameters(i, 3, 2).mag = ComplexMag(s21)
                    SParameterData.sParameters(i, 3, 2).ang = ComplexAngDeg2(s21)

                    SParameterData.sParameters(i, 3, 3).real = s22.re
                    SParameterData.sParameters(i, 3, 3).imaginary = s22.im
                    SParameterData.sParameters(i, 3, 3).mag = ComplexMag(s22)
                    SParameterData.sParameters(i, 3, 3).ang = ComplexAngDeg2(s22)
                    '==========================

                    'calculate all other fn
                    DS = CalculateDs(s11, s21, s12, s22)

                    ' DS must come first because K, B1, C1, C2 and B2 all take it as input. K and
                    ' B1 feed MAG, B2 and C2 feed GammaL, and B1 and C1 feed GammaS.
                    k = CalculateK(DS, s11, s21, s12, s22)

                    B1 = CalculateB1(DS, s11, s22)
                    c1 = CalculateC1(DS, s11, s22)
                    magG = CalculateMAG(k, B1, s21, s12)

                    c2 = CalculateC2(DS, s11, s22)
                    B2 = CalculateB2(DS, s11, s22)

                    gammaL = CalculateGammaL(B2, c2)
                    gammaS = CalculateGammaS2(B1, c1)

                    ' Output layout: plane 0 holds Ds, K, B1, C1; plane 1 holds MAG, C2, B2; plane
                    ' 2 holds GammaL, GammaS and the impedances derived from each. Only slot (i,
                    ' 0, 0) receives the frequency.
                    SParameterData.sParameters(i, 0, 0).frequency = freq

                    SParameterData.sParameters(i, 0, 0).real = DS.re
                    SParameterData.sParameters(i, 0, 0).imaginary = DS.im

                    SParameterData.sParameters(i, 0, 1).real = k
                    SParameterData.sParameters(i, 0, 1).imaginary = 0

                    SParameterData.sParameters(i, 0, 2).real = B1
                    SParameterData.sParameters(i, 0, 2).imaginary = 0

                    SParameterData.sParameters(i, 0, 3).real = c1.re
                    SParameterData.sParameters(i, 0, 3).imaginary = c1.im

                    SParameterData.sParameters(i, 1, 0).real = magG
                    SParameterData.sParameters(i, 1, 0).imaginary = 0

                    SParameterData.sParameters(i, 1, 1).real = c2.re
                    SParameterData.sParameters(i, 1, 1).imaginary = c2.im

                    SParameterData.sParameters(i, 1, 2).real = B2
                    SParameterData.sParameters(i, 1, 2).imaginary = 0

                    SParameterData.sParameters(i, 2, 0).real = gammaL.re
                    SParameterData.sParameters(i, 2, 0).imaginary = gammaL.im

                    SParameterData.sParameters(i, 2, 1).real = gammaS.re
                    SParameterData.sParameters(i, 2, 1).imaginary = gammaS.im

                    ' The source-side impedance comes from gammaS and is conjugated unless
                    ' Frmmain.TRLineFlag is set. The load side below follows the same rule.
                    tempData = ComplexGammaToImpedance(gammaS)

                    If Not Frmmain.TRLineFlag Then
                        tempData = ComplexConjugate(tempData)
                    End If

                    SParameterData.sParameters(i, 2, 2).real = tempData.re
                    SParameterData.sParameters(i, 2, 2).imaginary = tempData.im

                    TempComplex = ComplexGammaToImpedance(gammaL)

                    If Not Frmmain.TRLineFlag Then
                        TempComplex = ComplexConjugate(TempComplex)
                    End If

                    SParameterData.sParameters(i, 2, 3).real = TempComplex.re
                    SParameterData.sParameters(i, 2, 3).imaginary = TempComplex.im
                    '==========================
                    'Calculate magnitude
                    SParameterData.sParameters(i, 0, 0).mag = ComplexMag(DS)
                    SParameterData.sParameters(i, 0, 0).ang = ComplexAngDeg2(DS)

                    ' Real-valued quantities store the value itself as mag with angle 0. B1 and B2
                    ' can therefore be negative in the mag field and in their maxMin ranges.
                    SParameterData.sParameters(i, 0, 1).mag = k
                    SParameterData.sParameters(i, 0, 1).ang = 0

                    SParameterData.sParameters(i, 0, 2).mag = B1
                    SParameterData.sParameters(i, 0, 2).ang = 0

                    SParameterData.sParameters(i, 1, 0).mag = magG
                    SParameterData.sParameters(i, 1, 0).ang = 0

                    SParameterData.sParameters(i, 1, 1).mag = ComplexMag(c2)
                    SParameterData.sParameters(i, 1, 1).ang = ComplexAngDeg2(c2)

                    SParameterData.sParameters(i, 1, 2).mag = B2
                    SParameterData.sParameters(i, 1, 2).ang = 0

                    SParameterData.sParameters(i, 2, 0).mag = ComplexMag(gammaL)
                    SParameterData.sParameters(i, 2, 0).ang = ComplexAngDeg2(gammaL)

                    SParameterData.sParameters(i, 2, 1).mag = ComplexMag(gammaS)
                    SParameterData.sParameters(i, 2, 1).ang = ComplexAngDeg2(gammaS)

                    SParameterData.sParameters(i, 2, 2).mag = ComplexMag(tempData)
                    SParameterData.sParameters(i, 2, 2).ang = ComplexAngDeg2(tempData)

                    SParameterData.sParameters(i, 2, 3).mag = ComplexMag(TempComplex)
                    SParameterData.sParameters(i, 2, 3).ang = ComplexAngDeg2(TempComplex)

                    ' The running frequency range is updated for every point.
                    MinFrequency = Math.Min(MinFrequency, freq)
                    MaxFrequency = Math.Max(MaxFrequency, freq)

                    'Array-index 0 stores Ds frequency value
                    maxMin(0).minYMag = Math.Min(SParameterData.sParameters(i, 0, 0).mag, maxMin(0).minYMag)
                    maxMin(0).maxYMag = Math.Max(SParameterData.sParameters(i, 0, 0).mag, maxMin(0).maxYMag)

                    ' maxMin index 1 tracks K and index 2 tracks B1. Each entry only widens its
                    ' min and max with each new point.
                    maxMin(1).minYMag = Math.Min(SParameterData.sParameters(i, 0, 1).mag, maxMin(1).minYMag)
                    maxMin(1).maxYMag = Math.Max(SParameterData.sParameters(i, 0, 1).mag, maxMin(1).maxYMag)

                    maxMin(2).minYMag = Math.Min(SParameterData.sParameters(i, 0, 2).mag, maxMin(2).minYMag)
                    maxMin(2).maxYMag = Math.Max(SParameterData.sParameters(i, 0, 2).mag, maxMin(2).maxYMag)

                    'Array-index 3 stores MAG frequency value
                    maxMin(3).minYMag = Math.Min(SParameterData.sParameters(i, 1, 0).mag, maxMin(3).minYMag)
                    maxMin(3).maxYMag = Math.Max(SParameterData.sParameters(i, 1, 0).mag, maxMin(3).maxYMag)

                    'Array-index 4 stores GammaL frequency value
                    maxMin(4).minYMag = Math.Min(SParameterData.sParameters(i, 2, 0).mag, maxMin(4).minYMag)
                    maxMin(4).maxYMag = Math.Max(SParameterData.sParameters(i, 2, 0).mag, maxMin(4).maxYMag)

                    'Array-index 5 stores GammaS frequency value
                    maxMin(5).minYMag = Math.Min(SParameterData.sParameters(i, 2, 1).mag, maxMin(5).minYMag)
                    maxMin(5).maxYMag = Math.Max(SParameterData.sParameters(i, 2, 1).mag, maxMin(5).maxYMag)

                    ' Indices 6 and 7 track the source and load impedance magnitudes, taken from
                    ' plane 2 slots 2 and 3.
                    maxMin(6).minYMag = Math.Min(SParameterData.sParameters(i, 2, 2).mag, maxMin(6).minYMag)
                    maxMin(6).maxYMag = Math.Max(SParameterData.sParameters(i, 2, 2).mag, maxMin(6).maxYMag)

                    maxMin(7).minYMag = Math.Min(SParameterData.sParameters(i, 2, 3).mag, maxMin(7).minYMag)
                    maxMin(7).maxYMag = Math.Max(SParameterData.sParameters(i, 2, 3).mag, maxMin(7).maxYMag)

                    'Array-index 8 stores C2 frequency value
                    maxMin(8).minYMag = Math.Min(SParameterData.sParameters(i, 1, 1).mag, maxMin(8).minYMag)
                    maxMin(8).maxYMag = Math.Max(SParameterData.sParameters(i, 1, 1).mag, maxMin(8).maxYMag)

                    'Array-index 9 stores B2 frequency value
                    maxMin(9).minYMag = Math.Min(SParameterData.sParameters(i, 1, 2).mag, maxMin(9).minYMag)
                    maxMin(9).maxYMag = Math.Max(SParameterData.sParameters(i, 1, 2).mag, maxMin(9).maxYMag)

                    'New frequency values are being placed into maxMin
                    For j = 0 To 14

                        ' All 15 entries get the same frequency span after every point, including
                        ' entries not filled in this loop.
                        maxMin(j).minFrequency = MinFrequency
                        maxMin(j).maxFrequency = MaxFrequency

                    Next


                Next

                ' Both charts repaint only after every point is stored, so they never read a
                ' half-filled grid.
                PictureBox1.Refresh()
                SmithPictureBox.Refresh()

            Else
                ' A message appears only when there are no devices or the number is 0. A negative
                ' number, or one above the device count, leaves the form unchanged without a
                ' message.
                If partClassObj.multipleDevice.deviceArray.Count = 0 Then

                    ChartUtilities.ShowMessage(ResourceStrings.GetString(7326))

                ElseIf deviceNumber = 0 Then

                    ChartUtilities.ShowMessage(ResourceStrings.GetString(7389))

                End If

            End If

        Catch ex As Exception

            ' Any failure during analysis is reported rather than propagated, and data already
            ' written for earlier points stays in place.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7444), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Each view handler follows the same pattern: set displayData, clear every view check mark,
    ''' check its own item, then repaint the plot.
    ''' </summary>
    Private Sub SelectDsView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DsToolStripMenuItem.Click

        Try

            displayData = Display.Determinant
            ' The clear must run before the assignment below, or the item's own check mark would
            ' be removed.
            ResetAllMenuItemsInView()

            DsToolStripMenuItem.Checked = True

            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7453), ex)
        End Try

    End Sub

    Private Sub SelectKView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KToolStripMenuItem.Click

        Try

            displayData = Display.RollettFactor
            ResetAllMenuItemsInView()
            KToolStripMenuItem.Checked = True

            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7462), ex)
        End Try

    End Sub

    Private Sub SelectB1View(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles B1ToolStripMenuItem.Click

        Try

            displayData = Display.StabilityB1
            ResetAllMenuItemsInView()
            B1ToolStripMenuItem.Checked = True

            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7471), ex)
        End Try

    End Sub

    Private Sub SelectMagView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MAGToolStripMenuItem.Click

        Try

            displayData = Display.MAG
            ResetAllMenuItemsInView()
            MAGToolStripMenuItem.Checked = True

            PictureBox1.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7480), ex)
        End Try

    End Sub

    Private Sub SelectGammaLView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GammaLToolStripMenuItem.Click

        Try

            displayData = Display.GammaL
            ResetAllMenuItemsInView()
            GammaLToolStripMenuItem.Checked = True

            PictureBox1.Refresh()
            ' The reflection-coefficient views also repaint the Smith chart, which the scalar
            ' views leave unchanged.
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7489), ex)
        End Try

    End Sub

    Private Sub SelectGammaSView(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GammaSToolStripMenuItem.Click

        Try

            displayData = Display.GammaS
            ResetAllMenuItemsInView()
            GammaSToolStripMenuItem.Checked = True

            PictureBox1.Refresh()
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7498), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the check marks of all ten view items, including the four S-parameter items, so
    ''' exactly one can be checked afterward.
    ''' </summary>
    Public Sub ResetAllMenuItemsInView()

        DsToolStripMenuItem.Checked = False
        B1ToolStripMenuItem.Checked = False
        KToolStripMenuItem.Checked = False
        MAGToolStripMenuItem.Checked = False

        GammaLToolStripMenuItem.Checked = False
        GammaSToolStripMenuItem.Checked = False

        S11ToolStripMenuItem.Checked = False
        S12ToolStripMenuItem.Checked = False
        S21ToolStripMenuItem.Checked = False
        S22ToolStripMenuItem.Checked = False

    End Sub

    ''' <summary>
    ''' A left click toggles the cursor, unless a noise circle is pending. A right click turns the
    ''' current gain-circle intercept point into an output impedance and a matching input impedance.
    ''' </summary>
    Private Sub HandleSmithMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SmithPictureBox.MouseClick

        Try
            Dim ZZ As String
            Dim Cn, CZ, zIn As ComplexNumber

            If e.Button = Windows.Forms.MouseButtons.Left Then

                ' While NoiseCircleFlag is set, a left click only clears that flag and leaves the
                ' cursor state unchanged.
                If Frmmain.NoiseCircleFlag = True Then

                    Frmmain.NoiseCircleFlag = False

                Else

                    cursorOnFlag = Not cursorOnFlag
                    cartesianPictureBox.cursorOnFlag = cursorOnFlag

                End If

                ' The Smith cursor display follows cursorOnFlag in both branches, which the
                ' cartesian picture box also receives when toggled.
                displaySmithCursorFlag = cursorOnFlag

                SmithPictureBox.Refresh()

            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then

                CZ.re = Frmmain.CharacteristicImpedance
                CZ.im = 0

                ' The intercept point is read as a normalized impedance, with its imaginary part
                ' negated unless Frmmain.TRLineFlag is set. Example: with Z0 = 50, X = 1 and Y =
                ' 0.5, the text box shows 50 - 25j.
                Cn.re = specificGainCircleInterceptPoint.X

                If Not Frmmain.TRLineFlag Then
                    Cn.im = -specificGainCircleInterceptPoint.Y
                Else
                    Cn.im = specificGainCircleInterceptPoint.Y
                End If

                Cn = ComplexMult(Cn, CZ)
                ZZ = ComplexToString(Cn, realImaginaryFlag, False)

                OutputImpedanceTextBox.Text = ZZ

                ' Dividing by Z0 restores the normalized value, which is then converted to the
                ' reflection coefficient passed to CalculateGammaS as GammaL.
                Cn = ComplexDiv(Cn, CZ)
                Cn = ComplexImpedanceToGamma(Cn)

                ' The plotted item's position is recorded on the main form, separately from the
                ' intercept point used in the calculation.
                Frmmain.specificGainPosition.re = itemPlot.real
                Frmmain.specificGainPosition.im = itemPlot.imaginary

                Dim S11, S21, S12, S22 As ComplexNumber

                ' The S-parameters come from the form's text boxes as real/imaginary strings, not
                ' from the analysed device.
                ZZ = S11TextBox.Text

                S11 = GetComplexNumberFromStringRe_Im(ZZ)

                ZZ = S21TextBox.Text

                S21 = GetComplexNumberFromStringRe_Im(ZZ)

                ZZ = S12TextBox.Text

                S12 = GetComplexNumberFromStringRe_Im(ZZ)

                ZZ = S22TextBox.Text

                S22 = GetComplexNumberFromStringRe_Im(ZZ)

                ' The conjugated result of CalculateGammaS is turned into a normalized impedance
                ' and then scaled by the characteristic impedance below.
                zIn = ComplexGammaToImpedance(CalculateGammaS(Cn, S11, S21, S12, S22))

                ''''''Line added to display frequency dependent input reference impedance
                zIn.re = zIn.re * Frmmain.CharacteristicImpedance
                zIn.im = zIn.im * Frmmain.CharacteristicImpedance

                ' Conjugation follows the same TRLineFlag rule used for the source and load
                ' impedances in AnalyseDevice.
                If Not Frmmain.TRLineFlag Then
                    zIn = ComplexConjugate(zIn)
                End If

                ' The final input impedance is handed to ZinText for display.
                ZinText(zIn)

            End If

        Catch ex As Exception

            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(7507), ex)

        End Try


    End Sub



End Class
End Namespace

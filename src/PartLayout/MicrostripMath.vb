' Microstrip line formulas, each computing one quantity from the geometry and substrate values it
' is passed. ComputeMicrostripLosses and ComputeSurfaceRoughnessLoss also read shared settings on
' Frmmain (Permittivity, copperResistance, lossTangent, frequencyRange), so those must be set
' before they are called. ComputeMicrostripLosses calls ComputeCharacteristicImpedance for its
' high-frequency impedance. All arithmetic runs in Double through Math and is narrowed back to
' Single on assignment or return.
Imports Selrorio

Namespace PartLayout
Module MicrostripMath

    ' ============================================================================
    ' ==> Microstrip Line Calculation
    ' ============================================================================

    ' Function to calculate the microstrip width to height ratio (W/h) from the characteristic impedance
    Public Function ComputeMicrostripWidthRatio(ByVal impedance As Single, ByVal permittivity As Single) As Single
        ' aTerm decides which closed form is used below. For example, impedance 50 and
        ' permittivity 4.4 give about 1.3693 + 0.1606 = 1.530.
        Dim aTerm As Single = impedance / 60 * Math.Sqrt((permittivity + 1) / 2) + (permittivity - 1) / (permittivity + 1) * (0.23 + 0.11 / permittivity)
        Dim bTerm As Single = 592.1762640653615 / impedance / Math.Sqrt(permittivity)
        Dim ratio As Single

        ' Above 1.52 the exponential form is used. For the 1.530 example that gives 8·4.618/(21.32
        ' − 2) ≈ 1.91.
        If aTerm > 1.52 Then
            ratio = 8 * Math.Exp(aTerm) / (Math.Exp(2 * aTerm) - 2)
        Else
            ' This branch takes logs of bTerm − 1 and 2·bTerm − 1, so a bTerm at or below 1 yields
            ' NaN instead of an exception.
            ratio = 2 / Math.PI * (bTerm - 1 - Math.Log(2 * bTerm - 1) + (permittivity - 1) / 2 / permittivity * (Math.Log(bTerm - 1) + 0.39 - 0.61 / permittivity))
        End If

        Return ratio
    End Function


    ' Function to calculate the fringing correction
    Public Function ComputeFringingCorrection(ByRef effectivePermittivity As Single, ByRef substrateHeight As Single, ByRef lineWidth As Single) As Single
        ' The parameters are ByRef but are never assigned here, so callers' variables stay
        ' unchanged. An effectivePermittivity of 0.258 makes the divisor zero and the result
        ' infinite.
        Return substrateHeight * 0.412 * (effectivePermittivity + 0.3) / (effectivePermittivity - 0.258) * (lineWidth / substrateHeight + 0.262) / (lineWidth / substrateHeight + 0.813)
    End Function


    ' Function to calculate the adjusted fringing term
    Public Function ComputeAdjustedFringingTerm(ByRef effectivePermittivity As Single, ByRef substrateHeight As Single, ByRef lineWidth As Single, ByRef referenceLength As Single) As Single
        ' The fringing correction is scaled by 1 − referenceLength/lineWidth, so it drops to zero
        ' when referenceLength equals lineWidth and turns negative when it is larger.
        Return ComputeFringingCorrection(effectivePermittivity, substrateHeight, lineWidth) * (1 - referenceLength / lineWidth)
    End Function


    ' Function to calculate the conductor loss constant
    Public Function ComputeConductorLossConstant(ByRef effectivePermittivity As Single, ByRef substrateHeight As Single, ByRef lineWidth As Single, ByRef referenceWidth As Single) As Single
        ' The log term needs lineWidth/referenceWidth to be positive. Otherwise the result is NaN.
        Return (substrateHeight * 120 * Math.PI / lineWidth) / Math.Sqrt(effectivePermittivity) * (0.5 - 0.16 * lineWidth / referenceWidth * (1 - 2 * (Math.Log(lineWidth / referenceWidth))))
    End Function


    ' Function to calculate the Microstrip Characteristic Impedance (Zo)
    Public Function ComputeCharacteristicImpedance(ByVal effectivePermittivity As Single, ByVal widthRatio As Single) As Single

        ' Narrow lines up to a ratio of 1 use the log form. For effectivePermittivity 4 and ratio
        ' 1 this gives 30·ln(8.25) ≈ 63.3.
        If widthRatio <= 1 Then
            Return (60 / Math.Sqrt(effectivePermittivity)) * Math.Log((8 / widthRatio) + 0.25 * widthRatio)
        Else
            ' For wide lines, ratio 2 and effectivePermittivity 4 give 188.5/4.218 ≈ 44.7.
            Return (376.99111843077515 / Math.Sqrt(effectivePermittivity)) / (widthRatio + 1.393 + 0.667 * Math.Log(widthRatio + 1.444))
        End If

    End Function


    ' Function to calculate the effective dielectric constant (ereff)
    Public Function ComputeEffectivePermittivity(ByVal relativePermittivity As Single, ByVal widthRatio As Single) As Single

        ' The result lies between 1 and relativePermittivity and rises with widthRatio. For 4.4
        ' and a ratio of 1 it is 2.7 + 1.7/√11 ≈ 3.21.
        Return ((relativePermittivity + 1) / 2) + ((relativePermittivity - 1) / 2) * (1 / Math.Sqrt(1 + 10 / widthRatio))

    End Function


    ''' <summary>
    ''' Calculates losses for desired microstrip line structure
    ''' data
    ''' </summary>
    ''' <param name="substrateFrequency"></param>
    ''' <param name="substrateLength"></param>
    ''' <param name="lineImpedance"></param>
    ''' <param name="aHeight"></param>
    ''' <param name="bWidth"></param>
    ''' <param name="matsq"></param>
    ''' <returns>Summary of losses; conductor and dielectric attenuation, ereff and forward impedance</returns>
    ''' <remarks></remarks>
    Public Function ComputeMicrostripLosses( _
                                            ByVal substrateFrequency As Single, _
                                            ByVal substrateLength As Single, _
                                            ByVal lineImpedance As Single, _
                                            ByVal aHeight As Single, _
                                            ByVal bWidth As Single, _
                                            ByVal matsq As Single) As Frmmain.lossesStructure

        Dim Z1 As Single
        Dim ereff As Single
        Dim Zt As Single
        Dim Zf As Single
        Dim x As Single
        Dim ecf As Single
        Dim ZZ As Single
        Dim laf As Single
        Dim err As Frmmain.lossesStructure

        'Effective dielectric
        ereff = (Frmmain.Permittivity + 1) / 2 + (Frmmain.Permittivity - 1) / 2 * Math.Pow((1 + 10 * aHeight / bWidth), -(1 / 2)) - (Frmmain.Permittivity - 1) / 4.6 * matsq / aHeight / Math.Sqrt(bWidth / aHeight)

        ' The ratio threshold of 1/(2π), about 0.159, chooses the length used in the log terms for
        ' both Z1 and ecf.
        If bWidth / aHeight >= 1 / (2 * Math.PI) Then
            Zt = aHeight
            Z1 = 1.25 / Math.PI * matsq / aHeight * (1 + Math.Log(2 * aHeight / matsq))
        Else
            Zt = 2 * Math.PI * bWidth
            Z1 = 1.25 / Math.PI * matsq / aHeight * (1 + Math.Log((4 * Math.PI * bWidth) / matsq))
        End If
        ' Zf is the width ratio corrected by Z1. It replaces the plain ratio in the impedance and
        ' attenuation formulas that follow.
        Zf = bWidth / aHeight + Z1
        ecf = 1 + (1 / Zf) * (1 + 1 / Math.PI * Math.Log((2 * Zt) / matsq))
        laf = Math.Sqrt(Math.PI * substrateFrequency * 1.256637006008532E-06 * Frmmain.copperResistance)

        ' The branch split at ratio 1 matches ComputeCharacteristicImpedance, but ZZ here is
        ' computed from Zf rather than from the plain ratio.
        If (bWidth / aHeight) <= 1 Then
            err.ConductorAttenuation = 1.38 * ecf * laf / aHeight / lineImpedance * (32 - Math.Pow(Zf, 2)) / (32 + Math.Pow(Zf, 2)) / 8.686
            ZZ = ((60 / Math.Sqrt(ereff))) * (Math.Log((8 / Zf) + 0.25 * Zf))
        Else
            err.ConductorAttenuation = 6.1E-05 * ecf * laf * lineImpedance * ereff / aHeight * (Zf + 0.667 * Zf / (Zf + 1.444)) / 8.686
            ZZ = ((376.99111843077515 / Math.Sqrt(ereff))) / (Zf + 1.393 + 0.667 * Math.Log(Zf + 1.444))
        End If
        err.DielectricAttenuation = 27.3 * Frmmain.Permittivity / (Frmmain.Permittivity - 1) * (ereff - 1) / Math.Sqrt(ereff) * Frmmain.lossTangent / 299792448.0 * substrateLength / 8.686
        ' If ZZ falls below 5, the square root is of a negative number and x becomes NaN, which
        ' then spreads into both dispersed results.
        x = Math.Sqrt((ZZ - 5) / 60) + 0.004 * ZZ
        ' ecf is reused here as a normalized frequency. Its earlier value only feeds the conductor
        ' attenuation above.
        ecf = substrateFrequency / (15.66 * lineImpedance / (aHeight / 0.0254)) / (10 ^ 9)
        ' At zero frequency (ecf = 0) this equals the static ereff, and it approaches
        ' Frmmain.Permittivity as frequency grows.
        err.ereff = Frmmain.Permittivity - (Frmmain.Permittivity - ereff) / (1 + x * (ecf ^ 2))
        ' Zt is reused to hold the impedance at the dispersed ereff, evaluated at twice the width
        ' ratio.
        Zt = 2 * ComputeCharacteristicImpedance(err.ereff, 2 * bWidth / aHeight)
        err.ForwardImpedance = Zt - (Zt - lineImpedance) / (1 + x * (ecf ^ 2))

        Return err

    End Function

    ''' <summary>
    ''' Dispersion in Microstrip Line Including Variation of Impedance
    ''' for Desired Microstrip Structure
    ''' </summary>
    ''' <param name="substrateLength"></param>
    ''' <param name="effSrerLayer"></param>
    ''' <param name="aeffLayer"></param>
    ''' <param name="bLayer"></param>
    ''' <param name="Zo"></param>
    ''' <returns>Returns dispersion in microstrip line</returns>
    ''' <remarks></remarks>
    Public Function ComputeSurfaceRoughnessLoss( _
                                                    ByVal substrateLength As Single, _
                                                    ByVal effSrerLayer As Single, _
                                                    ByVal aeffLayer As Single, _
                                                    ByVal bLayer As Single, _
                                                    ByVal Zo As Single) As Single
        'Ratio
        Dim frh As Single
        Dim dE As Single
        Dim dF As Single
        Dim zd As Single

        frh = aeffLayer / bLayer
        ' dE falls as substrateLength, Frmmain.frequencyRange or effSrerLayer grows. A zero in any
        ' of them makes the divisor zero.
        dE = (2.698132E+10F / (360 * substrateLength * Frmmain.frequencyRange * effSrerLayer / 1000)) ^ 2

        ' For frh = 1, dF is 1/(2√11) ≈ 0.151.
        dF = 1 / (2 * Math.Sqrt(1 + (10 / frh)))
        zd = Zo / (4.6 * bLayer * Math.Sqrt(frh)) / 1000

        ' The result becomes infinite when zd equals 0.5 + dF.
        Return (dE - 0.5 + dF - zd) / (0.5 + dF - zd)
    End Function

End Module
End Namespace

' Models a microstrip line, or a plain wire when microstripOrWireFlag is False, as a symmetric
' two-port. Synthesize turns target impedance, permittivity and electrical length into width and
' length. Analyse does the reverse, from width and length to impedance and electrical length. Both
' methods leave Eeff, ZlTemp, w, L and thetaTemp in the shared fields. CalculateSParameters reads
' those fields, so one of the two must run first; it fills the 2x2 scattering matrix at a given
' frequency. Failures show only through errorFlag and errorString, because each method catches and
' discards exceptions.
Imports System.Math
Imports Selrorio.ComplexNumbersModule
Imports PartLayout

Namespace Selrorio
Public Class Microstrip
    Private w As Single
    Public Property width() As Single
        Get
            Return w
        End Get
        Set(ByVal Value As Single)
            w = Value
        End Set
    End Property
    Private L As Single
    Public Property length() As Single
        Get
            Return L
        End Get
        Set(ByVal Value As Single)
            L = Value
        End Set
    End Property

    ''' <summary>
    ''' Effective permittivity, written by Synthesize (microstrip mode) and Analyse and read by the
    ''' length, phase and S-parameter code.
    ''' </summary>
    Private Eeff As Single
    Public Property Ereff() As Single
        Get
            Return Eeff
        End Get
        Set(ByVal Value As Single)
            Eeff = Value
        End Set
    End Property
    Private ZlTemp As Single
    Public Property Zl() As Single
        Get
            Return ZlTemp
        End Get
        Set(ByVal Value As Single)
            ZlTemp = Value
        End Set
    End Property
    Private ZoTemp As Single
    Public Property Zo() As Single
        Get
            Return ZoTemp
        End Get
        Set(ByVal Value As Single)
            ZoTemp = Value
        End Set
    End Property
    Private ErTemp As Single
    Public Property Er() As Single
        Get
            Return ErTemp
        End Get
        Set(ByVal Value As Single)
            ErTemp = Value
        End Set
    End Property
    Private dTemp As Single
    Public Property d() As Single
        Get
            Return dTemp
        End Get
        Set(ByVal Value As Single)
            dTemp = Value
        End Set
    End Property
    Private thetaTemp As Single
    Public Property theta() As Single
        Get
            Return thetaTemp
        End Get
        Set(ByVal Value As Single)
            thetaTemp = Value
        End Set
    End Property
    Private frequencytemp As Single
    Public Property frequency() As Single
        Get
            Return frequencytemp
        End Get
        Set(ByVal Value As Single)
            frequencytemp = Value
        End Set
    End Property
    Private errorStringTemp As String
    Public ReadOnly Property errorString() As String
        Get
            Return errorStringTemp
        End Get
    End Property
    Private errorTemp As Boolean
    Public ReadOnly Property errorFlag() As Boolean
        Get
            Return errorTemp
        End Get
    End Property
    Private lossTangentTemp As Single
    Public Property lossTangent() As Single
        Get
            Return lossTangentTemp
        End Get
        Set(ByVal Value As Single)
            lossTangentTemp = Value
        End Set
    End Property
    Private tTemp As Single
    Public Property t() As Single
        Get
            Return tTemp
        End Get
        Set(ByVal Value As Single)
            tTemp = Value
        End Set
    End Property
    ''' <summary>
    ''' Zero-based 2x2 store behind scattering, whose indices are one-based: scattering(1, 2) maps
    ''' to sp(0, 1), and an index outside 1 or 2 raises an index error.
    ''' </summary>
    Private sp(1, 1) As ComplexNumber
    Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            Return sp(a - 1, b - 1)
        End Get
        Set(ByVal Value As ComplexNumber)
            sp(a - 1, b - 1) = Value
        End Set
    End Property
    Private Frequency1 As Single
    Public Property designFrequency() As Single
        Get
            Return Frequency1
        End Get
        Set(ByVal Value As Single)
            Frequency1 = Value
        End Set
    End Property
    Private xPosTemp As Single
    ''' <summary>
    ''' The argument is not used; every index reads and writes one stored value. yPos below works
    ''' the same way.
    ''' </summary>
    Public Property xPos(ByVal x As Single) As Single
        Get
            Return xPosTemp
        End Get
        Set(ByVal Value As Single)
            xPosTemp = Value
        End Set
    End Property
    Private yPosTemp As Single
    Public Property yPos(ByVal y As Single) As Single
        Get
            Return yPosTemp
        End Get
        Set(ByVal Value As Single)
            yPosTemp = Value
        End Set
    End Property
    Private rightPosTemp As Single
    Public Property rightPos() As Single
        Get
            Return rightPosTemp
        End Get
        Set(ByVal Value As Single)
            rightPosTemp = Value
        End Set
    End Property
    Private bottomPosTemp As Single
    Public Property bottomPos() As Single
        Get
            Return bottomPosTemp
        End Get
        Set(ByVal Value As Single)
            bottomPosTemp = Value
        End Set
    End Property
    Private PartTypeNumberTemp As Integer
    Public Property partTypeNumber() As Integer
        Get
            Return PartTypeNumberTemp
        End Get
        Set(ByVal Value As Integer)
            PartTypeNumberTemp = Value
        End Set
    End Property
    Private typetemp As String
    ''' <summary>
    ''' The result depends only on microstripOrWireFlag: the microstrip label when it is True, the
    ''' wire label otherwise.
    ''' </summary>
    Public ReadOnly Property type() As String
        Get
            If microstripOrWireFlag Then
                Return Frmmain.Microstriplinee
            Else
                Return Frmmain.Wiree
            End If
        End Get
    End Property
    Private PartNumberTemp As Integer
    Public Property partNumber() As Integer
        Get
            Return PartNumberTemp
        End Get
        Set(ByVal Value As Integer)
            PartNumberTemp = Value
        End Set
    End Property

    ''' <summary>
    ''' The two end nodes, indexed from 1, so nodes(1) is nodex(0).
    ''' </summary>
    Private nodex(1) As Integer
    Public Property nodes(ByVal n As Integer) As Integer
        Get
            Return nodex(n - 1)
        End Get
        Set(ByVal value As Integer)
            nodex(n - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' A line always has two ends, matching the two-entry node arrays.
    ''' </summary>
    Public ReadOnly Property noOfNodes() As Integer
        Get
            Return 2
        End Get
    End Property

    Private Snodex(1) As Integer
    Property Snode(ByVal n As Integer) As Integer
        Get
            Return Snodex(n - 1)
        End Get
        Set(ByVal value As Integer)
            Snodex(n - 1) = value
        End Set
    End Property

    Private Mnodex(1) As Integer

    ''' <summary>
    ''' As the Default property, obj(n) reads Mnodex(n - 1), with n counted from 1.
    ''' </summary>
    Default Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return Mnodex(n - 1)
        End Get
        Set(ByVal value As Integer)
            Mnodex(n - 1) = value
        End Set
    End Property
    Private OpenCircuitEnd As Boolean
    Property OpenCircuitEndReductionFlag As Boolean
        Get
            Return OpenCircuitEnd
        End Get
        Set(value As Boolean)
            OpenCircuitEnd = value
        End Set
    End Property

    Private StepChangeEnd As Boolean
    Property StepChangeEndReductionFlag As Boolean
        Get
            Return StepChangeEnd
        End Get
        Set(value As Boolean)
            StepChangeEnd = value
        End Set
    End Property


    Private ShuntArmTeeJunctionReduction1 As Boolean
    Property ShuntArmTeeJunctionReduction1Flag As Boolean
        Get
            Return ShuntArmTeeJunctionReduction1
        End Get
        Set(value As Boolean)
            ShuntArmTeeJunctionReduction1 = value
        End Set
    End Property


    Private ShuntArmTeeJunctionReduction2 As Boolean
    Property ShuntArmTeeJunctionReduction2Flag As Boolean
        Get
            Return ShuntArmTeeJunctionReduction2
        End Get
        Set(value As Boolean)
            ShuntArmTeeJunctionReduction2 = value
        End Set
    End Property

    Private MicrostripOrWire As Boolean
    Public Property microstripOrWireFlag() As Boolean
        Get
            Return microstripOrWire
        End Get
        Set(ByVal Value As Boolean)
            microstripOrWire = Value
        End Set
    End Property

    ''' <summary>
    ''' New objects start in microstrip mode, not wire mode.
    ''' </summary>
    Public Sub New()
        microstripOrWire = True
    End Sub
    ''' <summary>
    ''' Scales length and width by picBoxSizetoBoard * 1000 into layout units, e.g. L = 0.01 with a
    ''' factor of 2 gives bottomPos = 20. A zero dimension leaves its position unchanged, and the
    ''' result is True only when both are non-zero.
    ''' </summary>
    Public Function SetBottomRightPos() As Boolean
        Dim bottomrightFound As Boolean = False
        Dim rightFound As Boolean = False

        If Not l = 0 Then
            bottomPos = l * Frmmain.LayoutBoxMain.picBoxSizetoBoard * 1000
            bottomrightFound = True
        End If

        If Not w = 0 Then
            rightPos = w * Frmmain.LayoutBoxMain.picBoxSizetoBoard * 1000
            rightFound = True
        End If

        If bottomrightFound And rightFound Then Return True Else Return False
    End Function
    ''' <summary>
    ''' If both Er and Zl are zero, the message from the later Zl check is the one kept.
    ''' </summary>
    Public Sub Synthesize()
        Try
            errorTemp = False
            errorStringTemp = ""
            If ErTemp = 0 Then
                errorStringTemp = My.Resources.st_206
                errorTemp = True
            End If
            If ZlTemp = 0 Then
                errorStringTemp = My.Resources.st_207
                errorTemp = True
            End If
            If Not errorTemp Then
                If microstripOrWire Then
                    Dim WdNormalisedTemp As Single
                    ' Gets the width-to-height ratio for the target impedance, then scales it by
                    ' the substrate height to give the width.
                    WdNormalisedTemp = MicrostripMath.ComputeMicrostripWidthRatio(ZlTemp, ErTemp)
                    w = WdNormalisedTemp * dTemp
                    ' The height passes in multiplied by 1000 and the frequency is divided by
                    ' Frmmain.frequencyRange, the units EreffCalculate's formula uses.
                    Eeff = EreffCalculate(ErTemp, WdNormalisedTemp, tTemp, dTemp * 1000, frequencytemp / Frmmain.frequencyRange, ZlTemp)

                    ' The correction term uses one formula for narrow lines with ratio at most
                    ' 1/(2π) ≈ 0.159 and another for wider ones. Analyse subtracts the same term.
                    If t <> 0 Then
                        ' Add the metalisation thickness back onto the width
                        Dim tadd As Single
                        If WdNormalisedTemp <= (1 / (2 * Math.PI)) Then
                            tadd = 1.25 / Math.PI * t / d * (1 + Math.Log(4.0 * Math.PI * w / t))
                        Else
                            tadd = 1.25 / Math.PI * t / d * (1 + Math.Log(2 * d / t))
                        End If
                        w = w + tadd * d
                    End If
                End If
                ' Length is the phase fraction of a wavelength: theta = 90, f = 1e9 and Eeff = 4
                ' give 299792450 * 90 / (360e9 * 2) ≈ 0.0375. In wire mode Eeff is not recomputed
                ' here, so the value already held is used.
                l = 299792450 * thetaTemp / (360 * frequencytemp * Sqrt(Eeff))

            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds the static effective permittivity, less a strip thickness term, then applies a
    ''' frequency dispersion factor. At frequency 0 the divisor is 1, so the static value comes back
    ''' unchanged.
    ''' </summary>
    Public Function EreffCalculate(ByVal Er As Single, ByVal Wd As Single, ByVal t As Single, ByVal d As Single, ByVal frequency As Single, ByVal Z As Single) As Single
        Dim eeff As Single = (Er + 1) / 2 + (Er - 1) / 2 * (1 / Sqrt(1 + 10 / Wd)) - (Er - 1) * t / (4.6 * d / 1000 * Sqrt(Wd))
        Return Er - (Er - eeff) / (1 + (d / Z) ^ 1.33 * (0.43 * frequency ^ 2 - 0.009 * frequency ^ 3))
    End Function
    ''' <summary>
    ''' Converts a length to electrical length in degrees, the inverse of the length formula used in
    ''' Synthesize.
    ''' </summary>
    Public Function GetThetaFromLength(ByVal length As Single, ByVal frequency As Single, ByVal Ereff As Single) As Single
        Return length * (360 * frequency * Sqrt(Ereff)) / 299792448
    End Function
    ''' <summary>
    ''' Uses the Eeff already held, so Synthesize or Analyse must have set it first. It also records
    ''' the frequency for later phase calculations.
    ''' </summary>
    Public Sub SetLengthOfLine(ByVal theta As Single, ByVal frequency As Single)
        frequencytemp = frequency
        l = 299792450 * theta / (360 * frequency * Sqrt(Eeff))
    End Sub
    ''' <summary>
    ''' Each failed check overwrites errorStringTemp, so when several inputs are zero the message
    ''' reports the last one: w, then d, then Er.
    ''' </summary>
    Public Sub Analyse()
        Try
            errorTemp = False
            errorStringTemp = ""
            If ErTemp = 0 Then
                errorStringTemp = My.Resources.st_206
                errorTemp = True
            End If

            If dTemp = 0 Then
                errorStringTemp = My.Resources.st_208
                errorTemp = True
            End If
            If w = 0 Then
                errorStringTemp = My.Resources.st_209
                errorTemp = True
            End If
            If Not errorTemp Then
                Dim WdNormalisedTemp As Single
                ' This scaled ratio only chooses the thickness formula. It is replaced by w / d
                ' once the correction has been applied.
                WdNormalisedTemp = width / d * 1000
                If t <> 0 Then
                    ' Remove the metalisation thickness from the width
                    Dim tadd As Single
                    If WdNormalisedTemp <= (1 / (2 * Math.PI)) Then
                        tadd = 1.25 / Math.PI * t / d * (1 + Math.Log(4.0 * Math.PI * w / t))
                    Else
                        tadd = 1.25 / Math.PI * t / d * (1 + Math.Log(2 * d / t))
                    End If
                    ' w keeps the reduced width after the call, so the stored width no longer
                    ' includes the metal thickness.
                    w = w - tadd * d
                End If

                WdNormalisedTemp = w / d
                Eeff = MicrostripMath.ComputeEffectivePermittivity(ErTemp, WdNormalisedTemp)
                ZlTemp = MicrostripMath.ComputeCharacteristicImpedance(Eeff, WdNormalisedTemp)
                ' Electrical length in degrees at the stored frequency, from the length and the
                ' Eeff just computed.
                thetaTemp = l * (360 * frequencytemp * Sqrt(Eeff)) / 299792448
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Because the line is symmetric and reciprocal, S11 = S22 = num / den and S21 = S12 = 2 / den.
    ''' In the lossless case with Zl = Zo, num is 0 and den = 2cos(x) + 2j·sin(x), so S11 = 0 and
    ''' S21 = e^(-jx), a pure phase delay.
    ''' </summary>
    Public Sub CalculateSParameters(ByVal frequency As Single)
        Try

            Dim twobetal As Single, c As Single, s As Single, gammal As Single, gammao As Single
            Dim den As ComplexNumber, num As ComplexNumber, temp2 As ComplexNumber, ratio As ComplexNumber

            Dim temp3 As ComplexNumber

            Dim av As Single
            Dim Ad As Single
            Dim Zfr As Single
            frequencytemp = frequency
            '****************Code to Calculate Losses ************************
            If Frmmain.lossyFlag Then
                ' The attenuation constants and the impedance Zfr are filled only when losses are
                ' on. The lossless branch never reads Zfr.
                Dim losses As Frmmain.lossesStructure
                losses = MicrostripMath.ComputeMicrostripLosses(frequency, Frequency1, ZlTemp, dTemp, w, tTemp)
                av = losses.ConductorAttenuation
                Ad = losses.DielectricAttenuation
                Zfr = losses.ForwardImpedance
            Else
                av = 0
                Ad = 0
            End If
            '**********************************************
            c = 2 * Math.PI * frequencytemp * Sqrt(Eeff) / 299792448
            ' During a component sweep, a negative electrical length reverses the sign of the
            ' phase.
            If thetaTemp < 0 And Frmmain.componentSweepFlag Then
                twobetal = -c * l
            Else
                twobetal = c * l '    2BetaL for the microstrip line
            End If
            ' These two ratios appear in the lossless numerator as their difference and in the
            ' denominator as their sum, which is why a matched line has no reflection.
            gammal = ZlTemp / ZoTemp
            gammao = ZoTemp / ZlTemp

            If Frmmain.lossyFlag Then
                ratio.re = (Zfr / ZoTemp) - (ZoTemp / Zfr)
                ratio.im = 0
                ' Complex propagation over the line: total attenuation times length as the real
                ' part, phase as the imaginary part. These feed the sinh and cosh terms that
                ' replace sin and cos when losses are on.
                temp2.re = (Ad + av) * l
                temp2.im = twobetal

                temp3 = ComplexSinh(temp2)
                num = ComplexMult(ratio, temp3)
                ratio.re = (Zfr / ZoTemp) + (ZoTemp / Zfr)
                den = ComplexMult(ratio, temp3)
                temp3.re = 2.0
                temp3.im = 0.0
                temp3 = ComplexMult(temp3, ComplexCosh(temp2))
                den = ComplexAdd(temp3, den)        '   [2.0 * ALC + [Zu/Zo + Zo/Zu] * ALS]
            Else


                s = Math.Sin(twobetal)

                den.re = 2.0 * Math.Cos(twobetal)        '   [2.cos(2BetaL)] for zero losses
                den.im = (gammal + gammao) * s        '   + [gammal + gammao]j.sin(2BetaL)
                num.im = (gammal - gammao) * s        '   [gammal-gammao]j.sin(2BetaL)
                num.re = 0
            End If

            sp(0, 0) = ComplexDiv(num, den)
            sp(1, 1) = sp(0, 0)

            temp3.re = 2
            temp3.im = 0
            sp(1, 0) = ComplexDiv(temp3, den)
            sp(0, 1) = sp(1, 0)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the target impedance minus the impedance given by ratio Wd and Eeff, so the result
    ''' is zero when Wd matches the target.
    ''' </summary>
    Private Function SynthesiseZl(ByVal Wd As Single, ByVal Eeff As Single) As Single
        Dim ZLINF As Single
        ZLINF = 6 + (2.0 * Math.PI - 6) * Math.Exp(-(30.666 / Wd) ^ 0.7528)
        Return ZlTemp - 377.0 / (2.0 * Math.PI * Sqrt(Eeff)) * Math.Log(ZLINF / Wd + Sqrt(1.0 + (2 / Wd) ^ 2))
    End Function
    ''' <summary>
    ''' Positions currentpart relative to a node point, with sizes scaled by Frmmain.partScale. A
    ''' vertical part is centred on the node's Y and extends to the left of node 1 or to the right
    ''' of node 2. A horizontal part is centred on the node's X and sits above node 1 or below node
    ''' 2. Any other node number leaves the position unchanged.
    ''' </summary>
    Public Sub PlaceComponent(ByRef currentpart As partClass, ByRef part As partClass, ByRef nodeNumber As Integer, ByRef node As PointF)
        If currentpart.orientationVertical Then
            Select Case nodeNumber
                Case 1
                    currentpart.positionX = node.X - currentpart.length * Frmmain.partScale
                    currentpart.positionY = node.Y + currentpart.width / 2 * Frmmain.partScale
                Case 2
                    currentpart.positionX = node.X
                    currentpart.positionY = node.Y + currentpart.width / 2 * Frmmain.partScale

            End Select
        Else
            Select Case nodeNumber
                Case 1
                    currentpart.positionX = node.X - currentpart.width / 2 * Frmmain.partScale
                    currentpart.positionY = node.Y + currentpart.length * Frmmain.partScale
                Case 2
                    currentpart.positionX = node.X - currentpart.width / 2 * Frmmain.partScale
                    currentpart.positionY = node.Y

            End Select

        End If
    End Sub

End Class
End Namespace

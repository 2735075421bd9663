' Models a pair of coupled microstrip lines as a four-port circuit part. It holds the part's
' geometry, substrate data, even and odd mode values and a 4x4 complex scattering matrix.
' Synthesize starts from the coupling, or from the even and odd impedances, and works out width,
' separation, mode permittivities and physical length. Analyse goes the other way, from width,
' separation and length back to the impedances, coupling and electrical angle.
' CalculateSParameters reads the shared mode impedances, permittivities and length, so these must
' be set directly or by one of those routines before it runs. Private helpers supply single-line
' width estimates, the mode residuals and the 2x2 inverse used by the Newton step.
Option Compare Text

Imports System.Math
Imports PartLayout

Namespace Selrorio
Public Class MicrostripCoupled
    Private _width As Single
    Private _length As Single
    Private _separation As Single
    Private _ereff As Single
    Private _ereffEven As Single
    Private _ereffOdd As Single
    Private _characteristicImpedance As Single
    Private _evenImpedance As Single
    Private _oddImpedance As Single
    Private _coupling As Single
    Private _theta As Single
    Private _thickness As Single
    Private _loadImpedance As Single
    Private _designFrequency As Single
    Private _relativePermittivity As Single
    ''' <summary>
    ''' Divides width and separation in Analyse and scales the solved ratios back to physical size
    ''' in Synthesize, so every ratio in this class is relative to it.
    ''' </summary>
    Private _substrateHeight As Single
    Private _frequency As Single
    Private _errorString As String
    Private _errorFlag As Boolean
    Private _lossTangent As Single
    ''' <summary>
    ''' Zero-based store behind the one-based scattering property: entry (a-1, b-1) holds S(a,b),
    ''' and CalculateSParameters fills all sixteen entries.
    ''' </summary>
    Private scatt(3, 3) As ComplexNumbersModule.ComplexNumber
    ''' <summary>
    ''' Port node numbers for the four ports, read and written one-based through nodes and the
    ''' default matrixNodes property; noOfNodes reports the matching count of 4.
    ''' </summary>
    Private _nodes(3) As Integer
    Private _matrixNodes(3) As Integer
    Private _xPos As Single
    Private _yPos As Single

    ''' <summary>
    ''' CalculateSParameters multiplies these to form the free-space phase constant
    ''' 2*pi*f*Sqrt(mu*eps); at 1 GHz that comes to about 20.96 rad per metre.
    ''' </summary>
    Public Const VacuumPermittivity As Single = 8.854E-12F
    Public Const VacuumPermeability As Single = 1.256637E-6F

    Private _partNumber As Integer
    Private _snode(3) As Integer
    Private _partTypeNumber As Integer

    Public Property partTypeNumber() As Integer
        Get
            partTypeNumber = _partTypeNumber
        End Get
        Set(value As Integer)
            _partTypeNumber = value
        End Set
    End Property

    Public Property lossTangent() As Single
        Get
            lossTangent = _lossTangent
        End Get
        Set(value As Single)
            _lossTangent = value
        End Set
    End Property

    Public Property designFrequency() As Single
        Get
            designFrequency = _designFrequency
        End Get
        Set(value As Single)
            _designFrequency = value
        End Set
    End Property

    ''' <summary>
    ''' As the default property, obj(n) reads port n's matrix node; n runs from 1 to 4, and any
    ''' other value raises an index exception.
    ''' </summary>
    Default Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            matrixNodes = _matrixNodes(n - 1)
        End Get
        Set(value As Integer)
            _matrixNodes(n - 1) = value
        End Set
    End Property

    Public Property Snode(ByVal n As Integer) As Integer
        Get
            Snode = _snode(n - 1)
        End Get
        Set(value As Integer)
            _snode(n - 1) = value
        End Set
    End Property

    Public ReadOnly Property noOfNodes() As Integer
        Get
            noOfNodes = 4
        End Get
    End Property

    Public Property LoadImpedance() As Single
        Get
            LoadImpedance = _loadImpedance
        End Get
        Set(value As Single)
            _loadImpedance = value
        End Set
    End Property

    Public Property nodes(ByVal n As Integer) As Integer
        Get
            nodes = _nodes(n - 1)
        End Get
        Set(value As Integer)
            _nodes(n - 1) = value
        End Set
    End Property

    Public ReadOnly Property [type]() As String
        Get
            [type] = Frmmain.Microstripcoupledd
        End Get
    End Property

    Public Property partNumber() As Integer
        Get
            partNumber = _partNumber
        End Get
        Set(value As Integer)
            _partNumber = value
        End Set
    End Property

    Public Property yPos(ByVal y As Single) As Single
        Get
            yPos = _yPos
        End Get
        Set(value As Single)
            _yPos = value
        End Set
    End Property

    Public Property xPos(ByVal x As Single) As Single
        Get
            xPos = _xPos
        End Get
        Set(value As Single)
            _xPos = value
        End Set
    End Property

    ''' <summary>
    ''' One-based view over scatt, so scattering(1, 2) returns scatt(0, 1), which is S12; indices
    ''' outside 1 to 4 raise an index exception.
    ''' </summary>
    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber
        Get
            scattering = scatt(a - 1, b - 1)
        End Get
        Set(value As ComplexNumbersModule.ComplexNumber)
            scatt(a - 1, b - 1) = value
        End Set
    End Property

    Public Property Thickness() As Single
        Get
            Thickness = _thickness
        End Get
        Set(value As Single)
            _thickness = value
        End Set
    End Property

    ''' <summary>
    ''' Only Synthesize sets this. When it is true, the Newton refinement was skipped and width,
    ''' separation and length were not updated.
    ''' </summary>
    Public ReadOnly Property errorFlag() As Boolean
        Get
            errorFlag = _errorFlag
        End Get
    End Property

    ''' <summary>
    ''' Holds only the last range message found by Synthesize, because each failed check overwrites
    ''' the one before.
    ''' </summary>
    Public ReadOnly Property errorString() As String
        Get
            errorString = _errorString
        End Get
    End Property

    Public Property frequency() As Single
        Get
            frequency = _frequency
        End Get
        Set(value As Single)
            _frequency = value
        End Set
    End Property

    Public Property theta() As Single
        Get
            theta = _theta
        End Get
        Set(value As Single)
            _theta = value
        End Set
    End Property

    Public Property SubstrateHeight() As Single
        Get
            SubstrateHeight = _substrateHeight
        End Get
        Set(value As Single)
            _substrateHeight = value
        End Set
    End Property

    Public Property RelativePermittivity() As Single
        Get
            RelativePermittivity = _relativePermittivity
        End Get
        Set(value As Single)
            _relativePermittivity = value
        End Set
    End Property

    Public Property EvenImpedance() As Single
        Get
            EvenImpedance = _evenImpedance
        End Get
        Set(value As Single)
            _evenImpedance = value
        End Set
    End Property

    Public Property OddImpedance() As Single
        Get
            OddImpedance = _oddImpedance
        End Get
        Set(value As Single)
            _oddImpedance = value
        End Set
    End Property

    ' Variable coupling in dB (decibels) as a positive number
    Public Property coupling() As Single
        Get
            coupling = _coupling
        End Get
        Set(value As Single)
            _coupling = value
        End Set
    End Property

    ' The characteristic value of Zo for the input and output ports
    ' plus the diagonal match ports.
    Public Property CharacteristicImpedance() As Single
        Get
            CharacteristicImpedance = _characteristicImpedance
        End Get
        Set(value As Single)
            _characteristicImpedance = value
        End Set
    End Property

    'the width of the microstrip
    Public Property width() As Single
        Get
            width = _width
        End Get
        Set(value As Single)
            _width = value
        End Set
    End Property

    Public Property length() As Single
        Get
            length = _length
        End Get
        Set(value As Single)
            _length = value
        End Set
    End Property

    Public Property separation() As Single
        Get
            separation = _separation
        End Get
        Set(value As Single)
            _separation = value
        End Set
    End Property

    ' The physical parameters for this microstrip
    Public Property Ereff() As Single
        Get
            Ereff = _ereff
        End Get
        Set(value As Single)
            _ereff = value
        End Set
    End Property

    Public Property EreffEven() As Single
        Get
            EreffEven = _ereffEven
        End Get
        Set(value As Single)
            _ereffEven = value
        End Set
    End Property

    Public Property EreffOdd() As Single
        Get
            EreffOdd = _ereffOdd
        End Get
        Set(value As Single)
            _ereffOdd = value
        End Set
    End Property

    Public Sub Synthesize()

        ' This routine synthesizes a section of coupled microstrip transmission
        ' line. Input values are the coupling (dB) or the even and odd mode
        ' impedances, the characteristic impedance Zo, the dielectric constant
        ' and the substrate height. The normalised width and separation of the
        ' lines are refined by Newton iteration.
        ' Output values are the width and separation of the lines, the
        ' effective dielectric constants of the even and odd modes and the
        ' physical length for the electrical length theta.
        Try
            Dim i As Single, j As Single, wEven As Single, wOdd As Single
            Dim md As Single, co As Single, ye As Single, p As Single, tolerance As Single
            Dim iterationCount As Integer
            Dim hyperc As Single, hyperk As Single, DD As Single, Cev As Single, csss As Single
            Dim sm(1, 1) As Object, intermediar(1) As Object, CuElementele(1) As Object, ValoareaDatorata(1) As Object
            Dim intermediar2(1) As Object
            Dim intermediar1(1) As Object
            Dim vv As Single

            ' Cleared on each call so that a flag left by a previous run does not block this one.
            _errorFlag = False
            _errorString = ""
            If (coupling <> 0) Then

                ' Calculate Zoe, Zoo from the coupling and Zo.
                p = 10 ^ (-coupling / 20)
                ' For 10 dB and Zo = 50 ohms, p = 10^-0.5 ≈ 0.3162, which gives Zoe ≈
                ' 50*Sqrt(1.3162/0.6838) ≈ 69.4 ohms and Zoo ≈ 36.0 ohms; their product stays Zo
                ' squared.
                EvenImpedance = CharacteristicImpedance * Sqrt((1 + p) / (1 - p))
                OddImpedance = CharacteristicImpedance * Sqrt((1 - p) / (1 + p))
            Else
                ' Ensure that the coupling matches Zoe and Zoo
                p = (EvenImpedance - OddImpedance) / (EvenImpedance + OddImpedance)
                ' The reverse of the branch above: Zoe = 69.4 and Zoo = 36.0 give p ≈ 0.316 and a
                ' coupling of about 10 dB. Equal impedances give p = 0, and since Log10(0) is
                ' negative infinity the coupling becomes infinite.
                coupling = -20.0# * Log10(p)
            End If

            'Check that the variables are within range.
            If RelativePermittivity = 0 Then
                ' These checks run after the impedances are derived. Each failure replaces the
                ' message text, and any one of them leaves the flag set for the Newton block
                ' below.
                _errorString = ResourceStrings.GetString(15913)
                _errorFlag = True
            End If

            If EvenImpedance = 0 Then
                _errorString = ResourceStrings.GetString(55860)
                _errorFlag = True
            End If
            If OddImpedance = 0 Then
                _errorString = ResourceStrings.GetString(55917)
                _errorFlag = True
            End If

            ' Same expression as k1 applied to Zo. Its value decides which single-line width
            ' formula is used for both modes below, with 1.52 as the switch point.
            vv = CharacteristicImpedance / 60 * Sqrt((RelativePermittivity + 1) / 2) + (RelativePermittivity - 1) / (RelativePermittivity + 1) * (0.23 + 0.11 / RelativePermittivity)

            ' Find W/d for Zoe
            i = k1(EvenImpedance / 2)
            md = 0
            ' Half of each mode impedance goes to the single-line helpers: keff feeds cbrtron and
            ' k1 feeds ceven. The chosen result wEven is the width ratio that the even-mode
            ' residual must match.
            j = keff(EvenImpedance / 2)
            If (vv <= 1.52) Then
                wEven = cbrtron(j)
            Else
                wEven = ceven(i)
            End If

            ' Repeat for Zoo
            i = k1(OddImpedance / 2)
            ' The odd mode takes the same branch as the even mode, because the choice follows vv
            ' and not its own k1 value.
            j = keff(OddImpedance / 2)
            If (vv <= 1.52) Then
                wOdd = cbrtron(j)
            Else
                wOdd = ceven(i)
            End If

            If Not _errorFlag Then
                ' Initial separation guess: ye mixes the two width ratios and DD compares their
                ' cosh values. DD below zero keeps co at 1. For DD between 0 and 1, Sqrt inside
                ' csseven returns NaN, NaN > 0 is false, and co again stays 1. Only DD above 1
                ' gives co = 2*acosh(DD)/pi.
                ye = 0.78 * wOdd + 0.1 * wEven
                hyperc = Cosh(PI * ye / 2)
                hyperk = Cosh(PI * wEven / 2)
                DD = (hyperc + hyperk - 2) / (hyperc - hyperk)
                co = 1
                If (DD < 0) Then
                    co = 1
                ElseIf (csseven(DD) > 0) Then
                    co = 2 * csseven(DD) / PI
                End If
                ' The starting estimate (W/h, S/h) = (wEven, co) is stored in ValoareaDatorata,
                ' and csss is the half-width of the central differences that build the Jacobian
                ' sm.
                md = wEven
                csss = 0.00001
                ValoareaDatorata(0) = md
                ValoareaDatorata(1) = co
                ' Each Jacobian entry is (f(x + h) - f(x - h)) / (2h) for one unknown while the
                ' other is held. Row 0 is the even residual and row 1 the odd residual; column 0
                ' is W/h and column 1 is S/h.
                sm(0, 0) = (evenModeResidual(ValoareaDatorata(0) + csss, wEven, ValoareaDatorata(1)) -
                    evenModeResidual(ValoareaDatorata(0) - csss, wEven, ValoareaDatorata(1))) / (2 * csss)
                sm(0, 1) = (evenModeResidual(ValoareaDatorata(0), wEven, ValoareaDatorata(1) + csss) -
                    evenModeResidual(ValoareaDatorata(0), wEven, ValoareaDatorata(1) - csss)) / (2 * csss)
                sm(1, 0) = (oddModeResidual(ValoareaDatorata(0) + csss, wOdd, ValoareaDatorata(1)) -
                    oddModeResidual(ValoareaDatorata(0) - csss, wOdd, ValoareaDatorata(1))) / (2 * csss)
                sm(1, 1) = (oddModeResidual(ValoareaDatorata(0), wOdd, ValoareaDatorata(1) + csss) -
                    oddModeResidual(ValoareaDatorata(0), wOdd, ValoareaDatorata(1) - csss)) / (2 * csss)
                ' After inversion, sm times the negated residual vector gives the Newton step in
                ' intermediar. intermediar2 is the estimate after that step.
                Invert2x2(sm)
                CuElementele(0) = evenModeResidual(ValoareaDatorata(0), wEven, ValoareaDatorata(1))
                CuElementele(1) = oddModeResidual(ValoareaDatorata(0), wOdd, ValoareaDatorata(1))
                intermediar(0) = sm(0, 0) * -CuElementele(0) + sm(0, 1) * -CuElementele(1)
                intermediar(1) = sm(1, 0) * -CuElementele(0) + sm(1, 1) * -CuElementele(1)
                intermediar1(0) = ValoareaDatorata(0)
                intermediar1(1) = ValoareaDatorata(1)
                intermediar2(0) = ValoareaDatorata(0) + intermediar(0)
                intermediar2(1) = ValoareaDatorata(1) + intermediar(1)
                ' The loop ends after more than 1000 passes or when both step components fall
                ' below 1e-4. Reaching the pass limit sets no flag, and the last estimate is used
                ' as it stands.
                iterationCount = 0
                tolerance = 0.0001
                Do
                    ' Inside the loop, each derivative is taken at the newest estimate
                    ' intermediar2, while the other unknown and the residuals use
                    ' ValoareaDatorata. The step is added to ValoareaDatorata, which then takes
                    ' the old intermediar2, so the three arrays rotate on every pass.
                    sm(0, 0) = (evenModeResidual(intermediar2(0) + csss, wEven, ValoareaDatorata(1)) -
                        evenModeResidual(intermediar2(0) - csss, wEven, ValoareaDatorata(1))) / (2 * csss)
                    sm(0, 1) = (evenModeResidual(ValoareaDatorata(0), wEven, intermediar2(1) + csss) -
                        evenModeResidual(ValoareaDatorata(0), wEven, intermediar2(1) - csss)) / (2 * csss)
                    sm(1, 0) = (oddModeResidual(intermediar2(0) + csss, wOdd, ValoareaDatorata(1)) -
                        oddModeResidual(intermediar2(0) - csss, wOdd, ValoareaDatorata(1))) / (2 * csss)
                    sm(1, 1) = (oddModeResidual(ValoareaDatorata(0), wOdd, intermediar2(1) + csss) -
                        oddModeResidual(ValoareaDatorata(0), wOdd, intermediar2(1) - csss)) / (2 * csss)
                    Invert2x2(sm)
                    CuElementele(0) = evenModeResidual(ValoareaDatorata(0), wEven, ValoareaDatorata(1))
                    CuElementele(1) = oddModeResidual(ValoareaDatorata(0), wOdd, ValoareaDatorata(1))
                    intermediar(0) = sm(0, 0) * -CuElementele(0) + sm(0, 1) * -CuElementele(1)
                    intermediar(1) = sm(1, 0) * -CuElementele(0) + sm(1, 1) * -CuElementele(1)
                    intermediar1(0) = intermediar2(0)
                    intermediar1(1) = intermediar2(1)
                    intermediar2(0) = ValoareaDatorata(0) + intermediar(0)
                    intermediar2(1) = ValoareaDatorata(1) + intermediar(1)
                    ValoareaDatorata(0) = intermediar1(0)
                    ValoareaDatorata(1) = intermediar1(1)
                    iterationCount = iterationCount + 1
                Loop Until iterationCount > 1000 Or (Math.Abs(intermediar(0)) < tolerance And Math.Abs(intermediar(1)) < tolerance)
                ' The final W/h and S/h come from ValoareaDatorata, which is one step behind
                ' intermediar2. Multiplying by SubstrateHeight gives width and separation in the
                ' same unit as the height.
                md = ValoareaDatorata(0)
                co = ValoareaDatorata(1)
                width = md * SubstrateHeight
                separation = co * SubstrateHeight
                ' ErEffEvensFunction also writes EreffEven and Ereff. Ereff is cleared on the next
                ' line, but ErEffOddsFunction receives the even value through its argument, so
                ' clearing it does not change the odd result.
                EreffEven = ErEffEvensFunction(md, co, RelativePermittivity)
                Ereff = 0.0F
                EreffOdd = ErEffOddsFunction(md, co, RelativePermittivity, EreffEven)
                ' Cev is the geometric mean of the two mode permittivities, and length divides by
                ' Sqrt(Cev). Example: theta 90, 1 GHz and Cev 4 give 299792448*90/(360e9*2) ≈
                ' 0.0375, in metres when frequency is in hertz.
                Cev = Sqrt(EreffEven * EreffOdd)
                length = 299792448.0F * theta / (360 * frequency * Sqrt(Cev))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the electrical angle in degrees. With length 0.0375, 1 GHz and Ereff 4 it returns
    ''' about 90. Analyse passes Sqrt(EreffEven*EreffOdd) here, which matches the Sqrt(Cev) used by
    ''' Synthesize, so the two conversions invert each other. The parameters shadow the properties
    ''' of the same names.
    ''' </summary>
    Public Function GetThetaFromLength(ByVal length As Single, ByVal frequency As Single, ByVal Ereff As Single) As Single
        GetThetaFromLength = length * (360 * frequency * Sqrt(Ereff)) / 299792448.0
    End Function

    ''' <summary>
    ''' Odd-mode effective permittivity from W/h, S/h, the substrate permittivity and the even-mode
    ''' value, passed as Ereff, which shadows the property here. With S/h = 0, 0^Ar is 0 and Exp(0)
    ''' is 1, so the result is (Er+1)/2 plus Qeven. As S/h grows, the result decays toward the even
    ''' value. The result is also written to EreffOdd.
    ''' </summary>
    Public Function ErEffOddsFunction(ByVal Wd As Single, ByVal Sh As Single, ByVal Er As Single, ByVal Ereff As Single) As Single
        Dim W As Single, s As Single, Qeven As Single, Z As Single, Ar As Single, Re As Single

        W = Wd : s = Sh
        Qeven = 0.7287 * (Ereff - 0.5 * (Er + 1)) * (1.0# - Exp(-0.179 * W))

        'Calculate coefficients re and ar
        Z = 0.747 * Er / (0.15 + Er)
        ' Re and Ar set how fast that decay runs with S/h. Both depend on W/h, while Z depends
        ' only on the substrate permittivity.
        Re = Z - (Z - 0.207) * Exp(-0.414 * W)
        Ar = 0.593 + 0.694 * Exp(-0.562 * W)

        'Combine components to compute the equation
        EreffOdd = (0.5 * (Er + 1) + Qeven - Ereff) * Exp(-Re * (s ^ Ar)) + Ereff

        ' Return the answer in the function name
        ErEffOddsFunction = EreffOdd
    End Function

    ''' <summary>
    ''' Even-mode effective permittivity from W/h and S/h, also written to EreffEven and Ereff. With
    ''' Er = 1 the second term is zero and the result is 1 for any geometry. p needs Er above 0.9 so
    ''' that its base is positive; a negative base raised to 0.053 gives NaN.
    ''' </summary>
    Public Function ErEffEvensFunction(ByVal Wd As Single, ByVal Sh As Single, ByVal Er As Single) As Single
        Dim Qeven1 As Single, ea As Single, p As Single, w1 As Single, s As Single
        w1 = Wd : s = Sh

        ' Qeven1 folds the separation into an equivalent width ratio. At S/h = 0 it equals 2*W/h,
        ' since (20+0)/(10+0) = 2 and 0*Exp(0) = 0. A zero result makes the 10/Qeven1 term below
        ' divide by zero.
        Qeven1 = w1 * (20.0# + s ^ 2.0#) / (10.0# + s ^ 2.0#) + s * Exp(-s)

        'Calculate coefficients ea and p
        ea = 1.0# + 1 / 49 * Log((Qeven1 ^ 4.0# + (Qeven1 / 52) ^ 2.0#) / (Qeven1 ^ 4.0# + 0.432)) + 1 / 18.7 * Log(1.0# + (Qeven1 / 18.1) ^ 3.0#)
        p = 0.564 * ((Er - 0.9) / (Er + 3)) ^ 0.053

        'Combine components to compute the equation
        EreffEven = 0.5 * (Er + 1) + 0.5 * (Er - 1) * (1 + 10 / Qeven1) ^ (-ea * p)
        Ereff = EreffEven
        ' Return the value in the function name
        ErEffEvensFunction = Ereff
    End Function

    Public Sub Analyse()
        ' This routine calculates the properties of a section of coupled
        ' microstrip line from its width, separation and length.
        ' Zoe and Zoo are found first, then the coupling in dB.
        Try
            Dim wBar As Single, sBar As Single, aeff As Single, QBar As Single, QBarOdd As Single, Rmax As Single, Rmin As Single
            Dim steps As Single, wB As Single, i1 As Single, Wa As Single, DDD As Single, i As Single
            ' Both ratios are taken relative to the substrate height, so a zero height gives
            ' non-finite values.
            wBar = width / SubstrateHeight : sBar = separation / SubstrateHeight
            ' With p = 0, each residual function returns the equivalent single-line width ratio
            ' for its mode. The impedance searches below must reproduce these values.
            QBar = evenModeResidual(wBar, 0, sBar)
            QBarOdd = oddModeResidual(wBar, 0, sBar)
            ' Secant search over half the even-mode impedance, starting from Zo/2 and Zo/2 + 0.01.
            ' Each trial impedance is turned into a single-line width by the ceven or cbrtron
            ' choice also used in Synthesize, but the switch here follows each trial's own k1
            ' value. The residual is that width minus QBar.
            aeff = CharacteristicImpedance / 2
            steps = aeff + 0.01
            i = 0
            Do
                wB = k1(aeff)
                i1 = keff(aeff)
                If (wB > 1.52) Then
                    Rmax = ceven(wB) - QBar
                Else
                    Rmax = cbrtron(i1) - QBar
                End If
                wB = k1(steps)
                i1 = keff(steps)
                If (wB > 1.52) Then
                    Rmin = ceven(wB) - QBar
                Else
                    Rmin = cbrtron(i1) - QBar
                End If
                ' Secant update: the line through (aeff, Rmax) and (steps, Rmin) crosses zero at
                ' Wa. If Rmin equals Rmax, the division gives a non-finite value.
                Wa = steps - Rmin * (steps - aeff) / (Rmin - Rmax)
                DDD = Math.Abs(Wa - steps)
                ' The loop stops after 101 passes or when two successive estimates differ by less
                ' than 0.001.
                i = i + 1
                aeff = steps
                steps = Wa
            Loop Until i > 100 Or DDD < 0.001
            ' Select a value for Zoe.
            EvenImpedance = steps * 2
            ' The odd search starts lower, at Zo/4, and its second point steps downward to Zo/4 -
            ' 0.01. It matches against QBarOdd.
            aeff = CharacteristicImpedance / 4
            steps = aeff - 0.01
            i = 0
            Do
                wB = k1(aeff)
                i1 = keff(aeff)
                If (wB > 1.52) Then
                    Rmax = ceven(wB) - QBarOdd
                Else
                    Rmax = cbrtron(i1) - QBarOdd
                End If
                wB = k1(steps)
                i1 = keff(steps)
                If (wB > 1.52) Then
                    Rmin = ceven(wB) - QBarOdd
                Else
                    Rmin = cbrtron(i1) - QBarOdd
                End If
                Wa = steps - Rmin * (steps - aeff) / (Rmin - Rmax)
                DDD = Math.Abs(Wa - steps)
                i = i + 1
                aeff = steps
                steps = Wa
            Loop Until i > 100 Or DDD < 0.001
            ' Select a value for Zoo
            OddImpedance = steps * 2

            ' The calculated coupling
            i1 = (EvenImpedance / CharacteristicImpedance) ^ 2.0#
            ' Inverts the coupling formula of Synthesize using Zoe alone. Zoe/Zo = 1.387 gives i1
            ' ≈ 1.925, Wa ≈ 0.316 and a coupling of 10 dB. This agrees with the odd impedance only
            ' when Zoe*Zoo = Zo^2.
            Wa = (i1 - 1) / (i1 + 1)
            coupling = -20.0# * Log10(Wa)

            ' This call sets Ereff to the even-mode value as a side effect. The line after it
            ' reads Ereff, so it must stay first.
            EreffEven = ErEffEvensFunction(wBar, sBar, RelativePermittivity)
            EreffOdd = ErEffOddsFunction(wBar, sBar, RelativePermittivity, Ereff)
            theta = GetThetaFromLength(length, frequency, Sqrt(EreffEven * EreffOdd))
        Catch ex As Exception
        End Try

    End Sub


    ' ******************************************************************
    ' PURPOSE  : This Routine calculates the S-parameters for a coupled
    '		microstrip line.
    ' ******************************************************************
    Public Sub CalculateSParameters(ByVal frequency As Single)

        ' This routine calculates the scattering parameters for a coupled
        ' microstrip line of length l.
        ' Inputs are the odd and even modes effective dielectric constant
        ' of the coupled line, the two characteristic impedances for coupling,
        ' Zoe, Zoo and the line length (l)
        ' It uses the even and odd mode ABCD parameter description.
        ' Output values are the S-parameters.
        Dim beta As Single, thetaE As Single, thetaO As Single
        Dim zeNorm As Single, zoNorm As Single, yeNorm As Single, yoNorm As Single, sinE As Single, sinO As Single
        Dim acOdd As Single, acEven As Single, adOdd As Single, adEven As Single
        Dim zfOdd As Single, zfEven As Single, ereffOddLossy As Single, ereffEvenLossy As Single
        Dim numE As ComplexNumbersModule.ComplexNumber, numO As ComplexNumbersModule.ComplexNumber
        Dim denE As ComplexNumbersModule.ComplexNumber, denO As ComplexNumbersModule.ComplexNumber
        Dim two As ComplexNumbersModule.ComplexNumber, four As ComplexNumbersModule.ComplexNumber
        Dim sinhE As ComplexNumbersModule.ComplexNumber, sinhO As ComplexNumbersModule.ComplexNumber
        Dim coshE As ComplexNumbersModule.ComplexNumber, coshO As ComplexNumbersModule.ComplexNumber
        Dim gammaL As ComplexNumbersModule.ComplexNumber
        Dim zE As ComplexNumbersModule.ComplexNumber, zO As ComplexNumbersModule.ComplexNumber
        Dim yE As ComplexNumbersModule.ComplexNumber, yO As ComplexNumbersModule.ComplexNumber
        ' Any exception is discarded, which leaves scatt holding whatever entries were already
        ' written, possibly from an earlier frequency.
        Try
            ' Overwrites the frequency property on every call, and Synthesize later reads that
            ' property to compute length.
            Me.frequency = frequency
            ' Both If blocks must test the same flag, because the lossy formulas read
            ' ereffEvenLossy, zfEven and their odd counterparts, and only the lossy block here
            ' sets them.
            If (Frmmain.lossyFlag) Then

                ' THE FOLLOWING LINES CALCULATE THE ATTENUATION
                ' CONSTANT AND FREQUENCY DEPENDENT EFFECTIVE DIELECTRIC
                ' CONSTANT FOR BOTH EVEN AND ODD MODE

                ' odd mode
                With MicrostripMath.ComputeMicrostripLosses(frequency, designFrequency, OddImpedance, SubstrateHeight, MicrostripMath.ComputeMicrostripWidthRatio(OddImpedance, RelativePermittivity) * SubstrateHeight, Thickness)
                    ' Each mode is treated as a single line of its own impedance: the width passed
                    ' in is that impedance's width ratio times the substrate height. The returned
                    ' attenuations, impedance and permittivity replace the lossless mode values.
                    acOdd = .ConductorAttenuation
                    adOdd = .DielectricAttenuation
                    zfOdd = .ForwardImpedance
                    ereffOddLossy = .ereff
                End With
                ' EVEN MODE
                With MicrostripMath.ComputeMicrostripLosses(frequency, designFrequency, EvenImpedance, SubstrateHeight, MicrostripMath.ComputeMicrostripWidthRatio(EvenImpedance, RelativePermittivity) * SubstrateHeight, Thickness)
                    acEven = .ConductorAttenuation
                    adEven = .DielectricAttenuation
                    zfEven = .ForwardImpedance
                    ereffEvenLossy = .ereff
                End With
            Else
                acOdd = 0 : adOdd = 0
                acEven = 0 : adEven = 0
            End If


            ' Calculate the scattering parameters
            If (Frmmain.lossyFlag) Then

                ' *********************************************
                ' Calculate scattering matrix with loss.
                ' The frequency dependent complex propagation
                ' constants are first calculated for the Even
                ' and Odd modes.
                ' *********************************************
                beta = 2 * PI * Me.frequency * Sqrt(VacuumPermeability * VacuumPermittivity)
                ' beta is the free-space phase constant. Multiplying it by Sqrt of the mode
                ' permittivity and by length gives the mode angle in radians, so length must be in
                ' metres when frequency is in hertz.
                thetaE = CSng(beta * Sqrt(ereffEvenLossy)) * length
                ' Mode impedances are normalised to Zo, and yE and yO are their reciprocals. A
                ' normalised impedance of 1 makes z - y zero, which removes that mode's reflection
                ' term.
                zE.re = zfEven / CharacteristicImpedance
                zO.re = zfOdd / CharacteristicImpedance
                yE.re = 1.0# / zE.re
                yO.re = 1.0# / zO.re
                zE.im = 0.0#
                zO.im = 0.0#
                yE.im = 0.0#
                yO.im = 0.0#
                two.re = 2.0# : two.im = 0.0#
                four.re = 4.0# : four.im = 0.0#
                ' gammaL carries the total attenuation times length as its real part and the phase
                ' angle as its imaginary part, so its cosh and sinh include both loss and phase.
                ' With zero attenuation they reduce to Cos and j*Sin, which matches the lossless
                ' branch.
                gammaL.re = (acEven + adEven) * length
                gammaL.im = thetaE
                sinhE = ComplexNumbersModule.ComplexSinh(gammaL)
                coshE = ComplexNumbersModule.ComplexCosh(gammaL)
                thetaO = CSng(beta * Sqrt(ereffOddLossy)) * length
                gammaL.re = (acOdd + adOdd) * length
                gammaL.im = thetaO
                sinhO = ComplexNumbersModule.ComplexSinh(gammaL)
                coshO = ComplexNumbersModule.ComplexCosh(gammaL)
                ' For each mode, num is (z - y) sinh(gammaL) and den is 4 cosh + 2 (z + y) sinh.
                ' The port entries below are sums and differences of num/den and 2/den over the
                ' two modes.
                numE = ComplexNumbersModule.ComplexMult(ComplexNumbersModule.ComplexSub(zE, yE), sinhE)
                numO = ComplexNumbersModule.ComplexMult(ComplexNumbersModule.ComplexSub(zO, yO), sinhO)
                denE = ComplexNumbersModule.ComplexMult(four, coshE)
                denE = ComplexNumbersModule.ComplexAdd(denE, ComplexNumbersModule.ComplexMult(two, ComplexNumbersModule.ComplexMult(ComplexNumbersModule.ComplexAdd(zE, yE), sinhE)))
                denO = ComplexNumbersModule.ComplexMult(four, coshO)
                denO = ComplexNumbersModule.ComplexAdd(denO, ComplexNumbersModule.ComplexMult(two, ComplexNumbersModule.ComplexMult(ComplexNumbersModule.ComplexAdd(zO, yO), sinhO)))
            Else

                ' *****************************************************
                ' Calculate the scattering parameters with no losses
                ' If conductor losses are ignored then the even and
                ' odd phase constants can be calculated on the basis
                ' of no losses
                ' ******************************************************
                beta = 2 * PI * Me.frequency * Sqrt(VacuumPermeability * VacuumPermittivity)
                ' The same structure with real impedances: num is j (z - y) sin(theta) and den is
                ' 4 cos(theta) + j 2 (z + y) sin(theta).
                thetaE = CSng(beta * Sqrt(EreffEven)) * length
                zeNorm = EvenImpedance / CharacteristicImpedance : zoNorm = OddImpedance / CharacteristicImpedance
                yeNorm = 1 / zeNorm : yoNorm = 1 / zoNorm
                two.re = 2.0# : two.im = 0.0#
                sinE = Sin(thetaE)
                thetaO = CSng(beta * Sqrt(EreffOdd)) * length
                sinO = Sin(thetaO)
                ' Example: with Zoe = Zoo = Zo, both normalised impedances are 1, num is 0 and den
                ' is 4 e^(j theta). S11, S13 and S14 are then 0 and S12 is e^(-j theta), a matched
                ' line with no coupling.
                numE.re = 0.0# : numO.re = 0.0#
                numE.im = (zeNorm - yeNorm) * sinE
                numO.im = (zoNorm - yoNorm) * sinO
                denE.re = 4.0# * Cos(thetaE)
                denE.im = 2 * (zeNorm + yeNorm) * sinE
                denO.re = 4.0# * Cos(thetaO)
                ' Only S11, S12, S14 and S13 are computed from the mode terms. Every other entry
                ' copies one of them through the four-port symmetry: (1,2) with (3,4), (1,4) with
                ' (2,3), and (1,3) with (2,4).
                denO.im = 2 * (zoNorm + yoNorm) * sinO
            End If

            ' Now address the scattering parameter matrix.
            ' S11
            scatt(0, 0) = ComplexNumbersModule.ComplexAdd(ComplexNumbersModule.ComplexDiv(numE, denE), ComplexNumbersModule.ComplexDiv(numO, denO))
            ' S22
            scatt(1, 1) = scatt(0, 0)
            ' S33
            scatt(2, 2) = scatt(0, 0)
            ' S44
            scatt(3, 3) = scatt(0, 0)
            ' S12
            scatt(0, 1) = ComplexNumbersModule.ComplexAdd(ComplexNumbersModule.ComplexDiv(two, denE), ComplexNumbersModule.ComplexDiv(two, denO))
            ' S21
            scatt(1, 0) = scatt(0, 1)
            ' S34
            scatt(2, 3) = scatt(0, 1)
            ' S43
            scatt(3, 2) = scatt(0, 1)
            ' S14
            scatt(0, 3) = ComplexNumbersModule.ComplexSub(ComplexNumbersModule.ComplexDiv(two, denE), ComplexNumbersModule.ComplexDiv(two, denO))
            ' S23
            scatt(1, 2) = scatt(0, 3)
            ' S32
            scatt(2, 1) = scatt(0, 3)
            ' S41
            scatt(3, 0) = scatt(0, 3)
            ' S13
            scatt(0, 2) = ComplexNumbersModule.ComplexSub(ComplexNumbersModule.ComplexDiv(numE, denE), ComplexNumbersModule.ComplexDiv(numO, denO))
            ' S31
            scatt(2, 0) = scatt(0, 2)
            ' S24
            scatt(1, 3) = scatt(0, 2)
            ' S42
            scatt(3, 1) = scatt(0, 2)
        Catch ex As Exception
        End Try
    End Sub

    Private Function delta3(ByVal d As Single, ByVal f As Single, ByVal g As Single) As Single
        Return g - MicrostripMath.ComputeCharacteristicImpedance(f, d)
    End Function

    Private Function k1(ByVal w1 As Single) As Single
        ' Turns an impedance into the value that ceven takes and that both routines compare with
        ' 1.52. A zero permittivity makes it divide by zero.
        k1 = w1 / 60 * Sqrt((RelativePermittivity + 1) / 2) + (RelativePermittivity - 1) / (RelativePermittivity + 1) * (0.23 + 0.11 / RelativePermittivity)
    End Function

    Private Function keff(ByVal w1 As Single) As Single
        ' Argument for cbrtron: a constant divided by the impedance and by Sqrt of the
        ' permittivity, so it rises as the impedance falls.
        keff = 592.1762640653615 / w1 / Sqrt(RelativePermittivity)
    End Function

    Private Function cveven(ByVal cx As Single) As Single
        cveven = 2 / PI * (cx - 1 - Log(2 * cx - 1) + (RelativePermittivity - 1) /
                       (2 * RelativePermittivity) * (Log(cx - 1) + 0.293 - 0.517 / RelativePermittivity))
    End Function

    Private Function cbrtron(ByVal cx As Single) As Single
        ' Width ratio for the lower branch. cx must be above 1, since Log(cx - 1) otherwise
        ' returns negative infinity or NaN.
        cbrtron = 2 / PI * (cx - 1 - Log(2 * cx - 1) + (RelativePermittivity - 1) /
                           (2 * RelativePermittivity) * (Log(cx - 1) + 0.39 - 0.61 / RelativePermittivity))
    End Function

    Private Function ceven(ByVal cx As Single) As Single
        ' Width ratio for the upper branch. At cx = 1.52 this is about 8*4.57/(20.9 - 2) ≈ 1.93,
        ' and it falls as cx grows.
        ceven = 8.0# * Exp(cx) / (Exp(2 * cx) - 2.0#)
    End Function

    ''' <summary>
    ''' Defined for d &gt;= 1 and returns 0 at d = 1. Below 1, Sqrt returns NaN, which the &gt; 0
    ''' test in Synthesize treats as false.
    ''' </summary>
    Private Function csseven(ByVal d As Single) As Single
        ' inverse hyperbolic cosine
        csseven = Log(d + Sqrt(d * d - 1))
    End Function

    ''' <summary>
    ''' Even-mode equivalent single-line width for W/h = cx and S/h = zz, minus p. Synthesize passes
    ''' the target wEven as p so that the root is the matching geometry, and Analyse passes 0 to get
    ''' the width itself. For non-negative inputs the acosh argument is at least 1.
    ''' </summary>
    Private Function evenModeResidual(ByVal cx As Single, ByVal p As Single, ByVal zz As Single) As Single
        Dim coshp As Single
        coshp = Cosh(PI * zz / 2.0#)
        coshp = 2 / PI * csseven((2.0# * Cosh(PI * cx + PI * zz / 2.0#) - coshp + 1.0#) / (coshp + 1)) - p
        Return coshp
    End Function

    ''' <summary>
    ''' Odd-mode counterpart with an extra acosh(1 + 2 W/S) term. Its weight is 8/(pi(Er+2)) for
    ''' permittivity below 6 and 1/pi from 6 up. A zero separation makes both zz and coshp1 - 1 zero
    ''' divisors.
    ''' </summary>
    Private Function oddModeResidual(ByVal cx As Single, ByVal p As Single, ByVal zz As Single) As Single
        Dim coshp1 As Single
        Dim coshp11 As Single
        Dim result As Single
        coshp1 = Cosh(PI * zz / 2.0#)
        coshp11 = Cosh(PI * cx + PI * zz / 2.0#)
        If (RelativePermittivity < 6) Then
            result = 2 / PI * csseven((2 * coshp11 - coshp1 - 1) / (coshp1 - 1)) + 8.0# / (PI * (RelativePermittivity + 2)) *
                   csseven(1 + 2 * cx / zz) - p
        Else
            result = 2 / PI * csseven((2 * coshp11 - coshp1 - 1) / (coshp1 - 1)) + csseven(1 + 2 * cx / zz) / PI - p
        End If
        Return result
    End Function

    ''' <summary>
    ''' Replaces the matrix in place with its inverse, using the adjugate over the determinant Row.
    ''' invA holds the results until all four are done, because each one needs the original entries.
    ''' The entries are Object, so the arithmetic is late-bound. A zero determinant makes every
    ''' entry a division by zero.
    ''' </summary>
    Public Sub Invert2x2(ByRef A As Object(,))
        Dim Row As Single, invA(1, 1) As Single

        Row = A(0, 0) * A(1, 1) - A(0, 1) * A(1, 0)
        invA(0, 0) = A(1, 1) / Row
        invA(1, 1) = A(0, 0) / Row
        invA(0, 1) = -A(0, 1) / Row
        invA(1, 0) = -A(1, 0) / Row
        A(0, 0) = invA(0, 0)
        A(0, 1) = invA(0, 1)
        A(1, 0) = invA(1, 0)
        A(1, 1) = invA(1, 1)
    End Sub

    Private Function membNearImpedance1(ByVal w1 As Single) As Single
        ' Impedance of a single microstrip for the normalised width w1.
        Dim result As Single
        If (w1 <= 1) Then
            result = 376.99111843077515 / (2 * PI * Sqrt(Ereff)) * Log(8 / w1 + 0.25 * w1)
        Else
            result = 376.99111843077515 / Sqrt(Ereff) / (w1 + 1.393 + 0.667 * Log(w1 + 1.444))
        End If
        Return result
    End Function
End Class
End Namespace

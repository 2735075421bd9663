Option Compare Text

Imports Selrorio.Frmmain
Imports PartLayout

Namespace Selrorio
Public Class DiagonalMicrostripClass

    ''' <summary>
    ''' _width and _length are written by Synthesize, Analyse and SetLengthOfLine and read by
    ''' SetBottomRightPos; _Ereff is set by Synthesize, Analyse and every slice in
    ''' CalculateSParameters, so after that method it holds the last slice's value.
    ''' </summary>
    Dim _width, _length, _Ereff As Single

    ''' <summary>
    ''' _Zl is the impedance Synthesize designs for and Analyse produces; GetSParameters uses it in
    ''' the ratios Zl/Zo and Zo/Zl, so both _Zl and _Zo must be nonzero there.
    ''' </summary>
    Dim _Er, _Zl, _Zo, _t As Single
    Dim _theta, _frequency As Single
    ''' <summary>
    ''' Reset at the start of Synthesize and Analyse; when several input checks fail, the string
    ''' keeps the message of the last failing check.
    ''' </summary>
    Dim _errorString As String
    Dim _errorFlag As Boolean
    Dim _d As Single
    Dim _xPos, _yPos As Single
    Dim _rightPos, _bottomPos As Single
    ''' <summary>
    ''' 2x2 matrix stored 0-based; the scattering property takes 1-based indices, so scattering(2,1)
    ''' reads _scattering(1,0).
    ''' </summary>
    Private _scattering(1, 1) As ComplexNumbersModule.ComplexNumber
    ''' <summary>
    ''' _nodes, _Snode and _matrixNodes each hold two entries, one per port, matching noOfNodes;
    ''' their properties subtract one from the index, so only 1 and 2 are valid.
    ''' </summary>
    Private _nodes(1) As Integer
    Private _Snode(1) As Integer
    Private _matrixNodes(1) As Integer
    Dim _partNumber As Integer
    Dim _type As String
    Dim _partTypeNumber As Integer

    Dim _OpenCircuitEndReduction, _stepChangeEndReduction As Boolean

    Dim _shuntArmTeeJunctionReduction1, _shuntArmTeeJunctionReduction2 As Boolean

    ''' <summary>
    ''' positionX and positionY offset the corner points; DoLineEquations adds them to point1 to
    ''' point4 and divides by 10000 before fitting the edge lines, so all of them must be set before
    ''' CalculateSParameters.
    ''' </summary>
    Public positionX, positionY As Single
    Public point1, point2, point3, point4 As PointF
    ''' <summary>
    ''' Selects the running axis along the track: Y when True, X when False, in DoLineEquations,
    ''' GetWidth and CalculateSParameters.
    ''' </summary>
    Public orientationVertical As Boolean
    ''' <summary>
    ''' The edge through point2 and point3, held as y = taperSlope * x + taperEndlineY.
    ''' </summary>
    Private taperSlope, taperEndlineY As Single
    ''' <summary>
    ''' The edge through point1 and point4, in the same y = slope * x + endlineY form.
    ''' </summary>
    Private slope, endlineY As Single
    ''' <summary>
    ''' Scratch line through a point on the first edge and perpendicular to it, rebuilt on each
    ''' GetWidth call in diagonal mode.
    ''' </summary>
    Private tempTaperSlope, tempTaperEndLineY As Single
    ''' <summary>
    ''' True means the edges are treated as parallel and width is measured perpendicular to them;
    ''' False means a taper measured straight across the running axis. It starts True for each new
    ''' instance.
    ''' </summary>
    Private diagonalOrTaper As Boolean = True

#Region "Properties"

    Public Property diagonalOrTaperFlag() As Boolean
        Get
            Return diagonalOrTaper
        End Get
        Set(ByVal Value As Boolean)
            diagonalOrTaper = Value
        End Set
    End Property

    Public Property ShuntArmTeeJunctionReduction2Flag() As Boolean
        Get
            Return _shuntArmTeeJunctionReduction2
        End Get
        Set(ByVal Value As Boolean)
            _shuntArmTeeJunctionReduction2 = Value
        End Set
    End Property

    Public Property ShuntArmTeeJunctionReduction1Flag() As Boolean
        Get
            Return _shuntArmTeeJunctionReduction1
        End Get
        Set(ByVal Value As Boolean)
            _shuntArmTeeJunctionReduction1 = Value
        End Set
    End Property

    Public Property StepChangeEndReductionFlag() As Boolean
        Get
            Return _stepChangeEndReduction
        End Get
        Set(ByVal Value As Boolean)
            _stepChangeEndReduction = Value
        End Set
    End Property

    Public Property OpenCircuitEndReductionFlag() As Boolean
        Get
            Return _OpenCircuitEndReduction
        End Get
        Set(ByVal Value As Boolean)
            _OpenCircuitEndReduction = Value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so obj(n) reads matrixNodes(n); n must be 1 or 2.
    ''' </summary>
    Default Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return _matrixNodes(n - 1)
        End Get
        Set(ByVal Value As Integer)
            _matrixNodes(n - 1) = Value
        End Set
    End Property

    Public Property Snode(ByVal n As Integer) As Integer
        Get
            Return _Snode(n - 1)
        End Get
        Set(ByVal Value As Integer)
            _Snode(n - 1) = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed at 2, matching the two-entry node arrays and the 2x2 scattering matrix.
    ''' </summary>
    Public ReadOnly Property noOfNodes() As Integer
        Get
            Return 2
        End Get
    End Property

    Public Property nodes(ByVal n As Integer) As Integer
        Get
            Return _nodes(n - 1)
        End Get
        Set(ByVal Value As Integer)
            _nodes(n - 1) = Value
        End Set
    End Property

    Public Property rightPos() As Single
        Get
            Return _rightPos
        End Get
        Set(ByVal Value As Single)
            _rightPos = Value
        End Set
    End Property

    Public Property bottomPos() As Single
        Get
            Return _bottomPos
        End Get
        Set(ByVal Value As Single)
            _bottomPos = Value
        End Set
    End Property

    Public Property partTypeNumber() As Integer
        Get
            Return _partTypeNumber
        End Get
        Set(ByVal Value As Integer)
            _partTypeNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the shared constant whatever _type holds; FillRestOfDiagonalPart copies it into the
    ''' part's partType.
    ''' </summary>
    Public ReadOnly Property type() As String
        Get
            Return Frmmain.DiagonalMicrostriplinee
        End Get
    End Property

    Public Property partNumber() As Integer
        Get
            Return _partNumber
        End Get
        Set(ByVal Value As Integer)
            _partNumber = Value
        End Set
    End Property

    Public Property yPos(ByVal y As Single) As Single
        Get
            Return _yPos
        End Get
        Set(ByVal Value As Single)
            _yPos = Value
        End Set
    End Property

    Public Property xPos(ByVal x As Single) As Single
        Get
            Return _xPos
        End Get
        Set(ByVal Value As Single)
            _xPos = Value
        End Set
    End Property

    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber
        Get
            Return _scattering(a - 1, b - 1)
        End Get
        Set(ByVal Value As ComplexNumbersModule.ComplexNumber)
            _scattering(a - 1, b - 1) = Value
        End Set
    End Property

    ''' <summary>
    ''' Strip thickness _t; zero skips the width correction in both Synthesize and Analyse.
    ''' </summary>
    Public Property Thickness() As Single
        Get
            Return _t
        End Get
        Set(ByVal Value As Single)
            _t = Value
        End Set
    End Property

    Public Overloads ReadOnly Property errorFlag() As Boolean
        Get
            Return _errorFlag
        End Get
    End Property

    Public Overloads ReadOnly Property errorString() As String
        Get
            Return _errorString
        End Get
    End Property

    Public Property frequency() As Single
        Get
            Return _frequency
        End Get
        Set(ByVal Value As Single)
            _frequency = Value
        End Set
    End Property

    Public Property theta() As Single
        Get
            Return _theta
        End Get
        Set(ByVal Value As Single)
            _theta = Value
        End Set
    End Property

    ''' <summary>
    ''' _d turns widths into the width-to-height ratio used by MicrostripMath; Analyse rejects zero.
    ''' </summary>
    Public Property SubstrateHeight() As Single
        Get
            Return _d
        End Get
        Set(ByVal Value As Single)
            _d = Value
        End Set
    End Property

    Public Property Er() As Single
        Get
            Return _Er
        End Get
        Set(ByVal Value As Single)
            _Er = Value
        End Set
    End Property

    Public Property LoadImpedance() As Single
        Get
            Return _Zl
        End Get
        Set(ByVal Value As Single)
            _Zl = Value
        End Set
    End Property

    Public Property CharacteristicImpedance() As Single
        Get
            Return _Zo
        End Get
        Set(ByVal Value As Single)
            _Zo = Value
        End Set
    End Property

    Public Property width() As Single
        Get
            Return _width
        End Get
        Set(ByVal Value As Single)
            _width = Value
        End Set
    End Property

    Public Property length() As Single
        Get
            Return _length
        End Get
        Set(ByVal Value As Single)
            _length = Value
        End Set
    End Property

    Public Property Ereff() As Single
        Get
            Return _Ereff
        End Get
        Set(ByVal Value As Single)
            _Ereff = Value
        End Set
    End Property

#End Region

#Region "Dimension Functions"

    ''' <summary>
    ''' Returns True only when both _length and _width are nonzero; a zero value leaves the matching
    ''' position as it was instead of zeroing it. Example: _length 0.01 with picBoxSizetoBoard 2
    ''' gives _bottomPos = 0.01 * 2 * 1000 = 20.
    ''' </summary>
    Public Function SetBottomRightPos() As Boolean

        Dim volumeFlag, areaFlag As Boolean

        volumeFlag = False
        areaFlag = False

        If _length <> 0 Then
            Me._bottomPos = _length * LayoutBoxMain.picBoxSizetoBoard * 1000
            volumeFlag = True
        End If

        If _width <> 0 Then
            Me._rightPos = _width * LayoutBoxMain.picBoxSizetoBoard * 1000
            areaFlag = True
        End If


        If volumeFlag And areaFlag Then
            SetBottomRightPos = True
        Else
            SetBottomRightPos = False
        End If

    End Function

#End Region

#Region "Microstripline Functions"

    ''' <summary>
    ''' Derives track width, _Ereff and physical length from _Zl, _Er, _t, _d, _theta and
    ''' _frequency; only _Er and _Zl are checked, so the others must already be set. Any exception
    ''' is swallowed, leaving whatever fields were written before it and _errorFlag as the checks
    ''' left it.
    ''' </summary>
    Public Sub Synthesize()
        Try
            Me._errorFlag = False : Me._errorString = ""
            ' Both checks run even when the first fails, so with _Er and _Zl both zero only the
            ' impedance message remains in _errorString.
            If Me._Er = 0 Then
                Me._errorString = ids(NO_REL_PERMITIVITY_ERROR)
                Me._errorFlag = True
            End If
            If Me._Zl = 0 Then
                Me._errorString = ids(NO_CHAR_IMPED_ERROR)
                Me._errorFlag = True
            End If
            If Not Me._errorFlag Then

                ' dTemp is the width-to-height ratio for the requested impedance; the physical
                ' width is this ratio times _d.
                Dim dTemp As Single = MicrostripMath.ComputeMicrostripWidthRatio(Me._Zl, Me._Er)

                Me._width = dTemp * Me._d
                ' Blends _Er and 1 according to the ratio, then subtracts a term proportional to
                ' _t / _d / sqrt(ratio), so a thicker strip lowers _Ereff; with _t = 0 that term
                ' vanishes, and with _Er = 1 every term but the first vanishes, giving _Ereff = 1.
                Me._Ereff = (Me._Er + 1) / 2 + (Me._Er - 1) / 2 * (1 / Math.Sqrt(1 + (10 / dTemp))) _
                 - ((Me._Er - 1) / (4.6)) * Me._t / Me._d / Math.Sqrt(dTemp)

                If Me._t <> 0 Then
                    Dim deltaW As Single

                    ' The threshold 1/(2*pi), about 0.159, splits narrow strips, whose correction
                    ' grows with log(4*pi*W/t), from wide ones, which use log(2*d/t); the narrow
                    ' branch reads the _width just set from dTemp.
                    If dTemp <= 1 / (2 * Math.PI) Then
                        deltaW = 0.39788735772973832 * Me._t / Me._d * (1 + Math.Log((4 * Math.PI * Me._width) / (Me._t)))
                    Else
                        deltaW = 0.39788735772973832 * Me._t / Me._d * (1 + Math.Log(2 * Me._d / (Me._t)))
                    End If
                    ' deltaW is a ratio, so it is scaled by _d before widening the track; Analyse
                    ' subtracts a correction of the same form to get back to the effective width.
                    Me._width = Me._width + deltaW * Me._d
                End If
                ' theta is in degrees: the line is theta/360 of the guided wavelength c / (f *
                ' sqrt(Ereff)), so theta = 90 gives a quarter of it.
                Me._length = SpeedOfLight * _theta / (360 * _frequency * Math.Sqrt(Me._Ereff))
            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Inverse of the length formula used in Synthesize and SetLengthOfLine, working only on its
    ''' arguments; no field is read or changed. A length of a quarter guided wavelength returns 90.
    ''' </summary>
    Public Function GetThetaFromLength(ByVal length As Single, ByVal frequency As Single, ByVal Ereff As Single) As Single

        Dim theta As Single

        theta = (length * ((360 * frequency) * Math.Sqrt(Ereff))) / SpeedOfLight

        Return theta


    End Function

    ''' <summary>
    ''' Stores the frequency and recomputes _length from the current _Ereff, so Synthesize or
    ''' Analyse must have set _Ereff first; _theta is not updated.
    ''' </summary>
    Public Sub SetLengthOfLine(ByVal theta As Single, ByVal frequency As Single)

        _frequency = frequency
        _length = SpeedOfLight * theta / (360 * frequency * Math.Sqrt(_Ereff))

    End Sub

    ''' <summary>
    ''' Reverse of Synthesize: from a drawn _width, _d, _t and _Er it removes the thickness
    ''' correction, then sets _Ereff and _Zl through MicrostripMath. _width is overwritten with the
    ''' reduced value, and exceptions are swallowed.
    ''' </summary>
    Public Sub Analyse()

        Dim efective_width, deltaW As Single

        Try
            Me._errorFlag = False : Me._errorString = ""
            If Me._Er = 0 Then
                Me._errorString = ids(NO_REL_PERMITIVITY_ERROR)
                Me._errorFlag = True
            End If
            If Me._d = 0 Then
                Me._errorString = ids(NO_SUB_THICK_ERROR)
                Me._errorFlag = True
            End If
            If Me._width = 0 Then
                Me._errorString = ids(NO_TRACK_WIDTH_ERROR)
                Me._errorFlag = True
            End If
            If Not Me._errorFlag Then
                efective_width = Me._width / Me._d
                ' With _t = 0, deltaW keeps its initial value 0 and the subtraction below leaves
                ' _width unchanged.
                If Me._t <> 0 Then
                    ' The branch is chosen on the uncorrected ratio. Example: _width 0.1 and _d 1
                    ' give 0.1, below 0.159, so the log(4*pi*W/t) form is used.
                    If efective_width <= 1 / (2 * Math.PI) Then
                        deltaW = 0.39788735772973832 * Me._t / Me._d _
                        * (1 + Math.Log(4 * Math.PI * Me._width / Me._t))
                    Else
                        deltaW = 0.39788735772973832 * Me._t / Me._d * (1 + Math.Log(2 * Me._d / (Me._t)))
                    End If
                End If
                Me._width = Me._width - deltaW * Me._d
                ' The ratio is recomputed after the correction and feeds both MicrostripMath
                ' calls; _Zl depends on the _Ereff computed just before it.
                efective_width = Me._width / Me._d
                Me._Ereff = MicrostripMath.ComputeEffectivePermittivity(Me._Er, efective_width)
                Me._Zl = MicrostripMath.ComputeCharacteristicImpedance(Me._Ereff, efective_width)
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Fits both long edges as y = m*x + c in board units (corner plus position, divided by 10000):
    ''' point1 and point4 give slope and endlineY, point2 and point3 give taperSlope and
    ''' taperEndlineY. The two orientation branches only swap the point order, which gives the same
    ''' slopes.
    ''' </summary>
    Public Sub DoLineEquations()

        ' Only the X and Y members of these RectangleF values are used, as plain points.
        Dim p1 = New RectangleF
        Dim p2 = New RectangleF
        Dim p3 = New RectangleF
        Dim p4 = New RectangleF

        p1.X = (positionX + point1.X) / 10000
        p1.Y = (positionY + point1.Y) / 10000

        p2.X = (positionX + point2.X) / 10000
        p2.Y = (positionY + point2.Y) / 10000

        p3.X = (positionX + point3.X) / 10000
        p3.Y = (positionY + point3.Y) / 10000

        p4.X = (positionX + point4.X) / 10000
        p4.Y = (positionY + point4.Y) / 10000

        If orientationVertical Then

            slope = (p4.Y - p1.Y) / (p4.X - p1.X)
            endlineY = p1.Y - slope * p1.X

            taperSlope = (p3.Y - p2.Y) / (p3.X - p2.X)
            taperEndlineY = p2.Y - taperSlope * p2.X

        Else
            slope = (p1.Y - p4.Y) / (p1.X - p4.X)
            endlineY = p1.Y - slope * p1.X

            taperSlope = (p2.Y - p3.Y) / (p2.X - p3.X)
            taperEndlineY = p2.Y - taperSlope * p2.X

        End If

        ' A vertical edge gives plus or minus Infinity and two coincident corners give NaN (0/0);
        ' each is replaced by a slope of plus or minus 1e10 with intercept 0 so later arithmetic
        ' stays finite.
        If Double.IsNaN(slope) Then
            slope = 1.0E+10F
            endlineY = 0
        End If
        If Double.IsPositiveInfinity(slope) = True Then
            slope = 1.0E+10F
            endlineY = 0
        End If
        If Double.IsNegativeInfinity(slope) = True Then
            slope = -1.0E+10F
            endlineY = 0
        End If

        ' Same substitution for the second edge; NaN becomes +1e10.
        If Double.IsNaN(taperSlope) Then
            taperSlope = 1.0E+10F
            taperEndlineY = 0
        End If
        If Double.IsPositiveInfinity(taperSlope) = True Then
            taperSlope = 1.0E+10F
            taperEndlineY = 0
        End If
        If Double.IsNegativeInfinity(taperSlope) = True Then
            taperSlope = -1.0E+10F
            taperEndlineY = 0
        End If

        ' Edges whose slopes differ in sign are treated as a taper: slopes 2 and -2 clear the
        ' flag, while 2 and 2 leave it as it was. A zero slope has sign 0, so it differs from any
        ' nonzero slope. This method only ever clears the flag; only the diagonalOrTaperFlag
        ' setter can set it again.
        If Math.Sign(slope) <> Math.Sign(taperSlope) Then diagonalOrTaperFlag = False

    End Sub


    ''' <summary>
    ''' Returns the track width at the running coordinate passed as length (Y when
    ''' orientationVertical, otherwise X), in the units of DoLineEquations, which must have run
    ''' first.
    ''' </summary>
    Public Function GetWidth(ByVal length As Single) As Single

        Dim pX, pY, taperPx, taperPy As Single
        Dim templength As Single

        If diagonalOrTaper Then


            ' Diagonal mode: find the point P on the first edge at that coordinate, draw the
            ' perpendicular through it (slope -1/slope), intersect it with the second edge and
            ' measure the distance. Example, horizontal: slope 1, endlineY 0, taperSlope 1,
            ' taperEndlineY 2 and length 1 give P = (1, 1), perpendicular intercept 2,
            ' intersection (0, 2) and width sqrt(2), the perpendicular gap between the parallel
            ' lines.
            If orientationVertical Then
                tempTaperSlope = -1 / slope
                pY = length
                pX = (pY - endlineY) / slope
                tempTaperEndLineY = pY - tempTaperSlope * pX
            Else
                tempTaperSlope = -1 / slope
                pX = length
                pY = slope * pX + endlineY
                tempTaperEndLineY = pY - tempTaperSlope * pX
            End If

            taperPx = (taperEndlineY - tempTaperEndLineY) / (tempTaperSlope - taperSlope)
            taperPy = taperSlope * taperPx + taperEndlineY

            templength = Math.Sqrt((taperPx - pX) ^ 2 + (taperPy - pY) ^ 2)

        Else

            ' Taper mode: the width is the gap between the edges along the cross axis at the same
            ' coordinate. Example, horizontal: slope 0, endlineY 0, taperSlope 0.5 and
            ' taperEndlineY 1 at x = 2 give |0 - 2| = 2.
            If orientationVertical Then
                pY = length
                pX = (pY - endlineY) / slope
                taperPx = (pY - taperEndlineY) / taperSlope
                templength = Math.Abs(pX - taperPx)
            Else
                pX = length
                pY = slope * pX + endlineY
                taperPy = taperSlope * pX + taperEndlineY
                templength = Math.Abs(pY - taperPy)
            End If
        End If

        Return templength

    End Function


    ''' <summary>
    ''' S-parameters of one uniform section of length dl with impedance _Zl, normalised to _Zo,
    ''' using _frequency and _Ereff from the fields. The section is reciprocal and symmetric: the
    ''' (1,1) entry is copied to (2,2) and (2,1) to (1,2).
    ''' </summary>
    Public Sub GetSParameters(ByVal dl As Single)

        Dim beta, Y, beta_l, im_x As Single
        Dim re_x As Double

        ' beta is the phase constant, so beta_l is the section's electrical length in radians.
        beta = (2 * Math.PI * _frequency * Math.Sqrt(_Ereff)) / SpeedOfLight
        beta_l = beta * dl
        Y = (_Zl / _Zo) + (_Zo / _Zl)
        im_x = Math.Sin(beta_l)
        re_x = 2 * Math.Cos(beta_l)
        Dim temp1, temp2 As ComplexNumbersModule.ComplexNumber

        ' Common divisor temp1 = 2cos(beta_l) + j*Y*sin(beta_l). Example: with _Zl = _Zo, Y = 2,
        ' the reflection numerator j(Zl/Zo - Zo/Zl)sin(beta_l) is 0 and temp1 = 2cos(beta_l) +
        ' j2sin(beta_l).
        temp1.re = re_x : temp1.im = (Y) * im_x
        temp2.im = ((_Zl / _Zo) - (_Zo / _Zl)) * im_x
        temp2.re = 0
        Me._scattering(0, 0) = ComplexDiv(temp2, temp1)
        Me._scattering(1, 1) = Me._scattering(0, 0)
        ' temp2 is reused as the numerator 2 for the two transmission entries.
        temp2.re = 2 : temp2.im = 0
        Me._scattering(1, 0) = ComplexDiv(temp2, temp1)
        Me._scattering(0, 1) = Me._scattering(1, 0)

    End Sub


    ''' <summary>
    ''' Treats the whole track as 20 cascaded uniform slices, each sized from its sampled width. On
    ''' return _scattering holds the cascade, while _Ereff and _Zl hold the last slice's values; an
    ''' exception is swallowed and leaves _scattering with whatever was written last.
    ''' </summary>
    Public Sub CalculateSParameters(ByVal frequency As Single)

        Dim du, pX As Single
        Dim startPoint As New RectangleF

        Try

            _frequency = frequency

            Dim depth As Single

            DoLineEquations()

            ' startPoint.X holds the starting coordinate on the running axis: point1's Y for a
            ' vertical track, its X otherwise, scaled the same way as in DoLineEquations.
            If orientationVertical Then
                startPoint.X = (positionY + point1.Y) / 10000
            Else
                startPoint.X = (positionX + point1.X) / 10000
            End If
            ' depth is the substrate height that turns each sampled width into the width-to-height
            ' ratio MicrostripMath expects.
            depth = boardThickness / 1000


            ' Slice length du: in diagonal mode one twentieth of the point1 to point4 edge in
            ' board units, in taper mode one twentieth of the length property.
            If diagonalOrTaper Then
                du = Math.Sqrt((point1.X - point4.X) ^ 2 + (point1.Y - point4.Y) ^ 2) / 20 / 10000
            Else
                du = Me.length / 20
            End If


            ' *** end point ***
            pX = startPoint.X + du

            Dim tempWidth As Single

            ' The first slice, sampled at startPoint + du, seeds the running S11, S12, S21 and S22
            ' before the loop adds the other nineteen.
            tempWidth = GetWidth(pX) / depth
            Me._Ereff = MicrostripMath.ComputeEffectivePermittivity(_Er, tempWidth)
            Me._Zl = MicrostripMath.ComputeCharacteristicImpedance(_Ereff, tempWidth)
            GetSParameters(du)

            Dim S11, S21, S12, S22, An, b, c, d, unity, tempMatrix, sum As ComplexNumbersModule.ComplexNumber

            S11 = Me._scattering(0, 0)
            S12 = Me._scattering(0, 1)
            S21 = Me._scattering(1, 0)
            S22 = Me._scattering(1, 1)
            unity.re = 1 : unity.im = 0

            ' Each pass folds one more slice into the running S11, S12, S21 and S22.
            For i = 2 To 20

                ' Slice i is sampled at its far end, startPoint + i*du: with start 0 and du 0.5
                ' the twenty samples run 0.5, 1.0, up to 10.0, and the start coordinate itself is
                ' never sampled.
                pX = startPoint.X + i * du
                tempWidth = GetWidth(pX) / depth
                Me._Ereff = MicrostripMath.ComputeEffectivePermittivity(_Er, tempWidth)
                Me._Zl = MicrostripMath.ComputeCharacteristicImpedance(_Ereff, tempWidth)
                GetSParameters(du)

                ' An, b, c and d are this slice's entries. GetSParameters makes them symmetric (An
                ' = d, b = c), so using d where the slice's (1,1) entry belongs in the cascade
                ' gives the same value.
                An = Me._scattering(0, 0) : b = Me._scattering(0, 1) : c = Me._scattering(1, 0) : d = Me._scattering(1, 1)
                'calculate S11
                tempMatrix = ComplexMult(S22, d)
                ' tempMatrix is 1 - S22 * d, from the previous S22 and this slice's d. It is the common
                ' divisor for all four updates below.
                tempMatrix = ComplexSub(unity, tempMatrix)
                ' S11 gains S12 * S21 * d / (1 - S22*d), the share of the wave that passes the
                ' earlier slices, reflects off this one and comes back.
                sum = ComplexMult(S12, S21)
                sum = ComplexMult(sum, d)
                sum = ComplexDiv(sum, tempMatrix)
                S11 = ComplexAdd(S11, sum)
                'calculate S12
                sum = ComplexMult(S12, c)
                ' S12 is replaced only after S11 has used its old value.
                S12 = ComplexDiv(sum, tempMatrix)
                'calculate S21
                sum = ComplexMult(b, S21)
                ' S21 and S12 are each multiplied by this slice's transmission and divided by the
                ' same loop term.
                S21 = ComplexDiv(sum, tempMatrix)
                'calculate S22
                sum = ComplexMult(b, S22)
                sum = ComplexMult(sum, c)
                sum = ComplexDiv(sum, tempMatrix)
                ' S22 becomes this slice's reflection plus the earlier slices' reflection seen
                ' through this slice; it is updated last because the divisor and the three updates
                ' above need its old value.
                S22 = ComplexAdd(An, sum)


            Next

            ' save the sum
            Me._scattering(0, 0) = S11 : Me._scattering(0, 1) = S12
            ' S22 is what ends up in the (2,2) slot.
            Me._scattering(1, 0) = S21 : Me._scattering(1, 1) = S22


        Catch ex As Exception

        End Try


    End Sub
#End Region

#Region "Drawing Device stuff"

    ''' <summary>
    ''' Handles one click while drawing a diagonal line. Each call records at most one node: the
    ''' first node cross, in boardComponentsTop order, that overlaps the click. The static arrays
    ''' keep the first click's data until the second click, when numberOfNodes reaches 2 and the
    ''' part is built and added. The return value is the rejection message or the placement message
    ''' from that second click, and otherwise the initial value of ans.
    ''' </summary>
    Public Function DoDiagonalMicrostriplineDoMouseClick(ByRef e As MouseEventArgs, ByRef currentPartObj As partObjectClass) As String

        Dim partObj, lineObject As partObjectClass

        lineObject = New partObjectClass

        ' Static, so these survive between the two clicks; two entries each, indexed by the shared
        ' numberOfNodes, which must be 0 or 1 on entry.
        Static dWidths(1) As Single
        Static dOrientationFlag(1) As Boolean
        Static dPartNumber(1), dWhichNodeNumber(1), subcircuitpartNumber(1), subcircuitNodeNumber(1) As Integer
        Dim polyPoints(4) As PointF
        Dim pad As New PadClass

        ' The new line's geometry is written into this clone, not into currentPartObj itself.
        Dim tempPartObject As partObjectClass = currentPartObj.Clone
        BoardOperations.FillPartsRecursive(tempPartObject, True)


        Dim ans As String = ""
        Dim tempString As String

        Dim rectA, rectB As RectangleF

        ' rectA is a zero-size box at the click; rectB is a connectingCrosses square moved onto
        ' each node cross for the overlap test.
        rectA.Width = 0
        rectA.Height = 0
        rectA.X = e.X
        rectA.Y = e.Y

        rectB.Width = connectingCrosses
        rectB.Height = connectingCrosses

        Dim foundFlag As Boolean = False

        ' For a subcircuit, lineObject keeps the subcircuit and the inner loop walks its member
        ' parts; for a device with a footprint it walks the pads; any other part gets one pass.
        For n = 0 To boardComponentsTop.Count - 1 Step 1

            partObj = boardComponentsTop(n)
            ' Reset on every pass so the subcircuit tests below hold only when the outer part is a
            ' subcircuit.
            lineObject = New partObjectClass
            Dim nL As Integer
            Dim i, nnode As Integer

            If partObj.part.partType = Subcircuitt Then

                lineObject = partObj
                nL = lineObject.multipleDevice.partArray.Count - 1
            ElseIf partObj.part.partType = Devicee And partObj.part.footPrintFlag Then

                nL = partObj.multipleDevice.padArray.padArrayList.Count - 1

            Else
                nL = 0
            End If

            For j = 0 To nL Step 1

                nnode = partObj.part.numberOfPorts

                If lineObject.part.partType = Subcircuitt Then

                    partObj = lineObject.multipleDevice.partArray(j)
                    nnode = partObj.part.numberOfPorts

                End If

                ' polyPoints(1) to polyPoints(4) are the top-left corners of the node crosses in
                ' mouse coordinates; index 0 is not used.
                polyPoints(1).X = LayoutBoxMain.convertBoardToMouseX(partObj.part.nodePosition1.X) - connectingCrosses / 2
                polyPoints(1).Y = LayoutBoxMain.convertBoardToMouseY(partObj.part.nodePosition1.Y) - connectingCrosses / 2

                polyPoints(2).X = LayoutBoxMain.convertBoardToMouseX(partObj.part.nodePosition2.X) - connectingCrosses / 2
                polyPoints(2).Y = LayoutBoxMain.convertBoardToMouseY(partObj.part.nodePosition2.Y) - connectingCrosses / 2

                polyPoints(3).X = LayoutBoxMain.convertBoardToMouseX(partObj.part.nodePosition3.X) - connectingCrosses / 2
                polyPoints(3).Y = LayoutBoxMain.convertBoardToMouseY(partObj.part.nodePosition3.Y) - connectingCrosses / 2

                polyPoints(4).X = LayoutBoxMain.convertBoardToMouseX(partObj.part.nodePosition4.X) - connectingCrosses / 2
                polyPoints(4).Y = LayoutBoxMain.convertBoardToMouseY(partObj.part.nodePosition4.Y) - connectingCrosses / 2

                ' A footprint pad offers a single connection point, so nnode is forced to 1 and
                ' rectB is already placed on the pad.
                If partObj.part.partType = Devicee And partObj.part.footPrintFlag Then
                    pad = partObj.multipleDevice.padArray.padArrayList(j)
                    rectB.X = LayoutBoxMain.convertBoardToMouseX(pad.connectionPoint.X) - connectingCrosses / 2
                    rectB.Y = LayoutBoxMain.convertBoardToMouseY(pad.connectionPoint.Y) - connectingCrosses / 2

                    polyPoints(1).X = rectB.X
                    polyPoints(1).Y = rectB.Y

                    nnode = 1
                End If


                For i = 1 To nnode Step 1

                    If partObj.part.partType = Devicee And partObj.part.footPrintFlag Then
                    Else
                        rectB.X = polyPoints(i).X
                        rectB.Y = polyPoints(i).Y
                    End If

                    If LayoutBoxMain.mouseCollisionDetect(rectA, rectB) Then

                        ' Stored in board coordinates at the cross centre, undoing the half-cross
                        ' offset applied above.
                        diagonalNode(numberOfNodes).X = My.Forms.MainForm.convertMouseToBoardPositionX(polyPoints(i).X + connectingCrosses / 2)
                        diagonalNode(numberOfNodes).Y = My.Forms.MainForm.convertMouseToBoardPositionY(polyPoints(i).Y + connectingCrosses / 2)

                        ' DO WIDTH
                        If partObj.part.partType = Junctionn Then
                            dWidths(numberOfNodes) = partObj.part.length
                        ElseIf partObj.part.partType = Devicee And partObj.part.footPrintFlag Then
                            If pad.orientationVertical Then
                                dWidths(numberOfNodes) = pad.rectangle.Width / 1000
                            ElseIf pad.orientationVertical = False Then
                                dWidths(numberOfNodes) = pad.rectangle.Height / 1000
                            End If
                        Else
                            dWidths(numberOfNodes) = partObj.part.width
                        End If

                        ' DO ORIENTATION FLAG
                        If partObj.part.partType = Junctionn Then
                            dOrientationFlag(numberOfNodes) = False
                        Else
                            dOrientationFlag(numberOfNodes) = partObj.part.orientationVertical
                        End If

                        'DO dPartNumber
                        If lineObject.part.partType = Subcircuitt Then
                            dPartNumber(numberOfNodes) = lineObject.part.partNumber
                            subcircuitpartNumber(numberOfNodes) = j
                            subcircuitNodeNumber(numberOfNodes) = i
                        ElseIf partObj.part.partType = Devicee And partObj.part.footPrintFlag Then
                            dPartNumber(numberOfNodes) = partObj.part.partNumber
                            subcircuitpartNumber(numberOfNodes) = j
                            subcircuitNodeNumber(numberOfNodes) = pad.nodeNumber
                            pad.nodeColour = connectingCrossesActive
                        Else
                            dPartNumber(numberOfNodes) = partObj.part.partNumber
                        End If

                        ' DO nodeNumber
                        Select Case i
                            Case 1 : partObj.part.nodeColour1 = connectingCrossesActive
                            Case 2 : partObj.part.nodeColour2 = connectingCrossesActive
                            Case 3 : partObj.part.nodeColour3 = connectingCrossesActive
                            Case 4 : partObj.part.nodeColour4 = connectingCrossesActive
                        End Select

                        ' whichNode is the subcircuit's own port for node i, the pad's node number
                        ' for a footprint, or simply i.
                        If lineObject.part.partType = Subcircuitt Then

                            dWhichNodeNumber(numberOfNodes) = partObj.part.portNumber(i)

                        ElseIf partObj.part.partType = Devicee And partObj.part.footPrintFlag Then

                            dWhichNodeNumber(numberOfNodes) = pad.nodeNumber

                        Else
                            dWhichNodeNumber(numberOfNodes) = i
                        End If

                        ' Advances the shared count; after the second hit it equals 2 and the
                        ' block below runs.
                        numberOfNodes = numberOfNodes + 1

                        'if subcircuit then put part back in the device subcircuit array
                        If lineObject.part.partType = Subcircuitt Then
                            lineObject.multipleDevice.partArray(j) = partObj
                            partObj = lineObject

                        ElseIf partObj.part.partType = Devicee And partObj.part.footPrintFlag Then
                            partObj.multipleDevice.padArray.padArrayList.Item(j) = pad
                        End If

                        boardComponentsTop.Item(n) = partObj

                        foundFlag = True

                        ' This Exit For and the two checks below leave all three loops after the
                        ' first hit.
                        Exit For

                    End If
                Next

                If foundFlag Then Exit For
            Next
            If foundFlag Then Exit For
        Next

        ' The count is reset before creation, so the next click starts a new line even if this one
        ' is rejected.
        If numberOfNodes = 2 Then

            numberOfNodes = 0

            ans = CreatDiagonalMicrostripline(tempPartObject, dWidths, dOrientationFlag, _
                            dPartNumber, dWhichNodeNumber, subcircuitpartNumber, subcircuitNodeNumber)

            ' Orientation mismatch: nothing is added, highlights are cleared and the message is
            ' returned.
            If ans = ids(CAN_ONLY_CONNECT_TO_SIMILAR_LINES) Then
                DeSelectActiveNodes()
                Return ans
            End If

            ' FillRestOfDiagonalPart assigns type and numbering and re-anchors the outline on
            ' point2 before the part is copied.
            FillRestOfDiagonalPart(tempPartObject)
            DeSelectActiveNodes()

            ' parts and boardComponentsTop each receive their own Clone of the finished part.
            Dim newPartObj As partObjectClass = tempPartObject.Clone
            BoardOperations.FillPartsRecursive(newPartObj, True)

            parts.Add(newPartObj)
            Dim length2 As Single

            ' Length between the two node positions, divided by 10000 like the other board
            ' conversions.
            length2 = Math.Sqrt((tempPartObject.part.nodePosition1.X - tempPartObject.part.nodePosition2.X) ^ 2 + (tempPartObject.part.nodePosition1.Y - tempPartObject.part.nodePosition2.Y) ^ 2) / 10000
            ans = ids(DIAGONAL_MICROSTRIPLINE)
            ' Values are shown as Int(100000*x)/100, which is x*1000 truncated to two decimals: a
            ' width of 0.00153 shows as 1.53.
            tempString = pNumber & ans & Int(100000 * dWidths(0)) / 100 & ids(DIAGONAL_MICROSTRIPLINE_TO) & Int(100000 * dWidths(1)) / 100 & ids(DIAGONAL_MICROSTRIPLINE_TO_CORNER_LENGTH) & Int(100000 * length2) / 100 & ids(DIAGONAL_MICROSTRIPLINE_TO_CORNER_LENGTH_1)
            Dim rel As Integer = My.Forms.MainForm.partsListBox.Items.Add(tempString)

            ' Restores the saved cursor once the line has been placed.
            LayoutBoxMain.picboxCursor = My.Forms.MainForm.picBoxCursorTemp

            Dim newPartObj2 As partObjectClass = tempPartObject.Clone
            BoardOperations.FillPartsRecursive(newPartObj2, True)

            Dim D As Integer = boardComponentsTop.Add(newPartObj2)


        End If
        Return ans

    End Function


    ''' <summary>
    ''' Resets the four node colours of every top-level part to inactive and writes each part back
    ''' to the list.
    ''' </summary>
    Public Sub DeSelectActiveNodes()

        Dim partObj As partObjectClass

        For n = 0 To boardComponentsTop.Count - 1 Step 1

            partObj = boardComponentsTop(n)

            partObj.part.nodeColour1 = connectingCrossesInactive
            partObj.part.nodeColour2 = connectingCrossesInactive
            partObj.part.nodeColour3 = connectingCrossesInactive
            partObj.part.nodeColour4 = connectingCrossesInactive
            boardComponentsTop(n) = partObj
        Next

    End Sub

    ''' <summary>
    ''' Returns the ends of a segment of length width*partScale centred on the node and lying along
    ''' X at the node's Y; used for ends whose orientation flag is True. Example with partScale 10:
    ''' node (100, 50) and width 2 give (90, 50) and (110, 50).
    ''' </summary>
    Public Function VerticalLine(ByRef diagonalNode As PointF, ByRef width As Single) As dPoints

        Dim temp As dPoints

        temp.pointA.Y = diagonalNode.Y
        temp.pointB.Y = diagonalNode.Y

        temp.pointA.X = diagonalNode.X - ((width * Frmmain.partScale) / 2)
        temp.pointB.X = diagonalNode.X + ((width * Frmmain.partScale) / 2)

        Return temp

    End Function

    ''' <summary>
    ''' Like VerticalLine but the segment lies along Y at the node's X; used for ends whose
    ''' orientation flag is False.
    ''' </summary>
    Public Function HorizontalLine(ByRef diagonalNode As PointF, ByRef width As Single) As dPoints

        Dim temp As dPoints

        temp.pointA.Y = diagonalNode.Y - ((width * Frmmain.partScale) / 2)
        temp.pointB.Y = diagonalNode.Y + ((width * Frmmain.partScale) / 2)
        temp.pointA.X = diagonalNode.X
        temp.pointB.X = diagonalNode.X

        Return temp

    End Function

    ''' <summary>
    ''' Builds the outline and node links of the new line from the two recorded ends. Both ends must
    ''' carry the same orientation flag; otherwise it beeps, shows the message and returns it
    ''' without touching the part. The corners run point1, point2 at one end and point3, point4 at
    ''' the other with A and B swapped, so the four points go round the outline in order.
    ''' </summary>
    Public Function CreatDiagonalMicrostripline(ByRef currentPartObj As partObjectClass, ByRef widths() As Single, ByRef orientationFlag() As Boolean, _
    ByRef partNumbers() As Integer, ByRef whichNodeNumbers() As Integer, _
    ByRef subcircuitPartNumber() As Integer, ByRef subcircuitNodeNumber() As Integer) As String

        Dim ans As String = ""
        Dim temp As dPoints

        If orientationFlag(0) = orientationFlag(1) Then

            Dim sn As Integer

            ' vertical case
            If orientationFlag(0) = False Then

                ' The end with the smaller Y becomes end 1 (point1, point2, nodePosition1); sn
                ' records whether that end came from the first click (1) or the second (2).
                If diagonalNode(0).Y < diagonalNode(1).Y Then
                    ' 1-2
                    temp = HorizontalLine(diagonalNode(0), widths(0))
                    currentPartObj.part.point1 = temp.pointA
                    currentPartObj.part.point2 = temp.pointB
                    temp = HorizontalLine(diagonalNode(1), widths(1))
                    currentPartObj.part.point3 = temp.pointB
                    currentPartObj.part.point4 = temp.pointA
                    My.Forms.MainForm.partsFrm.NormaliseDiagonalTaperLine(currentPartObj)

                    currentPartObj.part.nodePosition1.X = diagonalNode(0).X
                    currentPartObj.part.nodePosition1.Y = diagonalNode(0).Y

                    currentPartObj.part.nodePosition2.X = diagonalNode(1).X
                    currentPartObj.part.nodePosition2.Y = diagonalNode(1).Y
                    currentPartObj.part.orientationVertical = True
                    ' Rotation 5 here and 3 below are among the values
                    ' ReturnDiagonalPositionFromNode handles.
                    currentPartObj.part.rotation = 5

                    sn = 1
                Else
                    ' 2-1
                    temp = HorizontalLine(diagonalNode(1), widths(1))
                    currentPartObj.part.point1 = temp.pointA
                    currentPartObj.part.point2 = temp.pointB
                    temp = HorizontalLine(diagonalNode(0), widths(0))
                    currentPartObj.part.point3 = temp.pointB
                    currentPartObj.part.point4 = temp.pointA
                    My.Forms.MainForm.partsFrm.NormaliseDiagonalTaperLine(currentPartObj)

                    currentPartObj.part.nodePosition1.X = diagonalNode(1).X
                    currentPartObj.part.nodePosition1.Y = diagonalNode(1).Y

                    currentPartObj.part.nodePosition2.X = diagonalNode(0).X
                    currentPartObj.part.nodePosition2.Y = diagonalNode(0).Y
                    currentPartObj.part.orientationVertical = True
                    currentPartObj.part.rotation = 5

                    sn = 2
                End If

            Else
                'horizontal case
                If diagonalNode(0).X < diagonalNode(1).X Then
                    ' 1-2
                    temp = VerticalLine(diagonalNode(0), widths(0))
                    currentPartObj.part.point1 = temp.pointA
                    currentPartObj.part.point2 = temp.pointB
                    temp = VerticalLine(diagonalNode(1), widths(1))
                    currentPartObj.part.point3 = temp.pointB
                    currentPartObj.part.point4 = temp.pointA
                    My.Forms.MainForm.partsFrm.NormaliseDiagonalTaperLine(currentPartObj)
                    currentPartObj.part.nodePosition1.X = diagonalNode(0).X
                    currentPartObj.part.nodePosition1.Y = diagonalNode(0).Y

                    currentPartObj.part.nodePosition2.X = diagonalNode(1).X
                    currentPartObj.part.nodePosition2.Y = diagonalNode(1).Y

                    ' Ends flagged True give a track with orientationVertical False, ordered by X,
                    ' with rotation 3.
                    currentPartObj.part.orientationVertical = False
                    currentPartObj.part.rotation = 3
                    sn = 1
                Else
                    ' 2-1
                    temp = VerticalLine(diagonalNode(1), widths(1))
                    currentPartObj.part.point1 = temp.pointA
                    currentPartObj.part.point2 = temp.pointB
                    temp = VerticalLine(diagonalNode(0), widths(0))
                    currentPartObj.part.point3 = temp.pointB
                    currentPartObj.part.point4 = temp.pointA
                    My.Forms.MainForm.partsFrm.NormaliseDiagonalTaperLine(currentPartObj)

                    currentPartObj.part.nodePosition1.X = diagonalNode(1).X
                    currentPartObj.part.nodePosition1.Y = diagonalNode(1).Y

                    currentPartObj.part.nodePosition2.X = diagonalNode(0).X
                    currentPartObj.part.nodePosition2.Y = diagonalNode(0).Y
                    currentPartObj.part.orientationVertical = False
                    currentPartObj.part.rotation = 3
                    sn = 2

                End If

            End If
            ' nodeNumber is read after each AllocateNodeNumber call; the value after the first
            ' call is kept in dum before the second call.
            PartPlacement.AllocateNodeNumber()
            'part 1

            SetNodeOnPart(partNumbers(0), nodeNumber, whichNodeNumbers(0), subcircuitPartNumber(0), subcircuitNodeNumber(0))
            Dim dum As Integer = nodeNumber

            PartPlacement.AllocateNodeNumber()
            'part 2
            SetNodeOnPart(partNumbers(1), nodeNumber, whichNodeNumbers(1), subcircuitPartNumber(1), subcircuitNodeNumber(1))

            ' node1 must belong to the end at nodePosition1: when that end came from the second
            ' click (sn = 2) the two numbers swap.
            If sn = 1 Then
                currentPartObj.part.node1 = dum
                currentPartObj.part.node2 = nodeNumber
            ElseIf sn = 2 Then
                currentPartObj.part.node1 = nodeNumber
                currentPartObj.part.node2 = dum
            End If
            Dim width1 As Single
            Dim width2 As Single
            width1 = Math.Abs(currentPartObj.part.point1.Y - currentPartObj.part.point2.Y) / 10
            width2 = Math.Abs(currentPartObj.part.point3.Y - currentPartObj.part.point4.Y) / 10
            ' Assigns the class's length property and copies it to the part; part.width and
            ' part.length are recomputed when FillRestOfDiagonalPart calls AdjustVertical or
            ' AdjustHorizontal with creatFlag True.
            length = Math.Abs(currentPartObj.part.point1.X - currentPartObj.part.point4.X) / 10
            currentPartObj.part.length = length
            currentPartObj.part.width = Math.Abs(currentPartObj.part.point1.Y - currentPartObj.part.point4.Y) / Frmmain.partScale
            ans = ids(DIAGONAL_MICROSTRIPLINE)

        Else
            Beep()
            ans = ids(CAN_ONLY_CONNECT_TO_SIMILAR_LINES)
            My.Forms.MainForm.MessageRichTextBox.Text = ans
        End If
        Return ans
    End Function

    ''' <summary>
    ''' Writes nodeNumber into every top-level part whose partNumber matches. Subcircuit: the member
    ''' at index subcircuitPartNumber gets it at subcircuitNodeNumber, and the subcircuit itself at
    ''' whichNode. Footprint device: the pad at that index gets it. Any other part gets it at
    ''' whichNode. Node selectors outside 1 to 4 change nothing.
    ''' </summary>
    Public Sub SetNodeOnPart(ByRef partNumber As Integer, ByRef nodeNumber As Integer, ByRef whichNode As Integer, _
     ByRef subcircuitPartNumber As Integer, ByRef subcircuitNodeNumber As Integer)

        Dim partObj As partObjectClass
        Dim lineObject As partObjectClass
        Dim pad As New PadClass


        For n = 0 To boardComponentsTop.Count - 1 Step 1

            partObj = boardComponentsTop(n)

            If partObj.part.partNumber = partNumber Then

                If partObj.part.partType = Subcircuitt Then
                    lineObject = partObj 'store the subcircuit
                    partObj = lineObject.multipleDevice.partArray(subcircuitPartNumber)

                    Select Case subcircuitNodeNumber
                        Case 1 : partObj.part.node1 = nodeNumber
                        Case 2 : partObj.part.node2 = nodeNumber
                        Case 3 : partObj.part.node3 = nodeNumber
                        Case 4 : partObj.part.node4 = nodeNumber
                    End Select

                    lineObject.multipleDevice.partArray(subcircuitPartNumber) = partObj
                    partObj = lineObject

                    Select Case whichNode
                        Case 1 : partObj.part.node1 = nodeNumber
                        Case 2 : partObj.part.node2 = nodeNumber
                        Case 3 : partObj.part.node3 = nodeNumber
                        Case 4 : partObj.part.node4 = nodeNumber
                    End Select

                ElseIf partObj.part.partType = Devicee And partObj.part.footPrintFlag Then
                    pad = partObj.multipleDevice.padArray.padArrayList(subcircuitPartNumber)
                    pad.node = nodeNumber
                    partObj.multipleDevice.padArray.padArrayList.Item(subcircuitPartNumber) = pad
                Else
                    Select Case whichNode
                        Case 1 : partObj.part.node1 = nodeNumber
                        Case 2 : partObj.part.node2 = nodeNumber
                        Case 3 : partObj.part.node3 = nodeNumber
                        Case 4 : partObj.part.node4 = nodeNumber
                    End Select
                End If

                boardComponentsTop(n) = partObj


            End If
        Next


    End Sub

    ''' <summary>
    ''' Completes a newly built line: marks it as a two-port of this type with the current sweep
    ''' frequency, sets its part type number from pNumber right after FindNextpartNumber, and shifts
    ''' its outline so point2 is the anchor.
    ''' </summary>
    Public Sub FillRestOfDiagonalPart(ByRef currentPartObj As partObjectClass)

        currentPartObj.part.diagonalOrTaperFlag = True
        currentPartObj.part.designFrequency = Frmmain.componentSweepfreq
        currentPartObj.part.numberOfPorts = 2
        currentPartObj.part.partType = Me.type
        My.Forms.MainForm.partsFrm.FindNextpartNumber()
        currentPartObj.part.partTypeNumber = pNumber

        currentPartObj.part.offsetNodePositionFlag1 = True
        currentPartObj.part.offsetNodePositionFlag2 = True

        If currentPartObj.part.orientationVertical Then
            AdjustVertical(currentPartObj, True)
        Else
            AdjustHorizontal(currentPartObj, True)
        End If

    End Sub

    ''' <summary>
    ''' Rewrites point1, point3, point4 and both node positions as offsets from point2, which stays
    ''' unchanged so every subtraction uses the same anchor. Example: point2 (200, 300) and point1
    ''' (180, 300) give point1 = (-20, 0). With creatFlag the width comes from the X gap and the
    ''' length from the Y gap between point1 and point4, divided by partScale.
    ''' </summary>
    Public Sub AdjustVertical(ByRef currentPartObj As partObjectClass, ByVal creatFlag As Boolean)

        currentPartObj.part.point1.X = currentPartObj.part.point1.X - currentPartObj.part.point2.X
        currentPartObj.part.point1.Y = currentPartObj.part.point1.Y - currentPartObj.part.point2.Y
        currentPartObj.part.point3.X = currentPartObj.part.point3.X - currentPartObj.part.point2.X
        currentPartObj.part.point3.Y = currentPartObj.part.point3.Y - currentPartObj.part.point2.Y
        currentPartObj.part.point4.X = currentPartObj.part.point4.X - currentPartObj.part.point2.X
        currentPartObj.part.point4.Y = currentPartObj.part.point4.Y - currentPartObj.part.point2.Y

        currentPartObj.part.nodePosition1.X = currentPartObj.part.nodePosition1.X - currentPartObj.part.point2.X
        currentPartObj.part.nodePosition1.Y = currentPartObj.part.nodePosition1.Y - currentPartObj.part.point2.Y
        currentPartObj.part.nodePosition2.X = currentPartObj.part.nodePosition2.X - currentPartObj.part.point2.X
        currentPartObj.part.nodePosition2.Y = currentPartObj.part.nodePosition2.Y - currentPartObj.part.point2.Y

        If creatFlag Then

            currentPartObj.part.width = Math.Abs(currentPartObj.part.point4.X - currentPartObj.part.point1.X) / Frmmain.partScale
            currentPartObj.part.length = Math.Abs(currentPartObj.part.point1.Y - currentPartObj.part.point4.Y) / Frmmain.partScale


        End If
    End Sub

    ''' <summary>
    ''' Same shift as AdjustVertical; only the creatFlag block differs, taking the width from the Y
    ''' gap and the length from the X gap.
    ''' </summary>
    Public Sub AdjustHorizontal(ByRef currentPartObj As partObjectClass, ByVal creatFlag As Boolean)

        currentPartObj.part.point1.X = currentPartObj.part.point1.X - currentPartObj.part.point2.X
        currentPartObj.part.point1.Y = currentPartObj.part.point1.Y - currentPartObj.part.point2.Y
        currentPartObj.part.point3.X = currentPartObj.part.point3.X - currentPartObj.part.point2.X
        currentPartObj.part.point3.Y = currentPartObj.part.point3.Y - currentPartObj.part.point2.Y
        currentPartObj.part.point4.X = currentPartObj.part.point4.X - currentPartObj.part.point2.X
        currentPartObj.part.point4.Y = currentPartObj.part.point4.Y - currentPartObj.part.point2.Y

        currentPartObj.part.nodePosition1.X = currentPartObj.part.nodePosition1.X - currentPartObj.part.point2.X
        currentPartObj.part.nodePosition1.Y = currentPartObj.part.nodePosition1.Y - currentPartObj.part.point2.Y
        currentPartObj.part.nodePosition2.X = currentPartObj.part.nodePosition2.X - currentPartObj.part.point2.X
        currentPartObj.part.nodePosition2.Y = currentPartObj.part.nodePosition2.Y - currentPartObj.part.point2.Y

        If creatFlag Then

            currentPartObj.part.width = Math.Abs(currentPartObj.part.point1.Y - currentPartObj.part.point4.Y) / Frmmain.partScale
            currentPartObj.part.length = Math.Abs(currentPartObj.part.point4.X - currentPartObj.part.point1.X) / Frmmain.partScale


        End If
    End Sub

    ''' <summary>
    ''' Returns nodePosition as an offset from the midpoint of the end edge at the given node,
    ''' chosen by rotation. A rotation other than 1, 3, 5 or 7, or a node other than 1 or 2, returns
    ''' (0, 0). Each midpoint is written (a - b)/2 + b, which equals (a + b)/2.
    ''' </summary>
    Public Function ReturnDiagonalPositionFromNode(ByRef currentPart As partObjectClass, ByRef node As Integer, ByRef nodePosition As PointF) As PointF

        Dim midtrackPositions, rotationPoint As PointF
        Dim tempy As Single

        Select Case currentPart.part.rotation

            Case 1
                If node = 1 Then
                    tempy = Math.Abs(currentPart.part.point4.Y - currentPart.part.point2.Y)
                    midtrackPositions.X = (currentPart.part.point4.X - currentPart.part.point3.X) / 2 + currentPart.part.point3.X
                    rotationPoint.X = nodePosition.X - midtrackPositions.X
                    rotationPoint.Y = nodePosition.Y + tempy
                ElseIf node = 2 Then
                    midtrackPositions.X = (currentPart.part.point2.X - currentPart.part.point1.X) / 2 + currentPart.part.point1.X
                    rotationPoint.Y = nodePosition.Y
                    rotationPoint.X = nodePosition.X - midtrackPositions.X
                End If

            ' Rotation 3 keeps X for node 1, while node 2 measures X from point3.X instead of from
            ' a midpoint.
            Case 3
                If node = 1 Then
                    midtrackPositions.Y = (currentPart.part.point1.Y - currentPart.part.point2.Y) / 2 + currentPart.part.point2.Y
                    rotationPoint.X = nodePosition.X
                    rotationPoint.Y = nodePosition.Y - midtrackPositions.Y
                ElseIf node = 2 Then
                    midtrackPositions.Y = (currentPart.part.point4.Y - currentPart.part.point3.Y) / 2 + currentPart.part.point3.Y
                    rotationPoint.X = nodePosition.X - currentPart.part.point3.X
                    rotationPoint.Y = nodePosition.Y - midtrackPositions.Y
                End If

            ' Example, rotation 5 node 1: point1.X = -20 and point2.X = 0 give a midpoint of -10,
            ' so nodePosition (5, 7) returns (15, 7).
            Case 5
                If node = 1 Then
                    midtrackPositions.X = (currentPart.part.point2.X - currentPart.part.point1.X) / 2 + currentPart.part.point1.X
                    rotationPoint.X = nodePosition.X - midtrackPositions.X
                    rotationPoint.Y = nodePosition.Y
                ElseIf node = 2 Then
                    ' For the far end, Y also drops the vertical distance between point3 and
                    ' point1.
                    tempy = Math.Abs(currentPart.part.point3.Y - currentPart.part.point1.Y)
                    midtrackPositions.X = (currentPart.part.point4.X - currentPart.part.point3.X) / 2 + currentPart.part.point3.X
                    rotationPoint.Y = nodePosition.Y - tempy
                    rotationPoint.X = nodePosition.X - midtrackPositions.X
                End If

            Case 7
                If node = 1 Then
                    midtrackPositions.Y = (currentPart.part.point4.Y - currentPart.part.point3.Y) / 2 + currentPart.part.point3.Y
                    tempy = Math.Abs(currentPart.part.point3.X - currentPart.part.point1.X)
                    rotationPoint.X = nodePosition.X + tempy
                    rotationPoint.Y = nodePosition.Y - midtrackPositions.Y
                ElseIf node = 2 Then
                    midtrackPositions.Y = (currentPart.part.point2.Y - currentPart.part.point1.Y) / 2 + currentPart.part.point1.Y
                    rotationPoint.X = nodePosition.X - currentPart.part.point1.X
                    rotationPoint.Y = nodePosition.Y - midtrackPositions.Y
                End If
        End Select
        Return rotationPoint
    End Function
#End Region

End Class

End Namespace

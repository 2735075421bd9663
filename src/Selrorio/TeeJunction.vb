' Models a three-port tee junction and fills a 3×3 matrix of complex S-parameters for one
' frequency. Callers set geometry, impedance and frequency through the properties, then call
' CalculateSParameters or CalculateSParameters2. Both methods read those fields and write results
' through the 1-based scattering property. Both fall back to an ideal equal-split matrix when the
' geometry is outside their fitted ranges. The model path reads form-level values such as
' Frmmain.Permittivity, and CalculateSParameters also reconfigures and analyses the shared
' Frmmain.microStripLine object, so results depend on that shared state.
Option Explicit On

Imports PartLayout
Namespace Selrorio
Public Class TeeJunction
    Private _width1 As Single
    Private _width2 As Single
    Private _widthb As Single
    Private _Eeff As Single
    Private _Zla As Single
    Private _Zl2 As Single
    Private _Zlb As Single
    Private _Zl1 As Single
    Private _frequency As Single
    ''' <summary>
    ''' The S-parameter loops reuse c as an Integer index, which hides this constant only inside
    ''' those loop bodies; the beta and Zl formulas outside the loops use the constant.
    ''' </summary>
    Private Const c As Single = 2.99792448 * (10 ^ 8)       '//Speed of light m/sec
    Private Const Zo As Single = 376.73                     '//Intrinsic impedance ohm's
    Private _frm_X As Single
    Private _frm_Y As Single
    Private _frm_Z0 As Single
    Private _frm_Y21 As Single
    Private _frm_Y2y3 As Single
    Private _frm_Koc As Single
    Private _frm_Z3 As Single
    Private _frm_Y11 As Single
    Private _frm_L As Single
    Private _frm_Li As Single
    Private _frm_AVG As Single
    Private _frm_Z0b As Single
    Private _frm_Z0i As Single
    Private _frm_Zi As Single
    Private _frm_Yi As Single
    Private _frm_Y11i As Single
    Private _frm_Y21i As Single
    Private _t As Single
    Private _height As Single
    ''' <summary>
    ''' An upper bound of 2 in each dimension gives a zero-based 3×3 matrix; the scattering property
    ''' maps port numbers 1 to 3 onto these indexes.
    ''' </summary>
    Private _scattering(2, 2) As ComplexNumbersModule.ComplexNumber
    Private _E As Single
    Private _partTypeNumber As Integer
    Public Property SubstrateThickness() As Single
        Get
            Return _t
        End Get
        Set(ByVal value As Single)
            _t = value
        End Set
    End Property
    Public Property height() As Single
        Get
            Return _height
        End Get
        Set(ByVal value As Single)
            _height = value
        End Set
    End Property
    Public Property partTypeNumber() As Integer
        Get
            Return _partTypeNumber
        End Get
        Set(ByVal value As Integer)
            _partTypeNumber = value
        End Set
    End Property
    ReadOnly Property PartTypeName() As String
        '//Type of circuit
        Get
            Return My.Language.Tee_junction_
        End Get
    End Property
    ''' <summary>
    ''' elements, matrixSNodes and _matrixNodes each hold one integer per port at indexes 0 to 2;
    ''' the accessors below subtract 1, so callers pass 1 to 3 and any other value throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private elements(2) As Integer          '//Array holding the circuit elements
    Private matrixSNodes(2) As Integer      '//Array holding the indexes of the different circuit elements
    Private _matrixNodes(2) As Integer
    ''' <summary>
    ''' As the Default property, indexing an instance directly, e.g. tee(2), reads or writes
    ''' _matrixNodes(1).
    ''' </summary>
    Default Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            '//Returns the index of and element
            Return _matrixNodes(n - 1)
        End Get
        Set(ByVal Value As Integer)
            '//Sets the index of and element
            _matrixNodes(n - 1) = Value
        End Set
    End Property
    Public Property Snode(ByVal n As Integer) As Integer
        Get
            '//Returns the index of and element
            Return matrixSNodes(n - 1)
        End Get
        Set(ByVal Value As Integer)
            '//Sets the index of and element
            matrixSNodes(n - 1) = Value
        End Set
    End Property
    ''' <summary>
    ''' Fixed at 3, matching the sizes of the node arrays and the scattering matrix.
    ''' </summary>
    ReadOnly Property noOfNodes() As Integer
        Get
            '//Returns the number of poles for a circuit
            Return 3
        End Get
    End Property
    Public Property nodes(ByVal n As Integer) As Integer
        Get
            '//Returns the index of and element
            Return elements(n - 1)
        End Get
        Set(ByVal Value As Integer)
            '//Sets the index of and element
            elements(n - 1) = Value
        End Set
    End Property
    Private _partNumber As Integer
    Public Property partNumber() As Integer
        Get
            Return _partNumber
        End Get
        Set(ByVal value As Integer)
            _partNumber = value
        End Set
    End Property
    Private _discontinuityModelFlag As Boolean
    Public Property discontinuityModelFlag() As Boolean
        Get
            Return _discontinuityModelFlag
        End Get
        Set(ByVal value As Boolean)
            _discontinuityModelFlag = value
        End Set
    End Property
    ''' <summary>
    ''' Ports a and b run from 1 to 3, so scattering(2,1) maps to _scattering(1,0); entries keep
    ''' their last values until a calculation overwrites them.
    ''' </summary>
    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber
        Get
            '//Returns the S-parameter 
            Return _scattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumbersModule.ComplexNumber)
            '//Sets the S-parameter
            _scattering(a - 1, b - 1) = value
        End Set
    End Property
    Public Property Permittivity() As Single
        Get
            Return _E
        End Get
        Set(ByVal value As Single)
            _E = value
        End Set
    End Property
    Public Property ImpedanceA() As Single
        Get
            Return _Zla
        End Get
        Set(ByVal value As Single)
            _Zla = value
        End Set
    End Property
    Public Property Impedance2() As Single
        Get
            Return _Zl2
        End Get
        Set(ByVal value As Single)
            _Zl2 = value
        End Set
    End Property
    Public Property ImpedanceB() As Single
        Get
            Return _Zlb
        End Get
        Set(ByVal value As Single)
            _Zlb = value
        End Set
    End Property
    Public Property Impedance1() As Single
        Get
            Return _Zl1
        End Get
        Set(ByVal value As Single)
            _Zl1 = value
        End Set
    End Property
    Public Property frequency() As Single
        Get
            Return _frequency
        End Get
        Set(ByVal value As Single)
            _frequency = value
        End Set
    End Property
    Public Property Width1() As Single
        Get
            Return _width1
        End Get
        Set(ByVal value As Single)
            _width1 = value
        End Set
    End Property
    Public Property Width2() As Single
        Get
            Return _width2
        End Get
        Set(ByVal value As Single)
            _width2 = value
        End Set
    End Property
    Public Property BridgeWidth() As Single
        Get
            Return _widthb
        End Get
        Set(ByVal value As Single)
            _widthb = value
        End Set
    End Property
    Public Property Eeff() As Single
        Get
            Return _Eeff
        End Get
        Set(ByVal value As Single)
            _Eeff = value
        End Set
    End Property
    ''' <summary>
    ''' Writes either the ideal equal-split matrix or a discontinuity model made of two series
    ''' inductances and one shunt capacitance. The model runs only when the flag is True and all
    ''' three range checks pass. Any exception is caught and discarded, so a failure partway leaves
    ''' the entries already written and keeps earlier values for the rest.
    ''' </summary>
    Sub CalculateSParameters(ByVal frequency As Single)
        '//Calculates the S-parameters of a T-juction
        Try
            Dim EreffW As Single
            Dim EreffL As Single
            Dim L1 As Single
            Dim L2 As Single
            Dim tLine As Single
            Dim wLine As Single
            Dim hLine As Single
            Dim reflections As Single
            Dim beta As Single
            Dim Zl As Single
            Dim ZlLine As Single
            Dim temp1 As ComplexNumbersModule.ComplexNumber
            Dim temp2 As ComplexNumbersModule.ComplexNumber
            Dim temp As ComplexNumbersModule.ComplexNumber
            Dim temp4 As ComplexNumbersModule.ComplexNumber
            Dim Yi As ComplexNumbersModule.ComplexNumber
            Dim Y01 As ComplexNumbersModule.ComplexNumber
            Dim Y02 As ComplexNumbersModule.ComplexNumber
            Dim Y03 As ComplexNumbersModule.ComplexNumber
            Dim Y04 As ComplexNumbersModule.ComplexNumber
            Dim YL1 As ComplexNumbersModule.ComplexNumber
            Dim YL2 As ComplexNumbersModule.ComplexNumber
            Dim Z0 As ComplexNumbersModule.ComplexNumber
            Dim Zin1 As ComplexNumbersModule.ComplexNumber
            Dim Zin3 As ComplexNumbersModule.ComplexNumber
            ' hLine holds the second line width, not a height; both widths go to EreffCalculate
            ' unscaled.
            wLine = _Width1
            hLine = _Width2
            '//Convert millimeters to meters
            tLine = Me.height / 1000.0F

            ' Widths are divided by the height converted from millimetres to metres: with height
            ' 0.635, tLine is 0.000635, so a Width1 property of 0.000635 gives 1, inside the 1 to
            ' 2.1 window checked below.
            Dim Width1 As Single = _Width1 / tLine
            Dim Width2 As Single = _Width2 / tLine
            Dim isLa As Boolean
            ' The fitted formulas apply only for a _Zl2 of 25 to 100 ohms together with both
            ' normalised widths inside their windows.
            If _Zl2 >= 25 And _Zl2 <= 100 Then
                isLa = True
            Else
                isLa = False
            End If
            Dim isWidth1 As Boolean
            If Width1 >= 1 And Width1 <= 2.1 Then
                isWidth1 = True
            Else
                isWidth1 = False
            End If
            Dim isWidth2 As Boolean
            If Width2 >= 0.5 And Width2 <= 2.1 Then
                isWidth2 = True
            Else
                isWidth2 = False
            End If
            Dim isPossible As Boolean = (isLa = True) And (isWidth1 = True) And (isWidth2 = True)
            ' Ideal junction: every diagonal entry is -1/3 and every off-diagonal entry 2/3, so
            ' each column's power sums to 1/9 + 4/9 + 4/9 = 1. Only this branch stores frequency
            ' in _frequency; the model branch leaves that field unchanged.
            If _discontinuityModelFlag = False Or isPossible = False Then
                _frequency = frequency
                temp1.im = 0.0
                For i As Integer = 1 To 3
                    For c As Integer = 1 To 3
                        If i = c Then
                            temp1.re = -0.33333333333
                            scattering(i, c) = temp1
                        Else
                            temp1.re = 0.666666666666
                            scattering(i, c) = temp1
                        End If
                    Next
                Next

            Else
                Dim EreffStripLine As Single
                ' Effective permittivity for the first width comes from the shared
                ' Frmmain.microStripLine, using the form permittivity, the substrate thickness and
                ' the height scaled as shown.
                EreffStripLine = Frmmain.microStripLine.EreffCalculate(Frmmain.Permittivity, wLine, (SubstrateThickness / 1000.0F), tLine * 1000.0F, frequency, Frmmain.CharacteristicImpedance)
                '//Total length of the line extending the transition
                reflections = 100.0F / System.Math.Tanh(0.0072 * _Zl2) + 0.64 * _Zl2 - 261.0F
                ' Fitted shunt capacitance: for _Zl2 = 50, tanh(0.36) ≈ 0.345, so 100/0.345 + 32 -
                ' 261 ≈ 60.7, giving about 60.7e-12 times wLine. It is later used as C in
                ' -1/(2πfC).
                reflections = reflections * (10 ^ -12) * wLine
                '//Length from center of line to start of line extending the transition
                beta = _Zl1 * System.Math.Sqrt(EreffStripLine) / c
                ' Fitted offset length from the normalised widths, scaled by beta and then by
                ' tLine; for Width1 = Width2 = 1 the bracket is 0.064, so L2 = -0.064·beta·tLine,
                ' a negative length for that geometry.
                L2 = -Width2 * (Width2 * (-0.016 * Width1 + 0.064) + 0.016 / Width1) * beta
                L2 = L2 * tLine
                EreffStripLine = Frmmain.microStripLine.EreffCalculate(Frmmain.Permittivity, hLine, (SubstrateThickness / 1000.0F), tLine * 1000.0F, frequency, Frmmain.CharacteristicImpedance)
                '//Length from center of line to start of line extending the transition
                beta = _Zl2 * System.Math.Sqrt(EreffStripLine) / c
                ' Second offset fit, using the beta built from _Zl2 and the second width's
                ' permittivity; for Width1 = Width2 = 1 the polynomial is -0.35 + 0.195 - 0.357 +
                ' 0.0283·sin(π/4) ≈ -0.492.
                L1 = ((0.12 * Width1 - 0.47) * Width2 + 0.195 * Width1 - 0.357 + 0.0283 * _
                    System.Math.Sin(Math.PI * Width1 - 3 * Math.PI / 4)) * beta
                L1 = L1 * tLine
                ' Analyses the second width with Er fixed at 9.9 at zero frequency, then
                ' re-analyses the first width with the form permittivity. Zl and Ereff must be
                ' read right after each Analyse because the next call overwrites them. The shared
                ' object keeps these settings after the method returns.
                Frmmain.microStripLine.Er = 9.9
                Frmmain.microStripLine.frequency = 0.0
                Frmmain.microStripLine.theta = 0.0
                Frmmain.microStripLine.d = Frmmain.boardThickness
                Frmmain.microStripLine.t = _t
                Frmmain.microStripLine.width = _Width2
                Frmmain.microStripLine.Analyse()
                ZlLine = Frmmain.microStripLine.Zl
                EreffW = Frmmain.microStripLine.Ereff
                Frmmain.microStripLine.Er = Frmmain.Permittivity
                Frmmain.microStripLine.width = _Width1
                Frmmain.microStripLine.Analyse()
                Zl = Frmmain.microStripLine.Zl
                EreffL = Frmmain.microStripLine.Ereff
                ' Rescales the three fitted values between the two analyses: the capacitance is
                ' multiplied by ZlLine/Zl, while both lengths use the inverse ratio Zl/ZlLine,
                ' each together with sqrt(EreffL/EreffW).
                reflections = reflections * ZlLine / Zl * System.Math.Sqrt(EreffL / EreffW)
                L2 = L2 / ZlLine * Zl * System.Math.Sqrt(EreffL / EreffW)
                L1 = L1 / ZlLine * Zl * System.Math.Sqrt(EreffL / EreffW)
                '//Write the branch matix
                '//The reactance of the complex transition (inductive)
                temp1.im = 2.0 * Math.PI * frequency * L2
                ' temp1 = jωL2 and temp2 = jωL1 are the purely imaginary series reactances of the
                ' arms.
                temp1.re = 0.0
                temp2.im = 2.0 * Math.PI * frequency * L1
                temp2.re = 0.0
                '//The capacitance of the complex transition
                temp.im = -1.0 / (2.0 * Math.PI * frequency * reflections)
                ' temp = -j/(ωC); at zero frequency or zero capacitance the division yields
                ' infinity rather than an exception.
                temp.re = 0.0
                '//1 Ohm impedance
                temp4.re = 1.0
                temp4.im = 0.0
                '//2 Ohm impedance
                Yi.re = 2.0
                ' Yi = 2 serves only as a factor of two in the S33, S21 and S31 formulas.
                Yi.im = 0.0
                '//Intrinsic impedance
                Z0.re = Frmmain.CharacteristicImpedance
                ' Real reference impedance used for every port.
                Z0.im = 0.0
                ' Builds the capacitor in parallel with arms Z0+temp1 and Z0+temp2, as the product
                ' over the sum of pairwise products, i.e. 1/(1/Zc + 1/YL1 + 1/YL2). Zin1 then adds
                ' port 1's own series reactance temp1.
                YL1 = ComplexNumbersModule.ComplexAdd(Z0, temp1)
                YL2 = ComplexNumbersModule.ComplexAdd(Z0, temp2)
                Y02 = ComplexNumbersModule.ComplexMult(YL1, YL2)
                '//Numerator of the third branch
                Y01 = ComplexNumbersModule.ComplexMult(Y02, temp)
                Y03 = ComplexNumbersModule.ComplexMult(YL2, temp)
                ' Y04 = YL1·Zc is only read by the additions below and is reused as the S33
                ' numerator, so it must not be reassigned before that point.
                Y04 = ComplexNumbersModule.ComplexMult(YL1, temp)
                '//Combine
                Y02 = ComplexNumbersModule.ComplexAdd(Y02, Y03)
                Y02 = ComplexNumbersModule.ComplexAdd(Y02, Y04)
                Y01 = ComplexNumbersModule.ComplexDiv(Y01, Y02)
                Zin1 = ComplexNumbersModule.ComplexAdd(temp1, Y01)
                '//Calculate S11
                Y03 = ComplexNumbersModule.ComplexSub(Zin1, Z0)
                ' Reflection (Zin-Z0)/(Zin+Z0); ports 1 and 2 are treated as mirror images, so S22
                ' copies S11.
                Y02 = ComplexNumbersModule.ComplexAdd(Zin1, Z0)
                scattering(1, 1) = ComplexNumbersModule.ComplexDiv(Y03, Y02)
                '//Calculate S22
                scattering(2, 2) = scattering(1, 1)
                '//Calculate S33

                Y02 = ComplexNumbersModule.ComplexMult(Yi, temp)
                ' Y02 becomes YL1 + 2Zc, so Y04/Y02 = YL1·Zc/(YL1 + 2Zc), whose admittance is 1/Zc
                ' + 2/YL1. Port 3 therefore sees temp2 in series with the capacitor and two copies
                ' of arm YL1 in parallel.
                Y02 = ComplexNumbersModule.ComplexAdd(YL1, Y02)

                Y04 = ComplexNumbersModule.ComplexDiv(Y04, Y02)

                Zin3 = ComplexNumbersModule.ComplexAdd(temp2, Y04)

                Y04 = ComplexNumbersModule.ComplexSub(Zin3, Z0)
                Y02 = ComplexNumbersModule.ComplexAdd(Zin3, Z0)

                ' Port 3 reflection, computed with the same formula as S11.
                scattering(3, 3) = ComplexNumbersModule.ComplexDiv(Y04, Y02)

                '//Calculate S21
                YL1 = ComplexNumbersModule.ComplexMult(Yi, Zin1)

                ' Together with the lines below: S21 = 2·Z0·(Zin1 - temp1)/((Z0 + Zin1)(Z0 +
                ' temp1)), because the factor 1 - temp1/Zin1 cancels Zin1 from the numerator.
                YL1 = ComplexNumbersModule.ComplexMult(YL1, Z0)

                YL2 = ComplexNumbersModule.ComplexAdd(Z0, Zin1)
                Y01 = ComplexNumbersModule.ComplexAdd(temp1, Z0)

                Y01 = ComplexNumbersModule.ComplexMult(YL2, Y01)
                YL1 = ComplexNumbersModule.ComplexDiv(YL1, Y01)

                Y03 = ComplexNumbersModule.ComplexDiv(temp1, Zin1)
                Y03 = ComplexNumbersModule.ComplexSub(temp4, Y03)

                scattering(2, 1) = ComplexNumbersModule.ComplexMult(YL1, Y03)
                scattering(1, 2) = scattering(2, 1)
                '//Calculate S31
                YL1 = ComplexNumbersModule.ComplexMult(Yi, Z0)
                YL2 = ComplexNumbersModule.ComplexSub(Zin3, temp2)
                YL1 = ComplexNumbersModule.ComplexMult(YL1, YL2)
                YL2 = ComplexNumbersModule.ComplexAdd(temp1, Z0)
                Y01 = ComplexNumbersModule.ComplexAdd(Z0, Zin3)
                Y01 = ComplexNumbersModule.ComplexMult(YL2, Y01)
                scattering(3, 1) = ComplexNumbersModule.ComplexDiv(YL1, Y01)
                '//Since such complex symmetries are assumed to exist in the Tee Junction
                '//This 4 sets of the S-parameters are written with the first S-parameters
                scattering(1, 3) = scattering(3, 1)
                scattering(3, 2) = scattering(3, 1)
                scattering(2, 3) = scattering(3, 1)


            End If
        Catch ex As Exception

        End Try
    End Sub
#Region "Different code"
    ''' <summary>
    ''' Normalised variant that writes the ideal matrix first. It replaces entries only when the
    ''' normalised widths are 1 to 2 and 0.5 to 2 and _Zla is 25 to 100 ohms. It uses _Zla and _Zlb,
    ''' never reads _discontinuityModelFlag, and discards exceptions like CalculateSParameters.
    ''' </summary>
    Sub CalculateSParameters2(ByVal frequency As Single)
        Try
            ' A zero in any of these impedances sets the flag True; this method never reads it, so
            ' the change only affects a later CalculateSParameters call.
            If _Zla = 0.0F Or _Zlb = 0.0F Or _Zl2 = 0.0F Then
                _discontinuityModelFlag = True
            End If
            Dim L1 As Single
            Dim L2 As Single
            Dim beta As Single
            Dim Zl As Single
            Dim Zi As Single
            Dim temp As ComplexNumbersModule.ComplexNumber
            Dim Yi As ComplexNumbersModule.ComplexNumber
            Dim Y01 As ComplexNumbersModule.ComplexNumber
            Dim Y02 As ComplexNumbersModule.ComplexNumber
            Dim YL1 As ComplexNumbersModule.ComplexNumber
            Dim YL2 As ComplexNumbersModule.ComplexNumber
            Dim Ytmp As ComplexNumbersModule.ComplexNumber
            Dim Ynum As ComplexNumbersModule.ComplexNumber
            Dim Yden As ComplexNumbersModule.ComplexNumber
            Dim Yin As ComplexNumbersModule.ComplexNumber
            Dim Yaux As ComplexNumbersModule.ComplexNumber
            ' Same normalisation as the other method: width divided by height in metres.
            Dim Width1 As Single = _Width1 / (Me.height / 1000.0F)
            Dim Width2 As Single = _Width2 / (Me.height / 1000.0F)
            _frequency = frequency
            temp.im = 0.0
            ' The ideal -1/3 and 2/3 matrix is written before any check, so it is the result for
            ' out-of-range input and the base left in place if a later step throws.
            For i As Integer = 1 To 3
                For c As Integer = 1 To 3
                    If i = c Then
                        temp.re = -0.33333333333
                        scattering(i, c) = temp
                    Else

                        temp.re = 0.666666666666
                        scattering(i, c) = temp
                    End If
                Next
            Next
            ' The upper width limits here are 2.0, not 2.1, so a normalised width of 2.05 is
            ' modelled by CalculateSParameters but left ideal here.
            If Width1 >= 1.0 And Width1 <= 2.0 And Width2 >= 0.5 And Width2 <= 2.0 Then
                Dim widthRatio As Single
                Dim EreffStripLine As Single
                ' The width ratio from the port-A impedance feeds EreffCalculate, with frequency
                ' divided by Frmmain.frequencyRange. Zl = _Zla·sqrt(Eeff)/c has the same form as
                ' beta in the other method, and Zi repeats it for _Zlb.
                widthRatio = MicrostripMath.ComputeMicrostripWidthRatio(ImpedanceA, Frmmain.Permittivity)

                EreffStripLine = Frmmain.microStripLine.EreffCalculate(_E, widthRatio, Me.SubstrateThickness, Me.height, (frequency / Frmmain.frequencyRange), _Zla)
                Zl = _Zla * System.Math.Sqrt(EreffStripLine) / c
                widthRatio = MicrostripMath.ComputeMicrostripWidthRatio(ImpedanceB, Frmmain.Permittivity)

                EreffStripLine = Frmmain.microStripLine.EreffCalculate(_E, widthRatio, Me.SubstrateThickness, Me.height, (frequency / Frmmain.frequencyRange), _Zlb)
                Zi = _Zlb * System.Math.Sqrt(EreffStripLine) / c
                ' Same capacitance fit as the other method, but in _Zla and without the width
                ' factor: _Zla = 50 gives L1 ≈ 60.7e-12.
                If 25.0 <= _Zla And _Zla <= 100.0F Then
                    '//Total length of the line extending the transition
                    L1 = (100.0F / System.Math.Tanh(0.0072 * _Zla) + 0.64 * _Zla - 261.0F) * 10 ^ -12
                    '//Length from center of line to start of line extending the transition
                    beta = Me.height / 1000.0F * -Width2 * (Width2 * (-0.016 * Width1 + 0.064) + 0.016 / Width1) * Zl
                    ' beta and L2 reuse the two offset fits, scaled by height in metres and by Zl
                    ' and Zi, so here they play the roles L2 and L1 had before; Width1 = Width2 =
                    ' 1 gives factors -0.064 and about -0.492.
                    L2 = Me.height / 1000.0F * ((0.12 * Width1 - 0.47) * Width2 + 0.195 * Width1 - 0.357 + 0.0283 * System.Math.Sin(Math.PI * Width1 - 3 * Math.PI / 4)) * Zi
                    ' Each branch term is purely imaginary and divided by a port impedance: temp =
                    ' -jω·beta/_Zla, YL1 = -jω·L2/_Zlb, Y01 = -j/(ω·L1·_Zla). Zero frequency makes
                    ' Y01 infinite.
                    temp.re = 0.0
                    temp.im = -2.0 * Math.PI * _frequency * beta / _Zla
                    YL1.re = 0.0
                    YL1.im = -2.0 * Math.PI * _frequency * L2 / _Zlb

                    Y01.re = 0.0
                    Y01.im = -1.0 / (2.0 * Math.PI * _frequency * L1 * _Zla)
                    '//Normalised port impedance
                    Yi.im = 0.0
                    ' Yi = 1 is the normalised port value that each (x-1)/(x+1) below compares
                    ' against.
                    Yi.re = 1.0
                    ' Y02 = (1+temp)(1+YL1) and Ynum = Y02(1+Y01); YL2 keeps 1+YL1 and is reused
                    ' unchanged in the S13 expansion.
                    Y02 = ComplexNumbersModule.ComplexAdd(Yi, temp)
                    YL2 = ComplexNumbersModule.ComplexAdd(Yi, YL1)
                    Y02 = ComplexNumbersModule.ComplexMult(Y02, YL2)
                    Ytmp = ComplexNumbersModule.ComplexAdd(Yi, Y01)
                    Ynum = ComplexNumbersModule.ComplexMult(Y02, Ytmp)
                    '//Combine
                    Ytmp = ComplexNumbersModule.ComplexAdd(Yi, temp)
                    Ytmp = ComplexNumbersModule.ComplexAdd(Ytmp, YL1)
                    Ytmp = ComplexNumbersModule.ComplexAdd(Ytmp, Y01)
                    Yden = ComplexNumbersModule.ComplexMult(Y02, Ytmp)
                    Ytmp = ComplexNumbersModule.ComplexAdd(temp, Y01)
                    Ytmp = ComplexNumbersModule.ComplexMult(YL1, Ytmp)
                    Yden = ComplexNumbersModule.ComplexAdd(Yden, Ytmp)
                    Yin = ComplexNumbersModule.ComplexDiv(Ynum, Yden)
                    ' Ynum uses YL1+Y01 before Ytmp is doubled, and Yden = Y02 + 2(YL1+Y01). The
                    ' local S33 is an input value, converted to a reflection only at the end.
                    Ytmp = ComplexNumbersModule.ComplexAdd(YL1, Y01)
                    Ynum = ComplexNumbersModule.ComplexMult(Y02, Ytmp)
                    Ytmp.re = 2.0 * Ytmp.re
                    Ytmp.im = 2.0 * Ytmp.im
                    Yden = ComplexNumbersModule.ComplexAdd(Y02, Ytmp)

                    '//Combine
                    Dim S33 As ComplexNumbersModule.ComplexNumber = ComplexNumbersModule.ComplexDiv(Ynum, Yden)
                    '//Complete the expansion for S11
                    Ynum = ComplexNumbersModule.ComplexSub(Yin, Yi)
                    ' S11 = (Yin-1)/(Yin+1): Yin = 1 gives 0, and Yin = 3 gives 0.5.
                    Yden = ComplexNumbersModule.ComplexAdd(Yin, Yi)
                    scattering(1, 1) = ComplexNumbersModule.ComplexDiv(Ynum, Yden)
                    '//Complete the expansion for S22
                    scattering(2, 2) = scattering(1, 1)
                    '//Complete the expansion for S13
                    Yaux = ComplexNumbersModule.ComplexSub(Yi, scattering(1, 1))
                    Ytmp = ComplexNumbersModule.ComplexMult(Yaux, Y01)
                    Ynum = ComplexNumbersModule.ComplexMult(Ytmp, YL2)
                    Ytmp = ComplexNumbersModule.ComplexAdd(Y02, Y01)
                    Yaux = ComplexNumbersModule.ComplexMult(YL2, Ytmp)
                    Ytmp = ComplexNumbersModule.ComplexMult(Y01, Y02)
                    Yden = ComplexNumbersModule.ComplexAdd(Ytmp, Yaux)
                    scattering(1, 3) = ComplexNumbersModule.ComplexDiv(Ynum, Yden)
                    scattering(3, 1) = scattering(1, 3)
                    scattering(2, 3) = scattering(1, 3)
                    scattering(3, 2) = scattering(1, 3)
                    '//Complete the expansion for S33
                    Ynum = ComplexNumbersModule.ComplexSub(S33, Yi)
                    Yden = ComplexNumbersModule.ComplexAdd(S33, Yi)
                    scattering(3, 3) = ComplexNumbersModule.ComplexDiv(Ynum, Yden)
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
End Namespace

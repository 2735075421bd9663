' Models two reactive microstrip discontinuities: a two-port right-angle corner and a four-port
' cross junction. Each turns its geometry and substrate settings into a complex scattering matrix
' for a given frequency. Both classes expose 1-based node and S-matrix accessors that other code
' fills and reads. The matrix is built only inside CalculateSParameters, so callers set geometry,
' call it, then read scattering. When discontinuityModelFlag is false, or the cross junction's
' range checks fail, an ideal matrix is written instead of the model, and the cross junction
' changes settings of shared form-level objects while it runs.
Imports System.Math
Namespace Selrorio
''' <summary>
''' Two-port corner whose CalculateSParameters caches L and C from width, RelativePermittivity and
''' SubstrateThickness, then rebuilds the 2x2 S-matrix on every call from those values and
''' CharacteristicImpedance.
''' </summary>
Public Class CornerClass

    'This class implements the corner dicontinuity as per Gupta P 280
    'This is a reactive (no resistive part) discontinuity, modelled

    'as two series inductors and a shunt capacitor
    'The switch can be used to override the constructed model and  as a THRU-line.


    Private m_width As Single
    Private m_Er As Single
    Private m_Zo As Single
    Private m_d As Single
    Private m_frequency As Single
    Private m_scattering(,) As ComplexNumber
    Private m_errorString As String
    Private m_errorFlag As Boolean
    Private m_C As Single
    Private m_L As Single
    ''' <summary>
    ''' True once m_L and m_C match the current width, permittivity and thickness; the constructor
    ''' and those three setters clear it.
    ''' </summary>
    Private m_modelArrived As Boolean
    Private m_discontinuityModelFlag As Boolean
    Private m_name As String

    Public Sub Synthesize()


    End Sub

    Public Sub Analyse()


    End Sub
    ''' <summary>
    ''' Sizes the S-matrix to 2x2 and each node array to indices 0 and 1, matching the 1-based port
    ''' numbers 1 and 2 used by the accessors.
    ''' </summary>
    Public Sub New()
        ReDim m_scattering(1, 1)
        ReDim m_nodes(1)
        ReDim m_Snode(1)
        ReDim m_matrixNodes(1)
        m_modelArrived = False
    End Sub

    Public Property discontinuityModelFlag() As Boolean
        Get
            Return m_discontinuityModelFlag
        End Get
        Set(ByVal value As Boolean)
            'This flag indicates whether the discontinuit model must be used
            'or just a through line
            m_discontinuityModelFlag = value
        End Set
    End Property
    ''' <summary>
    ''' The index n is ignored and the single stored value (pF) is returned; as the default
    ''' property, corner(anything) reads C. A value set here is replaced only when
    ''' CalculateSParameters recomputes the model because m_modelArrived is False.
    ''' </summary>
    Default Public Property C(ByVal n As Single) As Single
        Get
            Return m_C
        End Get
        Set(ByVal value As Single)
            m_C = value
        End Set
    End Property

    ''' <summary>
    ''' Index ignored; holds the series inductance in nH as used by CalculateSParameters, replaced
    ''' on the same terms as C.
    ''' </summary>
    Public Property L(ByVal n As Single) As Single
        Get
            Return m_L
        End Get
        Set(ByVal value As Single)
            m_L = value
        End Set
    End Property
    ''' <summary>
    ''' Ports are numbered from 1, so n must be 1 or 2; any other value falls outside the
    ''' two-element array.
    ''' </summary>
    Public Property matrixNodes(ByVal n As Integer) As Integer

        Get
            Return m_matrixNodes(n - 1)
        End Get
        Set(ByVal value As Integer)
            m_matrixNodes(n - 1) = value
        End Set
    End Property


    'The S matrix rows correspond to the (i-1)th port in the nodes property
    Private m_nodes() As Integer

    'The S matrix rows correspond to the (i-1)th port in the Snode property
    Private m_matrixNodes() As Integer
    Private m_Snode() As Integer

    Public Property Snode(ByVal n As Integer) As Integer
        Get
            Return m_Snode(n - 1)
        End Get
        Set(ByVal value As Integer)
            m_Snode(n - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed at two ports, matching the 2x2 scattering array.
    ''' </summary>
    Public ReadOnly Property noOfNodes() As Integer
        Get
            Return 2
        End Get
    End Property

    Public Property nodes(ByVal n As Integer) As Integer
        Get
            Return m_nodes(n - 1)
        End Get
        Set(ByVal value As Integer)
            m_nodes(n - 1) = value
        End Set
    End Property


    ' Describes the bottom right corner coordinate
    Private m_rightPos As Single
    Public Property rightPos() As Single
        Get
            Return m_rightPos
        End Get
        Set(value As Single)
            m_rightPos = value
        End Set
    End Property

    ' Describes the bottom right corner coordinate
    Private m_bottomPos As Single
    Public Property bottomPos() As Single
        Get
            Return m_bottomPos
        End Get
        Set(ByVal value As Single)
            m_bottomPos = value
        End Set
    End Property

    Private m_partTypeNumber As Integer
    Public Property partTypeNumber() As Integer
        Get
            Return m_partTypeNumber
        End Get
        Set(value As Integer)
            m_partTypeNumber = value
        End Set
    End Property

    ReadOnly Property type() As String
        Get
            Return "RE-CORNER"
        End Get
    End Property

    Private m_partNumber As Integer
    Public Property partNumber() As Integer
        Get
            Return m_partNumber
        End Get
        Set(value As Integer)
            m_partNumber = value
        End Set
    End Property

    Private m_yPos As Single
    ''' <summary>
    ''' The argument y is not used, so every index reads and writes the one stored value; xPos below
    ''' works the same way.
    ''' </summary>
    Public Property yPos(ByVal y As Single) As Single
        Get
            Return m_yPos

        End Get
        Set(ByVal value As Single)
            m_yPos = value
        End Set
    End Property

    Private m_xPos As Single
    Public Property xPos(ByVal x As Single) As Single
        Get
            Return m_xPos
        End Get
        Set(ByVal value As Single)
            m_xPos = value
        End Set
    End Property

    ''' <summary>
    ''' a and b are 1-based port numbers, 1 or 2; the values are those left by the last
    ''' CalculateSParameters call.
    ''' </summary>
    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            Return m_scattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumber)
            m_scattering(a - 1, b - 1) = value
        End Set
    End Property
    ''' <summary>
    ''' Set only when CalculateSParameters recomputes the model with RelativePermittivity zero, and
    ''' cleared at the start of each call made in model mode.
    ''' </summary>
    Public ReadOnly Property errorFlag() As Boolean
        Get
            Return m_errorFlag
        End Get

    End Property

    Public ReadOnly Property errorString() As String
        Get
            Return m_errorString
        End Get

    End Property

    ''' <summary>
    ''' CalculateSParameters overwrites this with its argument whenever the model is in use.
    ''' </summary>
    Public Property frequency() As Single
        Get
            Return m_frequency
        End Get
        Set(ByVal value As Single)
            m_frequency = value
        End Set
    End Property

    ''' <summary>
    ''' Clearing m_modelArrived makes the next CalculateSParameters recompute L and C;
    ''' RelativePermittivity and width do the same.
    ''' </summary>
    Public Property SubstrateThickness() As Single
        Get
            Return m_d
        End Get
        Set(ByVal value As Single)
            m_d = value
            m_modelArrived = False
        End Set
    End Property

    Public Property RelativePermittivity() As Single
        Get
            Return m_Er
        End Get
        Set(ByVal value As Single)
            m_Er = value
            m_modelArrived = False
        End Set
    End Property

    ''' <summary>
    ''' Zo enters only the S-parameter step, which runs on every call, so this setter does not need
    ''' to clear m_modelArrived.
    ''' </summary>
    Public Property CharacteristicImpedance() As Single
        Get
            Return m_Zo
        End Get
        Set(ByVal value As Single)
            m_Zo = value
        End Set
    End Property

    Public Property width() As Single
        Get
            Return m_width
        End Get
        Set(ByVal value As Single)
            m_width = value
            m_modelArrived = False
        End Set
    End Property

    ''' <summary>
    ''' In model mode the corner is treated as a symmetric T network with series reactance jωL on
    ''' each arm and -j/(ωC) in the shunt. Its Z-parameters are converted to S-parameters with
    ''' CharacteristicImpedance on both ports. Any exception is discarded, leaving entries not yet
    ''' written with their earlier values.
    ''' </summary>
    Public Sub CalculateSParameters(ByVal frequency As Single)


        'This procedure is to calculate the S Paramters after a call to Synthesize

        Try
            If m_discontinuityModelFlag Then
                m_errorFlag = False
                m_errorString = ""
                ' L and C are worked out on the first call, and again after width,
                ' RelativePermittivity or SubstrateThickness is set, because those setters
                ' clear m_modelArrived.
                If Not m_modelArrived Then
                    ' Execution continues after recording the error, so L and C are still
                    ' computed; errorFlag is how callers learn of it.
                    If m_Er = 0 Then
                        m_errorString = "The Dielectric Constant cannot be Zero"
                        m_errorFlag = True
                    End If

                    ' Example: w = d and Er = 10 give C = w·((39.3 + 0.62)·1 + 79.8) = 119.72·w
                    ' pF, so at a fixed w/d ratio C scales with width.
                    m_C = m_width * ((3.93 * m_Er + 0.62) * m_width / m_d + (7.6 * m_Er + 3.8))
                    'Equation is in pF
                    m_L = 440 * m_d * (1 - 1.062 * Exp(-0.177 * ((m_width / m_d) ^ 0.947)))
                    ' For L, w/d = 1 gives 440·d·(1 − 1.062·e^−0.177) ≈ 48.5·d nH, and the
                    ' exponential term lets L approach 440·d as w/d grows.
                    m_modelArrived = True
                End If

                m_frequency = frequency
                Dim InductorImp As Single 'This the omega L term of [Z]
                ' With L = 48.5 nH at 1 GHz this is about 304.7.
                InductorImp = 2 * PI * m_frequency * m_L * 1.0E-9 ' L in nH converted to H
                Dim CapReactance As Single 'This the 1/(C*omega) terms in [Z]
                ' A zero frequency or zero C is a floating-point division by zero, giving an
                ' infinite reactance rather than an exception.
                CapReactance = 1 / (2 * PI * m_frequency * m_C * 1.0E-12) ' Cap in pF


                ' Z-parameters of the T network: Z11 = Z22 = j(ωL − 1/(ωC)) and Z12 = Z21 =
                ' −j/(ωC).
                Dim zMatrix(1, 1) As ComplexNumber

                zMatrix(0, 0).re = 0
                zMatrix(0, 0).im = InductorImp - CapReactance
                zMatrix(1, 1) = zMatrix(0, 0)
                zMatrix(0, 1).re = 0
                zMatrix(0, 1).im = -CapReactance
                zMatrix(1, 0) = zMatrix(0, 1)

                Dim tempComplex1, tempComplex2 As ComplexNumber
                Dim numerator, zSum, denominator As ComplexNumber
                tempComplex1.re = 0
                tempComplex1.im = InductorImp

                ' numerator accumulates det Z = Z11·Z22 − Z12², expanded as (jωL)² +
                ' 2·(jωL)(−j/(ωC)).
                numerator = ComplexMult(tempComplex1, tempComplex1)


                tempComplex2.re = 0
                tempComplex2.im = -CapReactance

                numerator = ComplexAdd(numerator, ComplexMult(tempComplex1, tempComplex2))
                numerator = ComplexAdd(numerator, ComplexMult(tempComplex2, tempComplex1))


                ' zSum = Z11 + Z22 = 2jωL − 2j/(ωC); the doubling of tempComplex2 supplies the
                ' second term.
                zSum = ComplexAdd(tempComplex1, tempComplex1)
                tempComplex2.im = tempComplex2.im * 2
                zSum = ComplexAdd(zSum, tempComplex2)

                ' With these, the denominator becomes Zo² + Zo·(Z11 + Z22) + det Z, which equals
                ' (Z11 + Zo)(Z22 + Zo) − Z12².
                tempComplex1.re = m_Zo * m_Zo
                tempComplex1.im = 0
                tempComplex2.re = m_Zo
                tempComplex2.im = 0

                'denominator of the S parameters
                denominator = ComplexAdd(ComplexAdd(tempComplex1, ComplexMult(zSum, tempComplex2)), numerator)

                ' tempComplex2 is now zero, so tempComplex1 becomes −Zo².
                tempComplex2.re = 0
                tempComplex1 = ComplexSub(tempComplex2, tempComplex1)

                ' S11 = (det Z − Zo²)/denominator is the general two-port formula reduced by Z11 =
                ' Z22, and the same symmetry gives S22 = S11.
                m_scattering(0, 0) = ComplexDiv(ComplexAdd(tempComplex1, numerator), denominator)
                m_scattering(1, 1) = m_scattering(0, 0)
                tempComplex1.re = 2 * m_Zo
                tempComplex1.im = 0
                tempComplex2.re = 0
                tempComplex2.im = -CapReactance
                ' S21 = 2·Zo·Z12/denominator, and reciprocity gives S12 the same value.
                m_scattering(1, 0) = ComplexDiv(ComplexMult(tempComplex1, tempComplex2), denominator)
                m_scattering(0, 1) = m_scattering(1, 0)


            Else
                ' Thru line: no reflection and full transmission in both directions.
                m_scattering(0, 0).re = 0
                m_scattering(0, 0).im = 0
                m_scattering(0, 1).re = 1
                m_scattering(0, 1).im = 0

                m_scattering(1, 0).re = 1
                m_scattering(1, 0).im = 0
                m_scattering(1, 1).re = 0
                m_scattering(1, 1).im = 0

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class

''' <summary>
''' Four-port cross junction whose CalculateSParameters fills the 4x4 matrix from an empirical
''' equivalent circuit, or from the ideal junction matrix outside the circuit's valid range.
''' </summary>
Public Class CrossJunction
    Private m_scattering(,) As ComplexNumber
    Private m_partNumber As Integer
    Private m_nodes() As Integer
    Private m_matrixNodes() As Integer
    Private m_Snode() As Integer
    Private m_partTypeNumber As Integer
    Private m_discontinuityModelFlag As Boolean

    ' Describes the width of the first strip line in millimeters
    Private m_Width1 As Single
    ' Describes the width of the second strip line in millimeters
    Private m_Width2 As Single
    Private m_length As Single
    ' Describes the height of the substrate
    Private m_height As Single
    ''' <summary>
    ''' Passed as the conductor thickness to the shared microstrip analyser during
    ''' CalculateSParameters.
    ''' </summary>
    Private m_t As Single

    Public Property ConductorThickness() As Single
        Get
            Return m_t
        End Get
        Set(value As Single)
            m_t = value
        End Set
    End Property

    Public Property LoadImpedance2() As Single
        Get
            Return m_Zl2
        End Get
        Set(ByVal value As Single)
            m_Zl2 = value
        End Set
    End Property

    Public Property LoadImpedance1() As Single
        Get
            Return m_Zl1
        End Get
        Set(ByVal value As Single)
            m_Zl1 = value
        End Set
    End Property

    Private m_Zl1, m_Zl2 As Single


    Public Property Width1() As Single
        Get
            Return m_Width1
        End Get
        Set(ByVal value As Single)
            m_Width1 = value
        End Set
    End Property

    Public Property Width2() As Single
        Get
            Return m_Width2
        End Get
        Set(ByVal value As Single)
            m_Width2 = value
        End Set
    End Property

    Public Property height() As Single
        Get
            Return m_height
        End Get
        Set(ByVal value As Single)
            m_height = value
        End Set
    End Property

    Public Property partTypeNumber() As Integer
        Get
            Return m_partTypeNumber
        End Get
        Set(value As Integer)
            m_partTypeNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Default property, so junction(n) reads Snode(n); 1-based like matrixNodes.
    ''' </summary>
    Default Property Snode(ByVal n As Integer) As Integer
        Get
            Return m_Snode(n - 1)
        End Get
        Set(ByVal Value As Integer)
            m_Snode(n - 1) = Value
        End Set
    End Property

    ReadOnly Property type() As String
        Get
            Return "RE-CROSS"
        End Get
    End Property

    Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return m_matrixNodes(n - 1)
        End Get
        Set(ByVal value As Integer)
            m_matrixNodes(n - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed at four ports, matching the 4x4 scattering array.
    ''' </summary>
    ReadOnly Property noOfNodes() As Integer
        Get
            Return 4
        End Get
    End Property



    ''' <summary>
    ''' Unlike Snode and matrixNodes, n is used directly as the array index; the five-element array
    ''' from the constructor accepts 0 through 4.
    ''' </summary>
    Public Property nodes(ByVal n As Integer) As Integer
        Get
            Return m_nodes(n)
        End Get
        Set(ByVal value As Integer)
            m_nodes(n) = value
        End Set
    End Property

    Public Property partNumber() As Integer
        Get
            Return m_partNumber
        End Get
        Set(ByVal value As Integer)
            m_partNumber = value
        End Set
    End Property

    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            Return m_scattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumber)
            m_scattering(a - 1, b - 1) = value
        End Set
    End Property
    Public Property discontinuityModelFlag() As Boolean
        Get
            Return m_discontinuityModelFlag
        End Get
        Set(ByVal value As Boolean)
            m_discontinuityModelFlag = value
        End Set
    End Property
    ''' <summary>
    ''' A bound of 4 gives five-element node arrays, so both the n − 1 accessors and the
    ''' direct-index nodes accessor stay in range for ports 1 to 4.
    ''' </summary>
    Public Sub New()
        ReDim m_scattering(3, 3)

        ReDim m_nodes(4)
        ReDim m_matrixNodes(4)
        ReDim m_Snode(4)

    End Sub

    'This function calculates the reactive parameters
    'L1(series inductor), L2(series inductor)
    'L3(parallel inductor) and C (parallel capacitor)
    Public Sub CalculateSParameters(ByVal frequency As Single)


        ' Any exception is discarded, and because entries are written one at a time, a failure
        ' partway leaves a mix of new and earlier values.
        Try

            Dim part1, part2, part3, C As Single

            Dim L1, L2 As Single

            ' Apart from the scale factors L1 and h, the width ratios L1bar and L2bar are the only
            ' geometry inputs to the empirical formulas.
            L1 = m_Width1

            L2 = m_Width2

            ' height is divided by 1000 before forming the width-to-height ratios; for example
            ' height 635 with widths 0.635 gives both ratios equal to 1.
            Dim h As Single = Me.height / 1000
            Dim L1bar, L2bar As Single
            L1bar = L1 / h
            L2bar = L2 / h
            Dim xc As Boolean
            ' The model is used only for an impedance from 25 to 100 inclusive and both width
            ' ratios within 0.5 to 2.1; a ratio of 2.2, for example, falls back to the ideal
            ' matrix.
            If 25 <= Frmmain.CharacteristicImpedance And Frmmain.CharacteristicImpedance <= 100 Then

                xc = True
            Else
                xc = False

            End If


            'Checking for conditions
            Dim x1 As Boolean
            If 0.5 <= (L1bar) And (L1bar) <= 2.1 Then
                x1 = True

            Else

                x1 = False
            End If

            Dim x2 As Boolean
            If 0.5 <= (L2bar) And (L2bar) <= 2.1 Then
                x2 = True
            Else

                x2 = False
            End If

            Dim x As Boolean

            x = (xc And x1 And x2)

            ' Ideal lossless four-way junction: each port reflects −0.5 and passes 0.5 to every
            ' other port, so each column's squared magnitudes sum to 4·0.25 = 1.
            If Not (Me.m_discontinuityModelFlag) Or Not (x) Then
                Dim temp As ComplexNumber
                temp.im = 0
                For i As Integer = 1 To 4
                    For j As Integer = 1 To 4
                        If i = j Then
                            temp.re = -0.5

                            Me.scattering(i, j) = temp

                        Else
                            temp.re = 0.5
                            Me.scattering(i, j) = temp

                        End If
                    Next j
                Next i

            Else

                ' Empirical fits in the width ratios. part1 later serves as the capacitance of
                ' each port's shunt element, part2 and part3 as the series inductances of the port
                ' 1/3 and port 2/4 arms, and C as the central element's inductance.
                part1 = 0.25 * ((37.61 * L2bar - 13.42 * Sqrt(L2bar) + 159.38) * Log(L1bar) + L2bar ^ 3 + 74 * L2bar + 130) * L1bar ^ (-1 / 3) - 60 + 0.5 / L2bar * (1 - L2bar)
                ' Scaled by Width1 and 1e-12, whereas part2, part3 and C are scaled by h and 1e-9.
                part1 = part1 * (L1 * 1.0E-12)

                part2 = ((165.6 * L2bar + 31.2 * Sqrt(L2bar) - 11.8 * L2bar ^ 2) * L1bar - 32 * L2bar + 3) * L1bar ^ (-1.5)
                part2 = part2 * (h * 1.0E-9)

                part3 = ((165.6 * L1bar + 31.2 * Sqrt(L1bar) - 11.8 * L1bar ^ 2) * L2bar - 32 * L1bar + 3) * L2bar ^ (-1.5)
                part3 = part3 * (h * 1.0E-9)

                C = 337.5 + (1 + 7 / L1bar) / L2bar - 5 * L2bar * Cos(PI / 2 * (1.5 - L1bar))
                ' The negative factor flips the sign of the fitted value, so a positive bracket
                ' gives a negative central reactance ωC.
                C = C * (-h * 1.0E-9)

                ' Note that the following calculations uses microstrip calcs of the calc module rather than
                '  using the circuit module microstrip calcs, which could otherwise interfere with the operations of
                ' the other elements of the circuit module.

                'calculate Zl1 from microstrip calcs module

                MainForm.microStripLine.Er = 9.9
                ' These assignments change the shared analyser object, and the values stay in
                ' place after this method returns.
                MainForm.microStripLine.frequency = Nothing
                MainForm.microStripLine.theta = Nothing
                MainForm.microStripLine.d = Frmmain.boardThickness
                MainForm.microStripLine.t = m_t


                ' First analysis: Width2 with Er 9.9 gives the reference impedance Z0t and
                ' effective permittivity Ereff0t.
                MainForm.microStripLine.width = m_Width2
                MainForm.microStripLine.Analyse()

                Dim Z0t As Single
                Z0t = MainForm.microStripLine.Zl
                Dim Zl11 As Single
                Dim Ereff0t As Single
                Ereff0t = MainForm.microStripLine.Ereff
                ' The second analysis keeps the thickness settings made above and changes only Er
                ' and the width, which is now Width1.
                MainForm.microStripLine.Er = Frmmain.Permittivity
                MainForm.microStripLine.width = m_Width1

                MainForm.microStripLine.Analyse()

                Zl11 = MainForm.microStripLine.Zl
                Dim Ereff11 As Single
                Ereff11 = MainForm.microStripLine.Ereff
                ' Corrects part1 by the impedance ratio and the square root of the
                ' effective-permittivity ratio; Z0t = 50, Zl11 = 40 and equal Ereff values scale
                ' it by 1.25.
                part1 = part1 * Z0t / Zl11 * Sqrt(Ereff11 / Ereff0t)


                ' Empirical 0.8 factor on the central element, applied after its sign and scale.
                C = C * 0.8

                Dim jwCp As ComplexNumber
                jwCp.re = 0
                ' Treats part1 as a capacitance; part1 or frequency equal to zero gives an
                ' infinite reactance rather than an exception.
                jwCp.im = -1 / (2 * PI * frequency * part1)
                Dim jwCt As ComplexNumber
                jwCt.re = 0
                jwCt.im = (2 * PI * frequency * part2)
                Dim jwLt As ComplexNumber
                jwLt.re = 0
                jwLt.im = (2 * PI * frequency * part3)
                Dim jwLp As ComplexNumber
                jwLp.re = 0
                jwLp.im = (2 * PI * frequency * C)


                Dim Z0, R1, R2, R3, R4, R5, R6, R7, N As ComplexNumber
                ' The same Frmmain.CharacteristicImpedance checked above terminates every port.
                Z0.re = Frmmain.CharacteristicImpedance : Z0.im = 0
                Dim two As ComplexNumber
                two.re = 2
                two.im = 0
                Dim tempComplex, tempComplex2 As ComplexNumber

                ' R1 is Z0 in parallel with the port's shunt element, computed as product over
                ' sum.
                R1 = ComplexMult(Z0, jwCp)
                tempComplex = ComplexAdd(Z0, jwCp)
                R1 = ComplexDiv(R1, tempComplex)
                R2 = ComplexAdd(jwCt, R1)
                R3 = ComplexAdd(jwLt, R1)
                tempComplex = ComplexMult(R3, R3)
                ' N = R3²/(2·R3) = R3/2, the two equal side arms (ports 2 and 4) in parallel as
                ' seen from port 1.
                N = ComplexMult(two, R3)
                N = ComplexDiv(tempComplex, N)
                R4 = ComplexAdd(jwLp, N)
                R5 = ComplexMult(R4, R2)
                tempComplex = ComplexAdd(R2, R4)
                R5 = ComplexDiv(R5, tempComplex)
                ' Rs1 looks into port 1's series arm, and R6 puts port 1's own shunt element in
                ' parallel with it, giving the input impedance at port 1 with the other three
                ' ports terminated.
                Dim Rs1 As ComplexNumber = ComplexAdd(jwCt, R5)
                R6 = ComplexMult(Rs1, jwCp)
                tempComplex = ComplexAdd(Rs1, jwCp)
                R6 = ComplexDiv(R6, tempComplex)

                'scattering(1, 1)
                tempComplex = ComplexSub(R6, Z0)
                tempComplex2 = ComplexAdd(R6, Z0)
                ' S11 = (R6 − Z0)/(R6 + Z0); port 3 mirrors port 1, so S33 takes the same value.
                Me.scattering(1L, 1L) = ComplexDiv(tempComplex, tempComplex2)
                Me.scattering(3L, 3L) = scattering(1L, 1L)


                ' S31 follows the voltage through the divider chain: 2·R5·R1·R6 / ((Z0 + R6)(jwCt
                ' + R1)(jwCt + R5)).
                tempComplex = ComplexAdd(jwCt, R1)
                tempComplex2 = ComplexAdd(jwCt, R5)
                tempComplex = ComplexMult(tempComplex, tempComplex2)
                tempComplex2 = ComplexAdd(Z0, R6)
                tempComplex2 = ComplexMult(tempComplex2, tempComplex)
                tempComplex = ComplexMult(two, R5)
                tempComplex = ComplexMult(tempComplex, R1)
                tempComplex = ComplexMult(tempComplex, R6)
                'scattering(3, 1)
                Me.scattering(3L, 1L) = ComplexDiv(tempComplex, tempComplex2)
                Me.scattering(1L, 3L) = scattering(3L, 1L)
                ' S12 divides further through the central element into the half-branch N:
                ' 2·R5·R1·R6·N / ((Z0 + R6)(jwLt + R1)(jwCt + R5)(jwLp + N)).
                tempComplex = ComplexAdd(jwLt, R1)
                tempComplex2 = ComplexAdd(jwCt, R5)
                tempComplex2 = ComplexMult(tempComplex, tempComplex2)
                tempComplex = ComplexAdd(Z0, R6)
                tempComplex2 = ComplexMult(tempComplex, tempComplex2)
                tempComplex = ComplexAdd(jwLp, N)
                tempComplex2 = ComplexMult(tempComplex, tempComplex2)
                tempComplex = ComplexMult(two, R5)
                tempComplex = ComplexMult(tempComplex, R1)
                tempComplex = ComplexMult(tempComplex, R6)
                tempComplex = ComplexMult(tempComplex, N)
                Me.scattering(1L, 2L) = ComplexDiv(tempComplex, tempComplex2)

                ' Symmetry and reciprocity let this one value serve all eight transfers between an
                ' odd-numbered and an even-numbered port.
                Me.scattering(1L, 4L) = scattering(1L, 2L)
                Me.scattering(2L, 1L) = scattering(1L, 2L)
                Me.scattering(2L, 3L) = scattering(1L, 2L)
                Me.scattering(3L, 2L) = scattering(1L, 2L)
                Me.scattering(3L, 4L) = scattering(1L, 2L)
                Me.scattering(4L, 1L) = scattering(1L, 2L)
                Me.scattering(4L, 3L) = scattering(1L, 2L)

                ' Repeats the reduction from port 2 with the series arms swapped: jwLt is now the
                ' driven and opposite arm, jwCt the side arms, and R7 is the input impedance at
                ' port 2.
                R1 = ComplexMult(Z0, jwCp)
                tempComplex = ComplexAdd(Z0, jwCp)
                R1 = ComplexDiv(R1, tempComplex)
                R2 = ComplexAdd(jwLt, R1)
                R3 = ComplexAdd(jwCt, R1)
                tempComplex = ComplexMult(R3, R3)
                N = ComplexMult(two, R3)
                N = ComplexDiv(tempComplex, N)
                R4 = ComplexAdd(jwLp, N)
                R5 = ComplexMult(R4, R2)
                tempComplex = ComplexAdd(R2, R4)
                R5 = ComplexDiv(R5, tempComplex)
                Dim Rs2 As ComplexNumber = ComplexAdd(jwLt, R5)
                R7 = ComplexMult(Rs2, jwCp)
                tempComplex = ComplexAdd(Rs2, jwCp)
                R7 = ComplexDiv(R7, tempComplex)
                tempComplex = ComplexSub(R7, Z0)
                tempComplex2 = ComplexAdd(R7, Z0)
                ' S22 comes from R7, and the opposite port 4 gets the same value.
                Me.scattering(2L, 2L) = ComplexDiv(tempComplex, tempComplex2)
                Me.scattering(4L, 4L) = scattering(2L, 2L)

                'now s24 ...
                tempComplex = ComplexAdd(jwLt, R1)
                ' S24 = 2·R5·R1·R7 / ((Z0 + R7)(jwLt + R1)(jwLt + R5)), the port-2 counterpart of
                ' S31; reciprocity gives S42.
                tempComplex2 = ComplexAdd(jwLt, R5)
                tempComplex = ComplexMult(tempComplex, tempComplex2)
                tempComplex2 = ComplexAdd(Z0, R7)
                tempComplex2 = ComplexMult(tempComplex2, tempComplex)
                tempComplex = ComplexMult(two, R5)
                tempComplex = ComplexMult(tempComplex, R1)
                tempComplex = ComplexMult(tempComplex, R7)
                Me.scattering(2L, 4L) = ComplexDiv(tempComplex, tempComplex2)
                Me.scattering(4L, 2L) = scattering(2L, 4L)

            End If


        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace

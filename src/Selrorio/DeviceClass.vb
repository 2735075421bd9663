' Models one circuit device for the simulator. It keeps a table of S-parameters per frequency
' point and interpolates it into a square scattering matrix at a requested frequency. It converts
' that matrix to Z and Y parameters, and writes the device's ports, pads and clearances into an
' FDTD grid. The usual chain is CalculateSParameters, then CalculateZParameters, then
' CalculateYParameters; all three read noOfPorts and share the private matrices, so noOfPorts must
' be set first. Redimension, not the constructor, sizes those matrices, and the matrix properties
' take 1-based indices over 0-based storage. Select Case and = comparisons on strings here ignore
' case because of Option Compare Text.
Option Compare Text

Imports System.Math
Imports PartLayout

Namespace Selrorio
''' <summary>
''' Serializable is what lets Clone copy an instance by a binary serialize and deserialize round
''' trip.
''' </summary>
<Serializable()> Public Class DeviceClass
    Implements ICloneable


    Public name As String = ""
    Public location As String = ""
    Public deviceNumber As Integer
    Public deviceAdded As Boolean
    'Snode(n) n is the parameter number eg 1, 2, 3 etc and not the port number!
    Private _Snode(4) As Integer
    'the index of the matrix
    Private _matrixNode(4) As Integer
    Private _partNumber As Integer
    Private _partTypeNumber As Integer

    ''' <summary>
    ''' Starts at 2 and changes only through the noOfNodes property.
    ''' </summary>
    Private _noOfNodes As Integer = 2
    ''' <summary>
    ''' Like _Snode and _matrixNode, starts with five slots and is resized by Redimension to
    ''' noOfSParameters entries; the nodes property maps n = 1 to slot 0.
    ''' </summary>
    Private _nodes(4) As Integer
    ''' <summary>
    ''' Starts as 2 × 2 and is made noOfSParameters square by Redimension; the conversions read only
    ''' the top-left ports × ports block, which CalculateSParameters writes.
    ''' </summary>
    Private _Scattering(1, 1) As ComplexNumbersModule.ComplexNumber
    Private _YParameters(1, 1) As ComplexNumbersModule.ComplexNumber
    ''' <summary>
    ''' The leading index is the frequency point and is used 0-based by the YParametersRange
    ''' property, while a and b stay 1-based.
    ''' </summary>
    Private _YParametersRange(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Private _ZParameters(1, 1) As ComplexNumbersModule.ComplexNumber
    Public Voltages(1, 1) As Single
    Public noOfPoints As Integer
    Public noOfSParameters As Integer
    ''' <summary>
    ''' Indexed (point, column): column 0 carries the point's frequency and columns 1 to
    ''' noOfSParameters hold S11, S12, … row by row, matching sNames; a negative frequency in (0, 0)
    ''' marks a single frequency-independent row for CalculateSParameters.
    ''' </summary>
    Public sParameters(,) As Frmmain.MagnitudeAngle
    Public sMin() As Frmmain.MagnitudeAngle
    Public sMax() As Frmmain.MagnitudeAngle
    Public sNames() As String
    Public FDTDCurrentCoefficients(,,) As Single
    Public designFrequency As Single
    Public port As Frmmain.portPosition
    Public subCircuitFlag As Boolean
    Public sParameterText As String = ""
    Public delayArray(0, 1) As Single
    Public delayCounter As Integer
    Public delayTotal As Integer
    Public PortV_Delay(40, 1) As Single
    ''' <summary>
    ''' The sign of the imaginary part of Z11, Z22 and Z33 chooses the source model in
    ''' DrawDeviceFDTD: negative selects the capacitor source, anything else the inductor source,
    ''' each given the matching R and C values below.
    ''' </summary>
    Private _Z11 As ComplexNumbersModule.ComplexNumber
    Private _Z22 As ComplexNumbersModule.ComplexNumber
    Private _Z33 As ComplexNumbersModule.ComplexNumber
    Private _ZAverageFrequency As Single

    Private _R11 As Single
    Private _C11 As Single
    Private _R22 As Single
    Private _C22 As Single
    Private _R33 As Single
    Private _C33 As Single

    Private _forwardGain2_1 As Single
    Private _reverseGain1_2 As Single
    Private _forwardGain3_1 As Single
    Private _reverseGain1_3 As Single
    Private _forwardGain3_2 As Single
    Private _reverseGain2_3 As Single

    Private _forwardAng As Single
    Private _reverseAng As Single

    ''' <summary>
    ''' Defaults to ZeroPort, for which the Z and Y calculations change nothing.
    ''' </summary>
    Public noOfPorts As NumberOfPorts
    Public TerminalType As TransistorTerminal = TransistorTerminal.EmitterSource


    ''' <summary>
    ''' Sizes the public tables for noOfPointsB + 1 rows and noOfSParametersB + 1 columns, since VB
    ''' bounds are inclusive, and fills sNames. The private matrices keep their declared sizes until
    ''' Redimension runs, and PortV_Delay is sized from noOfPorts, which still holds its field
    ''' default here.
    ''' </summary>
    Public Sub New(ByVal noOfPointsB As Integer, ByVal noOfSParametersB As Integer)
        Dim x, y, z As Integer

        noOfPoints = noOfPointsB
        noOfSParameters = noOfSParametersB

        ReDim sParameters(noOfPointsB, noOfSParametersB)
        ReDim sMin(noOfSParametersB)
        ReDim sMax(noOfSParametersB)
        ReDim sNames(noOfSParametersB)
        ReDim Voltages(noOfPointsB, noOfSParametersB)

        'the current and previous values for P1 & P2,P3 &P4 ports
        ReDim PortV_Delay(noOfPointsB, noOfPorts - 1)
        sNames(0) = ""
        z = 1


        ' length is the side of the square S matrix: 4 parameters give 2 and the names S11, S12,
        ' S21, S22 in slots 1 to 4; 9 give 3 and S11 to S33. The Double from Sqrt is rounded into
        ' the Integer, and since noOfSParameters was just set to noOfSParametersB the first branch
        ' is the one taken.
        Dim length As Integer = 1
        If noOfSParameters >= noOfSParametersB Then
            length = Math.Sqrt(noOfSParametersB)
        Else
            length = Math.Sqrt(noOfSParameters)
        End If

        ' z walks the columns from 1, so the names follow the same row-by-row order that
        ' CalculateSParameters uses to read columns.
        For x = 1 To length
            For y = 1 To length
                sNames(z) = "S" + CStr(x) + CStr(y)
                z = z + 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' The gain, angle, R, C, ZAverageFrequency and Z properties only pass values to and from their
    ''' backing fields; DrawDeviceFDTD reads R11 to R33, C11 to C33 and Z11 to Z33 from each device
    ''' it draws.
    ''' </summary>
    Property reverseAng As Single
        Get
            Return _reverseAng
        End Get
        Set(ByVal value As Single)
            _reverseAng = value
        End Set
    End Property
    Property forwardAng As Single
        Get
            Return _forwardAng
        End Get
        Set(ByVal value As Single)
            _forwardAng = value
        End Set
    End Property
    Property reverseGain1_2 As Single
        Get
            Return _reverseGain1_2
        End Get
        Set(ByVal value As Single)
            _reverseGain1_2 = value
        End Set
    End Property
    Property forwardGain2_1 As Single
        Get
            Return _forwardGain2_1
        End Get
        Set(ByVal value As Single)
            _forwardGain2_1 = value
        End Set
    End Property


    Property reverseGain1_3 As Single
        Get
            Return _reverseGain1_3
        End Get
        Set(ByVal value As Single)
            _reverseGain1_3 = value
        End Set
    End Property
    Property forwardGain3_1 As Single
        Get
            Return _forwardGain3_1
        End Get
        Set(ByVal value As Single)
            _forwardGain3_1 = value
        End Set
    End Property


    Property reverseGain2_3 As Single
        Get
            Return _reverseGain2_3
        End Get
        Set(ByVal value As Single)
            _reverseGain2_3 = value
        End Set
    End Property
    Property forwardGain3_2 As Single
        Get
            Return _forwardGain3_2
        End Get
        Set(ByVal value As Single)
            _forwardGain3_2 = value
        End Set
    End Property

    Property C33 As Single
        Get
            Return _C33
        End Get
        Set(ByVal value As Single)
            _C33 = value
        End Set
    End Property

    Property C22 As Single
        Get
            Return _C22
        End Get
        Set(ByVal value As Single)
            _C22 = value
        End Set
    End Property

    Property C11 As Single
        Get
            Return _C11
        End Get
        Set(ByVal value As Single)
            _C11 = value
        End Set
    End Property
    Property R33 As Single
        Get
            Return _R33
        End Get
        Set(ByVal value As Single)
            _R33 = value
        End Set
    End Property

    Property R22 As Single
        Get
            Return _R22
        End Get
        Set(ByVal value As Single)
            _R22 = value
        End Set
    End Property

    Property R11 As Single
        Get
            Return _R11
        End Get
        Set(ByVal value As Single)
            _R11 = value
        End Set
    End Property


    Property ZAverageFrequency As Single
        Get
            Return _ZAverageFrequency
        End Get
        Set(ByVal value As Single)
            _ZAverageFrequency = value
        End Set
    End Property


    Property Z33 As ComplexNumbersModule.ComplexNumber
        Get
            Return _Z33
        End Get
        Set(ByVal value As ComplexNumbersModule.ComplexNumber)
            _Z33 = value
        End Set
    End Property

    Property Z22 As ComplexNumbersModule.ComplexNumber
        Get
            Return _Z22
        End Get
        Set(ByVal value As ComplexNumbersModule.ComplexNumber)
            _Z22 = value
        End Set
    End Property

    Property Z11 As ComplexNumbersModule.ComplexNumber
        Get
            Return _Z11
        End Get
        Set(ByVal value As ComplexNumbersModule.ComplexNumber)
            _Z11 = value
        End Set
    End Property

    ''' <summary>
    ''' Each member's value equals its port count, so code compares noOfPorts with plain integers
    ''' such as Case 1 to 4 or noOfPorts = 3, and subtracts 1 from it to get an upper array bound.
    ''' </summary>
    Enum NumberOfPorts

        ZeroPort = 0
        OnePort = 1
        TwoPort = 2
        ThreePort = 3
        FourPort = 4
    End Enum

    Enum TransistorTerminal

        EmitterSource = 0
        BaseGate = 1
        CollectorDrain = 2

    End Enum

    Public Property partTypeNumber As Integer
        Get
            Return _partTypeNumber
        End Get
        Set(ByVal value As Integer)
            _partTypeNumber = value
        End Set
    End Property

    Public Function Clone() As Object Implements ICloneable.Clone

        ' A bit of magic to perform a deep copy of the instance, as a new independent instance
        ' For this to work all the classes which need to be "cloned" (serialized/deserialized) must have
        ' the attribute <Serializable()> immediately before their definition
        Dim ms As New System.IO.MemoryStream
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        formatter.Serialize(ms, Me)
        ' Serialize leaves the stream positioned at its end, so it must be moved back to 0 before
        ' Deserialize can read the copy.
        Dim dummy As Long = ms.Seek(0, System.IO.SeekOrigin.Begin)

        Return formatter.Deserialize(ms)

    End Function


    ''' <summary>
    ''' Unlike the constructor, also resizes every private matrix and node array, so the 1-based
    ''' accessors accept indices 1 to noOfSParametersB. ReDim without Preserve discards all earlier
    ''' contents, so table data, computed Z and Y values and node numbers must be loaded again
    ''' afterwards. PortV_Delay takes its size from the current noOfPorts.
    ''' </summary>
    Public Sub Redimension(ByVal noOfPointsB As Integer, ByVal noOfSParametersB As Integer)

        Dim x, y, z, length As Integer

        noOfPoints = noOfPointsB
        noOfSParameters = noOfSParametersB

        ReDim sParameters(noOfPointsB, noOfSParametersB)
        ReDim sMin(noOfSParametersB)
        ReDim sMax(noOfSParametersB)
        ReDim sNames(noOfSParametersB)

        ReDim PortV_Delay(noOfPointsB, noOfPorts - 1)

        ReDim _Scattering(noOfSParametersB - 1, noOfSParametersB - 1)
        ReDim _YParameters(noOfSParametersB - 1, noOfSParametersB - 1)
        ' One slot per table row, 0 to noOfPointsB, in front of the square matrix.
        ReDim _YParametersRange(noOfPointsB, noOfSParametersB - 1, noOfSParametersB - 1)
        ReDim _ZParameters(noOfSParametersB - 1, noOfSParametersB - 1)
        ReDim _Snode(noOfSParametersB - 1)
        ReDim _matrixNode(noOfSParametersB - 1)
        ReDim _nodes(noOfSParametersB - 1)
        ReDim Voltages(noOfPointsB, noOfSParametersB)

        sNames(0) = ""
        z = 1
        ' Same naming as in the constructor; for example noOfSParametersB = 9 gives length 3 and
        ' sNames(8) = S32.
        If noOfSParameters >= noOfSParametersB Then
            length = Math.Sqrt(noOfSParametersB)
        Else
            length = Math.Sqrt(noOfSParameters)
        End If
        For x = 1 To length
            For y = 1 To length
                sNames(z) = "S" + CStr(x) + CStr(y)
                z = z + 1
            Next
        Next

    End Sub

    ''' <summary>
    ''' Zeroes only the mag and ang fields of sParameters, sMin and sMax over rows 0 to noOfPoints
    ''' and columns 0 to noOfSParameters, and blanks every name, including the S11 to Snn names set
    ''' earlier. The frequency, real and imaginary fields that CalculateSParameters reads keep their
    ''' values.
    ''' </summary>
    Public Sub ClearNumbers()
        Dim x, y As Integer
        For x = 0 To noOfSParameters
            sMin(x).mag = 0
            sMin(x).ang = 0
            sMax(x).mag = 0
            sMax(x).ang = 0
            sNames(x) = ""
            For y = 0 To noOfPoints
                sParameters(y, x).mag = 0
                sParameters(y, x).ang = 0
            Next
        Next
    End Sub

    ''' <summary>
    ''' Default property, so device(a, b) reads or writes Y(a, b); a and b are 1-based port numbers,
    ''' so (1, 1) is element (0, 0) and index 0 is out of range.
    ''' </summary>
    Default Public Property YParameters(ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber
        Get
            Return _YParameters(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumbersModule.ComplexNumber)
            _YParameters(a - 1, b - 1) = value
        End Set
    End Property
    Public Property YParametersRange(ByVal point As Long, ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber
        Get
            Return _YParametersRange(point, a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumbersModule.ComplexNumber)
            _YParametersRange(point, a - 1, b - 1) = value
        End Set
    End Property
    ''' <summary>
    ''' ZParameters and scattering use the same 1-based mapping; for example scattering(2, 1) reads
    ''' _Scattering(1, 0), which holds S21.
    ''' </summary>
    Public Property ZParameters(ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber
        Get
            Return _ZParameters(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumbersModule.ComplexNumber)
            _ZParameters(a - 1, b - 1) = value
        End Set
    End Property
    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber
        Get
            Return _Scattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumbersModule.ComplexNumber)
            _Scattering(a - 1, b - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' matrixNodes, nodes and Snode all take n from 1 and store it at slot n − 1.
    ''' </summary>
    Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return _matrixNode(n - 1)
        End Get
        Set(ByVal value As Integer)
            _matrixNode(n - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' Reads Frmmain.Devicee, not any field of this instance.
    ''' </summary>
    Public ReadOnly Property type As String
        Get
            Return Frmmain.Devicee
        End Get
    End Property

    Public Property nodes(ByVal n As Integer) As Integer
        Get
            Return _nodes(n - 1)
        End Get
        Set(ByVal value As Integer)
            _nodes(n - 1) = value
        End Set
    End Property

    Public Property partNumber() As Integer
        Get
            Return _partNumber
        End Get
        Set(ByVal Value As Integer)
            _partNumber = Value
        End Set
    End Property
    'n = Snode number which are some of the Negative nodes.
    Public Property Snode(ByVal n As Integer) As Integer
        Get
            Return _Snode(n - 1)
        End Get
        Set(ByVal value As Integer)
            _Snode(n - 1) = value
        End Set
    End Property

    Public Property noOfNodes() As Integer
        Get
            Return _noOfNodes
        End Get
        Set(ByVal Value As Integer)
            _noOfNodes = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills _YParameters from the current _Scattering according to noOfPorts. One port inverts
    ''' Z11, two ports use the closed-form S-to-Y formulas, and three or four ports invert the full
    ''' Z matrix. Each branch yields admittance in absolute units, and ZeroPort or any other value
    ''' leaves the Y matrix unchanged.
    ''' </summary>
    Public Sub CalculateYParameters()
        Dim one, minusTwo, twoNeg, inverseZ0 As ComplexNumbersModule.ComplexNumber
        Dim temp1, temp2, temp3 As ComplexNumbersModule.ComplexNumber

        Select Case noOfPorts
            Case NumberOfPorts.OnePort
                one.re = 1
                one.im = 0
                'Y = 1/Z
                CalculateZParameters()
                _YParameters(0, 0) = ComplexNumbersModule.ComplexDiv(one, _ZParameters(0, 0))
            Case NumberOfPorts.TwoPort

                one.re = 1
                one.im = 0
                ' minusTwo holds -2 for the Y12 and Y21 numerators. inverseZ0 holds 1/Z0, which turns the
                ' normalised results into siemens.
                minusTwo.re = -2
                minusTwo.im = 0
                inverseZ0.re = 1 / Frmmain.CharacteristicImpedance
                inverseZ0.im = 0

                'Y11 = [(1 - S11)(1 + S22) + S21*S12] / [(1 + S11)(1 + S22) - S21*S12]
                'Y12 = -2S12 / [(1 + S11)(1 + S22) - S21*S12]
                'Y21 = -2S21 / [(1 + S11)(1 + S22) - S21*S12]
                'Y22 = [(1 + S11)(1 - S22) + S21*S12] / [(1 + S11)(1 + S22) - S21*S12]
                temp1 = ComplexNumbersModule.ComplexMult(scattering(1, 2), scattering(2, 1))
                temp2 = ComplexNumbersModule.ComplexAdd(one, scattering(1, 1))
                twoNeg = ComplexNumbersModule.ComplexAdd(one, scattering(2, 2))
                temp2 = ComplexNumbersModule.ComplexMult(temp2, twoNeg)
                ' The denominator is zero whenever (1 + S11)(1 + S22) equals S12·S21, for example
                ' S11 = −1 with no transmission, and all four divisions then divide by zero.
                temp2 = ComplexNumbersModule.ComplexSub(temp2, temp1)

                temp3 = ComplexNumbersModule.ComplexAdd(one, scattering(2, 2))
                twoNeg = ComplexNumbersModule.ComplexSub(one, scattering(1, 1))
                temp3 = ComplexNumbersModule.ComplexMult(temp3, twoNeg)
                temp3 = ComplexNumbersModule.ComplexAdd(temp3, temp1)

                ' These writes go through the default property, so YParameters(1, 2) lands in
                ' _YParameters(0, 1).
                YParameters(1, 1) = ComplexNumbersModule.ComplexDiv(temp3, temp2)

                temp3 = ComplexNumbersModule.ComplexMult(minusTwo, scattering(1, 2))
                YParameters(1, 2) = ComplexNumbersModule.ComplexDiv(temp3, temp2)

                temp3 = ComplexNumbersModule.ComplexMult(minusTwo, scattering(2, 1))
                YParameters(2, 1) = ComplexNumbersModule.ComplexDiv(temp3, temp2)

                temp3 = ComplexNumbersModule.ComplexAdd(one, scattering(1, 1))
                twoNeg = ComplexNumbersModule.ComplexSub(one, scattering(2, 2))
                temp3 = ComplexNumbersModule.ComplexMult(temp3, twoNeg)
                temp3 = ComplexNumbersModule.ComplexAdd(temp3, temp1)

                YParameters(2, 2) = ComplexNumbersModule.ComplexDiv(temp3, temp2)


                YParameters(1, 1) = ComplexNumbersModule.ComplexMult(YParameters(1, 1), inverseZ0)
                YParameters(1, 2) = ComplexNumbersModule.ComplexMult(YParameters(1, 2), inverseZ0)
                YParameters(2, 1) = ComplexNumbersModule.ComplexMult(YParameters(2, 1), inverseZ0)
                YParameters(2, 2) = ComplexNumbersModule.ComplexMult(YParameters(2, 2), inverseZ0)


            Case NumberOfPorts.ThreePort, NumberOfPorts.FourPort
                CalculateZParameters()
                ' _YParameters is replaced by the array InvertMatrix returns rather than filled
                ' element by element.
                _YParameters = ComplexMatrixModule.InvertMatrix(_ZParameters)

        End Select

    End Sub
    Public Function SToZNportConversion(ByRef S(,) As ComplexNumbersModule.ComplexNumber, ByVal Zo As Single) As ComplexNumbersModule.ComplexNumber(,)

        ' noOfRows is the upper bound, one less than the port count, so every loop and local
        ' matrix covers ports × ports.
        Dim noOfRows As Integer = S.GetUpperBound(0)
        Dim x, y As Integer
        Dim ReFzo(noOfRows, noOfRows) As ComplexNumbersModule.ComplexNumber
        Dim Fzo(noOfRows, noOfRows) As ComplexNumbersModule.ComplexNumber
        Dim ImFzo(noOfRows, noOfRows) As ComplexNumbersModule.ComplexNumber
        Dim InvPnorm(noOfRows, noOfRows) As ComplexNumbersModule.ComplexNumber
        Dim temp1(noOfRows, noOfRows) As ComplexNumbersModule.ComplexNumber
        Dim temp2(noOfRows, noOfRows) As ComplexNumbersModule.ComplexNumber
        Dim temp3(noOfRows, noOfRows) As ComplexNumbersModule.ComplexNumber

        Try

            ' verify dimensioning
            If S.GetUpperBound(0) = S.GetUpperBound(1) Then
                'OK, the S-parameters array contains length = width (# of ports), proceed

                'create Fzo and It
                For x = 0 To noOfRows
                    For y = 0 To noOfRows

                        ' Fzo gets √(1/Zo) on the diagonal, ReFzo is the identity and ImFzo
                        ' carries Zo; the off-diagonal entries are set to zero explicitly.
                        If x = y Then
                            Fzo(x, y).re = Math.Sqrt(1 / Zo)
                            Fzo(x, y).im = 0
                            ReFzo(x, y).re = 1
                            ReFzo(x, y).im = 0
                            ImFzo(x, y).re = Zo
                            ImFzo(x, y).im = 0

                        Else
                            Fzo(x, y).re = 0
                            Fzo(x, y).im = 0
                            ReFzo(x, y).re = 0
                            ReFzo(x, y).im = 0
                            ImFzo(x, y).re = 0
                            ImFzo(x, y).im = 0
                        End If
                    Next
                Next
                temp1 = ComplexMatrixModule.InvertMatrixAndReport(Fzo)


                ' temp2 becomes I − S and InvPnorm its inverse; the product formed inside the
                ' second TraverseMatrix call, which should come out as the identity, is passed
                ' only to that call and not kept.
                temp2 = ComplexMatrixModule.MatrixSubtract(ReFzo, S)
                ComplexMatrixModule.TraverseMatrix(temp2, "temp1")
                InvPnorm = ComplexMatrixModule.InvertMatrixAndReport(temp2)
                ComplexMatrixModule.TraverseMatrix(ComplexMatrixModule.MatrixMultiply(temp2, InvPnorm), "ReFzo")
                ' temp3 = F⁻¹(I − S)⁻¹. InvPnorm and temp1 are then reused in turn for S + I, the
                ' running product, the Zo scaling and the final multiply by F. The multiplications
                ' keep this left-to-right order because matrix products do not commute in general.
                temp3 = ComplexMatrixModule.MatrixMultiply(temp1, InvPnorm)

                InvPnorm = ComplexMatrixModule.MatrixAdd(S, ReFzo)
                temp1 = ComplexMatrixModule.MatrixMultiply(temp3, InvPnorm)
                InvPnorm = ComplexMatrixModule.MatrixMultiply(temp1, ImFzo)
                temp1 = ComplexMatrixModule.MatrixMultiply(InvPnorm, Fzo)
            End If
            ComplexMatrixModule.TraverseMatrix(temp1, "InvPnorm")
            Return (temp1)

        Catch ex As Exception

            Return (temp1)

        End Try


    End Function
    ''' <summary>
    ''' Returns P(I − Z0·Y)(I + Z0·Y)⁻¹P⁻¹ with P the scalar matrix 1/√Z0, which reduces to (I −
    ''' Z0·Y)(I + Z0·Y)⁻¹. The noOfPorts argument shadows the field and is used as an upper bound,
    ''' the way CalculateZParameters passes ports minus one to CreateScalarMatrix. One-port check
    ''' with Z0 = 50: Y = 1/150 gives Z0·Y = 1/3 and S = (2/3)/(4/3) = 0.5; Y = 1/50 gives 0, and Y
    ''' = 0 gives 1.
    ''' </summary>
    Public Function CalculateSparametersFromY(ByVal noOfPorts As Integer, ByVal Y(,) As ComplexNumbersModule.ComplexNumber) As ComplexNumbersModule.ComplexNumber(,)


        Dim Pnorm(noOfPorts, noOfPorts) As ComplexNumbersModule.ComplexNumber
        Dim Zpnorm(noOfPorts, noOfPorts) As ComplexNumbersModule.ComplexNumber


        Dim temp2(noOfPorts, noOfPorts) As ComplexNumbersModule.ComplexNumber
        Dim temp3(noOfPorts, noOfPorts) As ComplexNumbersModule.ComplexNumber
        Dim ones(noOfPorts, noOfPorts) As ComplexNumbersModule.ComplexNumber


        Pnorm = ComplexMatrixModule.CreateScalarMatrix(noOfPorts, 1 / Math.Sqrt(Frmmain.CharacteristicImpedance))
        Zpnorm = ComplexMatrixModule.CreateScalarMatrix(noOfPorts, Frmmain.CharacteristicImpedance)
        ones = ComplexMatrixModule.CreateScalarMatrix(noOfPorts, 1)


        ' temp2 = Z0·Y, and temp3 becomes (I + Z0·Y)⁻¹ before temp2 is reused for I − Z0·Y and the
        ' left multiply by P.
        temp2 = ComplexMatrixModule.MatrixMultiply(Zpnorm, Y)
        temp3 = ComplexMatrixModule.MatrixAdd(ones, temp2)
        temp3 = ComplexMatrixModule.InvertMatrix(temp3)
        temp2 = ComplexMatrixModule.MatrixSubtract(ones, temp2)
        temp2 = ComplexMatrixModule.MatrixMultiply(Pnorm, temp2)
        temp2 = ComplexMatrixModule.MatrixMultiply(temp2, temp3)
        ' The inverse of P, a scalar matrix of √Z0, is the right-hand factor of the final product.
        Pnorm = ComplexMatrixModule.InvertMatrix(Pnorm)

        Return (ComplexMatrixModule.MatrixMultiply(temp2, Pnorm))

    End Function

    ''' <summary>
    ''' Fills _ZParameters in ohms from _Scattering according to noOfPorts. Each branch computes
    ''' Z0(I − S)⁻¹(I + S) in its own way, and ZeroPort or any other value leaves _ZParameters
    ''' unchanged. _Scattering should already hold the matrix for the wanted frequency, for example
    ''' from CalculateSParameters.
    ''' </summary>
    Public Sub CalculateZParameters()


        Dim one, twoNeg, four, temp1, temp2, Z1 As ComplexNumbersModule.ComplexNumber
        Dim noOfPorts2, y, z As Integer
        Select Case noOfPorts
            Case NumberOfPorts.OnePort
                one.re = 1
                one.im = 0

                ' four first holds 1/√Z0 and is inverted to √Z0. temp1 becomes √Z0/(1 − S11), is
                ' multiplied by Z0(1 + S11) and then by 1/√Z0, so the root factors cancel to Z0(1
                ' + S11)/(1 − S11). S11 = 0.5 with Z0 = 50 gives 150, S11 = 0 gives 50, and S11 =
                ' 1 makes the divisor zero.
                four.re = 1 / Math.Sqrt(Frmmain.CharacteristicImpedance)
                four.im = 0
                four = ComplexNumbersModule.ComplexDiv(one, four)

                temp1 = ComplexNumbersModule.ComplexSub(one, _Scattering(0, 0))
                temp1 = ComplexNumbersModule.ComplexDiv(one, temp1)
                temp1 = ComplexNumbersModule.ComplexMult(four, temp1)

                Z1.re = Frmmain.CharacteristicImpedance
                Z1.im = 0

                four = ComplexNumbersModule.ComplexMult(_Scattering(0, 0), Z1)
                four = ComplexNumbersModule.ComplexAdd(four, Z1)
                temp1 = ComplexNumbersModule.ComplexMult(temp1, four)
                four.re = 1 / Math.Sqrt(Frmmain.CharacteristicImpedance)
                four.im = 0
                temp1 = ComplexNumbersModule.ComplexMult(temp1, four)
                _ZParameters(0, 0) = temp1

                Exit Sub

            Case NumberOfPorts.ThreePort, NumberOfPorts.FourPort

                ' noOfPorts2 is the upper bound of the port matrices. Only the top-left block of
                ' _Scattering is copied because its size comes from Redimension's parameter count,
                ' not from noOfPorts.
                Select Case noOfPorts
                    Case NumberOfPorts.ThreePort
                        noOfPorts2 = 2 'actual the number of ports -1
                    Case NumberOfPorts.FourPort
                        noOfPorts2 = 3 'actual the number of ports -1

                End Select

                Dim Fzo(noOfPorts2, noOfPorts2) As ComplexNumbersModule.ComplexNumber
                Dim Zpnorm(noOfPorts2, noOfPorts2) As ComplexNumbersModule.ComplexNumber
                Dim temp11(noOfPorts2, noOfPorts2) As ComplexNumbersModule.ComplexNumber
                Dim temp33(noOfPorts2, noOfPorts2) As ComplexNumbersModule.ComplexNumber
                Dim sMatrix(noOfPorts2, noOfPorts2) As ComplexNumbersModule.ComplexNumber

                For z = 0 To noOfPorts2
                    For y = 0 To noOfPorts2

                        sMatrix(y, z) = _Scattering(y, z)

                    Next
                Next

                ' Scalar matrices of 1/√Z0, Z0 and 1, all with the same upper bound noOfPorts2 as
                ' sMatrix.
                Fzo = ComplexMatrixModule.CreateScalarMatrix(noOfPorts2, 1 / Math.Sqrt(Frmmain.CharacteristicImpedance))
                Zpnorm = ComplexMatrixModule.CreateScalarMatrix(noOfPorts2, Frmmain.CharacteristicImpedance)
                Dim ones As ComplexNumbersModule.ComplexNumber(,) = ComplexMatrixModule.CreateScalarMatrix(noOfPorts2, 1)

                'Z = Fzo^-1 * (ones - scattering)^-1 * (scattering*Zpnorm + Zpnorm) * Fzo
                temp33 = ComplexMatrixModule.InvertMatrix(Fzo)
                temp11 = ComplexMatrixModule.MatrixSubtract(ones, sMatrix)
                temp11 = ComplexMatrixModule.InvertMatrix(temp11)
                temp11 = ComplexMatrixModule.MatrixMultiply(temp33, temp11)
                temp33 = ComplexMatrixModule.MatrixMultiply(sMatrix, Zpnorm)
                temp33 = ComplexMatrixModule.MatrixAdd(temp33, Zpnorm)
                temp11 = ComplexMatrixModule.MatrixMultiply(temp11, temp33)
                temp11 = ComplexMatrixModule.MatrixMultiply(temp11, Fzo)
                ' _ZParameters is replaced by temp11 rather than copied into, so it now has
                ' noOfPorts2 + 1 rows and columns.
                _ZParameters = temp11
                Exit Sub

            Case NumberOfPorts.TwoPort

                ' Two-port closed form with Δ = (1 − S11)(1 − S22) − S12·S21 in temp1: Z11 = [(1 +
                ' S11)(1 − S22) + S12·S21]/Δ, Z12 = 2S12/Δ, Z21 = 2S21/Δ, Z22 = [(1 − S11)(1 +
                ' S22) + S12·S21]/Δ, each then multiplied by Z0 held in temp3. With every S value
                ' 0, Δ = 1, Z11 = Z22 = Z0 and Z12 = Z21 = 0. A perfect through with S12 = S21 = 1
                ' and S11 = S22 = 0 makes Δ zero.
                Dim S21S12, one2, two, temp3 As ComplexNumbersModule.ComplexNumber
                one2.re = 1
                one2.im = 0
                ' two holds +2, the numerator factor for Z12 and Z21.
                two.re = 2
                two.im = 0

                temp3.re = Frmmain.CharacteristicImpedance
                temp3.im = 0

                S21S12 = ComplexNumbersModule.ComplexMult(_Scattering(0, 1), _Scattering(1, 0))

                temp1 = ComplexNumbersModule.ComplexSub(one2, _Scattering(0, 0))
                twoNeg = ComplexNumbersModule.ComplexSub(one2, _Scattering(1, 1))
                temp1 = ComplexNumbersModule.ComplexMult(temp1, twoNeg)
                temp1 = ComplexNumbersModule.ComplexSub(temp1, S21S12)

                temp2 = ComplexNumbersModule.ComplexAdd(one2, _Scattering(0, 0))
                twoNeg = ComplexNumbersModule.ComplexSub(one2, _Scattering(1, 1))
                temp2 = ComplexNumbersModule.ComplexMult(temp2, twoNeg)
                temp2 = ComplexNumbersModule.ComplexAdd(temp2, S21S12)
                _ZParameters(0, 0) = ComplexNumbersModule.ComplexDiv(temp2, temp1)

                temp2 = ComplexNumbersModule.ComplexMult(two, _Scattering(0, 1))
                _ZParameters(0, 1) = ComplexNumbersModule.ComplexDiv(temp2, temp1)

                temp2 = ComplexNumbersModule.ComplexMult(two, _Scattering(1, 0))
                _ZParameters(1, 0) = ComplexNumbersModule.ComplexDiv(temp2, temp1)

                temp2 = ComplexNumbersModule.ComplexSub(one2, _Scattering(0, 0))
                twoNeg = ComplexNumbersModule.ComplexAdd(one2, _Scattering(1, 1))
                temp2 = ComplexNumbersModule.ComplexMult(temp2, twoNeg)
                temp2 = ComplexNumbersModule.ComplexAdd(temp2, S21S12)
                _ZParameters(1, 1) = ComplexNumbersModule.ComplexDiv(temp2, temp1)


                _ZParameters(0, 0) = ComplexNumbersModule.ComplexMult( _
                    _ZParameters(0, 0), temp3)
                _ZParameters(0, 1) = ComplexNumbersModule.ComplexMult( _
                    _ZParameters(0, 1), temp3)
                _ZParameters(1, 0) = ComplexNumbersModule.ComplexMult( _
                    _ZParameters(1, 0), temp3)
                _ZParameters(1, 1) = ComplexNumbersModule.ComplexMult( _
                    _ZParameters(1, 1), temp3)


        End Select

    End Sub


    ''' <summary>
    ''' Sets the ports × ports block of _Scattering for one frequency from the real and imaginary
    ''' fields of the sParameters table. A negative frequency in row 0 means a single
    ''' frequency-independent row, which is copied straight in. Otherwise the value is interpolated
    ''' linearly between the two rows around the frequency. Below the first row _Scattering is left
    ''' as it was.
    ''' </summary>
    Public Sub CalculateSParameters(ByVal frequency As Single)
        Dim point As Integer
        Dim a, b, c, noOfPorts2 As Integer
        Dim close As Boolean = False
        Dim nearestFreq, slopeMultiplier As Single
        nearestFreq = sParameters(0, 0).frequency
        If nearestFreq < 0 Then
            ' noOfPorts2 is the upper matrix index, ports − 1; for ZeroPort no case matches and it
            ' stays 0, so only element (0, 0) is handled.
            Select Case noOfPorts
                Case 1
                    noOfPorts2 = 0
                Case 2
                    noOfPorts2 = 1
                Case 3
                    noOfPorts2 = 2
                Case 4
                    noOfPorts2 = 3
            End Select

            For a = 0 To noOfPorts2
                For b = 0 To noOfPorts2
                    ' Column c lists the matrix row by row after the frequency column: with three
                    ' ports, a = 2 and b = 1 give c = 3·2 + 1 + 1 = 8, the column named S32.
                    c = ((noOfPorts2 + 1) * a) + b + 1
                    _Scattering(a, b).re = sParameters(0, c).real
                    _Scattering(a, b).im = sParameters(0, c).imaginary

                Next
            Next
            Exit Sub
        End If
        ' The scan stops at the first later row whose frequency reaches the request, so that row
        ' and the one before bracket it; rows are expected in rising frequency order, and the code
        ' does not sort them.
        If frequency >= nearestFreq Then
            For point = 0 To noOfPoints - 1
                If sParameters(point + 1, 0).frequency >= frequency Then
                    nearestFreq = sParameters(point, 0).frequency

                    ' slopeMultiplier is the fraction of the way from one row to the next. Rows at
                    ' 100 and 200 with S21 real parts 0.8 and 0.6, asked for 125, give 0.25 and
                    ' 0.8 + (0.6 − 0.8) × 0.25 = 0.75. Two rows with equal frequency can make the
                    ' divisor zero.
                    slopeMultiplier = (frequency - nearestFreq) / (sParameters(point + 1, 0).frequency - sParameters(point, 0).frequency)


                    Select Case noOfPorts
                        Case 1
                            noOfPorts2 = 0
                        Case 2
                            noOfPorts2 = 1
                        Case 3
                            noOfPorts2 = 2
                        Case 4
                            noOfPorts2 = 3
                    End Select

                    For a = 0 To noOfPorts2
                        For b = 0 To noOfPorts2
                            c = ((noOfPorts2 + 1) * a) + b + 1
                            _Scattering(a, b).re = ((sParameters(point + 1, c).real - sParameters(point, c).real) * slopeMultiplier) + sParameters(point, c).real
                            _Scattering(a, b).im = ((sParameters(point + 1, c).imaginary - sParameters(point, c).imaginary) * slopeMultiplier) + sParameters(point, c).imaginary

                        Next
                    Next
                    close = True
                    Exit For
                End If
            Next
            ' After a full scan point equals noOfPoints, the last row, so the point test holds
            ' whenever close is False. A request no more than 100 above that row's frequency
            ' zeroes the block; one further above leaves _Scattering untouched.
            If close = False Then
                If sParameters(point, 0).frequency + 100 >= frequency And point = noOfPoints Then
                    Select Case noOfPorts
                        Case 1
                            noOfPorts2 = 0
                        Case 2
                            noOfPorts2 = 1
                        Case 3
                            noOfPorts2 = 2
                        Case 4
                            noOfPorts2 = 3
                    End Select

                    For a = 0 To noOfPorts2
                        For b = 0 To noOfPorts2
                            c = ((noOfPorts2 + 1) * a) + b + 1
                            _Scattering(a, b).re = 0
                            _Scattering(a, b).im = 0

                        Next
                    Next
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' For every device of the part, writes that device into the FDTD grid. Without a footprint,
    ''' the part's outline gives two zero-thickness edges that serve as the In and Out measurement
    ''' lines and current sources. With a footprint, each pad is drawn as metal, and rectangle pads
    ''' named as ports also get a voltage source and a measurement line. When placePartsFlag is
    ''' False, the same shapes, grown by Frmmain.copperPourGap on every side, are written as metal
    ''' removal instead.
    ''' </summary>
    Public Sub DrawDeviceFDTD(ByRef part As partObjectClass, ByRef sizeOfx As Integer, ByRef sizeOfY As Integer, ByRef fdtd As FDTDClass, _
                              ByRef Layer As Integer, ByRef conductivity As Single, ByRef CFS_PML_Depth As Integer, ByRef partsGrid(,,) As Integer, ByRef placePartsFlag As Boolean, _
                              ByRef impedance As Single, ByVal layerNumber As Integer)
        Dim device As DeviceClass
        Dim r, gap As RectangleF
        Dim rect As RectangleF
        Dim temp As PadClass
        Dim noOfDevices As Integer
        Dim cp As Frmmain.portPosition
        Dim temp2 As Single
        Dim FDTDTemp As Single
        Dim SourceOrienationVertical As Boolean

        For noOfDevices = 0 To (part.multipleDevice.deviceArray.Count - 1)

            device = part.multipleDevice.deviceArray(noOfDevices)

            ' The outline size is the part's width and length × 1000 and its position is divided
            ' by 10, taken as the far corner, so X and Y come from subtracting the size. Rotations
            ' 3 and 7 swap width and height relative to 1 and 5. Any other rotation value leaves r
            ' and gap as they were from the previous device, or zero on the first.
            If Not part.part.footPrintFlag Then
                Select Case part.part.rotation
                    Case 1, 5
                        r.Width = part.part.width * 1000
                        r.Height = part.part.length * 1000
                        'rotate 1,5
                        r.X = (part.part.positionX / 10) - (r.Width)
                        r.Y = (part.part.positionY / 10) - (r.Height)

                        ' gap is r grown by copperPourGap on each side; a width of 40 with a gap
                        ' of 5 becomes 50, starting 5 lower in X.
                        gap.X = r.X - Frmmain.copperPourGap
                        gap.Y = r.Y - Frmmain.copperPourGap
                        gap.Width = r.Width + (2 * Frmmain.copperPourGap)
                        gap.Height = r.Height + (2 * Frmmain.copperPourGap)
                    Case 3, 7
                        r.Height = part.part.width * 1000
                        r.Width = part.part.length * 1000

                        r.X = (part.part.positionX / 10) - (r.Width)
                        r.Y = (part.part.positionY / 10) - (r.Height)

                        gap.X = r.X - Frmmain.copperPourGap
                        gap.Y = r.Y - Frmmain.copperPourGap
                        gap.Width = r.Width + (2 * Frmmain.copperPourGap)
                        gap.Height = r.Height + (2 * Frmmain.copperPourGap)
                End Select

                rect = fdtd.ConvertRectangleFToRectangle(r)
                rect = fdtd.ClipIfOutSideBoard(rect)
                gap = fdtd.ConvertRectangleFToRectangle(gap)
                gap = fdtd.ClipIfOutSideBoard(gap)

                If placePartsFlag Then


                    cp = New Frmmain.portPosition

                    cp.deviceFlag = True
                    cp.number = part.part.partNumber

                    ' Each rotation collapses rect to one edge, height 0 for 1 and 5 and width 0
                    ' for 3 and 7. It records that edge as one side's measurement and source
                    ' position and adds the measurement line and a current source. It then shifts
                    ' by the saved size to the opposite edge for the other side. RectangleF is a
                    ' structure, so each stored position is a copy that the later shift does not
                    ' move.
                    Select Case part.part.rotation
                        Case 1
                            'Source goes from ground side to the the device (Main Source)
                            device.port.rotation = 1
                            temp2 = rect.Height
                            rect.Height = 0
                            rect.Y = rect.Y
                            device.port.measurementPositionOut = rect
                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceOut, Layer, layerNumber)
                            device.port.sourcePositionOut = rect
                            fdtd.AddDeviceCurrentSourceZ(rect, 1.0E+30F, part.part.orientationVertical, Layer)

                            rect.Y = rect.Y + temp2

                            device.port.measurementPositionIn = rect
                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceIn, Layer, layerNumber)
                            device.port.sourcePositionIn = rect

                            fdtd.AddDeviceCurrentSourceZ(rect, 1.0E+30F, part.part.orientationVertical, Layer)
                        Case 3
                            ' Rotation 3 puts In at rect.X and Out one width further on, and
                            ' rotation 7 is the reverse. Only rotation 3 calls
                            ' AddDeviceCurrentSource, passing Layer as its second argument; the
                            ' others call AddDeviceCurrentSourceZ with 1.0E+30.
                            device.port.rotation = 3
                            temp2 = rect.Width
                            rect.Width = 0
                            rect.X = rect.X
                            device.port.measurementPositionIn = rect
                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceIn, Layer, layerNumber)
                            device.port.sourcePositionIn = rect

                            fdtd.AddDeviceCurrentSource(rect, Layer, part.part.orientationVertical, Layer)
                            rect.X = rect.X + temp2
                            device.port.measurementPositionOut = rect
                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceOut, Layer, layerNumber)
                            device.port.sourcePositionOut = rect

                            fdtd.AddDeviceCurrentSource(rect, Layer, part.part.orientationVertical, Layer)

                        Case 5


                            device.port.rotation = 5
                            temp2 = rect.Height
                            rect.Height = 0
                            device.port.sourcePositionIn = rect
                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceIn, Layer, layerNumber)
                            device.port.measurementPositionIn = rect

                            fdtd.AddDeviceCurrentSourceZ(rect, 1.0E+30F, part.part.orientationVertical, Layer)

                            rect.Y = rect.Y + temp2
                            device.port.measurementPositionOut = rect
                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceOut, Layer, layerNumber)
                            device.port.sourcePositionOut = rect

                            fdtd.AddDeviceCurrentSourceZ(rect, 1.0E+30F, part.part.orientationVertical, Layer)

                        Case 7


                            device.port.rotation = 7
                            temp2 = rect.Width
                            rect.Width = 0
                            rect.X = rect.X
                            device.port.measurementPositionOut = rect
                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceOut, Layer, layerNumber)
                            device.port.sourcePositionOut = rect

                            fdtd.AddDeviceCurrentSourceZ(rect, 1.0E+30F, part.part.orientationVertical, Layer)
                            rect.X = rect.X + temp2

                            device.port.measurementPositionIn = rect
                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceIn, Layer, layerNumber)
                            device.port.sourcePositionIn = rect

                            fdtd.AddDeviceCurrentSourceZ(rect, 1.0E+30F, part.part.orientationVertical, Layer)

                    End Select

                Else
                    'remove all metal within the Gap rectangle
                    fdtd.AddMicrostripline(gap, 0, Frmmain.ElementType.removeMetal, Layer, layerNumber)
                End If

            Else

                ' Pads come from part.multipleDevice.padArray; their positions are divided by 10
                ' as for the outline, while their sizes are used as stored.
                Dim padArray As PadArrayListClass
                padArray = part.multipleDevice.padArray
                For Each temp In padArray.padArrayList


                    Select Case temp.drawtype

                        Case Frmmain.DrawTypeEnum.circle
                            ' The second-to-last AddCurvedTrace argument has a different value per
                            ' call: 1 for the outer pad circle, 0 for the inner circle and 2 for
                            ' the clearance.
                            Dim FDTDLayerIncrement As Integer = 1
                            Dim countIndex As Integer = 0
                            Dim FDTDLayerEnd As Integer = 2
                            If placePartsFlag Then

                                r.Width = temp.rectangle.Width
                                r.Height = temp.rectangle.Width
                                r.X = temp.rectangle.X / 10
                                r.Y = temp.rectangle.Y / 10
                                FootprintTools.AddCurvedTrace(r, conductivity, fdtd, My.Forms.Frmmain.fdtd.metalLayer, My.Forms.Frmmain.fdtd.metalLayerBottom, FDTDLayerIncrement, layerNumber)

                                ' A non-zero Height adds a second circle of that diameter, centred
                                ' in the first by offsetting it half the size difference; Width 20
                                ' and Height 10 place it 5 further on in both X and Y.
                                If temp.rectangle.Height <> 0 Then
                                    r.Width = temp.rectangle.Height
                                    r.Height = temp.rectangle.Height
                                    r.X = (temp.rectangle.X / 10) + (((temp.rectangle.Width) - (temp.rectangle.Height)) / 2)
                                    r.Y = (temp.rectangle.Y / 10) + (((temp.rectangle.Width) - (temp.rectangle.Height)) / 2)
                                    FootprintTools.AddCurvedTrace(r, conductivity, fdtd, My.Forms.Frmmain.fdtd.metalLayer, My.Forms.Frmmain.fdtd.metalLayerBottom, countIndex, layerNumber)
                                End If


                            Else
                                ' Clearance circle: the diameter grows by copperPourGap on each
                                ' side, and conductivity 0 is passed through FDTDTemp.
                                r.Width = temp.rectangle.Width + (2 * Frmmain.copperPourGap)
                                r.Height = temp.rectangle.Width + (2 * Frmmain.copperPourGap)
                                r.X = temp.rectangle.X / 10 - Frmmain.copperPourGap
                                r.Y = temp.rectangle.Y / 10 - Frmmain.copperPourGap
                                FDTDTemp = 0

                                FootprintTools.AddCurvedTrace(r, FDTDTemp, fdtd, My.Forms.Frmmain.fdtd.metalLayer, My.Forms.Frmmain.fdtd.metalLayerBottom, FDTDLayerEnd, layerNumber)

                            End If
                        Case Frmmain.DrawTypeEnum.rectangle

                            If placePartsFlag Then

                                'draw pads
                                r.Width = temp.rectangle.Width
                                r.Height = temp.rectangle.Height
                                r.X = temp.rectangle.X / 10
                                r.Y = temp.rectangle.Y / 10
                                ' The pad is converted to grid cells and clipped, and Abs keeps
                                ' its sizes non-negative before it is added as metal.
                                rect = fdtd.ConvertRectangleFToRectangle(r)
                                rect = fdtd.ClipIfOutSideBoard(rect)
                                rect.Height = Math.Abs(rect.Height)
                                rect.Width = Math.Abs(rect.Width)
                                fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.metal, Layer, layerNumber)

                                'add the source
                                Select Case temp.crossPosition
                                    ' The source line is the pad edge named by crossPosition, made
                                    ' zero thick only when the pad spans more than one cell that
                                    ' way. Top moves Y back by the height, right moves X on by the
                                    ' width, and bottom and left keep the pad's own Y or X. Top
                                    ' and bottom set SourceOrienationVertical, left and right
                                    ' clear it. Any other value leaves both rect and the flag
                                    ' unchanged.
                                    Case Frmmain.CrossPostionEnum.top

                                        If rect.Height > 1 Then
                                            rect.Y = rect.Y - rect.Height
                                            rect.Height = 0

                                        End If
                                        SourceOrienationVertical = True
                                    Case Frmmain.CrossPostionEnum.right
                                        If rect.Width > 1 Then
                                            rect.X = rect.X + rect.Width
                                            rect.Width = 0
                                        End If
                                        SourceOrienationVertical = False
                                    Case Frmmain.CrossPostionEnum.bottom
                                        If rect.Height > 1 Then
                                            rect.Height = 0
                                        End If
                                        SourceOrienationVertical = True

                                    Case Frmmain.CrossPostionEnum.left
                                        If rect.Width > 1 Then
                                            rect.Width = 0
                                        End If
                                        SourceOrienationVertical = False
                                End Select

                                ' The port count tested is this instance's noOfPorts, not that of
                                ' the device being drawn. Names p1/in1, p2/in2 and p3/in3 store
                                ' the line on device.port as that index's In measurement and Out
                                ' source position. Each adds a capacitor source when that port's Z
                                ' has a negative imaginary part, otherwise an inductor source,
                                ' given the port's R and C. Each then adds a measurement line: In
                                ' for port 1, Out for port 3, Out2 for port 2.
                                If noOfPorts = 3 Then

                                    Select Case LCase(temp.portName)
                                        Case "p1", "in1"
                                            device.port.measurementPositionIn1 = rect
                                            device.port.sourcePositionOut1 = rect
                                            If device.Z11.im < 0 Then
                                                fdtd.AddDeviceVoltageSourceZCapacitor(rect, device.R11, device.C11, SourceOrienationVertical)
                                            Else
                                                fdtd.AddDeviceVoltageSourceZInductor(rect, device.R11, device.C11, SourceOrienationVertical, Layer)
                                            End If
                                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceIn, Layer, layerNumber)
                                        Case "p3", "in3"
                                            device.port.measurementPositionIn3 = rect
                                            device.port.sourcePositionOut3 = rect

                                            If device.Z33.im < 0 Then
                                                fdtd.AddDeviceVoltageSourceZCapacitor(rect, device.R33, device.C33, SourceOrienationVertical)
                                            Else
                                                fdtd.AddDeviceVoltageSourceZInductor(rect, device.R33, device.C33, SourceOrienationVertical, Layer)
                                            End If
                                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceOut, Layer, layerNumber)
                                        Case "p2", "in2"
                                            device.port.measurementPositionIn2 = rect
                                            device.port.sourcePositionOut2 = rect

                                            If device.Z22.im < 0 Then
                                                fdtd.AddDeviceVoltageSourceZCapacitor(rect, device.R22, device.C22, SourceOrienationVertical)
                                            Else
                                                fdtd.AddDeviceVoltageSourceZInductor(rect, device.R22, device.C22, SourceOrienationVertical, Layer)
                                            End If
                                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceOut2, Layer, layerNumber)
                                    End Select
                                Else
                                    ' Any other port count handles only p1, with an In line, and
                                    ' p2, with an Out line, using the same capacitor-or-inductor
                                    ' choice, and stores no positions on device.port; every other
                                    ' pad name gets a plain metal strip on the edge line.
                                    Select Case LCase(temp.portName)
                                        Case "p1"
                                            If device.Z11.im < 0 Then
                                                fdtd.AddDeviceVoltageSourceZCapacitor(rect, device.R11, device.C11, SourceOrienationVertical)
                                            Else
                                                fdtd.AddDeviceVoltageSourceZInductor(rect, device.R11, device.C11, SourceOrienationVertical, Layer)
                                            End If
                                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceIn, Layer, layerNumber)
                                        Case "p2"
                                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.deviceMeasurementSourceOut, Layer, layerNumber)
                                            If device.Z22.im < 0 Then
                                                fdtd.AddDeviceVoltageSourceZCapacitor(rect, device.R22, device.C22, SourceOrienationVertical)
                                            Else
                                                fdtd.AddDeviceVoltageSourceZInductor(rect, device.R22, device.C22, SourceOrienationVertical, Layer)
                                            End If
                                        Case Else
                                            fdtd.AddMicrostripline(rect, conductivity, Frmmain.ElementType.metal, Layer, layerNumber)

                                    End Select

                                End If

                            Else

                                ' Rectangle pad clearance: the pad grown by copperPourGap on every
                                ' side, converted to grid cells, clipped, and written with
                                ' conductivity 0 as metal removal.
                                gap.X = temp.rectangle.X / 10 - Frmmain.copperPourGap
                                gap.Y = temp.rectangle.Y / 10 - Frmmain.copperPourGap
                                gap.Width = temp.rectangle.Width + (2 * Frmmain.copperPourGap)
                                gap.Height = temp.rectangle.Height + (2 * Frmmain.copperPourGap)
                                gap = fdtd.ConvertRectangleFToRectangle(gap)
                                gap = fdtd.ClipIfOutSideBoard(gap)

                                fdtd.AddMicrostripline(gap, 0, Frmmain.ElementType.removeMetal, Layer, layerNumber)

                            End If

                    End Select

                Next

            End If


            ' DeviceClass is a reference type, so the port changes above are already on the
            ' array's object; this stores that same object back.
            part.multipleDevice.deviceArray(noOfDevices) = device
        Next
    End Sub

End Class
End Namespace

' Models a lumped two-port part as a series impedance between two ports and computes its 2x2
' scattering matrix. The impedance can come from a resistor, a capacitor, an inductor, or a
' complex value that is given directly. Callers set value, prefix, RCL and Zo, then call
' CalculateSParameters, and read the result back through the 1-based scattering(a, b). The node,
' matrix-node and S-node indexers are 1-based over two-element arrays, so only 1 and 2 are valid.
' Option Compare Text makes the RCL cases match regardless of letter case.
Option Compare Text

Namespace Selrorio
Public Class LumpedRCL
    Dim mValue As Single
    Dim mValueImaginary As Single
    Dim mRCL As String
    Dim mPrefix As Single
    Dim mPrefixLetter As String
    Dim mpartNumber As Integer
    Dim mpartTypeNumber As Integer
    Dim mWidth As Single
    Dim mLength2 As Single
    Dim mLength As Single
    ''' <summary>
    ''' Stored zero-based; the scattering property maps port numbers so that (1,1) is S11 and (2,1)
    ''' is S21.
    ''' </summary>
    Dim mScattering(1, 1) As ComplexNumber

    Dim mNodes(1) As Integer
    Dim mMatrixNodes(1) As Integer
    Dim mZo As Single
    Dim mFrequency As Single
    Dim mSnode(1) As Integer
    ''' <summary>
    ''' This is the default property, so part(2) reads the second S-node directly.
    ''' </summary>
    Default Public Property Snode(ByVal n As Integer) As Integer
        Get
            Return mSnode(n - 1)
        End Get

        Set(ByVal value As Integer)
            mSnode(n - 1) = value
        End Set
    End Property


    Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return mMatrixNodes(n - 1)
        End Get

        Set(ByVal value As Integer)
            mMatrixNodes(n - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed at 2 to match the two-element node arrays and the 2x2 matrix.
    ''' </summary>
    Public ReadOnly Property noOfNodes() As Integer
        Get
            Return 2
        End Get

    End Property


    Public Property frequency() As Single
        Get
            Return mFrequency
        End Get
        Set(ByVal value As Single)
            mFrequency = value
        End Set
    End Property

    Public Property Zo() As Single
        Get
            Return mZo
        End Get
        Set(ByVal value As Single)
            mZo = value
        End Set
    End Property


    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            Return mScattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumber)
            mScattering(a - 1, b - 1) = value
        End Set
    End Property

    Public Property nodes(ByVal n As Integer) As Integer
        Get
            Return mNodes(n - 1)
        End Get

        Set(ByVal value As Integer)
            mNodes(n - 1) = value
        End Set
    End Property


    Dim mxPos As Single
    ''' <summary>
    ''' The y argument is not used, and the value is kept in mxPos.
    ''' </summary>
    Public Property yPos(ByVal y As Single) As Single
        Get
            Return mxPos
        End Get

        Set(ByVal value As Single)
            mxPos = value
        End Set
    End Property
    Dim myPos As Single
    ''' <summary>
    ''' The x argument is not used, and the value is kept in myPos.
    ''' </summary>
    Public Property xPos(ByVal x As Single) As Single
        Get
            Return myPos
        End Get

        Set(ByVal value As Single)
            myPos = value
        End Set
    End Property

    Dim mRightPos As Single
    Public Property rightPos() As Single
        Get
            Return mRightPos
        End Get
        Set(ByVal value As Single)
            mRightPos = value
        End Set
    End Property
    Dim mBottomPos As Single
    Public Property bottomPos() As Single
        Get
            Return mBottomPos
        End Get
        Set(ByVal value As Single)
            mBottomPos = value
        End Set
    End Property
    Public Property partTypeNumber() As Integer

        Get
            Return mpartTypeNumber
        End Get

        Set(ByVal value As Integer)
            mpartTypeNumber = value
        End Set

    End Property

    Dim mFootPrint As String
    Public Property footPrint() As String
        Get
            Return mFootPrint
        End Get

        Set(ByVal value As String)
            mFootPrint = value
        End Set
    End Property

    Public ReadOnly Property type() As String
        Get
            Return "lumpedRcl"
        End Get
    End Property

    Public Property partNumber() As Integer
        Get
            Return mpartNumber
        End Get
        Set(ByVal value As Integer)
            mpartNumber = value
        End Set
    End Property

    Public Property value() As Single
        Get
            Return mValue

        End Get
        Set(ByVal value As Single)
            mValue = value
        End Set
    End Property
    Public Property valueImaginary() As Single
        Get
            Return mValueImaginary

        End Get
        Set(ByVal value As Single)
            mValueImaginary = value
        End Set
    End Property

    Public Property RCL() As String
        Get
            Return mRCL
        End Get
        Set(ByVal value As String)
            mRCL = value
        End Set
    End Property

    Public Property prefix() As Single
        Get
            Return mPrefix
        End Get

        Set(ByVal value As Single)
            mPrefix = value
        End Set
    End Property

    Public Property prefixLetter() As String
        Get
            Return mPrefixLetter
        End Get
        Set(ByVal value As String)
            mPrefixLetter = value
        End Set
    End Property


    Public Property width() As Single
        Get
            Return mWidth
        End Get

        Set(ByVal value As Single)
            mWidth = value
        End Set
    End Property

    Public Property length2() As Single
        Get
            Return mLength2
        End Get

        Set(ByVal value As Single)
            mLength2 = value
        End Set
    End Property

    Public Property length() As Single
        Get
            Return mLength
        End Get

        Set(ByVal value As Single)
            mLength = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when both length and width are nonzero. A zero dimension leaves the
    ''' matching position at its earlier value.
    ''' </summary>
    Function SetBottomRightPos() As Boolean
        ' These locals shadow the properties of the same names, so the assignments below must go
        ' through Me.
        Dim bottomPos, rightPos As Boolean
        bottomPos = False
        rightPos = False
        ' convert the length to the board length
        If mLength <> 0 Then
            ' For example, an mLength of 0.004 gives 4 times picBoxSizetoBoard.
            Me.bottomPos = mLength * Frmmain.LayoutBoxMain.picBoxSizetoBoard * 1000
            bottomPos = True
        End If
        If mWidth <> 0 Then
            Me.rightPos = mWidth * Frmmain.LayoutBoxMain.picBoxSizetoBoard * 1000
            rightPos = True
        End If
        If rightPos And bottomPos Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' With series impedance Z and reference Zo, S11 = Z/(Z+2Zo) and S21 = 2Zo/(Z+2Zo). The matrix
    ''' is symmetric, so S22 = S11 and S12 = S21. An RCL value that matches no case leaves the
    ''' matrix as it was, although the frequency is still stored.
    ''' </summary>
    Sub CalculateSParameters(ByVal frequency As Single)
        Dim ZL, Z1, Z2 As ComplexNumber
        Dim Lengthmm As Single
        Dim House As Single
        mFrequency = frequency
        ' Holds the value scaled by its prefix multiplier; for example, 10 with a prefix of 0.001
        ' gives 0.01.
        Lengthmm = mValue * mPrefix
        House = (2 * mZo)

        ' Normalised 1, so for R, C and L the transmission term follows as 1 − S11.
        ZL.re = 1    'Zo/Zo
        ZL.im = 0

        Select Case mRCL
            Case "R"

                ' Worked example: with Zo 50 and R 100, S11 = 100/(100+100) = 0.5 and S21 = 0.5.
                mScattering(0, 0).re = (Lengthmm / (House + Lengthmm))
                mScattering(0, 0).im = (0)
                mScattering(1, 1) = mScattering(0, 0)
                mScattering(0, 1) = ComplexSub(ZL, mScattering(0, 0))
                mScattering(1, 0) = mScattering(0, 1)

            Case "C"
                Z1.re = 1
                ' With Z = 1/(jωC), Z/(Z+2Zo) reduces to 1/(1 + j·2Zo·ωC), which is the Z1 built
                ' here.
                Z1.im = House * Lengthmm * 2 * Math.PI * mFrequency
                mScattering(0, 0) = ComplexDiv(ZL, Z1)

                mScattering(1, 1) = mScattering(0, 0)
                mScattering(0, 1) = ComplexSub(ZL, mScattering(0, 0))
                mScattering(1, 0) = mScattering(0, 1)
            Case "L"
                Z1.re = 0
                ' Gives the reactance ωL, so S11 = jωL/(2Zo + jωL).
                Z1.im = Lengthmm * 2 * Math.PI * mFrequency
                Z2.re = House
                Z2.im = 0
                mScattering(0, 0) = ComplexDiv(Z1, ComplexAdd(Z2, Z1))

                mScattering(1, 1) = mScattering(0, 0)
                mScattering(0, 1) = ComplexSub(ZL, mScattering(0, 0))
                mScattering(1, 0) = mScattering(0, 1)
            Case "Complex"
                ' Uses value and valueImaginary directly, without the prefix. ZL is reused to hold
                ' 2Zo, so S21 is computed as 2Zo/(2Zo+Z).
                Z1.re = mValue
                Z1.im = mValueImaginary
                ZL.re = House
                ZL.im = 0
                mScattering(0, 0) = ComplexDiv(Z1, ComplexAdd(ZL, Z1))
                mScattering(1, 1) = mScattering(0, 0)

                mScattering(1, 0) = ComplexDiv(ZL, ComplexAdd(ZL, Z1))
                mScattering(0, 1) = mScattering(1, 0)
        End Select
    End Sub

End Class
End Namespace

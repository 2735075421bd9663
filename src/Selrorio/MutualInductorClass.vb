' Models a coupled-coil part with two or three coils as a multiport, holding per-coil inductances,
' coupling factors, node numbers and the resulting scattering matrix. The constructor sizes the
' arrays from the coil count. Callers then set values through 1-based accessors, and
' CalculateSParameters fills the scattering matrix for one frequency. For two coils it writes a
' closed-form 4x4 matrix. For three coils it builds a 6x6 admittance matrix and hands it to
' Frmmain.device, with values scaled by prefix and referenced to Frmmain.CharacteristicImpedance.
Namespace Selrorio
<Serializable()> Public Class MutualInductorClass
    Implements ICloneable

    ''' <summary>
    ''' The declared upper bound of 3 gives four slots. The constructor replaces these with upper
    ''' bound noOfNodes, and the 1-based accessors never reach the top slot.
    ''' </summary>
    Private _Scattering(3, 3) As ComplexNumber
    Private _nodes(3) As Integer
    Private _Snode(3) As Integer
    Private _matrixNode(3) As Integer
    Private _inductor(3) As Single
    Private _partNumber As Integer
    Private _partTypeNumber As Integer
    Private _couplingFactor(3) As Single 'Only for the T part type

    Private _noOfNodes As Integer
    Private _noOfCoils As Integer

    ''' <summary>
    ''' Multiplier applied to every stored inductance in CalculateSParameters. prefixLetter is
    ''' stored alongside it, but nothing here keeps the two consistent.
    ''' </summary>
    Private _prefix As Single = 0.001
    Private _prefixLetter As String = "m"
    ''' <summary>
    ''' Accepts only 2 or 3 coils. For 0, 1 or more than 3 it fills errorString, shows it and
    ''' returns with default-sized arrays and a zero coil count, so CalculateSParameters later
    ''' writes nothing.
    ''' </summary>
    Sub New(ByVal noOfCoils As Integer, ByRef errorString As String)
        errorString = ""
        If noOfCoils = 0 Or noOfCoils = 1 Or noOfCoils > 3 Then
            Select Case noOfCoils
                Case 0, 1
                    errorString = "Wrong number of coils" & vbCrLf & "T requires at least two coils."
                    MsgBox(errorString)
                    Exit Sub
                Case Is > 3
                    errorString = "Wrong number of coils" & vbCrLf & "T requires no more than three coils."
                    MsgBox(errorString)
                    Exit Sub
            End Select
        Else
            ' Two nodes per coil: 2 coils give noOfNodes 4 and arrays with upper bound 4, while
            ' _inductor gets upper bound equal to the coil count.
            _noOfNodes = noOfCoils * 2
            _noOfCoils = noOfCoils
            ReDim _Scattering(_noOfNodes, _noOfNodes)
            ReDim _nodes(_noOfNodes)
            ReDim _Snode(_noOfNodes)
            ReDim _matrixNode(_noOfNodes)
            ReDim _inductor(noOfCoils)
        End If

    End Sub

    Public Property prefixLetter() As String
        Get
            Return _prefixLetter
        End Get
        Set(ByVal value As String)
            _prefixLetter = value
        End Set
    End Property

    Public Property prefix() As Single
        Get
            Return _prefix
        End Get
        Set(ByVal value As Single)
            _prefix = value
        End Set
    End Property


    ''' <summary>
    ''' Default property, so obj(1) reads _couplingFactor(0), which the two-coil formula uses
    ''' between L1 and L2. This array is never resized.
    ''' </summary>
    Default Property couplingFactor(ByVal a As Integer) As Single
        Get
            Return _couplingFactor(a - 1)
        End Get
        Set(ByVal value As Single)
            _couplingFactor(a - 1) = value
        End Set
    End Property

    Property inductor(ByVal a As Integer) As Single
        Get
            Return _inductor(a - 1)
        End Get
        Set(ByVal value As Single)
            _inductor(a - 1) = value
        End Set
    End Property
    ''' <summary>
    ''' For three coils the array is whatever CalculateSparametersFromY returned, so its bounds come
    ''' from there.
    ''' </summary>
    Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            Return _Scattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumber)
            _Scattering(a - 1, b - 1) = value
        End Set
    End Property

    Property partTypeNumber() As Integer
        Get
            Return _partTypeNumber
        End Get
        Set(ByVal value As Integer)
            _partTypeNumber = value
        End Set
    End Property



    ReadOnly Property type() As String
        Get
            Return Frmmain.MutualInductorss
        End Get

    End Property

    Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return _matrixNode(n - 1)
        End Get
        Set(ByVal value As Integer)
            _matrixNode(n - 1) = value
        End Set
    End Property
    Property Snode(ByVal n As Integer) As Integer
        Get
            Return _Snode(n - 1)
        End Get
        Set(ByVal value As Integer)
            _Snode(n - 1) = value
        End Set
    End Property


    ''' <summary>
    ''' Setting this resizes no array; only the constructor ties the node count to the array bounds.
    ''' </summary>
    Property noOfNodes() As Integer
        Get
            Return _noOfNodes
        End Get
        Set(ByVal value As Integer)
            _noOfNodes = value
        End Set
    End Property
    Property nodes(ByVal n As Integer) As Integer
        Get
            Return _nodes(n - 1)
        End Get
        Set(ByVal value As Integer)
            _nodes(n - 1) = value
        End Set
    End Property

    Property partNumber() As Integer
        Get
            Return _partNumber
        End Get
        Set(ByVal value As Integer)
            _partNumber = value
        End Set
    End Property

    ''' <summary>
    ''' MemberwiseClone shares array references, so each array is cloned in turn to keep the copy's
    ''' nodes, values and matrix apart from this instance.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim copy As MutualInductorClass = CType(Me.MemberwiseClone(), MutualInductorClass)
        If _Scattering IsNot Nothing Then copy._Scattering = CType(_Scattering.Clone(), ComplexNumber(,))
        If _nodes IsNot Nothing Then copy._nodes = CType(_nodes.Clone(), Integer())
        If _Snode IsNot Nothing Then copy._Snode = CType(_Snode.Clone(), Integer())
        If _matrixNode IsNot Nothing Then copy._matrixNode = CType(_matrixNode.Clone(), Integer())
        If _inductor IsNot Nothing Then copy._inductor = CType(_inductor.Clone(), Single())
        If _couplingFactor IsNot Nothing Then copy._couplingFactor = CType(_couplingFactor.Clone(), Single())
        Return copy


    End Function

    ''' <summary>
    ''' Any exception is swallowed, so entries written before a failure stay in place and the caller
    ''' gets no signal.
    ''' </summary>
    Public Sub CalculateSParameters(ByVal frequency As Single)
        Try

            Dim Omega As Single
            Dim L1, L2, L3 As Single
            ' L3 is read even for two coils. _inductor then has upper bound 2, so inductor(3) is
            ' in range and simply unused.
            L1 = inductor(1) * _prefix
            L2 = inductor(2) * _prefix
            L3 = inductor(3) * _prefix
            If _noOfCoils = 2 Then

                Dim Delta, nomS22 As ComplexNumber
                Dim ONE As New ComplexNumber
                ONE.re = 1
                ONE.im = 0
                Omega = 2 * Math.PI * frequency

                ' Common denominator ((k²-1)ω²L1L2)/(2Z0) + 2Z0 + jω(L1+L2), with k =
                ' _couplingFactor(0) and Z0 = Frmmain.CharacteristicImpedance.
                Delta.re = ((_couplingFactor(0) ^ 2 - 1) * Omega ^ 2 * L1 * L2) / (2 * Frmmain.CharacteristicImpedance) + 2 * Frmmain.CharacteristicImpedance
                Delta.im = Omega * (L1 + L2)

                nomS22.re = 2 * Frmmain.CharacteristicImpedance
                nomS22.im = Omega * (L2)

                ' Transmission across coil 1 is (2Z0 + jωL2)/Delta, and the reflection is one
                ' minus it. At frequency 0, Delta = nomS22 = 2Z0, so S(0,3) = 1 and S(0,0) = 0.
                _Scattering(0, 3) = ComplexDiv(nomS22, Delta)
                _Scattering(3, 0) = _Scattering(0, 3)

                _Scattering(0, 0) = ComplexSub(ONE, _Scattering(0, 3))
                _Scattering(3, 3) = _Scattering(0, 0)

                ' Second coil reuses the real part 2Z0 with L1 in place of L2.
                nomS22.im = Omega * (L1)

                _Scattering(1, 2) = ComplexDiv(nomS22, Delta)
                _Scattering(2, 1) = _Scattering(1, 2)

                _Scattering(1, 1) = ComplexSub(ONE, _Scattering(1, 2))
                _Scattering(2, 2) = _Scattering(1, 1)

                ' Coupled term jωk√(L1L2)/Delta. With k = 0 it is zero and the coils act
                ' independently. Its negation fills the cross entries below.
                nomS22.im = Omega * _couplingFactor(0) * Math.Sqrt(L1 * L2)
                nomS22.re = 0


                _Scattering(0, 1) = ComplexDiv(nomS22, Delta)
                _Scattering(1, 0) = _Scattering(0, 1)

                _Scattering(2, 3) = _Scattering(0, 1)
                _Scattering(3, 2) = _Scattering(0, 1)

                nomS22.re = -_Scattering(0, 1).re
                nomS22.im = -_Scattering(0, 1).im

                _Scattering(0, 2) = nomS22
                _Scattering(1, 3) = nomS22
                _Scattering(2, 0) = nomS22
                _Scattering(3, 1) = nomS22


            ElseIf _noOfCoils = 3 Then
                ' With k1, k2, k3 = _couplingFactor(0..2), L1, L2 and L3 sit on node pairs (0,5),
                ' (3,4) and (1,2). j holds ω times the coupling determinant 1 - k1² - k2² - k3² +
                ' 2k1k2k3, so each admittance below is a cofactor over jω·det·L.
                Dim YY(5, 5), j, Delta, nomS22 As ComplexNumber
                j.re = 0
                j.im = 2 * Math.PI * frequency * (1 - _couplingFactor(0) ^ 2 - _couplingFactor(1) ^ 2 - _couplingFactor(2) ^ 2 + 2 * _couplingFactor(0) * _couplingFactor(1) * _couplingFactor(2))
                Delta.re = 1 - _couplingFactor(2) ^ 2
                Delta.im = 0
                nomS22.re = 0
                nomS22.im = L1 * j.im
                ' Self term of coil 1 is (1 - k3²)/(jω·det·L1). It enters with + on both of its
                ' nodes and - between them, so the node rows balance.
                YY(0, 0) = ComplexDiv(Delta, nomS22)
                YY(5, 5) = YY(0, 0)
                YY(0, 5).re = -YY(0, 0).re
                YY(0, 5).im = -YY(0, 0).im
                YY(5, 0) = YY(0, 5)

                Delta.re = 1 - _couplingFactor(0) ^ 2
                Delta.im = 0
                nomS22.re = 0
                nomS22.im = L3 * j.im
                YY(1, 1) = ComplexDiv(Delta, nomS22)
                YY(2, 2) = YY(1, 1)
                YY(1, 2).re = -YY(1, 1).re
                YY(1, 2).im = -YY(1, 1).im
                YY(2, 1) = YY(1, 2)

                Delta.re = 1 - _couplingFactor(1) ^ 2
                Delta.im = 0
                nomS22.re = 0
                nomS22.im = L2 * j.im
                YY(3, 3) = ComplexDiv(Delta, nomS22)
                YY(4, 4) = YY(3, 3)
                YY(3, 4).re = -YY(3, 3).re
                YY(3, 4).im = -YY(3, 3).im
                YY(4, 3) = YY(3, 4)

                ' Mutual terms use the cofactors k1k3 - k2 (coils 1 and 3), k2k3 - k1 (coils 1 and
                ' 2) and k1k2 - k3 (coils 2 and 3), each over jω·det·√(LaLb). Each is placed with
                ' opposite signs on the two ends of the partner coil.
                Delta.re = _couplingFactor(0) * _couplingFactor(2) - _couplingFactor(1)
                Delta.im = 0
                nomS22.re = 0
                nomS22.im = (Math.Sqrt(L1 * L3) * j.im)
                YY(0, 1) = ComplexDiv(Delta, nomS22)
                YY(1, 0) = YY(0, 1)
                YY(2, 5) = YY(0, 1)
                YY(5, 2) = YY(0, 1)

                YY(0, 2).re = -YY(0, 1).re
                YY(0, 2).im = -YY(0, 1).im
                YY(2, 0) = YY(0, 2)
                YY(1, 5) = YY(0, 2)
                YY(5, 1) = YY(0, 2)

                Delta.re = _couplingFactor(1) * _couplingFactor(2) - _couplingFactor(0)
                Delta.im = 0
                nomS22.re = 0
                nomS22.im = (Math.Sqrt(L1 * L2) * j.im)
                YY(0, 4) = ComplexDiv(Delta, nomS22)
                YY(4, 0) = YY(0, 4)
                YY(3, 5) = YY(0, 4)
                YY(5, 3) = YY(0, 4)

                YY(0, 3).re = -YY(0, 4).re
                YY(0, 3).im = -YY(0, 4).im
                YY(3, 0) = YY(0, 3)
                YY(4, 5) = YY(0, 3)
                YY(5, 4) = YY(0, 3)

                Delta.re = _couplingFactor(0) * _couplingFactor(1) - _couplingFactor(2)
                Delta.im = 0
                nomS22.re = 0
                nomS22.im = (Math.Sqrt(L2 * L3) * j.im)
                YY(1, 4) = ComplexDiv(Delta, nomS22)
                YY(4, 1) = YY(1, 4)
                YY(3, 2) = YY(1, 4)
                YY(2, 3) = YY(1, 4)

                YY(1, 3).re = -YY(1, 4).re
                YY(1, 3).im = -YY(1, 4).im
                YY(3, 1) = YY(1, 3)
                YY(4, 2) = YY(1, 3)
                YY(2, 4) = YY(1, 3)
                ' The whole matrix is replaced by the array returned from Frmmain.device, which is
                ' called with the upper bound 5 of YY.
                _Scattering = Frmmain.device.CalculateSparametersFromY(5, YY)

            End If
        Catch ex As Exception

        End Try


    End Sub
End Class
End Namespace

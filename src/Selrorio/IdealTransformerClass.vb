' Models an ideal transformer part as a scattering matrix sized by its number of coils, with two
' nodes per coil. The constructor sizes all per-node and per-coil arrays, and the 1-based indexed
' properties let other code set node numbers and turns and read matrix entries.
' CalculateSParameters fills the matrix from the turn ratios, so turns must be set before it runs.
' Clone gives the copy its own arrays, so a duplicated part can be renumbered without changing the
' source.
Imports PartLayout

Namespace Selrorio
<Serializable()> _
Public Class IdealTransformerClass
    Implements ICloneable
    ''' <summary>
    ''' These declared sizes are replaced in the constructor whenever the coil count is accepted.
    ''' </summary>
    Private _Scattering(3, 3) As ComplexNumber
    Private _nodes(3) As Integer
    Private _Snode(3) As Integer
    Private _matrixNode(3) As Integer
    Private _NoOfTurns(3) As Single
    Private _partNumber As Integer
    Private _partTypeNumber As Integer
    Private _noOfNodes As Integer
    Private _noOfCoils As Integer

    'save-finished
    Public Sub New(ByVal noOfCoils As Integer, ByRef errorString As String)
        errorString = ""

        ' Only 1 or 2 coils pass. On rejection the arrays keep their declared sizes and _noOfCoils
        ' stays 0, so CalculateSParameters later matches neither branch and writes nothing.
        If noOfCoils = 0 Or noOfCoils > 2 Then
            Select Case noOfCoils
                Case 0
                    'incorrect coils number
                    errorString = Sprache.ResourceManager.GetString("strMessageWrongNumbersofPorts")
                    ChartUtilities.ShowMessage(errorString)
                    Exit Sub
                Case Is > 2
                    'incorrect coils number
                    errorString = Sprache.ResourceManager.GetString("strMessageWrongNumbersofPorts")
                    ChartUtilities.ShowMessage(errorString)
                    Exit Sub
            End Select
        Else
            _noOfNodes = noOfCoils * 2

            _noOfCoils = noOfCoils
            ' ReDim takes upper bounds, so with 2 coils (4 nodes) the arrays run 0..4, while the
            ' 1-based accessors reach 0..3.
            ReDim _Scattering(_noOfNodes, _noOfNodes)
            ReDim _nodes(_noOfNodes)
            ReDim _Snode(_noOfNodes)
            ReDim _matrixNode(_noOfNodes)
            ' Sized by coils, not nodes: noOfTurns(1) is the first coil's turns and noOfTurns(2)
            ' the second's.
            ReDim _NoOfTurns(noOfCoils)
        End If
    End Sub

    ''' <summary>
    ''' Every indexed property here subtracts one, so callers pass 1-based numbers; passing 0 raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            Return _Scattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumber)
            _Scattering(a - 1, b - 1) = value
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

    Public ReadOnly Property type() As String
        Get
            Return Frmmain.IdealTransformerr
        End Get
    End Property

    Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return _matrixNode(n - 1)
        End Get
        Set(ByVal value As Integer)
            _matrixNode(n - 1) = value
        End Set
    End Property

    Default Public Property noOfTurns(ByVal a As Integer) As Single
        Get
            Return _NoOfTurns(a - 1)
        End Get
        Set(ByVal value As Single)
            _NoOfTurns(a - 1) = value
        End Set
    End Property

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
        Set(ByVal value As Integer)
            _noOfNodes = value
        End Set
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
        Set(ByVal value As Integer)
            _partNumber = value
        End Set
    End Property

    'save-finished
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' MemberwiseClone alone would leave both objects pointing at the same arrays, so each
        ' array is cloned after it.
        Dim M As IdealTransformerClass = CType(Me.MemberwiseClone(), IdealTransformerClass)
        M._Scattering = CType(_Scattering.Clone(), ComplexNumber(,))
        M._nodes = CType(_nodes.Clone(), Integer())
        M._Snode = CType(_Snode.Clone(), Integer())
        M._matrixNode = CType(_matrixNode.Clone(), Integer())
        M._NoOfTurns = CType(_NoOfTurns.Clone(), Single())
        Return M
    End Function

    Public Sub CalculateSParameters(ByVal frequency As Single)
        Dim alpha As ComplexNumber
        Dim N As ComplexNumber

        ' Any exception is swallowed, so the matrix can be left partly updated with no sign to the
        ' caller.
        Try
            If _noOfCoils = 2 Then
                'transformer consists of 2 coils
                If (noOfTurns(1) = 0) Then
                    N.re = 1 * 10 ^ 37
                Else
                    ' Example: turns 1 and 2 give N = 2.
                    N.re = (noOfTurns(2) / noOfTurns(1))
                End If
                N.im = 0


                'calculation of other pars
                _Scattering(0, 3).re = 1 / ((N.re ^ 2) + 1)
                _Scattering(0, 3).im = 0

                ' These copies must come before the next block, because S(0,1) is computed from
                ' S(1,1).
                _Scattering(1, 1) = _Scattering(0, 3)
                _Scattering(2, 2) = _Scattering(0, 3)
                _Scattering(3, 0) = _Scattering(0, 3)

                ' N/(N²+1); with N = 2 this is 0.4, and S(0,2) below becomes -0.4.
                _Scattering(0, 1).re = N.re * _Scattering(1, 1).re
                _Scattering(0, 1).im = 0
                _Scattering(1, 0) = _Scattering(0, 1)
                _Scattering(2, 3) = _Scattering(0, 1)
                _Scattering(3, 2) = _Scattering(0, 1)

                _Scattering(0, 2).re = -_Scattering(0, 1).re
                _Scattering(0, 2).im = 0
                _Scattering(1, 3) = _Scattering(0, 2)
                _Scattering(2, 0) = _Scattering(0, 2)
                _Scattering(3, 1) = _Scattering(0, 2)

                ' N²/(N²+1); with N = 2 this is 0.8, so S(0,0) + S(0,3) = 1.
                _Scattering(0, 0).re = N.re * _Scattering(0, 1).re
                _Scattering(0, 0).im = 0
                _Scattering(1, 2) = _Scattering(0, 0)
                _Scattering(2, 1) = _Scattering(0, 0)
                _Scattering(3, 3) = _Scattering(0, 0)

            ElseIf _noOfCoils = 3 Then
                ' transformer consists of 3 coils
                Dim N2 As ComplexNumber

                ' This branch writes up to index 5, so it needs six nodes; turns 2 and 3 are both
                ' taken relative to turn 1.
                If (noOfTurns(1) = 0) Then
                    N.re = 1 * 10 ^ 37
                    N2.re = 1 * 10 ^ 37
                Else
                    N.re = (noOfTurns(2) / noOfTurns(1))
                    N2.re = (noOfTurns(3) / noOfTurns(1))
                End If

                N.im = 0
                N2.im = 0
                Dim N2Tmp, one As New ComplexNumber

                one.re = 1
                one.im = 0

                'Pii
                alpha.re = 1 / (1 + N.re ^ 2 + N2.re ^ 2)
                alpha.im = 0
                N2Tmp = ComplexMult(N, N)
                ' N²·alpha; with the example this is 1/6, and its partner S(0,5) is 1 − 1/6 = 5/6.
                _Scattering(0, 0) = ComplexMult(N2Tmp, alpha)
                _Scattering(5, 5) = _Scattering(0, 0)
                ' Each paired diagonal and cross entry adds to one, so the later blocks may
                ' overwrite only off-pair entries.
                _Scattering(0, 5) = ComplexSub(one, _Scattering(0, 0))
                _Scattering(5, 0) = _Scattering(0, 5)

                'Pjj
                N2Tmp = ComplexMult(N2, N2)
                ' N2²·alpha; with the example this is 4/6, and S(3,4) is 2/6.
                _Scattering(3, 3) = ComplexMult(N2Tmp, alpha)
                _Scattering(4, 4) = _Scattering(3, 3)
                _Scattering(3, 4) = ComplexSub(one, _Scattering(3, 3))
                _Scattering(4, 3) = _Scattering(3, 4)

                'Pkk
                _Scattering(1, 1) = ComplexMult(one, alpha)
                _Scattering(2, 2) = _Scattering(1, 1)
                _Scattering(1, 2) = ComplexSub(one, _Scattering(1, 1))
                _Scattering(2, 1) = _Scattering(1, 2)

                'Pij
                N2Tmp = ComplexMult(N, alpha)
                _Scattering(0, 1) = N2Tmp
                _Scattering(1, 0) = N2Tmp
                _Scattering(2, 5) = N2Tmp
                _Scattering(5, 2) = N2Tmp

                N2Tmp.re = -N2Tmp.re
                N2Tmp.im = -N2Tmp.im
                _Scattering(0, 2) = N2Tmp
                _Scattering(2, 0) = N2Tmp
                _Scattering(1, 5) = N2Tmp
                _Scattering(5, 1) = N2Tmp

                'Pjk
                N2Tmp = ComplexMult(N2, alpha)
                _Scattering(1, 4) = N2Tmp
                _Scattering(4, 1) = N2Tmp
                _Scattering(2, 3) = N2Tmp
                _Scattering(3, 2) = N2Tmp

                N2Tmp.re = -N2Tmp.re
                N2Tmp.im = -N2Tmp.im
                _Scattering(1, 3) = N2Tmp
                _Scattering(3, 1) = N2Tmp
                _Scattering(2, 4) = N2Tmp
                _Scattering(4, 2) = N2Tmp

                'Pik
                N2Tmp = ComplexMult(N, alpha)
                N2Tmp = ComplexMult(N2Tmp, N2)
                _Scattering(0, 4) = N2Tmp
                _Scattering(4, 0) = N2Tmp
                _Scattering(3, 5) = N2Tmp
                _Scattering(5, 3) = N2Tmp

                N2Tmp.re = -N2Tmp.re
                N2Tmp.im = -N2Tmp.im
                _Scattering(0, 3) = N2Tmp
                _Scattering(3, 0) = N2Tmp
                _Scattering(4, 5) = N2Tmp
                _Scattering(5, 4) = N2Tmp
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace

' Models a one-port closed-circuit part as a matrix element, with 1-based accessors for nodes,
' matrix nodes, snodes and scattering over arrays that the constructor sizes to one entry each.
' CalculateSParameters writes -1 + j0 into the single coefficient whatever the frequency. Until it
' has been called, scattering(1, 1) returns the array's default element rather than that value.
Namespace Selrorio
Public Class ClosedClass
    Dim _scattering(,) As ComplexNumber
    Dim _nodes() As Integer
    Dim _matrixNodes() As Integer
    Dim _partNumber As Integer
    Dim _snode() As Integer
    Dim _partTypeNumber As Integer

    ''' <summary>
    ''' Each array gets exactly one slot to match noOfNodes, so the 1-based accessors accept only
    ''' index 1 and any other index throws IndexOutOfRangeException.
    ''' </summary>
    Public Sub New()
        ReDim _scattering(0, 0)
        ReDim _nodes(0)
        ReDim _matrixNodes(0)
        ReDim _snode(0)
    End Sub
    Public Property partTypeNumber() As Integer
        Get
            Return _partTypeNumber
        End Get
        Set(ByVal value As Integer)
            _partTypeNumber = value
        End Set
    End Property

    Default Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return _matrixNodes(n - 1)
        End Get
        Set(ByVal value As Integer)
            _matrixNodes(n - 1) = value
        End Set
    End Property
    Public ReadOnly Property TypeName() As String
        Get
            Return "Closed Circuit"
        End Get
    End Property

    Property Snode(ByVal n As Integer) As Integer
        Get
            Return _snode(n - 1)
        End Get
        Set(ByVal value As Integer)
            _snode(n - 1) = value
        End Set
    End Property
    ReadOnly Property noOfNodes() As Integer
        Get
            Return 1 'number of gammaOut and gammaIn
        End Get
    End Property
    Property partNumber() As Integer
        Get
            Return _partNumber
        End Get
        Set(ByVal value As Integer)
            _partNumber = value
        End Set
    End Property

    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            Return _scattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumber)
            _scattering(a - 1, b - 1) = value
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

    ''' <summary>
    ''' frequency is passed by reference but is neither read nor changed, so the result is the same
    ''' at every frequency.
    ''' </summary>
    Sub CalculateSParameters(ByRef frequency As Single)

        '   calculate the S-Parameters

        _scattering(0, 0).re = -1
        _scattering(0, 0).im = 0

    End Sub

End Class
End Namespace

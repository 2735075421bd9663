' Models a closed-circuit part that holds layout coordinates, identifiers and a value for the
' caller, and reports a fixed scattering value. Every read of the default indexer resets the
' stored coefficient to -1 + j0 and returns it, so the part always reflects with unit magnitude
' and 180 degree phase. The other properties only store and return what the caller sets.
Namespace Selrorio
Public Class ClosedCircuit
    Dim _value As Single
    Dim _partNumber As Integer
    Dim _partTypeNumber As Integer
    Dim _scattering As ComplexNumber
    Dim _xPos As Single
    Dim _yPos As Single
    ''' <summary>
    ''' Node is exposed as Integer but kept in this Single field, so each set converts the value to
    ''' Single and each get converts it back to Integer.
    ''' </summary>
    Dim _node As Single
    Dim _bottomPos As Single
    Dim _rightPos As Single


    ''' <summary>
    ''' Argument a is never read, so any index, including 0 or a negative value, returns the same -1
    ''' + j0.
    ''' </summary>
    Default Public ReadOnly Property scattering(ByVal a As Long) As ComplexNumber
        Get
            _scattering.re = -1
            _scattering.im = 0
            Return _scattering
        End Get
    End Property
    Public Property Node() As Integer
        Get
            Node = _node
        End Get
        Set(ByVal value As Integer)
            _node = value
        End Set
    End Property
    Public Property yPos() As Single
        Get
            yPos = _yPos
        End Get
        Set(ByVal value As Single)
            _yPos = value
        End Set
    End Property
    Public Property xPos() As Single
        Get
            xPos = _xPos
        End Get
        Set(ByVal value As Single)
            _xPos = value
        End Set
    End Property
    Public Property rightPos() As Single
        Get
            rightPos = _rightPos
        End Get
        Set(ByVal value As Single)
            _rightPos = value
        End Set
    End Property
    Public Property bottomPos() As Single
        Get
            bottomPos = _bottomPos
        End Get
        Set(ByVal value As Single)
            _bottomPos = value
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

    Public ReadOnly Property TypeName() As String
        Get
            Return ("Closed Circuit")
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
    Public Property value() As Single
        Get
            value = _value
        End Get
        Set(ByVal Value As Single)
            _value = Value
        End Set
    End Property
End Class
End Namespace

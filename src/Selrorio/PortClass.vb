' Holds one port's settings: its impedance, an existence flag, a part type, a port number and a
' part number. It also has one-based indexed node accessors backed by single-element arrays.
Imports System

Namespace Selrorio
Public Class PortClass

    ''' <summary>
    ''' Each array has upper bound 0, so it holds one element. The indexers subtract 1, so only
    ''' index 1 is valid and any other index throws IndexOutOfRangeException.
    ''' </summary>
    Dim _nodes(0) As Integer
    Dim _linkedNodes(0) As Integer
    Dim _Snode(0) As Integer
    Dim _portNumber As Integer
    Dim _portExistsFlag As Boolean
    Dim _partTypeNumber As Integer
    Dim _impedance As Single

    Property impedance() As Single
        Get
            Return Me._impedance
        End Get
        Set(ByVal value As Single)
            Me._impedance = value
        End Set
    End Property

    Property portExistsFlag() As Boolean
        Get
            Return Me._portExistsFlag
        End Get
        Set(ByVal value As Boolean)
            Me._portExistsFlag = value
        End Set
    End Property

    Property partTypeNumber() As Integer
        Get
            Return Me._partTypeNumber
        End Get
        Set(ByVal value As Integer)
            Me._partTypeNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so this property is Object. Values are converted to Integer when
    ''' stored, which throws InvalidCastException for non-numeric input.
    ''' </summary>
    Property portNumber()
        Get
            Return Me._portNumber
        End Get
        Set(ByVal value)
            Me._portNumber = value
        End Set
    End Property

    Public ReadOnly Property type() As String
        Get
            Return "Port"
        End Get
    End Property

    Property nodes(ByVal n As Integer) As Integer
        Get
            Return Me._nodes(n - 1)
        End Get
        Set(ByVal value As Integer)
            Me._nodes(n - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' Because this is the Default property, port(1) reads Snode rather than nodes.
    ''' </summary>
    Default Property Snode(ByVal n As Integer) As Integer
        Get
            Return Me._Snode(n - 1)
        End Get
        Set(ByVal value As Integer)
            Me._Snode(n - 1) = value
        End Set
    End Property


    ''' <summary>
    ''' Fixed at 1 to match the single-element node arrays.
    ''' </summary>
    Public ReadOnly Property noOfNodes() As Integer
        Get
            Return 1
        End Get
    End Property

    Property partNumber() As Integer
        Get
            Return Me._partNumber
        End Get
        Set(ByVal value As Integer)
            Me._partNumber = value
        End Set
    End Property

    Dim _partNumber As Integer

End Class
End Namespace

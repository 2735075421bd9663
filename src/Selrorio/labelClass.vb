' Models a one-port terminating part with a single node and type "none". Its 1x1 scattering matrix
' is set by CalculateSParameters. Every indexer is 1-based over a one-element array, so 1 is the
' only valid index.
Imports Selrorio
Namespace Selrorio
Public Class LabelClass

    Private mNodes(0) As Integer
    Private mMatrixNodes(0) As Integer
    Private mpartNumber As Integer
    Private mSnode(0) As Integer
    Private mportNumber As Integer
    Private mpartTypeNumber As Integer
    Private mportExistsFlag As Boolean
    Private mscattering(0, 0) As ComplexNumber
    ''' <summary>
    ''' This is the default property, so label(1,1) reads S11; any other index falls outside the 1x1
    ''' array.
    ''' </summary>
    Default Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            Return mscattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumber)
            mscattering(a - 1, b - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' The frequency is not used: S11 is −1 + j0 at every frequency, which is full reflection with
    ''' inverted phase.
    ''' </summary>
    Sub CalculateSParameters(ByRef frequency As Single)
        mscattering(0, 0).re = -1
        mscattering(0, 0).im = 0

    End Sub
    Property portExistsFlag() As Boolean

        Get
            Return mportExistsFlag
        End Get

        Set(ByVal value As Boolean)
            mportExistsFlag = value
        End Set
    End Property
    Property partTypeNumber() As Integer
        Get
            Return mpartTypeNumber
        End Get
        Set(ByVal value As Integer)
            mpartTypeNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Declared without a type, so it is an Object; values are converted to Integer when stored.
    ''' </summary>
    Property portNumber()
        Get
            Return mportNumber
        End Get

        Set(ByVal value)
            mportNumber = value
        End Set
    End Property
    Public ReadOnly Property type() As String
        Get
            Return "none"
        End Get

    End Property

    Public Property Snode(ByVal n As Integer) As Integer
        Get
            Return mSnode(n - 1)
        End Get

        Set(ByVal value As Integer)
            mSnode(n - 1) = value
        End Set
    End Property


    ''' <summary>
    ''' The count of 1 matches the one-element node arrays.
    ''' </summary>
    Public ReadOnly Property noOfNodes() As Integer
        Get
            Return 1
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

    Public Property nodes(ByVal n As Integer) As Integer
        Get
            Return mNodes(n - 1)
        End Get

        Set(ByVal value As Integer)
            mNodes(n - 1) = value
        End Set
    End Property

End Class
End Namespace

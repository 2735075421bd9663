' Stores the data for one measurement port: a peak value, a port number, a part type number, a
' node and its layout position and extent. Each property only reads or writes its backing field,
' apart from type, which returns a shared label from Frmmain.
Namespace Selrorio
Public Class MeasurmentPort
    Private Vpeak As Single

    ''' <summary>
    ''' Reads and writes the peak value kept in Vpeak.
    ''' </summary>
    Public Property value() As Single
        Get
            Return Vpeak
        End Get
        Set(ByVal Value As Single)
            Vpeak = Value
        End Set
    End Property
    Private PortNumber As Integer
    ''' <summary>
    ''' Backed by PortNumber, so the part number of a port is its port number.
    ''' </summary>
    Public Property partNumber() As Integer
        Get
            Return PortNumber
        End Get
        Set(ByVal Value As Integer)
            PortNumber = Value
        End Set
    End Property
    Private PartTypeNumberTemp As Integer
    Public Property partTypeNumber() As Integer
        Get
            Return PartTypeNumberTemp
        End Get
        Set(ByVal Value As Integer)
            PartTypeNumberTemp = Value
        End Set
    End Property
    ''' <summary>
    ''' Has no backing field; every instance returns the same Frmmain.Portt text.
    ''' </summary>
    Public ReadOnly Property type() As String
        Get
            Return Frmmain.Portt
        End Get
    End Property
    Private xPosTemp As Single
    Public Property xPos() As Single
        Get
            Return xPosTemp
        End Get
        Set(ByVal Value As Single)
            xPosTemp = Value
        End Set
    End Property
    Private yPosTemp As Single
    Public Property yPos() As Single
        Get
            Return yPosTemp
        End Get
        Set(ByVal Value As Single)
            yPosTemp = Value
        End Set
    End Property
    ''' <summary>
    ''' Declared Single, but node exposes it as Integer, so the getter converts the stored value
    ''' back to Integer.
    ''' </summary>
    Private NodeNumber As Single
    Property node() As Integer
        Get
            Return NodeNumber
        End Get
        Set(ByVal Value As Integer)
            NodeNumber = Value
        End Set
    End Property

    Private rPos As Single
    Public Property rightPos() As Single
        Get
            Return rPos
        End Get
        Set(ByVal Value As Single)
            rPos = Value
        End Set
    End Property
    Private bPos As Single
    Public Property bottomPos() As Single
        Get
            Return bPos
        End Get
        Set(ByVal Value As Single)
            bPos = Value
        End Set
    End Property
End Class
End Namespace

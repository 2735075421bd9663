' Models a part with a single node: it stores a part number, a part type number and one-slot node
' tables, and reports a fixed scattering value. The scattering getter writes into the shared field
' zrez before returning it, and CalculateSParameters also sets that same field.
Namespace Selrorio
Public Class OpenClass

    Dim zrez As ComplexNumbersModule.ComplexNumber
    ''' <summary>
    ''' Holds one entry. The 1-based indexers subtract one, so only index 1 fits, and any other
    ''' index raises an out-of-range error.
    ''' </summary>
    Dim matrixNodes_(0) As Integer
    Dim m_partTypeNumber As Integer
    Dim m_p As Integer
    Dim snode_(0) As Integer
    Dim nodes_(0) As Integer

    Public Property partTypeNumber As Integer
        Get
            partTypeNumber = m_partTypeNumber
        End Get
        Set(ByVal value As Integer)
            m_partTypeNumber = value
        End Set
    End Property

    Default Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            matrixNodes = matrixNodes_(n - 1)
        End Get
        Set(ByVal value As Integer)
            matrixNodes_(n - 1) = value
        End Set
    End Property

    Public ReadOnly Property type As String
        Get
            type = PartLayout.ResourceStrings.GetString(1562)
        End Get
    End Property

    Public Property Snode(ByVal n As Integer) As Integer
        Get
            Snode = snode_(n - 1)
        End Get
        Set(ByVal value As Integer)
            snode_(n - 1) = value
        End Set
    End Property

    Public ReadOnly Property noOfNodes As Integer
        Get
            noOfNodes = 1
        End Get
    End Property

    Public Property partNumber As Integer
        Get
            partNumber = m_p
        End Get
        Set(ByVal value As Integer)
            m_p = value
        End Set
    End Property

    Public Property nodes(ByVal n As Integer) As Integer
        Get
            nodes = nodes_(n - 1)
        End Get
        Set(ByVal value As Integer)
            nodes_(n - 1) = value
        End Set
    End Property

    Public ReadOnly Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber

        Get
            ' Only the (1,1) entry gives 1+0i. For example, (1,2) or (2,1) gives -1-1i.
            If a = 1 And b = 1 Then
                zrez.re = 1
                zrez.im = 0
                scattering = zrez
            Else
                zrez.re = -1
                zrez.im = -1
                scattering = zrez
            End If

        End Get
    End Property

    ''' <summary>
    ''' Sets zrez to 1+0i without reading frequency. The scattering getter overwrites zrez on every
    ''' read.
    ''' </summary>
    Public Sub CalculateSParameters(ByRef frequency As Single)
        zrez.re = 1
        zrez.im = 0
    End Sub

End Class
End Namespace

' Holds one inductor's placement: a real value, an orientation flag, start/end index bounds and a
' layer.
Namespace Selrorio

Public Class InductorPosition
    'Real parameters
    Public IsPrime As Single
    Public orientationVertical As Boolean

    'Locations in index domain
    Public viStart As Integer
    Public viEnd As Integer
    Public vjStart As Integer
    Public vjEnd As Integer
    Public layer As Integer
End Class

End Namespace

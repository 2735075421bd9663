' Holds the data objects of one placed part and copies them deeply. Clone writes the whole object
' graph to a memory stream with BinaryFormatter and reads it back, so every field type must be
' serializable.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Namespace Selrorio
<System.Serializable()> _
Public Class partObjectClass

    Implements ICloneable

    Public part As New partClass
    Public radialStub As New RadialStubClass
    Public vias As New ViasClass
    Public multipleDevice As New MultipleDeviceClass
    Public copperPour As New CopperPourClass
    Public offsetCopperPour As New CopperPourClass
    ''' <summary>
    ''' The font the part classes draw their text in.
    ''' </summary>
    Public Shared partFontName As String = "Verdana"


    Public Function Clone() As Object Implements System.ICloneable.Clone


        Dim stream As New MemoryStream()
        Dim formatter As New BinaryFormatter()

        formatter.Serialize(stream, Me)
        ' The stream must be rewound, because Deserialize reads from the current position.
        Dim position As Long = stream.Seek(0, SeekOrigin.Begin)
        Return formatter.Deserialize(stream)


    End Function

End Class

End Namespace

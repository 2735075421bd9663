' Stores a device group's footprint settings and its part, pad and device lists, and deep-copies
' the whole object graph by binary-serializing it into a memory stream and reading it back.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Namespace Selrorio
<Serializable()> Public Class MultipleDeviceClass
    Implements ICloneable

    Public drawFootPrintFlag As Boolean
    Public footPrintLink As Integer
    Public deviceNumber As Integer
    Public partArray As New ArrayList
    Public padArray As New PadArrayListClass
    Public deviceArray As New ArrayList

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim stream As MemoryStream = New MemoryStream
        Dim formatter As BinaryFormatter = New BinaryFormatter
        formatter.Serialize(stream, Me)
        ' Rewind to the start, otherwise Deserialize would read from the end of what was just
        ' written.
        stream.Seek(0, SeekOrigin.Begin)
        Return formatter.Deserialize(stream)
    End Function
End Class
End Namespace

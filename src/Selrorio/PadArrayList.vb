' Defines serializable layout data: a named list of pads, a single pad, and a part that carries
' geometry, electrical values and drawing attributes. PadArrayListClass and PadClass clone
' themselves by binary-serializing into memory and deserializing again. That gives a deep copy of
' serialized fields, while NonSerialized fields come back as Nothing because deserialization runs
' no constructors or field initializers. partClass instead uses MemberwiseClone and relies on
' PartFill to restore its pens, font and empty strings. Option Compare Text makes string
' comparisons in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Runtime.InteropServices

Namespace Selrorio
''' <summary>
''' Holds a pad list with its origin, device data and counts, and implements IDisposable only to
''' release the handle field.
''' </summary>
<Serializable()> _
Public Class PadArrayListClass
    Implements IDisposable
    Implements ICloneable

    ''' <summary>
    ''' This guard makes repeated Dispose calls harmless. It is serialized, so a clone of a disposed
    ''' instance is also marked disposed.
    ''' </summary>
    Private disposed As Boolean = False

    ''' <summary>
    ''' The handle wraps IntPtr.Zero and owns it. Because it is NonSerialized, it is Nothing in any
    ''' clone, which is why Dispose checks it for Nothing.
    ''' </summary>
    <NonSerialized()> Private handle As SafeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(IntPtr.Zero, True)

    Public name As String = ""
    Public directory As Integer
    ''' <summary>
    ''' This is an untyped ArrayList, so every element must be serializable, or Clone throws a
    ''' SerializationException when it serializes the whole object graph.
    ''' </summary>
    Public padArrayList As New ArrayList
    Public origin As PointF
    Public device As String = ""
    Public deviceNumber As Integer
    Public numberOfPorts As Integer
    Public errorString As String = ""
    Public numberOfNodes As Integer
    Public centerPointString As PointF

    ''' <summary>
    ''' The whole object graph, including padArrayList and its elements, is copied, so changes to
    ''' the clone's list do not touch the original.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim s As New MemoryStream()
        Dim f As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        f.Serialize(s, Me)
        ' Serialize leaves the stream positioned at its end, so without rewinding, Deserialize
        ' would find no data.
        s.Seek(0, SeekOrigin.Begin)
        Dim newObject As Object = f.Deserialize(s)
        Return newObject
    End Function

    ''' <summary>
    ''' This delegates to Dispose(True) and then suppresses finalization of this instance.
    ''' </summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' When disposing is True the handle is released. The flag is set in either case, so a second
    ''' call does nothing.
    ''' </summary>
    Public Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposed Then

            If disposing Then

                If Me.handle IsNot Nothing Then Me.handle.Dispose()
            End If

            Me.disposed = True
        End If

    End Sub

End Class

''' <summary>
''' Holds one pad's geometry, node and port numbers, aperture indices and layer.
''' </summary>
<Serializable()> _
Public Class PadClass
    Implements ICloneable

#Region "Declarations and initialisations"
    Public nodeConnectedToPort As Integer
    Public crossPosition As Frmmain.CrossPostionEnum
    Public rectangle As RectangleF
    Public rectangleOffset As PointF
    Public drawtype As Frmmain.DrawTypeEnum
    Public selectedPadFlag As Boolean
    Public nodeNumber As Integer
    Public portName As String = ""
    Public portNamePos As PointF
    Public portNamePosOffset As PointF
    Public name As String = ""
    Public connectionPoint As PointF
    Public connectionPointOffset As PointF
    Public orientationVertical As Boolean
    Public upDownLeftRight As Boolean
    Public appertureCopperPour As Integer
    Public apperture As Integer
    Public node As Integer
    Public deviceNumber As Integer
    Public rotation As Integer
    Public offsetNodePositionFlag As Boolean
    Public portNumber As Integer
    ''' <summary>
    ''' Pens are not serialized, so nodeColour is Nothing in every object produced by Clone.
    ''' </summary>
    <NonSerialized()> _
    Public nodeColour As Pen
    Public portIndex As Integer
    Public layerNumber As Integer
    Public value As Single
    Public padCollisionDoneFlag As Boolean
#End Region

#Region "CLONE FUNCTION"
    ''' <summary>
    ''' Uses the same serialize-and-deserialize deep copy as PadArrayListClass.Clone, so nodeColour
    ''' is lost in the copy.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim s As New MemoryStream()
        Dim f As New Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        f.Serialize(s, Me)
        ' The return value of Seek is only stored. The rewind matters because it lets Deserialize
        ' read from the start of the stream.
        Dim dummy As Long = s.Seek(0, SeekOrigin.Begin)
        Dim newObject As Object = f.Deserialize(s)
        Return newObject
    End Function

#End Region

End Class

''' <summary>
''' Describes one placed part: its nodes, points, transmission-line values such as Zo and Ereff,
''' footprint and aperture data, and drawing attributes.
''' </summary>
<Serializable()>
Public Class partClass
    Implements ICloneable


#Region "             DECLARATIONS AND INITIALISATIONS"

    Public topCopperPourFlag As Boolean
    Public bottomCopperPourFlag As Boolean
    Public renumberFlag As Boolean
    Public partPosition As String = ""
    Public cornerFlag As Boolean
    Public collisionFlag As Boolean
    Public clipBoardCircuitWidth As Single
    Public clipBoardCircuitHeight As Single
    Public clipBoardFlag As Boolean
    Public oldPartNumber As Integer
    Public pastePartFlag As Boolean
    Public saveAsDeviceFlag As Boolean
    Public usedFlag As Boolean
    Public subNumberOfPorts As Integer
    Public subCircuitFlag As Boolean
    ''' <summary>
    ''' VB array bounds are upper indices, so nodeConnectedToPort and portNumber each have 5
    ''' elements (0 to 4), and couplingFactor has 3 elements.
    ''' </summary>
    Public nodeConnectedToPort(4) As Integer
    Public shuntArmReduction1 As Single
    Public shuntArmReduction2 As Single
    Public stepChangeReduction As Single
    Public openEndLengthReduction As Single
    Public drawFootPrintFlag As Boolean
    Public footPrintLink As Integer
    Public deviceNumber As Integer
    Public prefixLetter As String = ""
    Public diagonalOrTaperFlag As Boolean
    Public arrayListPosition As Integer
    Public partNumber As Integer
    Public partType As String = ""
    Public partTypeNumber As Integer
    Public numberOfPorts As Integer
    Public inOutPort As Boolean
    Public portNumber(4) As Integer
    Public rotation As Integer
    Public pasteFlag As Boolean
    Public point1 As PointF
    Public point2 As PointF
    Public point3 As PointF
    Public point4 As PointF
    Public node1 As Integer
    Public node2 As Integer
    Public node3 As Integer
    Public node4 As Integer
    Public node5 As Integer
    Public saveNode1 As Integer
    Public saveNode2 As Integer
    Public saveNode3 As Integer
    Public saveNode4 As Integer
    Public saveNode5 As Integer
    Public copperPourNode1Flag As Boolean
    Public copperPourNode2Flag As Boolean
    Public copperPourNode3Flag As Boolean
    Public copperPourNode4Flag As Boolean
    Public junctionConnections As Integer
    Public junctionHeight As Single
    Public discontinuityModelFlag As Boolean
    Public selectedpart As Boolean
    ''' <summary>
    ''' These defaults apply only on normal construction. The pens, brushes and font are all Nothing
    ''' after binary deserialization until PartFill or an assignment sets them.
    ''' </summary>
    <NonSerialized()>
    Public nodeColour1 As Pen = Frmmain.connectingCrossesInactive
    <NonSerialized()>
    Public nodeColour2 As Pen = Frmmain.connectingCrossesInactive
    <NonSerialized()>
    Public nodeColour3 As Pen = Frmmain.connectingCrossesInactive
    <NonSerialized()>
    Public nodeColour4 As Pen = Frmmain.connectingCrossesInactive
    Public fdtdRectf As RectangleF
    Public positionX As Single
    Public positionY As Single
    Public offsetPosition As PointF
    Public positionBottomRight As PointF
    Public width As Single
    Public length As Single
    Public length2 As Single
    Public theta As Single
    Public separation As Single
    Public coupling As Single
    Public Ereff As Single
    Public EreffEven As Single
    Public EreffOdd As Single
    Public zoe As Single
    Public zoo As Single
    Public Zo As Single
    Public Value As Single ' Value can be capacitnace/resistance or inductance depending on the device/component drawn
    Public valueImaginary As Single
    Public RCL As String = ""
    Public designFrequency As Single
    Public fileName As String = ""
    Public locationOfFile As String = ""
    Public prefix As Single
    ''' <summary>
    ''' footPrint has no initializer, so it is only non-Nothing because New or PartFill assigns it.
    ''' </summary>
    Public footPrint As String
    Public footPrintSelectedIndex As Integer
    Public footPrintDeviceNumber As Integer
    Public footPrintFlag As Boolean
    Public orientationVertical As Boolean
    Public vertical As Boolean
    Public horizontal As Boolean
    Public appertureVertical As Integer
    Public appertureHorizontal As Integer
    Public appertureHole As Integer
    Public printGraphic As Boolean
    Public nodePosition1 As PointF
    Public nodePosition2 As PointF
    Public nodePosition3 As PointF
    Public nodePosition4 As PointF
    Public offsetNodePosition1 As PointF
    Public offsetNodePosition2 As PointF
    Public offsetNodePosition3 As PointF
    Public offsetNodePosition4 As PointF
    Public offsetNodePositionFlag1 As Boolean
    Public offsetNodePositionFlag2 As Boolean
    Public offsetNodePositionFlag3 As Boolean
    Public offsetNodePositionFlag4 As Boolean
    Public drawPosition1 As RectangleF
    Public drawPosition2 As RectangleF
    Public drawNodePosition1 As PointF
    Public drawNodePosition2 As PointF
    Public drawNodePosition3 As PointF
    Public drawNodePosition4 As PointF
    Public drawImageFlag As Boolean
    ''' <summary>
    ''' The Bitmap is serialized with the part, unlike the pens, brushes and font.
    ''' </summary>
    Public drawImage As Bitmap
    <NonSerialized()> Public drawColour As Pen = Frmmain.copperPen
    Public drawFillFlag As Boolean
    <NonSerialized()> Public drawStringBrush As Brush = Brushes.Black
    Public drawStringPosition1 As PointF
    Public drawStringPosition2 As PointF
    Public drawString As String = ""
    <NonSerialized()> Public drawStringColour As Brush = Brushes.Black
    <NonSerialized()> Public drawStringFont As Font = New Font(PartLayout.ResourceStrings.GetString(14881), 8, FontStyle.Bold)
    Public drawDescripitonStringOffsetPosHorizontal As RectangleF
    Public drawDescripitonStringOffsetPosVertical As RectangleF
    Public drawDescriptionString As String = ""
    Public OpenCircuitEndReductionFlag As Boolean
    Public StepChangeEndReductionFlag As Boolean
    Public ShuntArmTeeJunctionReduction1Flag As Boolean
    Public ShuntArmTeeJunctionReduction2Flag As Boolean
    Public copperPourViasFlag As Boolean
    Public portIndex As Integer
    Public descriptionString As String = ""
    Public layerNumber As Integer
    Public couplingFactor(2) As Single

    ''' <summary>
    ''' The constructor sets every string it touches to empty, so a newly built part never holds
    ''' Nothing in these strings.
    ''' </summary>
    Public Sub New()
        nodeColour1 = Frmmain.connectingCrossesInactive
        nodeColour2 = Frmmain.connectingCrossesInactive
        nodeColour3 = Frmmain.connectingCrossesInactive
        nodeColour4 = Frmmain.connectingCrossesInactive
        drawColour = Frmmain.copperPen
        drawStringFont = New Font(PartLayout.ResourceStrings.GetString(14881), 8, FontStyle.Bold)
        drawDescriptionString = ""
        drawString = ""
        footPrint = ""
        fileName = ""
        locationOfFile = ""
        RCL = ""
    End Sub

    ''' <summary>
    ''' MemberwiseClone is shallow. The arrays nodeConnectedToPort, portNumber and couplingFactor,
    ''' the Bitmap, the pens and the font are shared with the original, so writing portNumber(0) on
    ''' the copy also changes the original. Unlike the serialization clones, the pens and font are
    ''' kept rather than reset to Nothing.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim example As New partClass()
        Return Me.MemberwiseClone()
    End Function
#End Region

#Region "PARTFILL"

    ''' <summary>
    ''' Restores the runtime-only members after loading. When clearFlag is True, all four node pens
    ''' are reset to the inactive pen. When it is False, only pens that are Nothing get the inactive
    ''' pen, so existing highlights are kept. clearFlag is passed ByRef but is never assigned here.
    ''' </summary>
    Public Sub PartFill(ByRef clearFlag As Boolean)

        If clearFlag = True Then
            nodeColour1 = Frmmain.connectingCrossesInactive
            nodeColour2 = Frmmain.connectingCrossesInactive
            nodeColour3 = Frmmain.connectingCrossesInactive
            nodeColour4 = Frmmain.connectingCrossesInactive
        Else
            If nodeColour1 Is Nothing Then nodeColour1 = Frmmain.connectingCrossesInactive
            If nodeColour2 Is Nothing Then nodeColour2 = Frmmain.connectingCrossesInactive
            If nodeColour3 Is Nothing Then nodeColour3 = Frmmain.connectingCrossesInactive
            If nodeColour4 Is Nothing Then nodeColour4 = Frmmain.connectingCrossesInactive
        End If

        ' drawColour and drawStringFont are always replaced, whatever values they held before.
        drawColour = Frmmain.copperPen
        drawStringFont = New Font(PartLayout.ResourceStrings.GetString(14881), 8, FontStyle.Bold)
        ' In VB, comparing a String with Nothing treats Nothing as empty, so a Nothing drawString
        ' becomes "" and an existing "" stays "". Any non-empty value is left unchanged.
        If drawDescriptionString = Nothing Then drawDescriptionString = ""
        If drawString = Nothing Then drawString = ""
        If footPrint = Nothing Then footPrint = ""
        If fileName = Nothing Then fileName = ""
        If locationOfFile = Nothing Then locationOfFile = ""
        If RCL = Nothing Then RCL = ""

    End Sub

#End Region

#Region "RotateDiagonalMicrostripline"

    ''' <summary>
    ''' Each of the four corner points and the first two node positions is passed through
    ''' RotatePointNinety. nodePosition3, nodePosition4, the offset positions and the draw positions
    ''' are not changed.
    ''' </summary>
    Public Sub RotateDiagonalMicrostripline()
        point1 = PartLayout.BoardOperations.RotatePointNinety(point1)
        point2 = PartLayout.BoardOperations.RotatePointNinety(point2)
        point3 = PartLayout.BoardOperations.RotatePointNinety(point3)
        point4 = PartLayout.BoardOperations.RotatePointNinety(point4)
        nodePosition1 = PartLayout.BoardOperations.RotatePointNinety(nodePosition1)
        nodePosition2 = PartLayout.BoardOperations.RotatePointNinety(nodePosition2)
    End Sub

#End Region

End Class
End Namespace

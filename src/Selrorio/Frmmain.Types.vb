' Declares the plain data types and enums, nested in the main form, that carry layout, simulation
' and result data between the form's other code. Layout shapes are held in DrawObject and
' portPosition. Connectivity is held in nodeData records inside a collisionDataClass array, and
' results in the S-parameter structures, whose fields cover at most a 4-by-4 matrix. Enums without
' explicit values number their members from zero in declaration order, so the first member is also
' the value of any unset field of that type. Structures copy by value, but their Pen, Brush,
' Bitmap and array fields still refer to the same objects after a copy.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Deployment.Application
Imports System.Threading.Thread
Imports System.Security.AccessControl

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

#Region "types"

    ''' <summary>
    ''' Integer bounds on the three grid axes i, j and k, plus a depth; nothing here checks that a
    ''' start lies below its end.
    ''' </summary>
    Public Structure Antenna_Paramaeters
        Dim Start_i As Integer
        Dim End_i As Integer
        Dim Start_j As Integer
        Dim End_j As Integer
        Dim Start_k As Integer
        Dim End_k As Integer
        Dim Depth As Integer
    End Structure
    ''' <summary>
    ''' A centre point as three Single coordinates, kept apart from the integer bounds of
    ''' Antenna_Paramaeters.
    ''' </summary>
    Public Structure FdtdAntennaCenterData
        Dim x As Single
        Dim y As Single
        Dim z As Single
    End Structure
    ''' <summary>
    ''' Four Single loss and line values grouped into one value so they can be passed together.
    ''' </summary>
    Public Structure lossesStructure
        Dim ConductorAttenuation As Single
        Dim DielectricAttenuation As Single
        Dim ForwardImpedance As Single
        Dim ereff As Single
    End Structure
    ''' <summary>
    ''' Implicit values run from Ex = 0 to Hz = 5, with the electric components before the magnetic
    ''' ones.
    ''' </summary>
    Enum viewFieldEnum
        Ex
        Ey
        Ez
        Hx
        Hy
        Hz
    End Enum
    ''' <summary>
    ''' circle is 0, so an unset DrawTypeEnum field means circle.
    ''' </summary>
    Enum DrawTypeEnum
        circle
        rectangle
        square
    End Enum
    ''' <summary>
    ''' The node of a part (1 to 4) that nodeData.currentpartNode names.
    ''' </summary>
    Enum partNode
        ''' <summary>
        ''' No member has the value 0, so a default-initialised partNode or Integer node field
        ''' matches none of the four nodes.
        ''' </summary>
        one = 1
        two = 2
        three = 3
        four = 4
    End Enum
    ''' <summary>
    ''' SaveSubcircuit marks a connected node of a part inside a device-saved subcircuit with -2.
    ''' </summary>
    Enum nodeNumberEnum
        ''' <summary>
        ''' The value is negative, so it stays apart from any zero or positive node number.
        ''' </summary>
        subcircuitSymbol = -2
    End Enum
    ''' <summary>
    ''' The cursor mode in which the part on the cursor follows the mouse over the board.
    ''' </summary>
    Public Enum CursorModeEnum
        ''' <summary>
        ''' Takes its value from cursorType, so Board is 0, equal to modeCursor and to
        ''' cursorEnum.On; if cursorType.CursorOn changed, Board and modeCursor would follow it but
        ''' the literal cursorEnum.On would not.
        ''' </summary>
        Board = cursorType.CursorOn
    End Enum
    ''' <summary>
    ''' While cursorMode has this value the node positions of the part on the cursor are recorded.
    ''' </summary>
    Public Const modeCursor As cursorType = cursorType.CursorOn
    ''' <summary>
    ''' circle = 0 and rectangle = 1 match the first two values of DrawTypeEnum, which adds square
    ''' as 2.
    ''' </summary>
    Enum PadClassDrawTypeEnum
        circle
        rectangle
    End Enum

    ''' <summary>
    ''' SParameters is 0 and so is the default.
    ''' </summary>
    Enum SPar_Wave
        SParameters
        wave
    End Enum
    ''' <summary>
    ''' Implicit values run from Lumped = 0 to IdealTransformer = 15, so DrawObject.partType reads
    ''' as Lumped until it is set; inserting a member anywhere but the end renumbers every later
    ''' one.
    ''' </summary>
    Enum partTypeEnum
        Lumped
        Microstripline
        Microstripcoupled
        Open
        Closed
        Port
        Junction
        Device
        Radial_Stub
        Vias
        Wire
        DiagonalMicrostripline
        TaperLine
        Label
        Antenna
        IdealTransformer
    End Enum
    ''' <summary>
    ''' Seventeen members numbered 0 to 16 in order; deviceMeasurementSourceOut2 is 12, not next to
    ''' deviceMeasurementSourceOut at 11, because wire sits between them, and any stored integer
    ''' form depends on this order.
    ''' </summary>
    Enum ElementType
        removeMetal
        metal
        measurement
        source
        vias
        resistor
        capacitor
        inductor
        device
        deviceMeasurementSourceIn
        deviceMeasurementSourceOut
        wire
        deviceMeasurementSourceOut2
        Permittivity
        CPML
        border
        edge
    End Enum
    ''' <summary>
    ''' Shares 0 for on and 1 for off with cursorType, so casting between the two keeps those
    ''' meanings; cursorType.CursorGetpart = 2 has no counterpart here.
    ''' </summary>
    Public Enum cursorEnum
        [On] = 0
        off = 1
    End Enum
    Public Enum cursorType
        CursorOn = 0
        CursorOff = 1
        CursorGetpart = 2
    End Enum
    ''' <summary>
    ''' none is 4, not 0, so an unset PictureBoxMode field reads as joinNodesFlag rather than none.
    ''' </summary>
    Public Enum PictureBoxMode
        joinNodesFlag = 0
        diagonalMicrostriplineFlag = 1
        copperPourFlag = 2
        edit = 3
        none = 4
    End Enum
    ''' <summary>
    ''' An unset CopyCutEnum field reads as cut, because none is 3.
    ''' </summary>
    Public Enum CopyCutEnum
        cut = 0
        copy = 1
        paste = 2
        none = 3
    End Enum
    ''' <summary>
    ''' An unset CrossPostionEnum field reads as top; none and custom come after the four sides.
    ''' </summary>
    Public Enum CrossPostionEnum
        top = 0
        right = 1
        bottom = 2
        left = 3
        none = 4
        custom = 5
    End Enum
    ''' <summary>
    ''' One spectral term, a frequency with its constant, both Single.
    ''' </summary>
    Public Structure fourier
        Dim frequency As Single
        Dim constant As Single
    End Structure
    ''' <summary>
    ''' Geometry and drawing state for one part on the board; four node positions and four pens
    ''' cover parts with up to four nodes.
    ''' </summary>
    Public Structure DrawObject
        Dim position As PointF
        Dim rectangle1 As RectangleF
        Dim rectangle2 As RectangleF '2nd rectangle used for L arm of  an L circuit
        Dim nodePosition1 As PointF
        Dim nodePosition2 As PointF
        Dim nodePosition3 As PointF  '3rd node position for L circuit
        Dim nodePosition4 As PointF
        Dim nodeColour1 As Pen
        Dim nodeColour2 As Pen
        Dim nodeColour3 As Pen  'third node colour for L circuit
        Dim nodeColour4 As Pen
        Dim orientationVertical As Boolean
        Dim rotation As Integer
        Dim image As Bitmap
        Dim imageFlag As Boolean
        Dim xOffset As Single
        Dim yOffset As Single
        Dim partType As partTypeEnum
        ''' <summary>
        ''' Being Shared, one 8-point Font serves every DrawObject; it is built once for the type
        ''' from a resource string looked up by number.
        ''' </summary>
        Shared font As New Font(PartLayout.ResourceStrings.GetString(14881), 8.0F)

        ''' <summary>
        ''' Text with two anchor points and its own brush, separate from the pen and brush for the
        ''' outline below.
        ''' </summary>
        Dim drawString As String
        Dim stringPosition1 As PointF
        Dim stringPosition2 As PointF
        Dim stringColour As Brush

        Dim fillFlag As Boolean  'used for L circuit to fill with one of four colours to show which is closest
        Dim colour As Pen
        Dim brush As Brush
    End Structure
    ''' <summary>
    ''' Two separate hit flags plus a count and an index carry both whether and where a collision
    ''' happened.
    ''' </summary>
    Public Structure doCollisionReturn
        Dim hitFlag As Boolean
        Dim hitflag2 As Boolean
        Dim count As Integer
        Dim index As Integer
    End Structure
    ''' <summary>
    ''' Two line segments, each held as a dPoints pair of end points.
    ''' </summary>
    Public Structure PointPair
        Dim SegmentA As dPoints
        Dim SegmentB As dPoints
    End Structure
    Public Structure dPoints
        Dim pointA As PointF
        Dim pointB As PointF
    End Structure
    ''' <summary>
    ''' Red, green and blue held as Single rather than bytes.
    ''' </summary>
    Public Structure Col
        Dim R As Single
        Dim G As Single
        Dim B As Single
    End Structure

    Public Structure PortNumbers1
        Dim FirstPortNumber As Integer
        Dim SecondPortNumber As Integer
    End Structure
    ''' <summary>
    ''' Connectivity record for one node; many fields come in pairs, one for a part and one prefixed
    ''' current, and a new record starts with every Integer at 0 and every flag False.
    ''' </summary>
    Public Structure nodeData
        Dim hasCollided As Boolean
        Dim partNode As Integer
        Dim currentpartNode As Integer
        Dim partNumber As Integer
        Dim subCircuitPartNumber As Integer
        Dim currentPartNumber As Integer
        Dim deviceFootPrintFlag As Boolean
        Dim deviceNumber As Integer
        Dim partPadNodeNumber As Integer
        Dim currentPartPadNodeNumber As Integer
        Dim partPortNumber As Integer
        Dim currentPartPortNumber As Integer
        Dim currentPartSubcircuitIndex As Integer
        Dim subcircuitCurrentPartDoneFlag As Boolean
        Dim subcircuitNodeNumber As Integer
        Dim subcircuitPortNumber As Integer
        Dim nodeNumber As Integer
        Dim doneFlag As Boolean
        Dim padNumber As Integer
        Dim junctionFlag As Boolean
        Dim junctionPartNumber As Integer
        Dim junctionNode As Integer
    End Structure
    ''' <summary>
    ''' Ties a node number to a part's index among the board components and to that part's own node
    ''' number.
    ''' </summary>
    Public Structure subcircuitStruc
        Dim nodeNumber As Integer
        Dim partPositionInBoardcomponents As Integer
        Dim partNodeNumber As Integer
    End Structure
    ''' <summary>
    ''' Holds the node records together with a node count and an overall hit flag.
    ''' </summary>
    Public Class collisionDataClass
        Public hasCollided As Boolean
        Public numberOfNodes As Integer
        Public node() As nodeData
        ''' <summary>
        ''' ReDim node(a) gives indices 0 to a, so New(4) makes five nodeData entries, all at
        ''' default values.
        ''' </summary>
        Public Sub New(ByVal a As Integer)
            ReDim node(a)
        End Sub
        ''' <summary>
        ''' ReDim without Preserve replaces the array, so earlier entries are lost; numberOfNodes is
        ''' left unchanged and must be set separately.
        ''' </summary>
        Public Sub Initialise(ByVal noOFNodes As Integer)
            ReDim node(noOFNodes)
        End Sub
    End Class
    ''' <summary>
    ''' Marked Serializable so .NET serialization accepts it; its RectangleF, Boolean and numeric
    ''' fields are serializable as well.
    ''' </summary>
    <Serializable()> _
    Public Structure portPosition
        Dim number As Integer
        Dim measurementPositionIn As RectangleF
        Dim measurementPositionOut As RectangleF
        Dim sourcePositionIn As RectangleF
        Dim sourcePositionOut As RectangleF
        Dim measurementPositionIn2 As RectangleF  ''needed for squarelumpedcap
        Dim sourcePositionOut1 As RectangleF    ''needed for squarelumpedcap
        Dim sourcePositionOut2 As RectangleF   ''needed for squarelumpedcap
        Dim measurementPositionIn1 As RectangleF
        Dim sourcePositionOut3 As RectangleF
        Dim measurementPositionIn3 As RectangleF

        Dim orientationVertical As Boolean
        Dim positive As Boolean
        Dim active As Boolean

        Dim arrayPosition As Integer
        Dim deviceFlag As Boolean
        Dim inOutFlag As Boolean
        Dim rotation As Integer
        Dim angle As Single
        Dim impedance As Single
        Dim topFlag As Boolean
    End Structure
    ''' <summary>
    ''' One list row: magnitude and angle kept as display text, the complex value as Single, plus
    ''' the ports and list positions it maps to.
    ''' </summary>
    Public Structure ListItemData
        Dim text As String
        Dim mag As String
        Dim ang As String

        Dim checked As Boolean
        Dim brush As Brush
        Dim height As Integer   'bar height for field view animation
        Dim real As Single
        Dim imaginary As Single
        Dim Port1Number As Integer
        Dim Port2Number As Integer
        Dim listViewS1 As Integer
        Dim listViewS2 As Integer
        Dim listViewPosition As Integer
        Dim listViewDisplayedPort As Integer

    End Structure
    ''' <summary>
    ''' One frequency point in several forms: magnitude with angle, a log value, and real with
    ''' imaginary parts; nothing here keeps them consistent with each other.
    ''' </summary>
    <Serializable()> _
    Public Structure MagnitudeAngle
        Dim frequency As Single
        Dim mag As Single
        Dim ang As Single
        Dim log As Single
        Dim real As Single
        Dim imaginary As Single
    End Structure

    ''' <summary>
    ''' Minimum and maximum of magnitude and angle for every entry of a 4-by-4 S-parameter matrix,
    ''' plus the frequency span, 66 fields in all.
    ''' </summary>
    Public Structure maxMinDevice
        Dim maxFrequency As Single
        Dim minFrequency As Single
        Dim maxS11Mag As Single
        Dim minS11Mag As Single
        Dim maxS12Mag As Single
        Dim minS12Mag As Single
        Dim maxS13Mag As Single
        Dim minS13Mag As Single
        Dim maxS14Mag As Single
        Dim minS14Mag As Single

        Dim maxS21Mag As Single
        Dim minS21Mag As Single
        Dim maxS22Mag As Single
        Dim minS22Mag As Single
        Dim maxS23Mag As Single
        Dim minS23Mag As Single
        Dim maxS24Mag As Single
        Dim minS24Mag As Single

        Dim maxS31Mag As Single
        Dim minS31Mag As Single
        Dim maxS32Mag As Single
        Dim minS32Mag As Single
        Dim maxS33Mag As Single
        Dim minS33Mag As Single
        Dim maxS34Mag As Single
        Dim minS34Mag As Single

        Dim maxS41Mag As Single
        Dim minS41Mag As Single
        Dim maxS42Mag As Single
        Dim minS42Mag As Single
        Dim maxS43Mag As Single
        Dim minS43Mag As Single
        Dim maxS44Mag As Single
        Dim minS44Mag As Single


        Dim maxS11Ang As Single
        Dim minS11Ang As Single
        Dim maxS12Ang As Single
        Dim minS12Ang As Single
        Dim maxS13Ang As Single
        Dim minS13Ang As Single
        Dim maxS14Ang As Single
        Dim minS14Ang As Single

        Dim maxS21Ang As Single
        Dim minS21Ang As Single
        Dim maxS22Ang As Single
        Dim minS22Ang As Single
        Dim maxS23Ang As Single
        Dim minS23Ang As Single
        Dim maxS24Ang As Single
        Dim minS24Ang As Single

        Dim maxS31Ang As Single
        Dim minS31Ang As Single
        Dim maxS32Ang As Single
        Dim minS32Ang As Single
        Dim maxS33Ang As Single
        Dim minS33Ang As Single
        Dim maxS34Ang As Single
        Dim minS34Ang As Single

        Dim maxS41Ang As Single
        Dim minS41Ang As Single
        Dim maxS42Ang As Single
        Dim minS42Ang As Single
        Dim maxS43Ang As Single
        Dim minS43Ang As Single
        Dim maxS44Ang As Single
        Dim minS44Ang As Single
    End Structure

    ''' <summary>
    ''' Minimum and maximum bounds of one quantity, with frequency on one side and magnitude and
    ''' angle on the other.
    ''' </summary>
    <Serializable()> _
    Public Structure MaxMinMagAng
        Public maxFrequency As Single
        Public minFrequency As Single
        Public maxYMag As Single
        Public minYMag As Single
        Public maxYAng As Single
        Public minYAng As Single
    End Structure
    ''' <summary>
    ''' One frequency point of a result with up to four ports: magnitude and angle for all 16
    ''' entries, ordered row by row from s11 to s44.
    ''' </summary>
    Public Structure sParametersStruc
        Dim frequency As Single
        Dim s11Mag As Single
        Dim s11Ang As Single
        Dim s12Mag As Single
        Dim s12Ang As Single
        Dim s13Mag As Single
        Dim s13Ang As Single
        Dim s14Mag As Single
        Dim s14Ang As Single
        Dim s21Mag As Single
        Dim s21Ang As Single
        Dim s22Mag As Single
        Dim s22Ang As Single
        Dim s23Mag As Single
        Dim s23Ang As Single
        Dim s24Mag As Single
        Dim s24Ang As Single
        Dim s31Mag As Single
        Dim s31Ang As Single
        Dim s32Mag As Single
        Dim s32Ang As Single
        Dim s33Mag As Single
        Dim s33Ang As Single
        Dim s34Mag As Single
        Dim s34Ang As Single
        Dim s41Mag As Single
        Dim s41Ang As Single
        Dim s42Mag As Single
        Dim s42Ang As Single
        Dim s43Mag As Single
        Dim s43Ang As Single
        Dim s44Mag As Single
        Dim s44Ang As Single
    End Structure
    ''' <summary>
    ''' All five parts are kept as unparsed strings, so any numeric use needs a conversion first.
    ''' </summary>
    Structure optionLineParam
        Dim frequencyUnit As String
        Dim parameter As String
        Dim format As String
        Dim ResistorLabel As String
        Dim resistance As String
    End Structure

    ''' <summary>
    ''' A two-port point in X and Y form; the field order s11, s21, s12, s22 differs from the
    ''' row-by-row order of sParametersStruc.
    ''' </summary>
    Structure sParametersXY
        Dim frequency As Single
        Dim s11X As Single
        Dim s11Y As Single
        Dim s21X As Single
        Dim s21Y As Single
        Dim s12X As Single
        Dim s12Y As Single
        Dim s22X As Single
        Dim s22Y As Single
    End Structure

    ''' <summary>
    ''' Per-part node list with up to four node numbers and a count of junction connections;
    ''' partType here is a String, not partTypeEnum.
    ''' </summary>
    Structure nodeAnalysis
        Dim partNumber As Integer
        Dim partType As String
        Dim node1 As Integer
        Dim node2 As Integer
        Dim node3 As Integer
        Dim node4 As Integer
        Dim junctionConnections As Integer
    End Structure
    ''' <summary>
    ''' Links a port number to its node and to its positions in an array and a list; portExistFlag
    ''' starts False.
    ''' </summary>
    Structure PortNode
        Dim portNo As Integer
        Dim node As Integer
        Dim arrayPosition As Integer
        Dim listPosition As Integer
        Dim portExistFlag As Boolean
    End Structure

#End Region

#Region "Moved from v1.1.9 new to V 1.2.0"


#End Region


End Class
End Namespace

' Keeps the main window's process-wide state in Shared fields, so all code that reaches Frmmain
' reads and writes one copy of the part lists, port tables, tag strings, pens, images and flags.
' Almost everything is set up by field initializers the first time the class is touched; the one
' method only disposes the licence object. The tag strings name kinds of parts, the ArrayLists
' hold parts, ports and node numbers, and the fixed-size arrays start small. These values outlive
' any single window instance, so anything that starts a fresh design has to reset them explicitly.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports

Imports System.Object
Imports PartLayout


Namespace Selrorio
Partial Public Class Frmmain
    Inherits Form


    ''' <summary>
    ''' Both start at their demo values, and because they are Shared, a change made anywhere lasts
    ''' for the rest of the process.
    ''' </summary>
    Public Shared demoMode As Boolean = True
    Public Shared tenDemo As Integer = 10

#Region " Colour Programe "

    ''' <summary>
    ''' Setting a Color structure to Nothing gives Color.Empty, so reading this before it is set
    ''' yields A, R, G and B all 0, which is transparent and not opaque black.
    ''' </summary>
    Public Shared backColour As Color = Nothing

#End Region

#Region "Flags"
    ''' <summary>
    ''' These start as empty strings rather than Nothing, so calling Length or other string methods
    ''' on them before they are set does not throw.
    ''' </summary>
    Public Shared Titletext As String = ""
    Public Shared TitleFileText As String = ""
    Public Shared TitleEmail As String = ""

#End Region

#Region "Halts For Parts"

    '*********************************************************************
    '*********************************************************************
    '******    HALTS FOR LOADING & SAVING FILES & COPYING PARTS    *******
    '******    (1)    Lumped '
    '******    (2)    Microstripline
    '******    (3)    MicrostripCoupledLine
    '******    (4)    Open
    '******    (5)    Closed
    '******    (6)    Port
    '******    (7)    Junction
    '******    (8)    Device
    '******    (9)    Radial_Stub
    '******    (10)   Vias
    '******    (11)   Wire
    '******    (12)   DiagonalMicrostripLine
    '******    (13)   TaperLine
    '******    (14)   Label
    '******    (15)   Antenna
    '******    (16)   Ideal Transformer
    '******    (17)   SubCircuit
    '******    (18)   Mutual Inductors
    '*********************************************************************
    '*********************************************************************

    'SL Lumped Components
    Public Shared Lumpedd As String = "Lumped  "

    'SL Lines
    Public Shared Microstriplinee As String = "Microstripline?"
    ''' <summary>
    ''' Each tag is plain text that includes every character, such as the two trailing spaces in
    ''' Lumpedd and the question mark in Microstriplinee, so anything comparing against these tags
    ''' must use exactly the same characters.
    ''' </summary>
    Public Shared Microstripcoupledd As String = "MicrostripCoupledLine"

    'SL Pads
    Public Shared Openn As String = "Open/Close"
    ''' <summary>
    ''' Openn holds "Open/Close" and this holds "Closed/open", so the two tags have different values
    ''' even though they use the same words.
    ''' </summary>
    Public Shared Closedd As String = "Closed/open"
    ''' <summary>
    ''' The trailing full stop is part of the tag.
    ''' </summary>
    Public Shared Portt As String = "Port."
    Public Shared Junctionn As String = "Junction"

    'Insert Part based on One single part only
    Public Shared Devicee As String = "Device!!" 'Insert Part based on One single part only
    ''' <summary>
    ''' The field name has an underscore but the tag value does not.
    ''' </summary>
    Public Shared Radial_Stubb As String = "RadialStub"
    Public Shared Viass As String = "Vias"
    Public Shared Wiree As String = "Wire"

    'Just A Line
    Public Shared DiagonalMicrostriplinee As String = "DiaMicrostripline"
    Public Shared TaperLinee As String = "TaperLine"

    'Text Parts
    Public Shared Labell As String = "Label"

    'Antenna
    Public Shared Antennaa As String = "Antenna"

    'IdealTransformer
    Public Shared IdealTransformerr As String = "IdealTransformer"

    'Subcircuit
    Public Shared Subcircuitt As String = "SubCircuit"

    'Mutual Inductors
    Public Shared MutualInductorss As String = "MutualInductor"

    'Lumped component letters in part.RCL, as LumpedRCL reads them
    Public Shared Resistorr As String = "R"
    ''' <summary>
    ''' Shared initializers run in the order they are written, so Resistorr already holds "R" when
    ''' it is copied here. Strings are immutable, so assigning a new value to Resistorr later leaves
    ''' toleranceResistor at "R".
    ''' </summary>
    Public Shared toleranceResistor As String = Resistorr
    ''' <summary>
    ''' Together with Resistorr, these make three distinct one-letter uppercase codes: R, C and L.
    ''' </summary>
    Public Shared Capacitorr As String = "C"
    Public Shared Inductorr As String = "L"

    'The two lines of a coupled part, as PlotWindow's draw calls name them
    Public Shared coupledSym1 As String = "lumpedPlot"
    Public Shared coupledSym3 As String = "coupled"
#End Region

#Region "Part Control"

    ''' <summary>
    ''' These are two separate instances, so editing the current part leaves currentpartEmpty
    ''' unchanged.
    ''' </summary>
    Public Shared currentpartObject As New partObjectClass
    Public Shared currentpartEmpty As New partObjectClass
    Public Shared cursorpart As New partClass
    Public Shared componentSweeppart As New partObjectClass
    ''' <summary>
    ''' ArrayList stores Object, so additions are not type-checked and every item read back has to
    ''' be cast to its part type.
    ''' </summary>
    Public Shared parts As New ArrayList
    Public Shared boardComponentsTop As New ArrayList
    Public Shared padArrayFrmArrayList As New ArrayList
    Public Shared padArrayFrm As New PadArrayListClass
    ''' <summary>
    ''' This is the program's own part holder and has no connection to the Windows clipboard.
    ''' </summary>
    Public Shared clipBoard As New partObjectClass
    Public Shared warningArrayList As New ArrayList
    Public Shared lumped As New LumpedRCL
    Public Shared partPosition As New PartPositionClass
    Public Shared collision As collisionDataClass = New collisionDataClass(4)
    Public Shared LayoutBoxMain As New PlotWindow
    ''' <summary>
    ''' VB array bounds are upper indices, so (3, 1) gives 4 rows by 2 columns, which is 8 Singles
    ''' that all start at 0.
    ''' </summary>
    Public Shared cursorNodePosition(3, 1) As Single
    'New Node Cursor
    Public Shared partNodeColour(4) As Pen
    ''' <summary>
    ''' This array and partNodeColour each have five slots, 0 to 4, and every slot is Nothing until
    ''' a Pen is assigned, so drawing with an unfilled slot throws.
    ''' </summary>
    Public Shared currentNodeColour(4) As Pen
    Public Shared unusedNumber As New ArrayList
    Public Shared unUsedNodeNo As New ArrayList

#End Region

#Region " Part Graphic Control "

    ''' <summary>
    ''' All of these bitmaps are read from resources during shared field initialization, before any
    ''' part is drawn. An exception from any of them appears as a TypeInitializationException the
    ''' first time any Frmmain shared member is used.
    ''' </summary>
    Public Shared MicrostripImage As Bitmap = ImageResources.Microstripline
    Public Shared CoupledLinesImage As Bitmap = ImageResources.CoupledMicrostripline
    Public Shared OpenLargeImage As Bitmap = ImageResources.OpenLarge
    Public Shared EarthLargeImage As Bitmap = ImageResources.EarthLarge
    Public Shared PortLarge As Bitmap = ImageResources.PortLarge
    Public Shared LabelLarge As Bitmap = ImageResources.LabelLarge
    Public Shared JunctionImage As Bitmap = ImageResources.Junction
    Public Shared RadialStubImage As Bitmap = ImageResources.RadialStub
    Public Shared ViasLargeImage As Bitmap = ImageResources.ViasLarge
    Public Shared DiagonalLineImage As Bitmap = ImageResources.DiagonalLine
    Public Shared TaperLineImage As Bitmap = ImageResources.TaperLine
    Public Shared LumpedImage As Bitmap = ImageResources.Lumped
    Public Shared WireImage As Bitmap = ImageResources.Wire
    Public Shared DeviceImage As Bitmap = ImageResources.Device
    Public Shared AntennaImage As Bitmap = ImageResources.Antenna
    Public Shared idealTransformerImage As Bitmap = ImageResources.IdealTransformer3
    Public Shared mutualInductorImage As Bitmap = ImageResources.MutualInductor

#Region "FilterComponents"
    Public Shared LowPassTLine As Bitmap = ImageResources.LowPassTLineCircuit2
    Public Shared HighPassTLine As Bitmap = ImageResources.HighPassTLineCircuit2
    Public Shared BandPassTLine As Bitmap = ImageResources.BandPassCircuit
    Public Shared BandStopTLine As Bitmap = ImageResources.BandStopCircuit
    Public Shared LowPassLumped As Bitmap = ImageResources.LowPassLumped
    Public Shared HighPassLumped As Bitmap = ImageResources.HighPassLumped
    Public Shared BandPassLumped As Bitmap = ImageResources.BandPassLumped
    Public Shared BandStopLumped As Bitmap = ImageResources.BandStopFilterLumped
    Public Shared BandPassCoupled As Bitmap = ImageResources.BandPassFilterCoupledLines

#End Region

#Region "Active Devices"

    Public Shared BJT_Potential_divider As Bitmap = ImageResources.BJT_Potential_divider_3
    Public Shared BJT_Voltage_feedback As Bitmap = ImageResources.BJT_Voltage_feedback_2
    Public Shared NChannelFetImage As Bitmap = ImageResources.NFet3Image
    Public Shared PChannelFetImage As Bitmap = ImageResources.PFet3Image
    Public Shared MOSFET As Bitmap = ImageResources.MOSFET_3


#End Region

#Region "Antennas"

    Public Shared RectangularPatchAntenna As Bitmap = ImageResources.RectanuglaPatchAntenna
    Public Shared CircularPatchAntenna As Bitmap = ImageResources.CircularPatchAntenna
#End Region

#End Region

#Region "Filter matching"

#End Region

#Region "Port Control"

    Public Shared portArrayList As New ArrayList 'All Ports need to be stored here
    Public Shared portNumbersArrayList As New ArrayList 'Port Numbers have to be saved
    ''' <summary>
    ''' Both objects are built with the same arguments but are separate instances, so writing FDTD
    ''' results never changes SParameterData.
    ''' </summary>
    Public Shared SParameterData As New SParameterDataClass(11, 1)
    Public Shared FDTDSParameterData As New SParameterDataClass(11, 1)

    Public Shared portNodeData As New ArrayList
    Public Shared unusedPortNodeCounterArrayList As New ArrayList

    '&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&
    'Flag|newFlag        - Used to detect a New File
    'Arrays|portNodeData - Contains the Port Node Numbers
    'Arrays|unusedPortNodeCounterArrayList - Contains the used Node Numbers
    '&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&&

    Public Shared newFlag As Boolean = True

#End Region

   
#Region "Part Control"

    'Full Component Display
    Public Shared ColouredCheckListBox As New ColouredCheckListBoxClass

#End Region

#Region "Part Fundementals"

    Public Shared textArray As New ArrayList
    Public Shared deviceList As New ArrayList
    ''' <summary>
    ''' PointF is a structure, so both nodes start at (0, 0) and never hold Nothing.
    ''' </summary>
    Public Shared diagonalNode(1) As PointF
    Public Shared device As New DeviceClass(10, 4)
    Public Shared devicePartArrayList As New ArrayList

#End Region

#Region "Con Part Collection"

    ''' <summary>
    ''' Each of these starts with a single slot at index 0. Growing one with ReDim Preserve copies
    ''' it into a new array, so any reference taken earlier still points to the old one-slot array.
    ''' </summary>
    Public Shared portNumbers(0) As PortNode
    Public Shared FDTDPortnumbers(0) As PortNode

#End Region

#Region "Cooper Pour"

    ''' <summary>
    ''' These are three independent pour objects, so a change to one layer's pour does not affect
    ''' the others.
    ''' </summary>
    Public Shared copperPour As New CopperPourClass
    Public Shared copperPourBottom As New CopperPourClass
    Public Shared copperPourTop As New CopperPourClass

#End Region

#Region "Gerber Actives"

    ''' <summary>
    ''' All three Gerber lists start empty.
    ''' </summary>
    Public Shared numberGerber As New ArrayList
    Public Shared upperCaseGerber As New ArrayList
    Public Shared lowerCaseGerber As New ArrayList

#End Region

#Region "Board Backround Only"
    ''' <summary>
    ''' Like backColour, this starts as Color.Empty, not as a visible colour.
    ''' </summary>
    Public Shared boardBackroundColour As Color = Nothing
    ''' <summary>
    ''' Pen(Color) and Pen(Brush) both give width 1. This pen and bottomPen are both magenta but are
    ''' separate objects, so changing one does not change the other.
    ''' </summary>
    Public Shared lumpedPen As New Pen(Color.Magenta)
    Public Shared copperPourPen As New Pen(Brushes.BlanchedAlmond)
#End Region

    Public Shared multipleViasArrayList As New ArrayList

    ''' <summary>
    ''' Each pen is a GDI+ resource that lives in a Shared field for the whole process, and all of
    ''' them draw at width 1 unless changed.
    ''' </summary>
    Public Shared resistorPen As New Pen(Color.Violet)
    Public Shared capacitorPen As New Pen(Color.Cyan)
    Public Shared inductorPen As New Pen(Color.LightGreen)
    Public Shared devicePen As New Pen(Color.Orange)
    Public Shared measurmentPen As New Pen(Color.Blue)
    Public Shared sourcePen As New Pen(Color.Red)
    Public Shared viasPen As New Pen(Color.Yellow)
    Public Shared removePen As New Pen(Color.Crimson)
    Public Shared deviceMeasurmentSourceInPen As New Pen(Color.Green)
    Public Shared deviceMeasurmentSourceOutPen As New Pen(Color.Gold)
    Public Shared deviceMeasurmentSourceOutPen2 As New Pen(Color.Purple)
    Public Shared wirePen As New Pen(Color.Brown)
    Public Shared bottomPen As New Pen(Color.Magenta)
    Public Shared eRPen As New Pen(Color.DarkGreen)
    Public Shared CPMLPen As New Pen(Color.PaleTurquoise)
    Public Shared removeMetalPen As New Pen(Color.Silver)

#Region "FDTD Measurment Gui Control"
    Public Shared fdtdPortMicrostripline As New Microstrip
    Public Shared NoOfAntennaFrequenciesArrayList As New ArrayList
#End Region

    'Current density and magnetic current density
    Public Shared CurrentJxyPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    ''' <summary>
    ''' There are twenty-four arrays: twelve J and twelve M, each in Positive and Negative forms for
    ''' the six ordered pairs of x, y and z. Bounds (1, 1, 1) give 2 × 2 × 2 = 8 elements each, so
    ''' holding a larger grid requires a ReDim.
    ''' </summary>
    Public Shared CurrentJxzPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJyxPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJyzPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJzxPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJzyPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJxyNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJxzNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJyxNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJyzNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJzxNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentJzyNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMxyPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMxzPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMyxPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMyzPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMzxPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMzyPositive(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMxyNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMxzNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMyxNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMyzNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMzxNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber
    Public Shared CurrentMzyNegative(1, 1, 1) As ComplexNumbersModule.ComplexNumber

#Region "Open Save"

#Region "Setup"
    Public Shared openSaveName As String = ""
    ''' <summary>
    ''' This is a Single, which keeps about seven significant digits, so scaled values lose their
    ''' low-order digits beyond that.
    ''' </summary>
    Public Shared partScale As Single = 10000.0F
    ''' <summary>
    ''' Font(String, Single) measures size in points, so this is 8-point text, and the Font is
    ''' disposable.
    ''' </summary>
    Public Shared font1 As New Font("Times New Roman", 8)

#End Region

#Region "Colour of Gain and Stability Circles"
    ''' <summary>
    ''' Each of these pens is two units wide and built from a standard brush colour.
    ''' </summary>
    Public Shared specificGainPen As Pen = New Pen(Brushes.Blue, 2)
    Public Shared inputStabilityCirclePen As Pen = New Pen(Brushes.Green, 2)
    Public Shared outputStabilityCirclePen As Pen = New Pen(Brushes.Purple, 2)
    Public Shared noiseCirclePen As Pen = New Pen(Brushes.Brown, 2)

#End Region

#Region "New Sub Circuit"
    ''' <summary>
    ''' These are created empty along with the other shared fields.
    ''' </summary>
    Public Shared subCircuitPart As New partObjectClass
    Public Shared unusedpartsNumbers As New ArrayList
    Public Shared connectedNumbersArrayList As New ArrayList

#End Region

#End Region

#Region "10 day Trial Flags"
    ''' <summary>
    ''' The licence object is created when the class initializes, before anything checks it.
    ''' </summary>
    Public Shared license As New LogicNP.CryptoLicensing.CryptoLicense

    ''' <summary>
    ''' Frees the process-wide licence before a new check and when the program closes.
    ''' </summary>
    Public Shared Sub ReleaseLicense()
        ' This only disposes the object. The field still refers to it afterward, so a new
        ' CryptoLicense has to be assigned to license before it is used again.
        license.Dispose()
    End Sub
#End Region

#Region "Editor Module Active Flag"
    ''' <summary>
    ''' This starts True, meaning the top layer is selected until something changes it.
    ''' </summary>
    Public Shared TopLayerFlag As Boolean = True
#End Region

#Region "Viewer or Editor Flag"
    ''' <summary>
    ''' This starts True.
    ''' </summary>
    Public Shared loadedFlag As Boolean = True
#End Region

End Class

End Namespace

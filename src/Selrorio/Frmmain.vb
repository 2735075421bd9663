' Declares the field part of the main window form: a partial class whose members hold the
' program's working state, with no logic of its own here. Shared fields keep one copy per process,
' so every Frmmain instance and any other code reads and writes the same sweep settings, board and
' simulation parameters, drawing pens and mode flags. Instance fields such as sArray or
' partSelected belong to each form object. The WithEvents menu items and the components container
' are the designer-owned controls that other parts of this partial class attach handlers to. Until
' assigned, numbers start at zero, Booleans at False, and strings, arrays and object references at
' Nothing.
Imports System.IO
Imports LogicNP.CryptoLicensing
Imports System.Deployment.Application
Imports System.Drawing.Drawing2D

Imports System.Threading

Imports System.Drawing.Printing

Namespace Selrorio
<Serializable()> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are Friend, so only code inside this assembly can reach them. Being fields rather than
    ''' handler parameters, they keep whatever was last stored in them until something overwrites
    ''' them.
    ''' </summary>
    Friend sender As Object
    Friend LastEventArgs As System.EventArgs

    ''' <summary>
    ''' FrmMy is Nothing until some code assigns it. As an instance field, each form object carries
    ''' its own copy, unlike the Shared fields below.
    ''' </summary>
    Public FrmMy As Frmmain

    Public ee As System.Windows.Forms.PaintEventArgs
    Public gr As Graphics
    Public first As Boolean

    Public frequencyUnit As String

    Public parameter As String
    Public format As String
    Public R As String
    ''' <summary>
    ''' Unlike parameter, format and R just above, resistance is Shared, so a value written through
    ''' one Frmmain instance is seen by every other instance.
    ''' </summary>
    Public Shared resistance As String

    ''' <summary>
    ''' sArray is declared without bounds and stays Nothing until code allocates it with ReDim or
    ''' New. Indexing it before then throws a NullReferenceException.
    ''' </summary>
    Public sArray(,) As Single

    Public sParam As sParametersStruc
    Public sOption As optionLineParam
    Public graphicsx As Integer
    Public graphicsy As Integer

    Public radius As Integer

    Public Shared maxMin As MaxMinMagAng
    'Extra for cartesian plot


    Public mousePosX As Integer
    Public mousePosY As Integer
    Public carteasianCursor As Boolean

    ''' <summary>
    ''' These physical parameters are Shared Singles that start at 0. Dividing a Single by one of
    ''' them before it is set gives Infinity, or NaN for 0/0, rather than raising an exception, so
    ''' the bad value spreads silently.
    ''' </summary>
    Public Shared courantFactor As Single
    Public Shared Permittivity As Single
    Public Shared CharacteristicImpedance As Single

    Public Shared componentSweepfreq As Single
    Public Shared substrateHeight As Single

    Public Shared boardThickness As Single
    Public Shared copperThickness As Single
    Public Shared copperResistance As Single
    Public Shared airHeight As Single

    Public Shared lossTangent As Single
    Public Shared lossTangentFrequency As Single
    Public Shared lossTangentMultiplierString As String
    ''' <summary>
    ''' The multiplier is kept both as text and as a number in two separate fields. Nothing in this
    ''' declaration ties them together, so code that changes one has to update the other itself.
    ''' </summary>
    Public Shared lossTangentMultiplier As Single

    Public Shared coupling As Single

    Public Shared lumpedName As String

    Public Shared portNumber As Integer
    Public Shared deviceName As String

    Public Shared footPrintName As String

    Public Shared impedance As Single
    Public Shared angle As Single
    Public Shared lumpedFootPrint As String

    Public partTypeMode As partTypeEnum

    Public Eeff As Single
    Public fileLocation As String

    Public Shared exportSeparator As String
    Public Shared cursorOffset As PointF

    Public number As Integer

    Public partType As String

    Public partSelected As Integer


    Public Shared openAsDeviceFlag As Boolean
    Public Shared openAsClipBoardFlag As Boolean

    Public node As nodeData

    Public Shared circuitBoardWidth As Single

    Public Shared circuitBoardHeight As Single

    Public Shared screenWidthRatio As Single     'number of meters to capture whole screen (width)
    Public Shared screenHeightRatio As Single     'number of meters to capture whole screen (height)
    Public Shared xScale As Single 'pixels per meter
    Public Shared yScale As Single 'pixels per meter

    Public Shared pixelScale As Single   'This is the scaling factor used for Microstrip devices. The pixel to number 100 or 200 etc matrix used by the FDTD algorithm.

    '--Other mode and toolbar variables

    Public boardOnScreenX As Single    'convert Board Size into screen pixels
    Public boardOnScreenY As Single    'convert Board Size into screen pixels


    Public listBoxString As String



    Public counter As Integer
    ''' <summary>
    ''' A Graphics kept in a field is only a reference. One taken from a paint event's arguments is
    ''' disposed by the framework when that handler returns, so drawing on it later fails; one from
    ''' CreateGraphics covers only the surface as it was when created.
    ''' </summary>
    Public PicBoxMain As Graphics

    Public PlotPicturebox As Graphics
    Public picBoxSize As System.Drawing.Size

    Public picturebox1RefreshDone As Boolean

    Public visibleBoardArea As Single  'area of board in pixels. calculated in PictureBox1_ResizeEnd and used in simulator

    Public frmmainLoadFlag As Boolean



    Public Shared partNumber As Integer
    Public Shared nodeNumber As Integer
    Public Shared nodeNo As Integer
    Public Shared nextNodeNo As Integer
    Public Shared nextpartNumber As Integer


    Public mousePosXOffset As Integer
    Public mousePosYOffset As Integer

    'select mode
    Public Shared cursorMode As cursorType


    ''' <summary>
    ''' Shared Booleans like this are plain fields, with no lock or volatile access declared here.
    ''' If one thread sets such a flag while another polls it, any coordination has to come from the
    ''' code that reads and writes it.
    ''' </summary>
    Public Shared stopSimulation As Boolean

    Public junctionExistFlag As Boolean
    Public junctionDrawFlag As Boolean

    Public drawImage As DrawObject

    Public componentCursorFlag As Boolean

    ''' <summary>
    ''' A Single holds integers exactly only up to 2^24. This value is therefore stored as
    ''' 299792448, 10 m/s below the literal, a relative error of about 3e-8. Const members are
    ''' implicitly Shared.
    ''' </summary>
    Public Const SpeedOfLight As Single = 299792458
    ''' <summary>
    ''' This is the free-space permeability, 4π×10⁻⁷ H/m, rounded to seven significant digits.
    ''' </summary>
    Public Const u0 As Single = 0.000001256637
    ''' <summary>
    ''' This is the rounded free-space wave impedance in ohms. As a check, u0 × SpeedOfLight ≈
    ''' 1.256637e-6 × 2.998e8 ≈ 376.73, which rounds to 377.
    ''' </summary>
    Public Const imp0 As Single = 377

    Public pointNumber As Integer

    Public Shared FDTDNoOfPoints As Integer
    Public Shared SNoOfPOints As Integer
    Public Shared FDTDzHeight As Single
    Public Shared FDTDAntennaCenter As FdtdAntennaCenterData

    Public Shared ci As Single
    Public Shared cj As Single
    Public Shared ck As Single

    Public firstSimulationFlag As Boolean
    Public Shared noOfAngles As Integer

    Public Shared originSelectedFlag As Boolean
    Public Shared oldOrigin As PointF
    Public Shared oldPortNodeCounter As Integer



    Public ColouredCheckGraphics As Graphics


    'Smith Chart
    Public Shared checkListPictureBoxMinSize As Size
    Public Shared checkListPictureBoxFontHeight As Integer

    Public Shared colouredCheckGraphicsMagDataFlag As Boolean
    Public Shared matchingPart As ComplexNumbersModule.ComplexNumber
    Public Shared smithFlag As Boolean


    Public Shared admittanceflag As Boolean
    Public Shared pNumber As Integer
    Public Shared pNumberOld As Integer

    Public OpenFlag As Boolean            'this is set to true when a file is opened. Mainly used for plotpicturebox to stop multiple readings of same frequency when opened
    Public deviceNumber As Integer
    Public gammaMatrixDoneFlag As Boolean

    Public Shared componentSweepFlag As Boolean
    Public Shared numberOfNodes As Integer

    Public partListBoxSelectedIndex As Integer
    Public partArraySellectedIndex As Integer

    Public Shared Hue As Single
    Public Shared saturation As Single
    Public Shared intensity As Single

    Public Shared mouseDownFlag As Boolean


    'Frequency Sweeps (global variable)


    Public Shared frequency As Single
    Public Shared componentSweeppartIndex As Integer

    ''' <summary>
    ''' These sweep bounds, the step and the point count are independent Shared Singles, and nothing
    ''' here keeps them consistent with each other. As Singles, frequencies hold about seven
    ''' significant digits: between 2^31 and 2^32 Hz, neighbouring values are 256 Hz apart, so 2.4e9
    ''' + 100 rounds back to exactly 2.4e9.
    ''' </summary>
    Public Shared startFrequency As Single
    Public Shared stopFrequency As Single
    Public Shared stepFrequency As Single
    Public Shared NoOfPoints As Single

    Public Shared startComponentSweep As Single
    Public Shared stopComponentSweep As Single
    Public Shared noOfPointsComponentSweep As Single


    Public Shared showConnectedNodesFlag As Boolean
    Public Shared lineStretchFlag As Boolean
    Public lineStretchNode As Integer
    Public lineStretchIndex As Integer
    Public lineStretchNodeFlag As Boolean

    'Phsical board window

    Public Shared copperPourFlag As Boolean
    Public Shared copperPourFlagTop As Boolean
    Public Shared copperPourFlagBottom As Boolean
    Public Shared copperPourFirstClickFlag As Boolean


    Public Shared nodePositionPoint As PointF

    Public Shared boardClickWindowflag As Boolean

    Public mouseInPictureBox1Flag As Boolean
    'physical board variables

    Public Shared printingOriginOffsetTop As PointF
    Public Shared printingOriginOffsetBottom As PointF

    Public Shared alignmentLinesOffset As Single

    Public Const A4PaperX As Single = 210
    Public Const A4PaperY As Single = 297

    Public Shared lumpedTextBoxText As String
    Public Shared deviceTextBoxText As String

    Public undoCounter As Integer
    Public Shared connectingCrosses As Integer

    ''' <summary>
    ''' These drawing objects are Shared and start as Nothing. One Pen or SolidBrush is used by
    ''' every form, so disposing it in any one place makes it unusable for all drawing code that
    ''' still holds it.
    ''' </summary>
    Public Shared boardBrush As SolidBrush
    Public Shared copperPen As Pen
    Public Shared selectedPen As Pen
    Public Shared partOutLineColour As Pen
    Public Shared connectingCrossesInactive As Pen
    Public Shared connectingCrossesActive As Pen

    Public Shared copperPourGap As Single

    Public Shared containscopperPourFlag As Boolean
    Public Shared containscopperPourFlagTop As Boolean
    Public Shared containsCopperPourFlagBottom As Boolean

    Public Shared viasFlag As Boolean
    Public Shared viasMultipleFlag As Boolean
    Public Shared viasSeparation As PointF

    Public Shared origin As PointF
    Public Shared deviceNodeNumber As Integer
    ''' <summary>
    ''' Every name on each of these lines is an Integer, because a single As clause applies to all
    ''' names in a VB.NET declaration list.
    ''' </summary>
    Public Shared borderX, borderY, borderZ As Integer
    Public Shared FDTDmarginX, FDTDmarginY, FDTDmarginZ As Integer


    ''' <summary>
    ''' These are Shared enum fields. Until assigned, they hold the enum value 0, which may not be
    ''' any named member of the enum.
    ''' </summary>
    Public Shared PictureBox1mode As PictureBoxMode

    Public Shared copyCut As CopyCutEnum
    Public Shared deviceSubCircuitFlag As Boolean

    ''' <summary>
    ''' Point is a structure, so these start at (0,0) rather than Nothing. Code cannot tell an unset
    ''' corner from a real position at the origin without a separate flag.
    ''' </summary>
    Friend Shared _cutCopyFirstPoint As Point
    Friend Shared _cutCopyEndPoint As Point

    Public Shared cutCopyFirstClick As Boolean
    Friend Shared PasteCounter As Integer
    Public Shared warningString As String
    Public Shared warningCounter As Integer

    Public Shared FDTDModeFlag As Boolean
    Public Shared FDTDModeDisplay As SPar_Wave
    Public Shared FDTDPMLFlag As Boolean
    Public Shared sweepVariableString As String
    Public Shared sweepVariable1 As Single
    Public Shared sweepVariable2 As Single
    Public Shared showMetalFlag As Boolean

    Public Shared PML_Depth As Integer
    Public Shared wireHeight As Single
    Public Shared steps As Integer

    Public Shared FDTDPMLNo As Integer
    Public Shared fdtdExitFlag As Boolean
    ''' <summary>
    ''' As with the other Shared numerics, cell sizes and point counts are zero until set. A cell
    ''' size that is used as a divisor before assignment yields Infinity, not an exception.
    ''' </summary>
    Public Shared CellSizeX, CellSizeY, CellSizeZ As Single
    Public Shared fdtdXpoints, fdtdYpoints, fdtdZpoints As Integer
    Public Shared logPlotFlag As Boolean
    Public Shared fdtdPortLengthX As Integer
    Public Shared fdtdPortLengthY As Integer
    Public Shared fdtdRunFlag As Boolean
    Public Shared fdtdAntennaFlag As Boolean
    Public Shared displayTimeSteps As Integer

    Public Shared portdxLeft, portdxRight, portdyTop, portdyBottom As Integer
    Public Shared JoinHorizontalFlag As Boolean
    Public Shared JoinVerticalFlag As Boolean
    Public Shared rightClickPictureBox1Flag As Boolean
    Public Shared simulateNextPortFlag As Boolean
    Public Shared realImaginaryCSVFlag As Boolean
    Public Shared logCSVFlag As Boolean
    Public Shared magAngCSVFlag As Boolean
    Public Shared topLayer, bottomLayer As Integer
    Public Shared displayAxisFlag As Boolean

    Public Shared antenna As Antenna_Paramaeters

    Public Shared zLevel As Integer
    Public Shared NoOfAntennaFrequencies As Integer
    Public Shared portLength As Integer
    ''' <summary>
    ''' These coefficient arrays, like the far-field buffers below, are Nothing until allocated, so
    ''' even their Length cannot be read before then. A ReDim without Preserve discards any earlier
    ''' contents.
    ''' </summary>
    Public Shared fourierConstants() As fourier
    Public Shared inverseFourierConstants() As fourier
    Public Shared _sizeOfX As Integer
    Public Shared _sizeOfY As Integer
    Public Shared _sizeOfZ As Integer

    Public Shared antennaFrequencyNumber As Integer

    'frequency sweep buffers
    Public Shared farfield_D_Theta(,,) As Single
    Public Shared farfield_D_Phi(,,) As Single
    Public Shared farfield_theta(,) As Single
    Public Shared farfield_phi(,) As Single

    Public Shared AntennaFourierConstants() As fourier
    Public Shared InverseAntennaFourierConstants() As fourier

    Public viewField As viewFieldEnum
    Public picBoxCursorTemp As Boolean          'temporary storage of cursor when holding down ctrl key to zoom
    Public Shared footPrintFileExitsFlag As Boolean
    Public Shared footPrintPath As String
    Public Shared footPrintLibraryName As String
    Public Shared po As Single          'average power
    Public Shared ro As ComplexNumbersModule.ComplexNumber          'complex power wave amplitude
    Public Shared specificGainFlag As Boolean
    Public Shared specificGainPosition As ComplexNumbersModule.ComplexNumber
    Public Shared inputStabilityCircleFlag As Boolean
    Public Shared outputStabilityCircleFlag As Boolean
    Public Shared inputStabilityCircleCenter As ComplexNumbersModule.ComplexNumber
    Public Shared inputStabilityCircleRadius As Single
    Public Shared outputStabilityCircleCenter As ComplexNumbersModule.ComplexNumber
    Public Shared outputStabilityCircleRadius As Single
    Public Shared NoiseCircleFlag As Boolean
    Public Shared Rf As Single
    Public Shared Cf As ComplexNumbersModule.ComplexNumber
    Public Shared Rs As Single
    Public Shared Cs As ComplexNumbersModule.ComplexNumber
    Public Shared deviceAddedFlag As Boolean
    Public Shared lossyFlag As Boolean
    Public Shared boardClickWindowSubcircuitFlag As Boolean
    Public Shared subCircuitPoint As PointF
    Public Shared FDTDMousePositionValue As Single
    Public setUpPath As String
    Public setUpFile As String
    Public Shared drawPasteFlag As Boolean
    Public Shared smithAdmittanceFlag As Boolean
    Public Shared viewPartNumbersFlag As Boolean
    Public Shared escapeKeyPressedFlag As Boolean
    Public Shared drawPasteBoardClickWindowFlag As Boolean         'indicates window is a subcircuit window (used for pasting subcircuits into circuits)

    Public Shared originalSubcircuitPosition As PointF         'used for pasting subcircuits into boardClickWindow

    Public Shared subcircuitPasteNodeFlag As Boolean         'indicates the node has been clicked in subcircuit for pasting

    Public Shared subcircuitPasteNodeNumber As subcircuitStruc        'node number of subcircuit used for pasting. The partNumber is the part and the nodeNumber refers to the nodes index in the partsData array


    Public Shared bodeFlag As Boolean
    Public deviceFlag As Boolean
    Public Shared TRLineFlag As Boolean
    Public Shared scrollPosition As Point
    Public Shared partsListBoxDontUpdateFlag As Boolean

    Public Shared boardClickWindowCollisionFlag As Boolean
    Public Shared savedFlag As Boolean
    Public Shared licenseName As String
    Public Shared debugFlag As Boolean
    Public Shared AntennaLogFlag As Boolean
    Public Shared AntennaDataEraseFlag As Boolean

    Public Shared TimeStep As Single
    Public Shared doNotSaveFarFieldFlag As Boolean
    Public Shared QFactor As Single

#Region "Toolstrip Buttons and Menu Variables"

    ''' <summary>
    ''' This is the only field inside this region. A region is just an editor grouping and has no
    ''' effect on the class.
    ''' </summary>
    Public doCollisionFlags As doCollisionReturn

#End Region
    Public Shared selectTransformerCoil As Integer
    Public Shared selectMutualCoil As Integer
    Public Shared selectMutualCoupling As Integer

    Public Shared frequencyRange As Single

    Public Shared frequencyRangeString As String
    Public Shared doNotDrawTextboxFlag As Boolean

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in other parts of this partial class attach to these items' events
    ''' through Handles clauses. Assigning a new object to one of these fields moves those handlers
    ''' to the new object automatically.
    ''' </summary>
    Friend WithEvents SaveWithoutFarFieldsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QFactorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents JunctionDiscontinuityModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransformerCoilSelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MutualCoilSelectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MHzGHzToolStripComboBox As System.Windows.Forms.ToolStripComboBox

End Class
End Namespace

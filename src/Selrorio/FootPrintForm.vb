' Declares the child controls and the working state of a Windows Forms form class that is split
' across partial files, and holds no logic of its own. The Friend WithEvents control fields let
' procedures with Handles clauses in the class receive those controls' events, and assigning a new
' control to such a field moves those handlers to it. Fields marked Shared hold one value for
' every instance of the form, while the rest belong to each instance. Several of the fields are
' typed by enums nested in Frmmain.
Imports System.ComponentModel


Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FootPrintForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container field of the form; nothing in this file assigns it, so it stays Nothing until it
    ''' is set.
    ''' </summary>
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field starts as Nothing, so its events reach handlers only after a control
    ''' has been assigned to it.
    ''' </summary>
    Friend WithEvents DeviceParametersTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ConvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommonBaseGateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommonCollectorDrainToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EBCSGDLabel As System.Windows.Forms.Label
    Friend WithEvents PortNameComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LayersToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TopLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BottomLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayerToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents PartTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IdealTransformerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CouplingFactor1Label As System.Windows.Forms.Label
    Friend WithEvents CouplingFactor1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents MutualInductorsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CouplingFactor2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents CouplingFactor2Label As System.Windows.Forms.Label
    Friend WithEvents CouplingFactor3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents CouplingFactor3Label As System.Windows.Forms.Label
    Friend WithEvents DeviceNameLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' The drop-down button and its five items are separate fields, so each one can carry its own
    ''' Handles clause.
    ''' </summary>
    Friend WithEvents InductorMultiplierToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents HToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PartTypeToolStripLabel As System.Windows.Forms.ToolStripLabel

    Public currentDeviceNumber As Integer
    Public convertDeviceflag As Boolean
    Private _historyIndex As Integer
    ''' <summary>
    ''' Shared, so a value set through one FootPrintForm instance is seen by every other instance
    ''' and persists after a form is closed.
    ''' </summary>
    Public Shared copyCut As Frmmain.CopyCutEnum
    Private _drawType As Frmmain.DrawTypeEnum
    Private _crossPosition As Frmmain.CrossPostionEnum
    ''' <summary>
    ''' One declaration makes both points Friend and Shared, and each starts at (0,0).
    ''' </summary>
    Friend Shared _copyStartPoint, _copyCurrentPoint As Point
    Private _isCutOrCopyPending As Boolean
    Public Shared mousePos As Point
    ''' <summary>
    ''' Shared Single fields start at 0 and hold a single value across all instances of the form.
    ''' </summary>
    Public Shared footScale As Single
    Private _hasHitPad As Boolean
    Friend Shared _cursorMode As Frmmain.cursorEnum
    Public Shared zoom As Single
    Private _graphics As Graphics
    Private _drawPending As Boolean
    ''' <summary>
    ''' Three Integer fields declared together, each starting at 0.
    ''' </summary>
    Private _lastNodeNumber, _previousY, _deviceCount As Integer
    Friend _isDraggingPad As Boolean
    Private _lastOrigin As PointF
    Private _savedModeText As String
    Private _rotation As Integer
    Private _currentOrientationVertical As Boolean
    Private _currentUpDownLeftRight As Boolean
    ''' <summary>
    ''' These Public flags can be read and written by other classes, and like the private flags
    ''' below they start as False.
    ''' </summary>
    Public addedFlag As Boolean
    Private _isNewDevice As Boolean
    Private _isConverting As Boolean
    Private _isCursorVisible As Boolean

End Class
End Namespace

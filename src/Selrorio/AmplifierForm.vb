' A Windows Forms form that releases its designer component container when disposed and holds
' public fields for plot, cursor, S-parameter and circle state that other code reads and sets; its
' constructor only builds the controls.
Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AmplifierForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, not from a finalizer,
            ' and only if it was created.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    Friend WithEvents ViewPolarAngleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalculateConjGammaSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalculateConjGammaLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Public partClassObj As partObjectClass
    ''' <summary>
    ''' These initializers run before the constructor body, so these objects exist before
    ''' InitializeComponent runs.
    ''' </summary>
    Public cartesianPictureBox As New CartesianPlot()
    ''' <summary>
    ''' An upper bound of 14 gives fifteen slots, indexes 0 through 14.
    ''' </summary>
    Public maxMin(14) As Frmmain.MaxMinMagAng
    Public cursorOnFlag As Boolean
    Public mouseX As Integer
    Public mouseY As Integer
    Public SParameterData As New SParameterDataClass(1, 4)
    Public point1 As Integer
    Public point2 As Integer
    Public pen As New Pen(Brushes.Red, 2)
    Public displayData As Display

    Public smithFlag As Boolean
    Public admittanceFlag As Boolean
    Public maxminPlot As Frmmain.MaxMinMagAng
    Public itemPlot As Frmmain.ListItemData = Nothing
    Public verticalLabel As String
    Public specificGainFlag As Boolean
    Public inputStabilityCircleFlag As Boolean
    Public outputStabilityCircleFlag As Boolean
    Public specificGainCircleInterceptPoint As PointF
    Public specificGainCircleInterceptPointSign As Boolean
    Public displaySmithCursorFlag As Boolean
    Public globalM As Single
    Public globalC As Single

    Public calculateRangeFlag As Boolean
    Public realImaginaryFlag As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace

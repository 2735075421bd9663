' Declares a designer-generated Windows Forms form whose controls are created by
' InitializeComponent and whose public fields hold state that other code can read and change.
' Disposal releases the designer's component container before the base form is torn down.
Namespace Selrorio
<Global.System.Serializable(), Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class partsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because the controls declared below are Nothing until it
    ''' does.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not during finalization, when
            ' managed objects may already be gone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events; Friend limits access to this
    ''' assembly.
    ''' </summary>
    Friend WithEvents DiagonalTaperLabel As System.Windows.Forms.Label
    Friend WithEvents DiagonalTaperComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Width2Label As System.Windows.Forms.Label
    Friend WithEvents Width2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ReplaceButton As System.Windows.Forms.Button
    Friend WithEvents RenumberButton As System.Windows.Forms.Button
    Friend WithEvents ComponetSweepFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents SimulationFrequencyTextBox As System.Windows.Forms.TextBox

    Public deviceButtonClickFlag As Boolean
    Public drawFootPrintFlag As Boolean
    Public footPrintLink As Integer
    Public listBoxNumber As Integer
    Public diagonalLineFlag As Boolean
    Public partString As String
    Public err As Boolean = False
    ''' <summary>
    ''' These objects are created with the form, so they are not Nothing unless reassigned.
    ''' </summary>
    Public radialStub As New RadialStubClass
    Public storageListArray As New ArrayList
    Friend footPrintSelectedFlag As Boolean

    Friend partRect As RectangleF
    Public partArrayList As New ArrayList

    Public replaceFlag As Boolean
    Public partsListBoxSelectedNumber As Integer
    Public textInput As String = ""
    Public oldpNumber As Integer
    Public pNumber As Integer
    Public oldUnusedpartsNumbers As New ArrayList

End Class
End Namespace

Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NetListForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NetListRichTextBox = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'NetListRichTextBox
        '
        Me.NetListRichTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NetListRichTextBox.Location = New System.Drawing.Point(0, 0)
        Me.NetListRichTextBox.Name = "NetListRichTextBox"
        Me.NetListRichTextBox.Size = New System.Drawing.Size(375, 484)
        Me.NetListRichTextBox.TabIndex = 0
        Me.NetListRichTextBox.Text = ""
        '
        'NetListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(375, 484)
        Me.Controls.Add(Me.NetListRichTextBox)
        Me.Name = "NetListForm"
        Me.Text = "Net List"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NetListRichTextBox As System.Windows.Forms.RichTextBox
End Class
End Namespace

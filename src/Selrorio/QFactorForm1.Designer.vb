Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QFactorForm1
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
        Me.QFactorTextBox = New System.Windows.Forms.TextBox()
        Me.QFactorLabel = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'QFactorTextBox
        '
        Me.QFactorTextBox.Location = New System.Drawing.Point(65, 22)
        Me.QFactorTextBox.Name = "QFactorTextBox"
        Me.QFactorTextBox.Size = New System.Drawing.Size(100, 22)
        Me.QFactorTextBox.TabIndex = 0
        Me.QFactorTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QFactorLabel
        '
        Me.QFactorLabel.AutoSize = True
        Me.QFactorLabel.Location = New System.Drawing.Point(84, 47)
        Me.QFactorLabel.Name = "QFactorLabel"
        Me.QFactorLabel.Size = New System.Drawing.Size(59, 17)
        Me.QFactorLabel.TabIndex = 1
        Me.QFactorLabel.Text = "Q Factor"
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(78, 76)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'QFactorForml
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(235, 122)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.QFactorLabel)
        Me.Controls.Add(Me.QFactorTextBox)
        Me.Name = "QFactorForml"
        Me.Text = "Set Q Factor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents QFactorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents QFactorLabel As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
End Class
End Namespace

Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TransformerSelectForm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Coil1RadioButton = New System.Windows.Forms.RadioButton()
        Me.Coil2RadioButton = New System.Windows.Forms.RadioButton()
        Me.Coil3RadioButton = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font(Sprache.strMicrosoftSansSerif, 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(44, 40)
        Me.Label1.Name = Sprache.strLabel1
        Me.Label1.Size = New System.Drawing.Size(239, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = Sprache.strSelectACoilOfWhichImpedanceYouWantKnow
        '
        'Coil1RadioButton
        '
        Me.Coil1RadioButton.AutoSize = True
        Me.Coil1RadioButton.Location = New System.Drawing.Point(101, 106)
        Me.Coil1RadioButton.Name = Sprache.strCoil1RadioButton
        Me.Coil1RadioButton.Size = New System.Drawing.Size(107, 21)
        Me.Coil1RadioButton.TabIndex = 1
        Me.Coil1RadioButton.TabStop = True
        Me.Coil1RadioButton.Text = Sprache.strCoil1RadioButton
        Me.Coil1RadioButton.UseVisualStyleBackColor = True
        '
        'Coil2RadioButton
        '
        Me.Coil2RadioButton.AutoSize = True
        Me.Coil2RadioButton.Location = New System.Drawing.Point(101, 150)
        Me.Coil2RadioButton.Name = Sprache.strCoil2RadioButton
        Me.Coil2RadioButton.Size = New System.Drawing.Size(107, 21)
        Me.Coil2RadioButton.TabIndex = 2
        Me.Coil2RadioButton.TabStop = True
        Me.Coil2RadioButton.Text = Sprache.strCoil2RadioButton
        Me.Coil2RadioButton.UseVisualStyleBackColor = True
        '
        'Coil3RadioButton
        '
        Me.Coil3RadioButton.AutoSize = True
        Me.Coil3RadioButton.Location = New System.Drawing.Point(101, 191)
        Me.Coil3RadioButton.Name = Sprache.strCoil3RadioButton
        Me.Coil3RadioButton.Size = New System.Drawing.Size(107, 21)
        Me.Coil3RadioButton.TabIndex = 3
        Me.Coil3RadioButton.TabStop = True
        Me.Coil3RadioButton.Text = Sprache.strCoil3RadioButton
        Me.Coil3RadioButton.UseVisualStyleBackColor = True
        '
        'TransformerSelectForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(336, 235)
        Me.Controls.Add(Me.Coil3RadioButton)
        Me.Controls.Add(Me.Coil2RadioButton)
        Me.Controls.Add(Me.Coil1RadioButton)
        Me.Controls.Add(Me.Label1)
        Me.Name = Sprache.strTransformerSelectForm
        Me.Text = Sprache.strSelectACoil
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Coil1RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Coil2RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Coil3RadioButton As System.Windows.Forms.RadioButton
End Class
End Namespace

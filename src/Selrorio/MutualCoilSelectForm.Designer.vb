Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MutualCoilSelectForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Coupling1_2RadioButton = New System.Windows.Forms.RadioButton()
        Me.Coupling1_3RadioButton = New System.Windows.Forms.RadioButton()
        Me.Coupling2_3RadioButton = New System.Windows.Forms.RadioButton()
        Me.Coil3RadioButton = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(101, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(239, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mutual Coil Inductance"
        '
        'Coil1RadioButton
        '
        Me.Coil1RadioButton.AutoSize = True
        Me.Coil1RadioButton.Location = New System.Drawing.Point(149, 134)
        Me.Coil1RadioButton.Name = "Coil1RadioButton"
        Me.Coil1RadioButton.Size = New System.Drawing.Size(107, 21)
        Me.Coil1RadioButton.TabIndex = 1
        Me.Coil1RadioButton.TabStop = True
        Me.Coil1RadioButton.Text = "Coil1 : Coil2"
        Me.Coil1RadioButton.UseVisualStyleBackColor = True
        '
        'Coil2RadioButton
        '
        Me.Coil2RadioButton.AutoSize = True
        Me.Coil2RadioButton.Location = New System.Drawing.Point(149, 175)
        Me.Coil2RadioButton.Name = "Coil2RadioButton"
        Me.Coil2RadioButton.Size = New System.Drawing.Size(107, 21)
        Me.Coil2RadioButton.TabIndex = 2
        Me.Coil2RadioButton.TabStop = True
        Me.Coil2RadioButton.Text = "Coil2 : Coil3"
        Me.Coil2RadioButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ 明朝", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(69, 256)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(317, 25)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select Coupling Coefficient"
        '
        'Coupling1_2RadioButton
        '
        Me.Coupling1_2RadioButton.AutoSize = True
        Me.Coupling1_2RadioButton.Location = New System.Drawing.Point(149, 296)
        Me.Coupling1_2RadioButton.Name = "Coupling1_2RadioButton"
        Me.Coupling1_2RadioButton.Size = New System.Drawing.Size(152, 21)
        Me.Coupling1_2RadioButton.TabIndex = 4
        Me.Coupling1_2RadioButton.TabStop = True
        Me.Coupling1_2RadioButton.Text = "Coupling1_2[K12]"
        Me.Coupling1_2RadioButton.UseVisualStyleBackColor = True
        '
        'Coupling1_3RadioButton
        '
        Me.Coupling1_3RadioButton.AutoSize = True
        Me.Coupling1_3RadioButton.Location = New System.Drawing.Point(149, 340)
        Me.Coupling1_3RadioButton.Name = "Coupling1_3RadioButton"
        Me.Coupling1_3RadioButton.Size = New System.Drawing.Size(152, 21)
        Me.Coupling1_3RadioButton.TabIndex = 5
        Me.Coupling1_3RadioButton.TabStop = True
        Me.Coupling1_3RadioButton.Text = "Coupling1_3[K13]"
        Me.Coupling1_3RadioButton.UseVisualStyleBackColor = True
        '
        'Coupling2_3RadioButton
        '
        Me.Coupling2_3RadioButton.AutoSize = True
        Me.Coupling2_3RadioButton.Location = New System.Drawing.Point(149, 387)
        Me.Coupling2_3RadioButton.Name = "Coupling2_3RadioButton"
        Me.Coupling2_3RadioButton.Size = New System.Drawing.Size(152, 21)
        Me.Coupling2_3RadioButton.TabIndex = 6
        Me.Coupling2_3RadioButton.TabStop = True
        Me.Coupling2_3RadioButton.Text = "Coupling2_3[K23]"
        Me.Coupling2_3RadioButton.UseVisualStyleBackColor = True
        '
        'Coil3RadioButton
        '
        Me.Coil3RadioButton.AutoSize = True
        Me.Coil3RadioButton.Location = New System.Drawing.Point(149, 217)
        Me.Coil3RadioButton.Name = "Coil3RadioButton"
        Me.Coil3RadioButton.Size = New System.Drawing.Size(107, 21)
        Me.Coil3RadioButton.TabIndex = 7
        Me.Coil3RadioButton.TabStop = True
        Me.Coil3RadioButton.Text = "Coil1 : Coil3"
        Me.Coil3RadioButton.UseVisualStyleBackColor = True
        '
        'MutualCoilSelectForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(456, 459)
        Me.Controls.Add(Me.Coil3RadioButton)
        Me.Controls.Add(Me.Coupling2_3RadioButton)
        Me.Controls.Add(Me.Coupling1_3RadioButton)
        Me.Controls.Add(Me.Coupling1_2RadioButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Coil2RadioButton)
        Me.Controls.Add(Me.Coil1RadioButton)
        Me.Controls.Add(Me.Label1)
        Me.Name = "MutualCoilSelectForm"
        Me.Text = "Mutual Coil Select"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Coil1RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Coil2RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Coupling1_2RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Coupling1_3RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Coupling2_3RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Coil3RadioButton As System.Windows.Forms.RadioButton
End Class
End Namespace

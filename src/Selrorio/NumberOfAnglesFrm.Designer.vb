Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumberOfAnglesFrm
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
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancellButton = New System.Windows.Forms.Button
        Me.NoOfAnglesLabel = New System.Windows.Forms.Label
        Me.NoOfAnglesTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Location = New System.Drawing.Point(12, 123)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CancellButton
        '
        Me.CancellButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancellButton.Location = New System.Drawing.Point(134, 123)
        Me.CancellButton.Name = "CancellButton"
        Me.CancellButton.Size = New System.Drawing.Size(75, 23)
        Me.CancellButton.TabIndex = 1
        Me.CancellButton.Text = "Cancell"
        Me.CancellButton.UseVisualStyleBackColor = True
        '
        'NoOfAnglesLabel
        '
        Me.NoOfAnglesLabel.AutoSize = True
        Me.NoOfAnglesLabel.Location = New System.Drawing.Point(52, 64)
        Me.NoOfAnglesLabel.Name = "NoOfAnglesLabel"
        Me.NoOfAnglesLabel.Size = New System.Drawing.Size(121, 17)
        Me.NoOfAnglesLabel.TabIndex = 2
        Me.NoOfAnglesLabel.Text = "No Of Angles"
        '
        'NoOfAnglesTextBox
        '
        Me.NoOfAnglesTextBox.Location = New System.Drawing.Point(64, 30)
        Me.NoOfAnglesTextBox.Name = "NoOfAnglesTextBox"
        Me.NoOfAnglesTextBox.Size = New System.Drawing.Size(100, 22)
        Me.NoOfAnglesTextBox.TabIndex = 3
        '
        'NumberOfAnglesFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(230, 205)
        Me.Controls.Add(Me.NoOfAnglesTextBox)
        Me.Controls.Add(Me.NoOfAnglesLabel)
        Me.Controls.Add(Me.CancellButton)
        Me.Controls.Add(Me.OKButton)
        Me.Name = "NumberOfAnglesFrm"
        Me.Text = "NumberOfAnglesFrm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CancellButton As System.Windows.Forms.Button
    Friend WithEvents NoOfAnglesLabel As System.Windows.Forms.Label
    Friend WithEvents NoOfAnglesTextBox As System.Windows.Forms.TextBox
End Class
End Namespace

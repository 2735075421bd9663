Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BoardSizeForm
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
        Me.xmmLabel = New System.Windows.Forms.Label()
        Me.xmmTextBox = New System.Windows.Forms.TextBox()
        Me.ymmLabel = New System.Windows.Forms.Label()
        Me.ymmTextBox = New System.Windows.Forms.TextBox()
        Me.EnterDimentionsLabel = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CancelButton2 = New System.Windows.Forms.Button()
        Me.zmmTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'xmmLabel
        '
        Me.xmmLabel.AutoSize = True
        Me.xmmLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xmmLabel.Location = New System.Drawing.Point(65, 95)
        Me.xmmLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.xmmLabel.Name = "xmmLabel"
        Me.xmmLabel.Size = New System.Drawing.Size(55, 17)
        Me.xmmLabel.TabIndex = 0
        Me.xmmLabel.Text = "x length"
        '
        'xmmTextBox
        '
        Me.xmmTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xmmTextBox.Location = New System.Drawing.Point(31, 66)
        Me.xmmTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.xmmTextBox.Name = "xmmTextBox"
        Me.xmmTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.xmmTextBox.Size = New System.Drawing.Size(132, 22)
        Me.xmmTextBox.TabIndex = 1
        Me.xmmTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ymmLabel
        '
        Me.ymmLabel.AutoSize = True
        Me.ymmLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ymmLabel.Location = New System.Drawing.Point(220, 95)
        Me.ymmLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ymmLabel.Name = "ymmLabel"
        Me.ymmLabel.Size = New System.Drawing.Size(56, 17)
        Me.ymmLabel.TabIndex = 2
        Me.ymmLabel.Text = "y length"
        '
        'ymmTextBox
        '
        Me.ymmTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ymmTextBox.Location = New System.Drawing.Point(187, 66)
        Me.ymmTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ymmTextBox.Name = "ymmTextBox"
        Me.ymmTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ymmTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ymmTextBox.TabIndex = 3
        Me.ymmTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'EnterDimentionsLabel
        '
        Me.EnterDimentionsLabel.AutoSize = True
        Me.EnterDimentionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnterDimentionsLabel.Location = New System.Drawing.Point(92, 28)
        Me.EnterDimentionsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.EnterDimentionsLabel.Name = "EnterDimentionsLabel"
        Me.EnterDimentionsLabel.Size = New System.Drawing.Size(261, 17)
        Me.EnterDimentionsLabel.TabIndex = 4
        Me.EnterDimentionsLabel.Text = "Enter the dimensions of the rectangle:"
        '
        'OKButton
        '
        Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Location = New System.Drawing.Point(31, 160)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(133, 28)
        Me.OKButton.TabIndex = 5
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CancelButton2
        '
        Me.CancelButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton2.Location = New System.Drawing.Point(345, 160)
        Me.CancelButton2.Margin = New System.Windows.Forms.Padding(4)
        Me.CancelButton2.Name = "CancelButton2"
        Me.CancelButton2.Size = New System.Drawing.Size(129, 26)
        Me.CancelButton2.TabIndex = 6
        Me.CancelButton2.Text = "Cancel"
        Me.CancelButton2.UseVisualStyleBackColor = True
        '
        'zmmTextBox
        '
        Me.zmmTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.zmmTextBox.Location = New System.Drawing.Point(341, 66)
        Me.zmmTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.zmmTextBox.Name = "zmmTextBox"
        Me.zmmTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.zmmTextBox.Size = New System.Drawing.Size(132, 22)
        Me.zmmTextBox.TabIndex = 7
        Me.zmmTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(376, 95)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 17)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "z length"
        '
        'BoardSizeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 219)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.zmmTextBox)
        Me.Controls.Add(Me.CancelButton2)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.EnterDimentionsLabel)
        Me.Controls.Add(Me.ymmTextBox)
        Me.Controls.Add(Me.ymmLabel)
        Me.Controls.Add(Me.xmmTextBox)
        Me.Controls.Add(Me.xmmLabel)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "BoardSizeForm"
        Me.Text = "Do you wish to get to a bigger board?"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents xmmLabel As System.Windows.Forms.Label
    Friend WithEvents xmmTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ymmLabel As System.Windows.Forms.Label
    Friend WithEvents ymmTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EnterDimentionsLabel As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton2 As System.Windows.Forms.Button
    Friend WithEvents zmmTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace

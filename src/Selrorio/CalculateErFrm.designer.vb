Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalculateErFrm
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
        Me.FrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.LengthTextBox = New System.Windows.Forms.TextBox()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.HeightTextBox = New System.Windows.Forms.TextBox()
        Me.ErTextBox = New System.Windows.Forms.TextBox()
        Me.FrequencyLabel = New System.Windows.Forms.Label()
        Me.LengthLabel = New System.Windows.Forms.Label()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.HeightLabel = New System.Windows.Forms.Label()
        Me.ErLabel = New System.Windows.Forms.Label()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.CCancelButton = New System.Windows.Forms.Button()
        Me.ThicknessLabel = New System.Windows.Forms.Label()
        Me.ThicknessTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'FrequencyTextBox
        '
        Me.FrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrequencyTextBox.Location = New System.Drawing.Point(27, 23)
        Me.FrequencyTextBox.Name = "FrequencyTextBox"
        Me.FrequencyTextBox.Size = New System.Drawing.Size(112, 22)
        Me.FrequencyTextBox.TabIndex = 0
        Me.FrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LengthTextBox
        '
        Me.LengthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LengthTextBox.Location = New System.Drawing.Point(166, 23)
        Me.LengthTextBox.Name = "LengthTextBox"
        Me.LengthTextBox.Size = New System.Drawing.Size(112, 22)
        Me.LengthTextBox.TabIndex = 1
        Me.LengthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WidthTextBox
        '
        Me.WidthTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WidthTextBox.Location = New System.Drawing.Point(307, 23)
        Me.WidthTextBox.Name = "WidthTextBox"
        Me.WidthTextBox.Size = New System.Drawing.Size(112, 22)
        Me.WidthTextBox.TabIndex = 2
        Me.WidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HeightTextBox
        '
        Me.HeightTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeightTextBox.Location = New System.Drawing.Point(458, 23)
        Me.HeightTextBox.Name = "HeightTextBox"
        Me.HeightTextBox.Size = New System.Drawing.Size(112, 22)
        Me.HeightTextBox.TabIndex = 3
        Me.HeightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ErTextBox
        '
        Me.ErTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErTextBox.Location = New System.Drawing.Point(307, 86)
        Me.ErTextBox.Name = "ErTextBox"
        Me.ErTextBox.Size = New System.Drawing.Size(112, 22)
        Me.ErTextBox.TabIndex = 4
        Me.ErTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FrequencyLabel
        '
        Me.FrequencyLabel.AutoSize = True
        Me.FrequencyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrequencyLabel.Location = New System.Drawing.Point(41, 48)
        Me.FrequencyLabel.Name = "FrequencyLabel"
        Me.FrequencyLabel.Size = New System.Drawing.Size(75, 17)
        Me.FrequencyLabel.TabIndex = 5
        Me.FrequencyLabel.Text = "Frequency"
        '
        'LengthLabel
        '
        Me.LengthLabel.AutoSize = True
        Me.LengthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LengthLabel.Location = New System.Drawing.Point(181, 48)
        Me.LengthLabel.Name = "LengthLabel"
        Me.LengthLabel.Size = New System.Drawing.Size(78, 17)
        Me.LengthLabel.TabIndex = 6
        Me.LengthLabel.Text = "Trace length"
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WidthLabel.Location = New System.Drawing.Point(322, 48)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(70, 17)
        Me.WidthLabel.TabIndex = 7
        Me.WidthLabel.Text = "Trace width"
        '
        'HeightLabel
        '
        Me.HeightLabel.AutoSize = True
        Me.HeightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeightLabel.Location = New System.Drawing.Point(471, 48)
        Me.HeightLabel.Name = "HeightLabel"
        Me.HeightLabel.Size = New System.Drawing.Size(75, 17)
        Me.HeightLabel.TabIndex = 8
        Me.HeightLabel.Text = "Heigth top"
        '
        'ErLabel
        '
        Me.ErLabel.AutoSize = True
        Me.ErLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErLabel.Location = New System.Drawing.Point(348, 111)
        Me.ErLabel.Name = "ErLabel"
        Me.ErLabel.Size = New System.Drawing.Size(22, 17)
        Me.ErLabel.TabIndex = 9
        Me.ErLabel.Text = "Er"
        '
        'CalculateButton
        '
        Me.CalculateButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalculateButton.Location = New System.Drawing.Point(41, 86)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(84, 23)
        Me.CalculateButton.TabIndex = 10
        Me.CalculateButton.Text = "Calculate"
        Me.CalculateButton.UseVisualStyleBackColor = True
        '
        'CCancelButton
        '
        Me.CCancelButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCancelButton.Location = New System.Drawing.Point(618, 86)
        Me.CCancelButton.Name = "CCancelButton"
        Me.CCancelButton.Size = New System.Drawing.Size(84, 23)
        Me.CCancelButton.TabIndex = 11
        Me.CCancelButton.Text = "Cancel"
        Me.CCancelButton.UseVisualStyleBackColor = True
        '
        'ThicknessLabel
        '
        Me.ThicknessLabel.AutoSize = True
        Me.ThicknessLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThicknessLabel.Location = New System.Drawing.Point(606, 48)
        Me.ThicknessLabel.Name = "ThicknessLabel"
        Me.ThicknessLabel.Size = New System.Drawing.Size(98, 17)
        Me.ThicknessLabel.TabIndex = 12
        Me.ThicknessLabel.Text = "Heigth bottom"
        '
        'ThicknessTextBox
        '
        Me.ThicknessTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThicknessTextBox.Location = New System.Drawing.Point(604, 23)
        Me.ThicknessTextBox.Name = "ThicknessTextBox"
        Me.ThicknessTextBox.Size = New System.Drawing.Size(112, 22)
        Me.ThicknessTextBox.TabIndex = 13
        Me.ThicknessTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CalculateErFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 160)
        Me.Controls.Add(Me.ThicknessTextBox)
        Me.Controls.Add(Me.ThicknessLabel)
        Me.Controls.Add(Me.CCancelButton)
        Me.Controls.Add(Me.CalculateButton)
        Me.Controls.Add(Me.ErLabel)
        Me.Controls.Add(Me.HeightLabel)
        Me.Controls.Add(Me.WidthLabel)
        Me.Controls.Add(Me.LengthLabel)
        Me.Controls.Add(Me.FrequencyLabel)
        Me.Controls.Add(Me.ErTextBox)
        Me.Controls.Add(Me.HeightTextBox)
        Me.Controls.Add(Me.WidthTextBox)
        Me.Controls.Add(Me.LengthTextBox)
        Me.Controls.Add(Me.FrequencyTextBox)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "CalculateErFrm"
        Me.Text = "Calculate Er"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LengthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents LengthLabel As System.Windows.Forms.Label
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents HeightLabel As System.Windows.Forms.Label
    Friend WithEvents ErLabel As System.Windows.Forms.Label
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents CCancelButton As System.Windows.Forms.Button
    Friend WithEvents ThicknessLabel As System.Windows.Forms.Label
    Friend WithEvents ThicknessTextBox As System.Windows.Forms.TextBox
End Class
End Namespace

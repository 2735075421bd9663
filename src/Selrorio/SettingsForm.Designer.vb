Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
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
        Me.ConnectingCrossesTextBox = New System.Windows.Forms.TextBox()
        Me.ConnectingCrossesLabel = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.BoardBrushButton = New System.Windows.Forms.Button()
        Me.CopperPenButton = New System.Windows.Forms.Button()
        Me.SelectedPenButton = New System.Windows.Forms.Button()
        Me.CrossesInactiveButton = New System.Windows.Forms.Button()
        Me.CrossesActiveButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.Cancel2Button = New System.Windows.Forms.Button()
        Me.CopperPourTextBox = New System.Windows.Forms.TextBox()
        Me.CopperPourLabel = New System.Windows.Forms.Label()
        Me.CSVLabel = New System.Windows.Forms.Label()
        Me.CSVCheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.PrintOffsetTopXTextBox = New System.Windows.Forms.TextBox()
        Me.PrintOffsetTopXLabel = New System.Windows.Forms.Label()
        Me.PrintOffsetTopYTextBox = New System.Windows.Forms.TextBox()
        Me.PrintOffsetTopYLabel = New System.Windows.Forms.Label()
        Me.PrintOffsetBottomXTextBox = New System.Windows.Forms.TextBox()
        Me.PrintOffsetBottomXLabel = New System.Windows.Forms.Label()
        Me.PrintOffsetBottomYTextBox = New System.Windows.Forms.TextBox()
        Me.PrintOffsetBottomYLabel = New System.Windows.Forms.Label()
        Me.AlignmentLinesTextBox = New System.Windows.Forms.TextBox()
        Me.AlagnmentLinesLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ConnectingCrossesTextBox
        '
        Me.ConnectingCrossesTextBox.Location = New System.Drawing.Point(43, 166)
        Me.ConnectingCrossesTextBox.Name = "ConnectingCrossesTextBox"
        Me.ConnectingCrossesTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ConnectingCrossesTextBox.Size = New System.Drawing.Size(113, 20)
        Me.ConnectingCrossesTextBox.TabIndex = 0
        '
        'ConnectingCrossesLabel
        '
        Me.ConnectingCrossesLabel.AutoSize = True
        Me.ConnectingCrossesLabel.Location = New System.Drawing.Point(12, 189)
        Me.ConnectingCrossesLabel.Name = "ConnectingCrossesLabel"
        Me.ConnectingCrossesLabel.Size = New System.Drawing.Size(166, 13)
        Me.ConnectingCrossesLabel.TabIndex = 1
        Me.ConnectingCrossesLabel.Text = "Connecting Cross Diameter (microns)"
        '
        'BoardBrushButton
        '
        Me.BoardBrushButton.Location = New System.Drawing.Point(43, 219)
        Me.BoardBrushButton.Name = "BoardBrushButton"
        Me.BoardBrushButton.Size = New System.Drawing.Size(113, 23)
        Me.BoardBrushButton.TabIndex = 3
        Me.BoardBrushButton.Text = "Board Brush"
        Me.BoardBrushButton.UseVisualStyleBackColor = True
        '
        'CopperPenButton
        '
        Me.CopperPenButton.Location = New System.Drawing.Point(43, 256)
        Me.CopperPenButton.Name = "CopperPenButton"
        Me.CopperPenButton.Size = New System.Drawing.Size(113, 23)
        Me.CopperPenButton.TabIndex = 6
        Me.CopperPenButton.Text = "Copper Pen"
        Me.CopperPenButton.UseVisualStyleBackColor = True
        '
        'SelectedPenButton
        '
        Me.SelectedPenButton.Location = New System.Drawing.Point(43, 301)
        Me.SelectedPenButton.Name = "SelectedPenButton"
        Me.SelectedPenButton.Size = New System.Drawing.Size(113, 23)
        Me.SelectedPenButton.TabIndex = 7
        Me.SelectedPenButton.Text = "Selected Pen"
        Me.SelectedPenButton.UseVisualStyleBackColor = True
        '
        'CrossesInactiveButton
        '
        Me.CrossesInactiveButton.Location = New System.Drawing.Point(185, 256)
        Me.CrossesInactiveButton.Name = "CrossesInactiveButton"
        Me.CrossesInactiveButton.Size = New System.Drawing.Size(113, 23)
        Me.CrossesInactiveButton.TabIndex = 8
        Me.CrossesInactiveButton.Text = "Inactive Crosses"
        Me.CrossesInactiveButton.UseVisualStyleBackColor = True
        '
        'CrossesActiveButton
        '
        Me.CrossesActiveButton.Location = New System.Drawing.Point(185, 301)
        Me.CrossesActiveButton.Name = "CrossesActiveButton"
        Me.CrossesActiveButton.Size = New System.Drawing.Size(113, 23)
        Me.CrossesActiveButton.TabIndex = 9
        Me.CrossesActiveButton.Text = "Active Crosses"
        Me.CrossesActiveButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(43, 342)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(113, 23)
        Me.OKButton.TabIndex = 10
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Cancel2Button
        '
        Me.Cancel2Button.Location = New System.Drawing.Point(185, 342)
        Me.Cancel2Button.Name = "Cancel2Button"
        Me.Cancel2Button.Size = New System.Drawing.Size(113, 23)
        Me.Cancel2Button.TabIndex = 11
        Me.Cancel2Button.Text = "Cancel"
        Me.Cancel2Button.UseVisualStyleBackColor = True
        '
        'CopperPourTextBox
        '
        Me.CopperPourTextBox.Location = New System.Drawing.Point(182, 111)
        Me.CopperPourTextBox.Name = "CopperPourTextBox"
        Me.CopperPourTextBox.Size = New System.Drawing.Size(113, 20)
        Me.CopperPourTextBox.TabIndex = 12
        Me.CopperPourTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CopperPourLabel
        '
        Me.CopperPourLabel.AutoSize = True
        Me.CopperPourLabel.Location = New System.Drawing.Point(179, 134)
        Me.CopperPourLabel.Name = "CopperPourLabel"
        Me.CopperPourLabel.Size = New System.Drawing.Size(119, 13)
        Me.CopperPourLabel.TabIndex = 13
        Me.CopperPourLabel.Text = "Copper Pour Width (mm)"
        '
        'CSVLabel
        '
        Me.CSVLabel.AutoSize = True
        Me.CSVLabel.Location = New System.Drawing.Point(203, 219)
        Me.CSVLabel.Name = "CSVLabel"
        Me.CSVLabel.Size = New System.Drawing.Size(63, 13)
        Me.CSVLabel.TabIndex = 15
        Me.CSVLabel.Text = "CSV Format"
        '
        'CSVCheckedListBox
        '
        Me.CSVCheckedListBox.CheckOnClick = True
        Me.CSVCheckedListBox.FormattingEnabled = True
        Me.CSVCheckedListBox.Items.AddRange(New Object() {"Real Imaginary", "magnitude angle in radians", "10log10"})
        Me.CSVCheckedListBox.Location = New System.Drawing.Point(182, 166)
        Me.CSVCheckedListBox.Name = "CSVCheckedListBox"
        Me.CSVCheckedListBox.Size = New System.Drawing.Size(113, 49)
        Me.CSVCheckedListBox.TabIndex = 16
        '
        'PrintOffsetTopXTextBox
        '
        Me.PrintOffsetTopXTextBox.Location = New System.Drawing.Point(40, 12)
        Me.PrintOffsetTopXTextBox.Name = "PrintOffsetTopXTextBox"
        Me.PrintOffsetTopXTextBox.Size = New System.Drawing.Size(113, 20)
        Me.PrintOffsetTopXTextBox.TabIndex = 17
        Me.PrintOffsetTopXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrintOffsetTopXLabel
        '
        Me.PrintOffsetTopXLabel.AutoSize = True
        Me.PrintOffsetTopXLabel.Location = New System.Drawing.Point(37, 35)
        Me.PrintOffsetTopXLabel.Name = "PrintOffsetTopXLabel"
        Me.PrintOffsetTopXLabel.Size = New System.Drawing.Size(110, 13)
        Me.PrintOffsetTopXLabel.TabIndex = 18
        Me.PrintOffsetTopXLabel.Text = "Print Layer2 Offset X "
        '
        'PrintOffsetTopYTextBox
        '
        Me.PrintOffsetTopYTextBox.Location = New System.Drawing.Point(40, 61)
        Me.PrintOffsetTopYTextBox.Name = "PrintOffsetTopYTextBox"
        Me.PrintOffsetTopYTextBox.Size = New System.Drawing.Size(113, 20)
        Me.PrintOffsetTopYTextBox.TabIndex = 19
        Me.PrintOffsetTopYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrintOffsetTopYLabel
        '
        Me.PrintOffsetTopYLabel.AutoSize = True
        Me.PrintOffsetTopYLabel.Location = New System.Drawing.Point(40, 84)
        Me.PrintOffsetTopYLabel.Name = "PrintOffsetTopYLabel"
        Me.PrintOffsetTopYLabel.Size = New System.Drawing.Size(110, 13)
        Me.PrintOffsetTopYLabel.TabIndex = 20
        Me.PrintOffsetTopYLabel.Text = "Print Layer2 Offset Y"
        '
        'PrintOffsetBottomXTextBox
        '
        Me.PrintOffsetBottomXTextBox.Location = New System.Drawing.Point(182, 12)
        Me.PrintOffsetBottomXTextBox.Name = "PrintOffsetBottomXTextBox"
        Me.PrintOffsetBottomXTextBox.Size = New System.Drawing.Size(113, 20)
        Me.PrintOffsetBottomXTextBox.TabIndex = 21
        Me.PrintOffsetBottomXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrintOffsetBottomXLabel
        '
        Me.PrintOffsetBottomXLabel.AutoSize = True
        Me.PrintOffsetBottomXLabel.Location = New System.Drawing.Point(179, 35)
        Me.PrintOffsetBottomXLabel.Name = "PrintOffsetBottomXLabel"
        Me.PrintOffsetBottomXLabel.Size = New System.Drawing.Size(127, 13)
        Me.PrintOffsetBottomXLabel.TabIndex = 22
        Me.PrintOffsetBottomXLabel.Text = "Print Layer1 Offset X "
        '
        'PrintOffsetBottomYTextBox
        '
        Me.PrintOffsetBottomYTextBox.Location = New System.Drawing.Point(182, 61)
        Me.PrintOffsetBottomYTextBox.Name = "PrintOffsetBottomYTextBox"
        Me.PrintOffsetBottomYTextBox.Size = New System.Drawing.Size(113, 20)
        Me.PrintOffsetBottomYTextBox.TabIndex = 23
        Me.PrintOffsetBottomYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PrintOffsetBottomYLabel
        '
        Me.PrintOffsetBottomYLabel.AutoSize = True
        Me.PrintOffsetBottomYLabel.Location = New System.Drawing.Point(179, 84)
        Me.PrintOffsetBottomYLabel.Name = "PrintOffsetBottomYLabel"
        Me.PrintOffsetBottomYLabel.Size = New System.Drawing.Size(124, 13)
        Me.PrintOffsetBottomYLabel.TabIndex = 24
        Me.PrintOffsetBottomYLabel.Text = "Print Layer1 Offset Y"
        '
        'AlignmentLinesTextBox
        '
        Me.AlignmentLinesTextBox.Location = New System.Drawing.Point(43, 111)
        Me.AlignmentLinesTextBox.Name = "AlignmentLinesTextBox"
        Me.AlignmentLinesTextBox.Size = New System.Drawing.Size(113, 20)
        Me.AlignmentLinesTextBox.TabIndex = 25
        Me.AlignmentLinesTextBox.Text = "1"
        Me.AlignmentLinesTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AlagnmentLinesLabel
        '
        Me.AlagnmentLinesLabel.AutoSize = True
        Me.AlagnmentLinesLabel.Location = New System.Drawing.Point(40, 135)
        Me.AlagnmentLinesLabel.Name = "AlagnmentLinesLabel"
        Me.AlagnmentLinesLabel.Size = New System.Drawing.Size(131, 13)
        Me.AlagnmentLinesLabel.TabIndex = 26
        Me.AlagnmentLinesLabel.Text = "Alignment Lines (Microns)"
        '
        'SettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 374)
        Me.Controls.Add(Me.AlagnmentLinesLabel)
        Me.Controls.Add(Me.AlignmentLinesTextBox)
        Me.Controls.Add(Me.PrintOffsetBottomYLabel)
        Me.Controls.Add(Me.PrintOffsetBottomYTextBox)
        Me.Controls.Add(Me.PrintOffsetBottomXLabel)
        Me.Controls.Add(Me.PrintOffsetBottomXTextBox)
        Me.Controls.Add(Me.PrintOffsetTopYLabel)
        Me.Controls.Add(Me.PrintOffsetTopYTextBox)
        Me.Controls.Add(Me.PrintOffsetTopXLabel)
        Me.Controls.Add(Me.PrintOffsetTopXTextBox)
        Me.Controls.Add(Me.CSVCheckedListBox)
        Me.Controls.Add(Me.CSVLabel)
        Me.Controls.Add(Me.CopperPourLabel)
        Me.Controls.Add(Me.CopperPourTextBox)
        Me.Controls.Add(Me.Cancel2Button)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CrossesActiveButton)
        Me.Controls.Add(Me.CrossesInactiveButton)
        Me.Controls.Add(Me.SelectedPenButton)
        Me.Controls.Add(Me.CopperPenButton)
        Me.Controls.Add(Me.BoardBrushButton)
        Me.Controls.Add(Me.ConnectingCrossesLabel)
        Me.Controls.Add(Me.ConnectingCrossesTextBox)
        Me.Name = "SettingsForm"
        Me.Text = "Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ConnectingCrossesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ConnectingCrossesLabel As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents BoardBrushButton As System.Windows.Forms.Button
    Friend WithEvents CopperPenButton As System.Windows.Forms.Button
    Friend WithEvents SelectedPenButton As System.Windows.Forms.Button
    Friend WithEvents CrossesInactiveButton As System.Windows.Forms.Button
    Friend WithEvents CrossesActiveButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents Cancel2Button As System.Windows.Forms.Button
    Friend WithEvents CopperPourTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CopperPourLabel As System.Windows.Forms.Label
    Friend WithEvents CSVLabel As System.Windows.Forms.Label
    Friend WithEvents CSVCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents PrintOffsetTopXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrintOffsetTopXLabel As System.Windows.Forms.Label
    Friend WithEvents PrintOffsetTopYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrintOffsetTopYLabel As System.Windows.Forms.Label
    Friend WithEvents PrintOffsetBottomXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrintOffsetBottomXLabel As System.Windows.Forms.Label
    Friend WithEvents PrintOffsetBottomYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrintOffsetBottomYLabel As System.Windows.Forms.Label
    Friend WithEvents AlignmentLinesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AlagnmentLinesLabel As System.Windows.Forms.Label
End Class
End Namespace

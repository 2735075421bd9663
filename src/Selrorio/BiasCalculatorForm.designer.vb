Namespace Selrorio

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BiasCalculatorForm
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Length2Label = New System.Windows.Forms.Label()
        Me.Length2TextBox = New System.Windows.Forms.TextBox()
        Me.FootprintLabel = New System.Windows.Forms.Label()
        Me.FootPrintComboBox = New System.Windows.Forms.ComboBox()
        Me.TextInputLabel = New System.Windows.Forms.Label()
        Me.TextInputTextBox = New System.Windows.Forms.TextBox()
        Me.LengthLabel = New System.Windows.Forms.Label()
        Me.LengthTextBox = New System.Windows.Forms.TextBox()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.VbeLabel = New System.Windows.Forms.Label()
        Me.VbeTextBox = New System.Windows.Forms.TextBox()
        Me.IbbLabel = New System.Windows.Forms.Label()
        Me.IbbTextBox = New System.Windows.Forms.TextBox()
        Me.VcLabel = New System.Windows.Forms.Label()
        Me.CapacitorResistanceRatioLabel = New System.Windows.Forms.Label()
        Me.CapacitorResistanceRatioTextBox = New System.Windows.Forms.TextBox()
        Me.FrequencyLabel = New System.Windows.Forms.Label()
        Me.FrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.hfeLabel = New System.Windows.Forms.Label()
        Me.hfeTextBox = New System.Windows.Forms.TextBox()
        Me.VbbLabel = New System.Windows.Forms.Label()
        Me.VbbTextBox = New System.Windows.Forms.TextBox()
        Me.IcLabel = New System.Windows.Forms.Label()
        Me.IcTextBox = New System.Windows.Forms.TextBox()
        Me.VcTextBox = New System.Windows.Forms.TextBox()
        Me.VccLabel = New System.Windows.Forms.Label()
        Me.VccTextBox = New System.Windows.Forms.TextBox()
        Me.SendButton = New System.Windows.Forms.Button()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.TypeComboBox = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Length2Label)
        Me.Panel1.Controls.Add(Me.Length2TextBox)
        Me.Panel1.Controls.Add(Me.FootprintLabel)
        Me.Panel1.Controls.Add(Me.FootPrintComboBox)
        Me.Panel1.Controls.Add(Me.TextInputLabel)
        Me.Panel1.Controls.Add(Me.TextInputTextBox)
        Me.Panel1.Controls.Add(Me.LengthLabel)
        Me.Panel1.Controls.Add(Me.LengthTextBox)
        Me.Panel1.Controls.Add(Me.WidthLabel)
        Me.Panel1.Controls.Add(Me.WidthTextBox)
        Me.Panel1.Controls.Add(Me.VbeLabel)
        Me.Panel1.Controls.Add(Me.VbeTextBox)
        Me.Panel1.Controls.Add(Me.IbbLabel)
        Me.Panel1.Controls.Add(Me.IbbTextBox)
        Me.Panel1.Controls.Add(Me.VcLabel)
        Me.Panel1.Controls.Add(Me.CapacitorResistanceRatioLabel)
        Me.Panel1.Controls.Add(Me.CapacitorResistanceRatioTextBox)
        Me.Panel1.Controls.Add(Me.FrequencyLabel)
        Me.Panel1.Controls.Add(Me.FrequencyTextBox)
        Me.Panel1.Controls.Add(Me.hfeLabel)
        Me.Panel1.Controls.Add(Me.hfeTextBox)
        Me.Panel1.Controls.Add(Me.VbbLabel)
        Me.Panel1.Controls.Add(Me.VbbTextBox)
        Me.Panel1.Controls.Add(Me.IcLabel)
        Me.Panel1.Controls.Add(Me.IcTextBox)
        Me.Panel1.Controls.Add(Me.VcTextBox)
        Me.Panel1.Controls.Add(Me.VccLabel)
        Me.Panel1.Controls.Add(Me.VccTextBox)
        Me.Panel1.Controls.Add(Me.SendButton)
        Me.Panel1.Controls.Add(Me.CalculateButton)
        Me.Panel1.Controls.Add(Me.TypeComboBox)
        Me.Panel1.Font = New System.Drawing.Font("MS Gothic", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(759, 7)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(452, 522)
        Me.Panel1.TabIndex = 1
        '
        'Length2Label
        '
        Me.Length2Label.AutoSize = True
        Me.Length2Label.Location = New System.Drawing.Point(292, 199)
        Me.Length2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Length2Label.Name = "Length2Label"
        Me.Length2Label.Size = New System.Drawing.Size(86, 17)
        Me.Length2Label.TabIndex = 30
        Me.Length2Label.Text = "Length2 (mm)"
        '
        'Length2TextBox
        '
        Me.Length2TextBox.Location = New System.Drawing.Point(229, 171)
        Me.Length2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Length2TextBox.Name = "Length2TextBox"
        Me.Length2TextBox.Size = New System.Drawing.Size(217, 22)
        Me.Length2TextBox.TabIndex = 29
        Me.Length2TextBox.Text = "1"
        Me.Length2TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FootprintLabel
        '
        Me.FootprintLabel.AutoSize = True
        Me.FootprintLabel.Location = New System.Drawing.Point(287, 33)
        Me.FootprintLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FootprintLabel.Name = "FootprintLabel"
        Me.FootprintLabel.Size = New System.Drawing.Size(69, 17)
        Me.FootprintLabel.TabIndex = 28
        Me.FootprintLabel.Text = "Footprint"
        '
        'FootPrintComboBox
        '
        Me.FootPrintComboBox.FormattingEnabled = True
        Me.FootPrintComboBox.Items.AddRange(New Object() {"TO-263, 1-pad", "DO-214AA (metric size D1/SMD.60)", "DO-214AC (SMA)", "DO-214AB (SMC)", "DO-214AA (metric size D2)", "DO-214AA (SMB)", "SOT95P280X145-5N", "SOP65P640X120-28N", "SOT89 (D1.15), 3-pad", "SOT95P280X135-3N"})
        Me.FootPrintComboBox.Location = New System.Drawing.Point(229, 4)
        Me.FootPrintComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FootPrintComboBox.Name = "FootPrintComboBox"
        Me.FootPrintComboBox.Size = New System.Drawing.Size(217, 24)
        Me.FootPrintComboBox.TabIndex = 27
        Me.FootPrintComboBox.Text = "TO-263, 1-pad"
        '
        'TextInputLabel
        '
        Me.TextInputLabel.AutoSize = True
        Me.TextInputLabel.Location = New System.Drawing.Point(319, 263)
        Me.TextInputLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.TextInputLabel.Name = "TextInputLabel"
        Me.TextInputLabel.Size = New System.Drawing.Size(35, 17)
        Me.TextInputLabel.TabIndex = 26
        Me.TextInputLabel.Text = "Self"
        '
        'TextInputTextBox
        '
        Me.TextInputTextBox.Location = New System.Drawing.Point(236, 233)
        Me.TextInputTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.TextInputTextBox.Name = "TextInputTextBox"
        Me.TextInputTextBox.Size = New System.Drawing.Size(211, 22)
        Me.TextInputTextBox.TabIndex = 25
        Me.TextInputTextBox.Text = "C"
        '
        'LengthLabel
        '
        Me.LengthLabel.AutoSize = True
        Me.LengthLabel.Location = New System.Drawing.Point(287, 145)
        Me.LengthLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LengthLabel.Name = "LengthLabel"
        Me.LengthLabel.Size = New System.Drawing.Size(78, 17)
        Me.LengthLabel.TabIndex = 24
        Me.LengthLabel.Text = "Length (mm)"
        '
        'LengthTextBox
        '
        Me.LengthTextBox.Location = New System.Drawing.Point(229, 117)
        Me.LengthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LengthTextBox.Name = "LengthTextBox"
        Me.LengthTextBox.Size = New System.Drawing.Size(217, 22)
        Me.LengthTextBox.TabIndex = 23
        Me.LengthTextBox.Text = "2"
        Me.LengthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Location = New System.Drawing.Point(287, 85)
        Me.WidthLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(70, 17)
        Me.WidthLabel.TabIndex = 22
        Me.WidthLabel.Text = "Width (mm)"
        '
        'WidthTextBox
        '
        Me.WidthTextBox.Location = New System.Drawing.Point(229, 57)
        Me.WidthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.WidthTextBox.Name = "WidthTextBox"
        Me.WidthTextBox.Size = New System.Drawing.Size(217, 22)
        Me.WidthTextBox.TabIndex = 21
        Me.WidthTextBox.Text = "1.5"
        Me.WidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VbeLabel
        '
        Me.VbeLabel.AutoSize = True
        Me.VbeLabel.Location = New System.Drawing.Point(99, 385)
        Me.VbeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VbeLabel.Name = "VbeLabel"
        Me.VbeLabel.Size = New System.Drawing.Size(46, 17)
        Me.VbeLabel.TabIndex = 20
        Me.VbeLabel.Text = "Vbe (V)"
        '
        'VbeTextBox
        '
        Me.VbeTextBox.Location = New System.Drawing.Point(11, 357)
        Me.VbeTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.VbeTextBox.Name = "VbeTextBox"
        Me.VbeTextBox.Size = New System.Drawing.Size(209, 22)
        Me.VbeTextBox.TabIndex = 19
        Me.VbeTextBox.Text = "0.7"
        Me.VbeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IbbLabel
        '
        Me.IbbLabel.AutoSize = True
        Me.IbbLabel.Location = New System.Drawing.Point(99, 325)
        Me.IbbLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.IbbLabel.Name = "IbbLabel"
        Me.IbbLabel.Size = New System.Drawing.Size(51, 17)
        Me.IbbLabel.TabIndex = 18
        Me.IbbLabel.Text = "Ibb (mA)"
        '
        'IbbTextBox
        '
        Me.IbbTextBox.Location = New System.Drawing.Point(11, 297)
        Me.IbbTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.IbbTextBox.Name = "IbbTextBox"
        Me.IbbTextBox.Size = New System.Drawing.Size(209, 22)
        Me.IbbTextBox.TabIndex = 17
        Me.IbbTextBox.Text = "0"
        Me.IbbTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VcLabel
        '
        Me.VcLabel.AutoSize = True
        Me.VcLabel.Location = New System.Drawing.Point(99, 145)
        Me.VcLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VcLabel.Name = "VcLabel"
        Me.VcLabel.Size = New System.Drawing.Size(37, 17)
        Me.VcLabel.TabIndex = 6
        Me.VcLabel.Text = "Vc (V)"
        '
        'CapacitorResistanceRatioLabel
        '
        Me.CapacitorResistanceRatioLabel.AutoSize = True
        Me.CapacitorResistanceRatioLabel.Location = New System.Drawing.Point(232, 449)
        Me.CapacitorResistanceRatioLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CapacitorResistanceRatioLabel.Name = "CapacitorResistanceRatioLabel"
        Me.CapacitorResistanceRatioLabel.Size = New System.Drawing.Size(146, 17)
        Me.CapacitorResistanceRatioLabel.TabIndex = 16
        Me.CapacitorResistanceRatioLabel.Text = "Capacitor Resistance ratio"
        '
        'CapacitorResistanceRatioTextBox
        '
        Me.CapacitorResistanceRatioTextBox.Location = New System.Drawing.Point(233, 421)
        Me.CapacitorResistanceRatioTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CapacitorResistanceRatioTextBox.Name = "CapacitorResistanceRatioTextBox"
        Me.CapacitorResistanceRatioTextBox.Size = New System.Drawing.Size(213, 22)
        Me.CapacitorResistanceRatioTextBox.TabIndex = 15
        Me.CapacitorResistanceRatioTextBox.Text = "1000"
        Me.CapacitorResistanceRatioTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FrequencyLabel
        '
        Me.FrequencyLabel.AutoSize = True
        Me.FrequencyLabel.Location = New System.Drawing.Point(279, 389)
        Me.FrequencyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FrequencyLabel.Name = "FrequencyLabel"
        Me.FrequencyLabel.Size = New System.Drawing.Size(107, 17)
        Me.FrequencyLabel.TabIndex = 14
        Me.FrequencyLabel.Text = "Frequency (GHz)"
        '
        'FrequencyTextBox
        '
        Me.FrequencyTextBox.Location = New System.Drawing.Point(233, 357)
        Me.FrequencyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FrequencyTextBox.Name = "FrequencyTextBox"
        Me.FrequencyTextBox.Size = New System.Drawing.Size(213, 22)
        Me.FrequencyTextBox.TabIndex = 13
        Me.FrequencyTextBox.Text = "0"
        Me.FrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'hfeLabel
        '
        Me.hfeLabel.AutoSize = True
        Me.hfeLabel.Location = New System.Drawing.Point(319, 325)
        Me.hfeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.hfeLabel.Name = "hfeLabel"
        Me.hfeLabel.Size = New System.Drawing.Size(28, 17)
        Me.hfeLabel.TabIndex = 12
        Me.hfeLabel.Text = "hfe"
        '
        'hfeTextBox
        '
        Me.hfeTextBox.Location = New System.Drawing.Point(233, 297)
        Me.hfeTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.hfeTextBox.Name = "hfeTextBox"
        Me.hfeTextBox.Size = New System.Drawing.Size(213, 22)
        Me.hfeTextBox.TabIndex = 11
        Me.hfeTextBox.Text = "1000"
        Me.hfeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VbbLabel
        '
        Me.VbbLabel.AutoSize = True
        Me.VbbLabel.Location = New System.Drawing.Point(96, 261)
        Me.VbbLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VbbLabel.Name = "VbbLabel"
        Me.VbbLabel.Size = New System.Drawing.Size(46, 17)
        Me.VbbLabel.TabIndex = 10
        Me.VbbLabel.Text = "Vbb (V)"
        '
        'VbbTextBox
        '
        Me.VbbTextBox.Location = New System.Drawing.Point(11, 233)
        Me.VbbTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.VbbTextBox.Name = "VbbTextBox"
        Me.VbbTextBox.Size = New System.Drawing.Size(209, 22)
        Me.VbbTextBox.TabIndex = 9
        Me.VbbTextBox.Text = "0"
        Me.VbbTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IcLabel
        '
        Me.IcLabel.AutoSize = True
        Me.IcLabel.Location = New System.Drawing.Point(99, 199)
        Me.IcLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.IcLabel.Name = "IcLabel"
        Me.IcLabel.Size = New System.Drawing.Size(42, 17)
        Me.IcLabel.TabIndex = 8
        Me.IcLabel.Text = "Ic (mA)"
        '
        'IcTextBox
        '
        Me.IcTextBox.Location = New System.Drawing.Point(7, 171)
        Me.IcTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.IcTextBox.Name = "IcTextBox"
        Me.IcTextBox.Size = New System.Drawing.Size(213, 22)
        Me.IcTextBox.TabIndex = 7
        Me.IcTextBox.Text = "10"
        Me.IcTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VcTextBox
        '
        Me.VcTextBox.Location = New System.Drawing.Point(7, 117)
        Me.VcTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.VcTextBox.Name = "VcTextBox"
        Me.VcTextBox.Size = New System.Drawing.Size(213, 22)
        Me.VcTextBox.TabIndex = 5
        Me.VcTextBox.Text = "4.5"
        Me.VcTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VccLabel
        '
        Me.VccLabel.AutoSize = True
        Me.VccLabel.Location = New System.Drawing.Point(99, 85)
        Me.VccLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.VccLabel.Name = "VccLabel"
        Me.VccLabel.Size = New System.Drawing.Size(44, 17)
        Me.VccLabel.TabIndex = 4
        Me.VccLabel.Text = "Vcc (V)"
        '
        'VccTextBox
        '
        Me.VccTextBox.Location = New System.Drawing.Point(7, 57)
        Me.VccTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.VccTextBox.Name = "VccTextBox"
        Me.VccTextBox.Size = New System.Drawing.Size(213, 22)
        Me.VccTextBox.TabIndex = 3
        Me.VccTextBox.Text = "10"
        Me.VccTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SendButton
        '
        Me.SendButton.Font = New System.Drawing.Font("MS Gothic", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendButton.Location = New System.Drawing.Point(336, 481)
        Me.SendButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(100, 28)
        Me.SendButton.TabIndex = 2
        Me.SendButton.Text = "Build"
        Me.SendButton.UseVisualStyleBackColor = True
        '
        'CalculateButton
        '
        Me.CalculateButton.Font = New System.Drawing.Font("MS Gothic", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalculateButton.Location = New System.Drawing.Point(11, 481)
        Me.CalculateButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(100, 28)
        Me.CalculateButton.TabIndex = 1
        Me.CalculateButton.Text = "Calculate"
        Me.CalculateButton.UseVisualStyleBackColor = True
        '
        'TypeComboBox
        '
        Me.TypeComboBox.FormattingEnabled = True
        Me.TypeComboBox.Items.AddRange(New Object() {"BJT Voltage Feedback", "BJT Potential divider", "n-FET", "p-FET", "MOSFET"})
        Me.TypeComboBox.Location = New System.Drawing.Point(4, 4)
        Me.TypeComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.TypeComboBox.Name = "TypeComboBox"
        Me.TypeComboBox.Size = New System.Drawing.Size(213, 24)
        Me.TypeComboBox.TabIndex = 0
        Me.TypeComboBox.Text = "BJT Voltage Feedback"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RichTextBox2)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Location = New System.Drawing.Point(4, 4)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(427, 505)
        Me.Panel2.TabIndex = 2
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Location = New System.Drawing.Point(0, 238)
        Me.RichTextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(421, 287)
        Me.RichTextBox2.TabIndex = 1
        Me.RichTextBox2.Text = ""
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 4)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(419, 226)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(439, 4)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(311, 525)
        Me.RichTextBox1.TabIndex = 3
        Me.RichTextBox1.Text = ""
        '
        'BiasCalculatorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1211, 532)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "BiasCalculatorForm"
        Me.Text = "Amplifier Bias Calculator"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents TypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents SendButton As System.Windows.Forms.Button
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents VccTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents FrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents hfeLabel As System.Windows.Forms.Label
    Friend WithEvents hfeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VbbLabel As System.Windows.Forms.Label
    Friend WithEvents VbbTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IcLabel As System.Windows.Forms.Label
    Friend WithEvents IcTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VcLabel As System.Windows.Forms.Label
    Friend WithEvents VcTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VccLabel As System.Windows.Forms.Label
    Friend WithEvents CapacitorResistanceRatioLabel As System.Windows.Forms.Label
    Friend WithEvents CapacitorResistanceRatioTextBox As System.Windows.Forms.TextBox
    Friend WithEvents IbbLabel As System.Windows.Forms.Label
    Friend WithEvents IbbTextBox As System.Windows.Forms.TextBox
    Friend WithEvents VbeLabel As System.Windows.Forms.Label
    Friend WithEvents VbeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LengthLabel As System.Windows.Forms.Label
    Friend WithEvents LengthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TextInputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TextInputLabel As System.Windows.Forms.Label
    Friend WithEvents FootPrintComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FootprintLabel As System.Windows.Forms.Label
    Friend WithEvents Length2Label As System.Windows.Forms.Label
    Friend WithEvents Length2TextBox As System.Windows.Forms.TextBox
End Class
End Namespace

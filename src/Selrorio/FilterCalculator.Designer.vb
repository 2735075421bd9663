Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterCalculator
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
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.NumberOfArmsTextBox = New System.Windows.Forms.TextBox()
        Me.NumberOfArmsLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Length2Label = New System.Windows.Forms.Label()
        Me.Length2TextBox = New System.Windows.Forms.TextBox()
        Me.FootPrintLabel = New System.Windows.Forms.Label()
        Me.TextInputLabel = New System.Windows.Forms.Label()
        Me.TextInputTextBox = New System.Windows.Forms.TextBox()
        Me.LengthLabel = New System.Windows.Forms.Label()
        Me.LengthTextBox = New System.Windows.Forms.TextBox()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.FootPrintComboBox = New System.Windows.Forms.ComboBox()
        Me.ImpedanceLabel = New System.Windows.Forms.Label()
        Me.ImpedanceTextBox = New System.Windows.Forms.TextBox()
        Me.MHzGHzComboBox = New System.Windows.Forms.ComboBox()
        Me.SendButton = New System.Windows.Forms.Button()
        Me.TransmissionLineComboBox = New System.Windows.Forms.ComboBox()
        Me.RippleLabel = New System.Windows.Forms.Label()
        Me.RippleTextBox = New System.Windows.Forms.TextBox()
        Me.CuttoffFrequency2Label = New System.Windows.Forms.Label()
        Me.CuttoffFrequency2TextBox = New System.Windows.Forms.TextBox()
        Me.TypeComboBox = New System.Windows.Forms.ComboBox()
        Me.CuttoffFrequency1Label = New System.Windows.Forms.Label()
        Me.CuttoffFrequency1TextBox = New System.Windows.Forms.TextBox()
        Me.FilterTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewNormalizedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LumpedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransmissionLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoupledLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CalculateButton
        '
        Me.CalculateButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalculateButton.Location = New System.Drawing.Point(13, 655)
        Me.CalculateButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(100, 28)
        Me.CalculateButton.TabIndex = 0
        Me.CalculateButton.Text = "Calculate"
        Me.CalculateButton.UseVisualStyleBackColor = True
        '
        'NumberOfArmsTextBox
        '
        Me.NumberOfArmsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfArmsTextBox.Location = New System.Drawing.Point(16, 454)
        Me.NumberOfArmsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.NumberOfArmsTextBox.Name = "NumberOfArmsTextBox"
        Me.NumberOfArmsTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.NumberOfArmsTextBox.Size = New System.Drawing.Size(132, 22)
        Me.NumberOfArmsTextBox.TabIndex = 1
        Me.NumberOfArmsTextBox.Text = "2"
        '
        'NumberOfArmsLabel
        '
        Me.NumberOfArmsLabel.AutoSize = True
        Me.NumberOfArmsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfArmsLabel.Location = New System.Drawing.Point(12, 479)
        Me.NumberOfArmsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NumberOfArmsLabel.Name = "NumberOfArmsLabel"
        Me.NumberOfArmsLabel.Size = New System.Drawing.Size(113, 17)
        Me.NumberOfArmsLabel.TabIndex = 2
        Me.NumberOfArmsLabel.Text = "Number of arms:"
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.Length2Label)
        Me.Panel1.Controls.Add(Me.Length2TextBox)
        Me.Panel1.Controls.Add(Me.FootPrintLabel)
        Me.Panel1.Controls.Add(Me.TextInputLabel)
        Me.Panel1.Controls.Add(Me.TextInputTextBox)
        Me.Panel1.Controls.Add(Me.LengthLabel)
        Me.Panel1.Controls.Add(Me.LengthTextBox)
        Me.Panel1.Controls.Add(Me.WidthLabel)
        Me.Panel1.Controls.Add(Me.WidthTextBox)
        Me.Panel1.Controls.Add(Me.FootPrintComboBox)
        Me.Panel1.Controls.Add(Me.ImpedanceLabel)
        Me.Panel1.Controls.Add(Me.ImpedanceTextBox)
        Me.Panel1.Controls.Add(Me.MHzGHzComboBox)
        Me.Panel1.Controls.Add(Me.SendButton)
        Me.Panel1.Controls.Add(Me.TransmissionLineComboBox)
        Me.Panel1.Controls.Add(Me.NumberOfArmsTextBox)
        Me.Panel1.Controls.Add(Me.NumberOfArmsLabel)
        Me.Panel1.Controls.Add(Me.RippleLabel)
        Me.Panel1.Controls.Add(Me.RippleTextBox)
        Me.Panel1.Controls.Add(Me.CuttoffFrequency2Label)
        Me.Panel1.Controls.Add(Me.CuttoffFrequency2TextBox)
        Me.Panel1.Controls.Add(Me.TypeComboBox)
        Me.Panel1.Controls.Add(Me.CuttoffFrequency1Label)
        Me.Panel1.Controls.Add(Me.CuttoffFrequency1TextBox)
        Me.Panel1.Controls.Add(Me.FilterTypeComboBox)
        Me.Panel1.Controls.Add(Me.CalculateButton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(750, 28)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(237, 689)
        Me.Panel1.TabIndex = 3
        '
        'Length2Label
        '
        Me.Length2Label.AutoSize = True
        Me.Length2Label.Location = New System.Drawing.Point(13, 369)
        Me.Length2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Length2Label.Name = "Length2Label"
        Me.Length2Label.Size = New System.Drawing.Size(86, 17)
        Me.Length2Label.TabIndex = 24
        Me.Length2Label.Text = "Length 2 (mm)"
        '
        'Length2TextBox
        '
        Me.Length2TextBox.Location = New System.Drawing.Point(16, 341)
        Me.Length2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Length2TextBox.Name = "Length2TextBox"
        Me.Length2TextBox.Size = New System.Drawing.Size(132, 22)
        Me.Length2TextBox.TabIndex = 23
        Me.Length2TextBox.Text = "0"
        Me.Length2TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FootPrintLabel
        '
        Me.FootPrintLabel.AutoSize = True
        Me.FootPrintLabel.Location = New System.Drawing.Point(9, 162)
        Me.FootPrintLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FootPrintLabel.Name = "FootPrintLabel"
        Me.FootPrintLabel.Size = New System.Drawing.Size(65, 17)
        Me.FootPrintLabel.TabIndex = 22
        Me.FootPrintLabel.Text = "Footprint"
        '
        'TextInputLabel
        '
        Me.TextInputLabel.AutoSize = True
        Me.TextInputLabel.Location = New System.Drawing.Point(9, 214)
        Me.TextInputLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.TextInputLabel.Name = "TextInputLabel"
        Me.TextInputLabel.Size = New System.Drawing.Size(35, 17)
        Me.TextInputLabel.TabIndex = 21
        Me.TextInputLabel.Text = "Text"
        '
        'TextInputTextBox
        '
        Me.TextInputTextBox.Location = New System.Drawing.Point(13, 190)
        Me.TextInputTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.TextInputTextBox.Name = "TextInputTextBox"
        Me.TextInputTextBox.Size = New System.Drawing.Size(132, 22)
        Me.TextInputTextBox.TabIndex = 20
        Me.TextInputTextBox.Text = "L"
        '
        'LengthLabel
        '
        Me.LengthLabel.AutoSize = True
        Me.LengthLabel.Location = New System.Drawing.Point(11, 310)
        Me.LengthLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LengthLabel.Name = "LengthLabel"
        Me.LengthLabel.Size = New System.Drawing.Size(78, 17)
        Me.LengthLabel.TabIndex = 19
        Me.LengthLabel.Text = "Length 1 (mm)"
        '
        'LengthTextBox
        '
        Me.LengthTextBox.Location = New System.Drawing.Point(15, 286)
        Me.LengthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LengthTextBox.Name = "LengthTextBox"
        Me.LengthTextBox.Size = New System.Drawing.Size(132, 22)
        Me.LengthTextBox.TabIndex = 18
        Me.LengthTextBox.Text = "0"
        Me.LengthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Location = New System.Drawing.Point(11, 262)
        Me.WidthLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(70, 17)
        Me.WidthLabel.TabIndex = 17
        Me.WidthLabel.Text = "Width (mm)"
        '
        'WidthTextBox
        '
        Me.WidthTextBox.Location = New System.Drawing.Point(15, 238)
        Me.WidthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.WidthTextBox.Name = "WidthTextBox"
        Me.WidthTextBox.Size = New System.Drawing.Size(132, 22)
        Me.WidthTextBox.TabIndex = 16
        Me.WidthTextBox.Text = "0"
        Me.WidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FootPrintComboBox
        '
        Me.FootPrintComboBox.FormattingEnabled = True
        Me.FootPrintComboBox.Items.AddRange(New Object() {"1206", "805", "603", "402", "201", "0805 Dura Rig", "0805 Dura Link", "0805 Dura Socket", "0805 2 Pad Dura", "mixed"})
        Me.FootPrintComboBox.Location = New System.Drawing.Point(13, 137)
        Me.FootPrintComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FootPrintComboBox.Name = "FootPrintComboBox"
        Me.FootPrintComboBox.Size = New System.Drawing.Size(160, 24)
        Me.FootPrintComboBox.TabIndex = 15
        Me.FootPrintComboBox.Text = "1206"
        '
        'ImpedanceLabel
        '
        Me.ImpedanceLabel.AutoSize = True
        Me.ImpedanceLabel.Location = New System.Drawing.Point(12, 426)
        Me.ImpedanceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ImpedanceLabel.Name = "ImpedanceLabel"
        Me.ImpedanceLabel.Size = New System.Drawing.Size(118, 17)
        Me.ImpedanceLabel.TabIndex = 14
        Me.ImpedanceLabel.Text = "Impedance (Ohms)"
        '
        'ImpedanceTextBox
        '
        Me.ImpedanceTextBox.Location = New System.Drawing.Point(16, 401)
        Me.ImpedanceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ImpedanceTextBox.Name = "ImpedanceTextBox"
        Me.ImpedanceTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ImpedanceTextBox.TabIndex = 13
        Me.ImpedanceTextBox.Text = "50"
        Me.ImpedanceTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MHzGHzComboBox
        '
        Me.MHzGHzComboBox.FormattingEnabled = True
        Me.MHzGHzComboBox.Items.AddRange(New Object() {"kHz", "MHz", "GHz"})
        Me.MHzGHzComboBox.Location = New System.Drawing.Point(13, 103)
        Me.MHzGHzComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.MHzGHzComboBox.Name = "MHzGHzComboBox"
        Me.MHzGHzComboBox.Size = New System.Drawing.Size(160, 24)
        Me.MHzGHzComboBox.TabIndex = 12
        Me.MHzGHzComboBox.Text = "GHz"
        '
        'SendButton
        '
        Me.SendButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendButton.Location = New System.Drawing.Point(133, 655)
        Me.SendButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(100, 28)
        Me.SendButton.TabIndex = 11
        Me.SendButton.Text = "Send"
        Me.SendButton.UseVisualStyleBackColor = True
        '
        'TransmissionLineComboBox
        '
        Me.TransmissionLineComboBox.FormattingEnabled = True
        Me.TransmissionLineComboBox.Items.AddRange(New Object() {"Microstrip line", "Lumped  ", "Co-planar Waveguide"})
        Me.TransmissionLineComboBox.Location = New System.Drawing.Point(13, 70)
        Me.TransmissionLineComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.TransmissionLineComboBox.Name = "TransmissionLineComboBox"
        Me.TransmissionLineComboBox.Size = New System.Drawing.Size(160, 24)
        Me.TransmissionLineComboBox.TabIndex = 4
        Me.TransmissionLineComboBox.Text = "Microstrip line"
        '
        'RippleLabel
        '
        Me.RippleLabel.AutoSize = True
        Me.RippleLabel.Location = New System.Drawing.Point(13, 629)
        Me.RippleLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RippleLabel.Name = "RippleLabel"
        Me.RippleLabel.Size = New System.Drawing.Size(69, 17)
        Me.RippleLabel.TabIndex = 10
        Me.RippleLabel.Text = "Ripple (dB)"
        '
        'RippleTextBox
        '
        Me.RippleTextBox.Location = New System.Drawing.Point(16, 604)
        Me.RippleTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.RippleTextBox.Name = "RippleTextBox"
        Me.RippleTextBox.Size = New System.Drawing.Size(132, 22)
        Me.RippleTextBox.TabIndex = 9
        Me.RippleTextBox.Text = "3"
        Me.RippleTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CuttoffFrequency2Label
        '
        Me.CuttoffFrequency2Label.AutoSize = True
        Me.CuttoffFrequency2Label.Location = New System.Drawing.Point(12, 575)
        Me.CuttoffFrequency2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CuttoffFrequency2Label.Name = "CuttoffFrequency2Label"
        Me.CuttoffFrequency2Label.Size = New System.Drawing.Size(168, 17)
        Me.CuttoffFrequency2Label.TabIndex = 8
        Me.CuttoffFrequency2Label.Text = "Cuttoff frequency 2 (GHz)"
        '
        'CuttoffFrequency2TextBox
        '
        Me.CuttoffFrequency2TextBox.Location = New System.Drawing.Point(16, 550)
        Me.CuttoffFrequency2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CuttoffFrequency2TextBox.Name = "CuttoffFrequency2TextBox"
        Me.CuttoffFrequency2TextBox.Size = New System.Drawing.Size(132, 22)
        Me.CuttoffFrequency2TextBox.TabIndex = 7
        Me.CuttoffFrequency2TextBox.Text = "5"
        Me.CuttoffFrequency2TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TypeComboBox
        '
        Me.TypeComboBox.FormattingEnabled = True
        Me.TypeComboBox.Items.AddRange(New Object() {"Low Pass", "High Pass", "Band Pass", "Band Stop"})
        Me.TypeComboBox.Location = New System.Drawing.Point(13, 37)
        Me.TypeComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.TypeComboBox.Name = "TypeComboBox"
        Me.TypeComboBox.Size = New System.Drawing.Size(160, 24)
        Me.TypeComboBox.TabIndex = 6
        Me.TypeComboBox.Text = "Low Pass"
        '
        'CuttoffFrequency1Label
        '
        Me.CuttoffFrequency1Label.AutoSize = True
        Me.CuttoffFrequency1Label.Location = New System.Drawing.Point(12, 527)
        Me.CuttoffFrequency1Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CuttoffFrequency1Label.Name = "CuttoffFrequency1Label"
        Me.CuttoffFrequency1Label.Size = New System.Drawing.Size(168, 17)
        Me.CuttoffFrequency1Label.TabIndex = 5
        Me.CuttoffFrequency1Label.Text = "Cuttoff frequency 1 (GHz)"
        '
        'CuttoffFrequency1TextBox
        '
        Me.CuttoffFrequency1TextBox.Location = New System.Drawing.Point(16, 502)
        Me.CuttoffFrequency1TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CuttoffFrequency1TextBox.Name = "CuttoffFrequency1TextBox"
        Me.CuttoffFrequency1TextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CuttoffFrequency1TextBox.Size = New System.Drawing.Size(132, 22)
        Me.CuttoffFrequency1TextBox.TabIndex = 4
        Me.CuttoffFrequency1TextBox.Text = "2"
        '
        'FilterTypeComboBox
        '
        Me.FilterTypeComboBox.FormattingEnabled = True
        Me.FilterTypeComboBox.Items.AddRange(New Object() {"Normal", "Ripple"})
        Me.FilterTypeComboBox.Location = New System.Drawing.Point(13, 4)
        Me.FilterTypeComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FilterTypeComboBox.Name = "FilterTypeComboBox"
        Me.FilterTypeComboBox.Size = New System.Drawing.Size(160, 24)
        Me.FilterTypeComboBox.TabIndex = 3
        Me.FilterTypeComboBox.Text = "Normal"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Controls.Add(Me.RichTextBox2)
        Me.Panel3.Location = New System.Drawing.Point(4, 30)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(427, 687)
        Me.Panel3.TabIndex = 5
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 4)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(419, 226)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Location = New System.Drawing.Point(0, 238)
        Me.RichTextBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.Size = New System.Drawing.Size(421, 445)
        Me.RichTextBox2.TabIndex = 1
        Me.RichTextBox2.Text = ""
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(439, 33)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(311, 678)
        Me.RichTextBox1.TabIndex = 6
        Me.RichTextBox1.Text = ""
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(987, 28)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(46, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(128, 26)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewNormalizedToolStripMenuItem, Me.LumpedToolStripMenuItem, Me.TransmissionLinesToolStripMenuItem, Me.CoupledLinesToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(55, 24)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'ViewNormalizedToolStripMenuItem
        '
        Me.ViewNormalizedToolStripMenuItem.Name = "ViewNormalizedToolStripMenuItem"
        Me.ViewNormalizedToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.ViewNormalizedToolStripMenuItem.Text = "Normalized circuit"
        '
        'LumpedToolStripMenuItem
        '
        Me.LumpedToolStripMenuItem.Name = "LumpedToolStripMenuItem"
        Me.LumpedToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.LumpedToolStripMenuItem.Text = "Lumped"
        '
        'TransmissionLinesToolStripMenuItem
        '
        Me.TransmissionLinesToolStripMenuItem.Name = "TransmissionLinesToolStripMenuItem"
        Me.TransmissionLinesToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.TransmissionLinesToolStripMenuItem.Text = "Transmission lines"
        '
        'CoupledLinesToolStripMenuItem
        '
        Me.CoupledLinesToolStripMenuItem.Name = "CoupledLinesToolStripMenuItem"
        Me.CoupledLinesToolStripMenuItem.Size = New System.Drawing.Size(247, 26)
        Me.CoupledLinesToolStripMenuItem.Text = "Coupled lines"
        '
        'FilterCalculator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(996, 716)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FilterCalculator"
        Me.Text = "FilterCalculator"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents NumberOfArmsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumberOfArmsLabel As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SendButton As System.Windows.Forms.Button
    Friend WithEvents TransmissionLineComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RippleLabel As System.Windows.Forms.Label
    Friend WithEvents RippleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CuttoffFrequency2Label As System.Windows.Forms.Label
    Friend WithEvents CuttoffFrequency2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents TypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CuttoffFrequency1Label As System.Windows.Forms.Label
    Friend WithEvents CuttoffFrequency1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents FilterTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents MHzGHzComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ImpedanceLabel As System.Windows.Forms.Label
    Friend WithEvents ImpedanceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewNormalizedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LumpedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TransmissionLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FootPrintComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LengthLabel As System.Windows.Forms.Label
    Friend WithEvents LengthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TextInputLabel As System.Windows.Forms.Label
    Friend WithEvents TextInputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CoupledLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents FootPrintLabel As System.Windows.Forms.Label
    Friend WithEvents Length2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Length2Label As System.Windows.Forms.Label

End Class
End Namespace

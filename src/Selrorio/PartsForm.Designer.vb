Namespace Selrorio
Partial Class partsForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.partsSelectListBox = New System.Windows.Forms.ListBox()
        Me.SubstrateParametersGroupBox = New System.Windows.Forms.GroupBox()
        Me.ComponetSweepFrequencyLabel = New System.Windows.Forms.Label()
        Me.SimulationFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.LossTangentLabel = New System.Windows.Forms.Label()
        Me.LossTangentTextBox = New System.Windows.Forms.TextBox()
        Me.ResistasnceLabel = New System.Windows.Forms.Label()
        Me.ResistanceTextBox = New System.Windows.Forms.TextBox()
        Me.CharacteristicImpedanceLabel = New System.Windows.Forms.Label()
        Me.CharacteristicImpedanceTextBox = New System.Windows.Forms.TextBox()
        Me.ThicknessLabel = New System.Windows.Forms.Label()
        Me.ThicknessTextBox = New System.Windows.Forms.TextBox()
        Me.hLabel = New System.Windows.Forms.Label()
        Me.hTextBox = New System.Windows.Forms.TextBox()
        Me.ErLabel = New System.Windows.Forms.Label()
        Me.ErTextBox = New System.Windows.Forms.TextBox()
        Me.FootPrintLabel = New System.Windows.Forms.Label()
        Me.FootPrintTextBox = New System.Windows.Forms.TextBox()
        Me.FootPrintButton = New System.Windows.Forms.Button()
        Me.DeviceButton = New System.Windows.Forms.Button()
        Me.DeviceLabel = New System.Windows.Forms.Label()
        Me.DeviceTextBox = New System.Windows.Forms.TextBox()
        Me.PortNumberLabel = New System.Windows.Forms.Label()
        Me.PortNumberTextBox = New System.Windows.Forms.TextBox()
        Me.LumpedLabel = New System.Windows.Forms.Label()
        Me.AngleLabel = New System.Windows.Forms.Label()
        Me.AngleTextBox = New System.Windows.Forms.TextBox()
        Me.CouplingLabel = New System.Windows.Forms.Label()
        Me.CouplingTextBox = New System.Windows.Forms.TextBox()
        Me.FrequencyLabel = New System.Windows.Forms.Label()
        Me.DesignFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.ImpedanceLabel = New System.Windows.Forms.Label()
        Me.ImpedanceTextBox = New System.Windows.Forms.TextBox()
        Me.SynthesizeButton = New System.Windows.Forms.Button()
        Me.PhysicalParametersGroupBox = New System.Windows.Forms.GroupBox()
        Me.DiagonalTaperLabel = New System.Windows.Forms.Label()
        Me.DiagonalTaperComboBox = New System.Windows.Forms.ComboBox()
        Me.Width2Label = New System.Windows.Forms.Label()
        Me.Width2TextBox = New System.Windows.Forms.TextBox()
        Me.LenghtLabel = New System.Windows.Forms.Label()
        Me.LengthTextBox = New System.Windows.Forms.TextBox()
        Me.sLabel = New System.Windows.Forms.Label()
        Me.sTextBox = New System.Windows.Forms.TextBox()
        Me.wLabel = New System.Windows.Forms.Label()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.AnalyzeButton = New System.Windows.Forms.Button()
        Me.partsListBox = New System.Windows.Forms.ListBox()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.CalculatedParametersGroupBox = New System.Windows.Forms.GroupBox()
        Me.EroddLabel = New System.Windows.Forms.Label()
        Me.EroddTextBox = New System.Windows.Forms.TextBox()
        Me.ErevenLabel = New System.Windows.Forms.Label()
        Me.ErevenTextBox = New System.Windows.Forms.TextBox()
        Me.EreffLabel = New System.Windows.Forms.Label()
        Me.EreffTextBox = New System.Windows.Forms.TextBox()
        Me.ZooLabel = New System.Windows.Forms.Label()
        Me.ZooTextBox = New System.Windows.Forms.TextBox()
        Me.ZoeLabel = New System.Windows.Forms.Label()
        Me.ZoeTextBox = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LumpedFootPrintLabel = New System.Windows.Forms.Label()
        Me.LumpedComboBox = New System.Windows.Forms.ComboBox()
        Me.LumpedTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RenumberButton = New System.Windows.Forms.Button()
        Me.ReplaceButton = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.SubstrateParametersGroupBox.SuspendLayout()
        Me.PhysicalParametersGroupBox.SuspendLayout()
        Me.CalculatedParametersGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'partsSelectListBox
        '
        Me.partsSelectListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partsSelectListBox.FormattingEnabled = True
        Me.partsSelectListBox.ItemHeight = 16
        Me.partsSelectListBox.Items.AddRange(New Object() {PartLayout.ResourceStrings.GetString(65400), PartLayout.ResourceStrings.GetString(65415), PartLayout.ResourceStrings.GetString(65446), PartLayout.ResourceStrings.GetString(65483), PartLayout.ResourceStrings.GetString(65508), PartLayout.ResourceStrings.GetString(65553), PartLayout.ResourceStrings.GetString(1217), PartLayout.ResourceStrings.GetString(659), PartLayout.ResourceStrings.GetString(53701), PartLayout.ResourceStrings.GetString(2084), PartLayout.ResourceStrings.GetString(2137), PartLayout.ResourceStrings.GetString(38784), PartLayout.ResourceStrings.GetString(65584), PartLayout.ResourceStrings.GetString(1234), PartLayout.ResourceStrings.GetString(64), PartLayout.ResourceStrings.GetString(28428), PartLayout.ResourceStrings.GetString(33709)})
        Me.partsSelectListBox.Location = New System.Drawing.Point(16, 446)
        Me.partsSelectListBox.Margin = New System.Windows.Forms.Padding(4)
        Me.partsSelectListBox.Name = "partsSelectListBox"
        Me.partsSelectListBox.Size = New System.Drawing.Size(511, 148)
        Me.partsSelectListBox.TabIndex = 0
        '
        'SubstrateParametersGroupBox
        '
        Me.SubstrateParametersGroupBox.BackColor = System.Drawing.Color.Yellow
        Me.SubstrateParametersGroupBox.Controls.Add(Me.ComponetSweepFrequencyLabel)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.SimulationFrequencyTextBox)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.LossTangentLabel)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.LossTangentTextBox)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.ResistasnceLabel)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.ResistanceTextBox)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.CharacteristicImpedanceLabel)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.CharacteristicImpedanceTextBox)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.ThicknessLabel)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.ThicknessTextBox)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.hLabel)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.hTextBox)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.ErLabel)
        Me.SubstrateParametersGroupBox.Controls.Add(Me.ErTextBox)
        Me.SubstrateParametersGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubstrateParametersGroupBox.Location = New System.Drawing.Point(877, 15)
        Me.SubstrateParametersGroupBox.Margin = New System.Windows.Forms.Padding(4)
        Me.SubstrateParametersGroupBox.Name = "SubstrateParametersGroupBox"
        Me.SubstrateParametersGroupBox.Padding = New System.Windows.Forms.Padding(4)
        Me.SubstrateParametersGroupBox.Size = New System.Drawing.Size(364, 268)
        Me.SubstrateParametersGroupBox.TabIndex = 1
        Me.SubstrateParametersGroupBox.TabStop = False
        Me.SubstrateParametersGroupBox.Text = "Substrate Parameters"
        '
        'ComponetSweepFrequencyLabel
        '
        Me.ComponetSweepFrequencyLabel.AutoSize = True
        Me.ComponetSweepFrequencyLabel.Location = New System.Drawing.Point(142, 230)
        Me.ComponetSweepFrequencyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ComponetSweepFrequencyLabel.Name = "ComponetSweepFrequencyLabel"
        Me.ComponetSweepFrequencyLabel.Size = New System.Drawing.Size(191, 17)
        Me.ComponetSweepFrequencyLabel.TabIndex = 26
        Me.ComponetSweepFrequencyLabel.Text = "Simulation Node Frequency(THz)"
        '
        'SimulationFrequencyTextBox
        '
        Me.SimulationFrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SimulationFrequencyTextBox.Location = New System.Drawing.Point(8, 224)
        Me.SimulationFrequencyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.SimulationFrequencyTextBox.Name = "SimulationFrequencyTextBox"
        Me.SimulationFrequencyTextBox.Size = New System.Drawing.Size(132, 22)
        Me.SimulationFrequencyTextBox.TabIndex = 25
        Me.SimulationFrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LossTangentLabel
        '
        Me.LossTangentLabel.AutoSize = True
        Me.LossTangentLabel.Location = New System.Drawing.Point(142, 198)
        Me.LossTangentLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LossTangentLabel.Name = "LossTangentLabel"
        Me.LossTangentLabel.Size = New System.Drawing.Size(99, 17)
        Me.LossTangentLabel.TabIndex = 24
        Me.LossTangentLabel.Text = "Loss Tangent"
        '
        'LossTangentTextBox
        '
        Me.LossTangentTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LossTangentTextBox.Location = New System.Drawing.Point(8, 192)
        Me.LossTangentTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LossTangentTextBox.Name = "LossTangentTextBox"
        Me.LossTangentTextBox.Size = New System.Drawing.Size(132, 22)
        Me.LossTangentTextBox.TabIndex = 23
        Me.LossTangentTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ResistasnceLabel
        '
        Me.ResistasnceLabel.AutoSize = True
        Me.ResistasnceLabel.Location = New System.Drawing.Point(142, 166)
        Me.ResistasnceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ResistasnceLabel.Name = "ResistasnceLabel"
        Me.ResistasnceLabel.Size = New System.Drawing.Size(134, 17)
        Me.ResistasnceLabel.TabIndex = 22
        Me.ResistasnceLabel.Text = "Resistivity (Ohm.cm)"
        '
        'ResistanceTextBox
        '
        Me.ResistanceTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResistanceTextBox.Location = New System.Drawing.Point(8, 160)
        Me.ResistanceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ResistanceTextBox.Name = "ResistanceTextBox"
        Me.ResistanceTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ResistanceTextBox.TabIndex = 21
        Me.ResistanceTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CharacteristicImpedanceLabel
        '
        Me.CharacteristicImpedanceLabel.AutoSize = True
        Me.CharacteristicImpedanceLabel.Location = New System.Drawing.Point(141, 102)
        Me.CharacteristicImpedanceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CharacteristicImpedanceLabel.Name = "CharacteristicImpedanceLabel"
        Me.CharacteristicImpedanceLabel.Size = New System.Drawing.Size(167, 17)
        Me.CharacteristicImpedanceLabel.TabIndex = 20
        Me.CharacteristicImpedanceLabel.Text = "Characteristic Impedance"
        '
        'CharacteristicImpedanceTextBox
        '
        Me.CharacteristicImpedanceTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CharacteristicImpedanceTextBox.Location = New System.Drawing.Point(8, 96)
        Me.CharacteristicImpedanceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CharacteristicImpedanceTextBox.Name = "CharacteristicImpedanceTextBox"
        Me.CharacteristicImpedanceTextBox.Size = New System.Drawing.Size(132, 22)
        Me.CharacteristicImpedanceTextBox.TabIndex = 19
        Me.CharacteristicImpedanceTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ThicknessLabel
        '
        Me.ThicknessLabel.AutoSize = True
        Me.ThicknessLabel.Location = New System.Drawing.Point(141, 134)
        Me.ThicknessLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ThicknessLabel.Name = "ThicknessLabel"
        Me.ThicknessLabel.Size = New System.Drawing.Size(98, 17)
        Me.ThicknessLabel.TabIndex = 13
        Me.ThicknessLabel.Text = "Thickness(μm)"
        '
        'ThicknessTextBox
        '
        Me.ThicknessTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThicknessTextBox.Location = New System.Drawing.Point(8, 128)
        Me.ThicknessTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ThicknessTextBox.Name = "ThicknessTextBox"
        Me.ThicknessTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ThicknessTextBox.TabIndex = 12
        Me.ThicknessTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'hLabel
        '
        Me.hLabel.AutoSize = True
        Me.hLabel.Location = New System.Drawing.Point(141, 65)
        Me.hLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.hLabel.Name = "hLabel"
        Me.hLabel.Size = New System.Drawing.Size(140, 17)
        Me.hLabel.TabIndex = 3
        Me.hLabel.Text = "Height Diel. (μm)"
        '
        'hTextBox
        '
        Me.hTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.hTextBox.Location = New System.Drawing.Point(8, 59)
        Me.hTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.hTextBox.Name = "hTextBox"
        Me.hTextBox.Size = New System.Drawing.Size(132, 22)
        Me.hTextBox.TabIndex = 2
        Me.hTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ErLabel
        '
        Me.ErLabel.AutoSize = True
        Me.ErLabel.Location = New System.Drawing.Point(142, 29)
        Me.ErLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ErLabel.Name = "ErLabel"
        Me.ErLabel.Size = New System.Drawing.Size(22, 17)
        Me.ErLabel.TabIndex = 1
        Me.ErLabel.Text = "ξr"
        '
        'ErTextBox
        '
        Me.ErTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErTextBox.Location = New System.Drawing.Point(8, 23)
        Me.ErTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ErTextBox.Name = "ErTextBox"
        Me.ErTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ErTextBox.TabIndex = 0
        Me.ErTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FootPrintLabel
        '
        Me.FootPrintLabel.AutoSize = True
        Me.FootPrintLabel.Location = New System.Drawing.Point(141, 188)
        Me.FootPrintLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FootPrintLabel.Name = "FootPrintLabel"
        Me.FootPrintLabel.Size = New System.Drawing.Size(65, 17)
        Me.FootPrintLabel.TabIndex = 25
        Me.FootPrintLabel.Text = "Footprint"
        '
        'FootPrintTextBox
        '
        Me.FootPrintTextBox.Location = New System.Drawing.Point(8, 182)
        Me.FootPrintTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FootPrintTextBox.Name = "FootPrintTextBox"
        Me.FootPrintTextBox.Size = New System.Drawing.Size(132, 22)
        Me.FootPrintTextBox.TabIndex = 24
        Me.FootPrintTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FootPrintButton
        '
        Me.FootPrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FootPrintButton.Location = New System.Drawing.Point(169, 23)
        Me.FootPrintButton.Margin = New System.Windows.Forms.Padding(4)
        Me.FootPrintButton.Name = "FootPrintButton"
        Me.FootPrintButton.Size = New System.Drawing.Size(132, 28)
        Me.FootPrintButton.TabIndex = 23
        Me.FootPrintButton.Text = "Footprint"
        Me.FootPrintButton.UseVisualStyleBackColor = True
        '
        'DeviceButton
        '
        Me.DeviceButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceButton.Location = New System.Drawing.Point(9, 23)
        Me.DeviceButton.Margin = New System.Windows.Forms.Padding(4)
        Me.DeviceButton.Name = "DeviceButton"
        Me.DeviceButton.Size = New System.Drawing.Size(133, 28)
        Me.DeviceButton.TabIndex = 18
        Me.DeviceButton.Text = "Device"
        Me.DeviceButton.UseVisualStyleBackColor = True
        '
        'DeviceLabel
        '
        Me.DeviceLabel.AutoSize = True
        Me.DeviceLabel.Location = New System.Drawing.Point(141, 156)
        Me.DeviceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DeviceLabel.Name = "DeviceLabel"
        Me.DeviceLabel.Size = New System.Drawing.Size(51, 17)
        Me.DeviceLabel.TabIndex = 17
        Me.DeviceLabel.Text = "Device"
        '
        'DeviceTextBox
        '
        Me.DeviceTextBox.Location = New System.Drawing.Point(8, 150)
        Me.DeviceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DeviceTextBox.Name = "DeviceTextBox"
        Me.DeviceTextBox.Size = New System.Drawing.Size(132, 22)
        Me.DeviceTextBox.TabIndex = 7
        Me.DeviceTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PortNumberLabel
        '
        Me.PortNumberLabel.AutoSize = True
        Me.PortNumberLabel.Location = New System.Drawing.Point(142, 124)
        Me.PortNumberLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PortNumberLabel.Name = "PortNumberLabel"
        Me.PortNumberLabel.Size = New System.Drawing.Size(88, 17)
        Me.PortNumberLabel.TabIndex = 16
        Me.PortNumberLabel.Text = "Port Number"
        '
        'PortNumberTextBox
        '
        Me.PortNumberTextBox.Location = New System.Drawing.Point(8, 118)
        Me.PortNumberTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PortNumberTextBox.Name = "PortNumberTextBox"
        Me.PortNumberTextBox.Size = New System.Drawing.Size(132, 22)
        Me.PortNumberTextBox.TabIndex = 15
        Me.PortNumberTextBox.Text = "0"
        Me.PortNumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LumpedLabel
        '
        Me.LumpedLabel.AutoSize = True
        Me.LumpedLabel.Location = New System.Drawing.Point(142, 92)
        Me.LumpedLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LumpedLabel.Name = "LumpedLabel"
        Me.LumpedLabel.Size = New System.Drawing.Size(45, 17)
        Me.LumpedLabel.TabIndex = 14
        Me.LumpedLabel.Text = "Lumped"
        '
        'AngleLabel
        '
        Me.AngleLabel.AutoSize = True
        Me.AngleLabel.Location = New System.Drawing.Point(142, 252)
        Me.AngleLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.AngleLabel.Name = "AngleLabel"
        Me.AngleLabel.Size = New System.Drawing.Size(102, 17)
        Me.AngleLabel.TabIndex = 11
        Me.AngleLabel.Text = "Angle in Degree"
        '
        'AngleTextBox
        '
        Me.AngleTextBox.Location = New System.Drawing.Point(8, 249)
        Me.AngleTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.AngleTextBox.Name = "AngleTextBox"
        Me.AngleTextBox.Size = New System.Drawing.Size(132, 22)
        Me.AngleTextBox.TabIndex = 10
        Me.AngleTextBox.Text = "60"
        Me.AngleTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CouplingLabel
        '
        Me.CouplingLabel.AutoSize = True
        Me.CouplingLabel.Location = New System.Drawing.Point(142, 60)
        Me.CouplingLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CouplingLabel.Name = "CouplingLabel"
        Me.CouplingLabel.Size = New System.Drawing.Size(84, 17)
        Me.CouplingLabel.TabIndex = 9
        Me.CouplingLabel.Text = "Coupling(db)"
        '
        'CouplingTextBox
        '
        Me.CouplingTextBox.Location = New System.Drawing.Point(8, 54)
        Me.CouplingTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CouplingTextBox.Name = "CouplingTextBox"
        Me.CouplingTextBox.Size = New System.Drawing.Size(132, 22)
        Me.CouplingTextBox.TabIndex = 8
        Me.CouplingTextBox.Text = "15"
        Me.CouplingTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FrequencyLabel
        '
        Me.FrequencyLabel.AutoSize = True
        Me.FrequencyLabel.Location = New System.Drawing.Point(141, 28)
        Me.FrequencyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FrequencyLabel.Name = "FrequencyLabel"
        Me.FrequencyLabel.Size = New System.Drawing.Size(155, 17)
        Me.FrequencyLabel.TabIndex = 7
        Me.FrequencyLabel.Text = "Design Frequency(THz)"
        '
        'DesignFrequencyTextBox
        '
        Me.DesignFrequencyTextBox.Location = New System.Drawing.Point(8, 22)
        Me.DesignFrequencyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DesignFrequencyTextBox.Name = "DesignFrequencyTextBox"
        Me.DesignFrequencyTextBox.Size = New System.Drawing.Size(132, 22)
        Me.DesignFrequencyTextBox.TabIndex = 6
        Me.DesignFrequencyTextBox.Text = "1"
        Me.DesignFrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ImpedanceLabel
        '
        Me.ImpedanceLabel.AutoSize = True
        Me.ImpedanceLabel.Location = New System.Drawing.Point(142, 220)
        Me.ImpedanceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ImpedanceLabel.Name = "ImpedanceLabel"
        Me.ImpedanceLabel.Size = New System.Drawing.Size(118, 17)
        Me.ImpedanceLabel.TabIndex = 5
        Me.ImpedanceLabel.Text = "Impedance(Ohm)"
        '
        'ImpedanceTextBox
        '
        Me.ImpedanceTextBox.Location = New System.Drawing.Point(8, 217)
        Me.ImpedanceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ImpedanceTextBox.Name = "ImpedanceTextBox"
        Me.ImpedanceTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ImpedanceTextBox.TabIndex = 4
        Me.ImpedanceTextBox.Text = "50"
        Me.ImpedanceTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SynthesizeButton
        '
        Me.SynthesizeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SynthesizeButton.Location = New System.Drawing.Point(9, 59)
        Me.SynthesizeButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SynthesizeButton.Name = "SynthesizeButton"
        Me.SynthesizeButton.Size = New System.Drawing.Size(133, 28)
        Me.SynthesizeButton.TabIndex = 3
        Me.SynthesizeButton.Text = "Synthesize"
        Me.SynthesizeButton.UseVisualStyleBackColor = True
        '
        'PhysicalParametersGroupBox
        '
        Me.PhysicalParametersGroupBox.BackColor = System.Drawing.Color.LawnGreen
        Me.PhysicalParametersGroupBox.Controls.Add(Me.DiagonalTaperLabel)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.DiagonalTaperComboBox)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.Width2Label)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.Width2TextBox)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.LenghtLabel)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.LengthTextBox)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.sLabel)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.sTextBox)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.wLabel)
        Me.PhysicalParametersGroupBox.Controls.Add(Me.WidthTextBox)
        Me.PhysicalParametersGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PhysicalParametersGroupBox.Location = New System.Drawing.Point(536, 226)
        Me.PhysicalParametersGroupBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PhysicalParametersGroupBox.Name = "PhysicalParametersGroupBox"
        Me.PhysicalParametersGroupBox.Padding = New System.Windows.Forms.Padding(4)
        Me.PhysicalParametersGroupBox.Size = New System.Drawing.Size(320, 203)
        Me.PhysicalParametersGroupBox.TabIndex = 2
        Me.PhysicalParametersGroupBox.TabStop = False
        Me.PhysicalParametersGroupBox.Text = "Physical Parameters"
        '
        'DiagonalTaperLabel
        '
        Me.DiagonalTaperLabel.AutoSize = True
        Me.DiagonalTaperLabel.Location = New System.Drawing.Point(177, 160)
        Me.DiagonalTaperLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DiagonalTaperLabel.Name = "DiagonalTaperLabel"
        Me.DiagonalTaperLabel.Size = New System.Drawing.Size(107, 17)
        Me.DiagonalTaperLabel.TabIndex = 9
        Me.DiagonalTaperLabel.Text = "Diagonal Taper"
        '
        'DiagonalTaperComboBox
        '
        Me.DiagonalTaperComboBox.FormattingEnabled = True
        Me.DiagonalTaperComboBox.Items.AddRange(New Object() {"Not Applicable", "No"})
        Me.DiagonalTaperComboBox.Location = New System.Drawing.Point(9, 153)
        Me.DiagonalTaperComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DiagonalTaperComboBox.Name = "DiagonalTaperComboBox"
        Me.DiagonalTaperComboBox.Size = New System.Drawing.Size(160, 24)
        Me.DiagonalTaperComboBox.TabIndex = 8
        Me.DiagonalTaperComboBox.Text = "Not Applicable"
        '
        'Width2Label
        '
        Me.Width2Label.AutoSize = True
        Me.Width2Label.Location = New System.Drawing.Point(144, 61)
        Me.Width2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Width2Label.Name = "Width2Label"
        Me.Width2Label.Size = New System.Drawing.Size(82, 17)
        Me.Width2Label.TabIndex = 7
        Me.Width2Label.Text = "Width2 (μm)"
        '
        'Width2TextBox
        '
        Me.Width2TextBox.Location = New System.Drawing.Point(8, 55)
        Me.Width2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Width2TextBox.Name = "Width2TextBox"
        Me.Width2TextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Width2TextBox.Size = New System.Drawing.Size(132, 22)
        Me.Width2TextBox.TabIndex = 6
        Me.Width2TextBox.Text = "0"
        '
        'LenghtLabel
        '
        Me.LenghtLabel.AutoSize = True
        Me.LenghtLabel.Location = New System.Drawing.Point(144, 93)
        Me.LenghtLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LenghtLabel.Name = "LenghtLabel"
        Me.LenghtLabel.Size = New System.Drawing.Size(78, 17)
        Me.LenghtLabel.TabIndex = 5
        Me.LenghtLabel.Text = "Length(μm)"
        '
        'LengthTextBox
        '
        Me.LengthTextBox.Location = New System.Drawing.Point(8, 87)
        Me.LengthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LengthTextBox.Name = "LengthTextBox"
        Me.LengthTextBox.Size = New System.Drawing.Size(132, 22)
        Me.LengthTextBox.TabIndex = 4
        Me.LengthTextBox.Text = "25"
        Me.LengthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'sLabel
        '
        Me.sLabel.AutoSize = True
        Me.sLabel.Location = New System.Drawing.Point(144, 125)
        Me.sLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.sLabel.Name = "sLabel"
        Me.sLabel.Size = New System.Drawing.Size(103, 17)
        Me.sLabel.TabIndex = 3
        Me.sLabel.Text = "Spacing (μm)"
        '
        'sTextBox
        '
        Me.sTextBox.Location = New System.Drawing.Point(9, 119)
        Me.sTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.sTextBox.Name = "sTextBox"
        Me.sTextBox.Size = New System.Drawing.Size(132, 22)
        Me.sTextBox.TabIndex = 2
        Me.sTextBox.Text = "0"
        Me.sTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'wLabel
        '
        Me.wLabel.AutoSize = True
        Me.wLabel.Location = New System.Drawing.Point(144, 29)
        Me.wLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.wLabel.Name = "wLabel"
        Me.wLabel.Size = New System.Drawing.Size(70, 17)
        Me.wLabel.TabIndex = 1
        Me.wLabel.Text = "Width(μm)"
        '
        'WidthTextBox
        '
        Me.WidthTextBox.Location = New System.Drawing.Point(8, 23)
        Me.WidthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.WidthTextBox.Name = "WidthTextBox"
        Me.WidthTextBox.Size = New System.Drawing.Size(132, 22)
        Me.WidthTextBox.TabIndex = 0
        Me.WidthTextBox.Text = "25"
        Me.WidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AnalyzeButton
        '
        Me.AnalyzeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnalyzeButton.Location = New System.Drawing.Point(169, 59)
        Me.AnalyzeButton.Margin = New System.Windows.Forms.Padding(4)
        Me.AnalyzeButton.Name = "AnalyzeButton"
        Me.AnalyzeButton.Size = New System.Drawing.Size(133, 28)
        Me.AnalyzeButton.TabIndex = 6
        Me.AnalyzeButton.Text = "Analyze "
        Me.AnalyzeButton.UseVisualStyleBackColor = True
        '
        'partsListBox
        '
        Me.partsListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partsListBox.FormattingEnabled = True
        Me.partsListBox.HorizontalScrollbar = True
        Me.partsListBox.ItemHeight = 16
        Me.partsListBox.Location = New System.Drawing.Point(16, 12)
        Me.partsListBox.Margin = New System.Windows.Forms.Padding(4)
        Me.partsListBox.Name = "partsListBox"
        Me.partsListBox.Size = New System.Drawing.Size(511, 404)
        Me.partsListBox.TabIndex = 3
        '
        'AddButton
        '
        Me.AddButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddButton.Location = New System.Drawing.Point(9, 95)
        Me.AddButton.Margin = New System.Windows.Forms.Padding(4)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(133, 28)
        Me.AddButton.TabIndex = 4
        Me.AddButton.Text = "Add Part"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'RemoveButton
        '
        Me.RemoveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveButton.Location = New System.Drawing.Point(169, 95)
        Me.RemoveButton.Margin = New System.Windows.Forms.Padding(4)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(133, 28)
        Me.RemoveButton.TabIndex = 5
        Me.RemoveButton.Text = "Remove All"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'CalculatedParametersGroupBox
        '
        Me.CalculatedParametersGroupBox.BackColor = System.Drawing.Color.LightPink
        Me.CalculatedParametersGroupBox.Controls.Add(Me.EroddLabel)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.EroddTextBox)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.ErevenLabel)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.ErevenTextBox)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.EreffLabel)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.EreffTextBox)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.ZooLabel)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.ZooTextBox)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.ZoeLabel)
        Me.CalculatedParametersGroupBox.Controls.Add(Me.ZoeTextBox)
        Me.CalculatedParametersGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CalculatedParametersGroupBox.Location = New System.Drawing.Point(536, 15)
        Me.CalculatedParametersGroupBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CalculatedParametersGroupBox.Name = "CalculatedParametersGroupBox"
        Me.CalculatedParametersGroupBox.Padding = New System.Windows.Forms.Padding(4)
        Me.CalculatedParametersGroupBox.Size = New System.Drawing.Size(320, 204)
        Me.CalculatedParametersGroupBox.TabIndex = 6
        Me.CalculatedParametersGroupBox.TabStop = False
        Me.CalculatedParametersGroupBox.Text = "Calculated Parameters"
        '
        'EroddLabel
        '
        Me.EroddLabel.AutoSize = True
        Me.EroddLabel.Location = New System.Drawing.Point(144, 166)
        Me.EroddLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.EroddLabel.Name = "EroddLabel"
        Me.EroddLabel.Size = New System.Drawing.Size(53, 17)
        Me.EroddLabel.TabIndex = 9
        Me.EroddLabel.Text = "εr (odd)"
        '
        'EroddTextBox
        '
        Me.EroddTextBox.Location = New System.Drawing.Point(9, 160)
        Me.EroddTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.EroddTextBox.Name = "EroddTextBox"
        Me.EroddTextBox.Size = New System.Drawing.Size(132, 22)
        Me.EroddTextBox.TabIndex = 8
        Me.EroddTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ErevenLabel
        '
        Me.ErevenLabel.AutoSize = True
        Me.ErevenLabel.Location = New System.Drawing.Point(144, 134)
        Me.ErevenLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ErevenLabel.Name = "ErevenLabel"
        Me.ErevenLabel.Size = New System.Drawing.Size(58, 17)
        Me.ErevenLabel.TabIndex = 7
        Me.ErevenLabel.Text = "εr (even)"
        '
        'ErevenTextBox
        '
        Me.ErevenTextBox.Location = New System.Drawing.Point(9, 128)
        Me.ErevenTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ErevenTextBox.Name = "ErevenTextBox"
        Me.ErevenTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ErevenTextBox.TabIndex = 6
        Me.ErevenTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'EreffLabel
        '
        Me.EreffLabel.AutoSize = True
        Me.EreffLabel.Location = New System.Drawing.Point(144, 102)
        Me.EreffLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.EreffLabel.Name = "EreffLabel"
        Me.EreffLabel.Size = New System.Drawing.Size(79, 17)
        Me.EreffLabel.TabIndex = 5
        Me.EreffLabel.Text = "εr effective"
        '
        'EreffTextBox
        '
        Me.EreffTextBox.Location = New System.Drawing.Point(9, 96)
        Me.EreffTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.EreffTextBox.Name = "EreffTextBox"
        Me.EreffTextBox.Size = New System.Drawing.Size(132, 22)
        Me.EreffTextBox.TabIndex = 4
        Me.EreffTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ZooLabel
        '
        Me.ZooLabel.AutoSize = True
        Me.ZooLabel.Location = New System.Drawing.Point(144, 65)
        Me.ZooLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ZooLabel.Name = "ZooLabel"
        Me.ZooLabel.Size = New System.Drawing.Size(74, 17)
        Me.ZooLabel.TabIndex = 3
        Me.ZooLabel.Text = "Zo odd(Ω)"
        '
        'ZooTextBox
        '
        Me.ZooTextBox.Location = New System.Drawing.Point(9, 59)
        Me.ZooTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ZooTextBox.Name = "ZooTextBox"
        Me.ZooTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ZooTextBox.TabIndex = 2
        Me.ZooTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ZoeLabel
        '
        Me.ZoeLabel.AutoSize = True
        Me.ZoeLabel.Location = New System.Drawing.Point(144, 29)
        Me.ZoeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ZoeLabel.Name = "ZoeLabel"
        Me.ZoeLabel.Size = New System.Drawing.Size(74, 17)
        Me.ZoeLabel.TabIndex = 1
        Me.ZoeLabel.Text = "Zo even(Ω)"
        '
        'ZoeTextBox
        '
        Me.ZoeTextBox.Location = New System.Drawing.Point(9, 23)
        Me.ZoeTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ZoeTextBox.Name = "ZoeTextBox"
        Me.ZoeTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ZoeTextBox.TabIndex = 0
        Me.ZoeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.GroupBox1.Controls.Add(Me.LumpedFootPrintLabel)
        Me.GroupBox1.Controls.Add(Me.LumpedComboBox)
        Me.GroupBox1.Controls.Add(Me.DeviceTextBox)
        Me.GroupBox1.Controls.Add(Me.FootPrintLabel)
        Me.GroupBox1.Controls.Add(Me.AngleLabel)
        Me.GroupBox1.Controls.Add(Me.FootPrintTextBox)
        Me.GroupBox1.Controls.Add(Me.AngleTextBox)
        Me.GroupBox1.Controls.Add(Me.CouplingLabel)
        Me.GroupBox1.Controls.Add(Me.LumpedTextBox)
        Me.GroupBox1.Controls.Add(Me.CouplingTextBox)
        Me.GroupBox1.Controls.Add(Me.LumpedLabel)
        Me.GroupBox1.Controls.Add(Me.FrequencyLabel)
        Me.GroupBox1.Controls.Add(Me.PortNumberTextBox)
        Me.GroupBox1.Controls.Add(Me.DesignFrequencyTextBox)
        Me.GroupBox1.Controls.Add(Me.DeviceLabel)
        Me.GroupBox1.Controls.Add(Me.PortNumberLabel)
        Me.GroupBox1.Controls.Add(Me.ImpedanceTextBox)
        Me.GroupBox1.Controls.Add(Me.ImpedanceLabel)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(877, 297)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(364, 314)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Lumped Element"
        '
        'LumpedFootPrintLabel
        '
        Me.LumpedFootPrintLabel.AutoSize = True
        Me.LumpedFootPrintLabel.Location = New System.Drawing.Point(142, 289)
        Me.LumpedFootPrintLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LumpedFootPrintLabel.Name = "LumpedFootPrintLabel"
        Me.LumpedFootPrintLabel.Size = New System.Drawing.Size(119, 17)
        Me.LumpedFootPrintLabel.TabIndex = 27
        Me.LumpedFootPrintLabel.Text = "Lumped Footprint"
        '
        'LumpedComboBox
        '
        Me.LumpedComboBox.FormattingEnabled = True
        Me.LumpedComboBox.Items.AddRange(New Object() {"50ohm", "75ohm", "100ohm", "125ohm", "150ohm", "200ohm", "250ohm", "500ohm", "750ohm", "1000ohm"})
        Me.LumpedComboBox.Location = New System.Drawing.Point(8, 281)
        Me.LumpedComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LumpedComboBox.Name = "LumpedComboBox"
        Me.LumpedComboBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LumpedComboBox.Size = New System.Drawing.Size(135, 24)
        Me.LumpedComboBox.TabIndex = 26
        Me.LumpedComboBox.Text = "50ohm"
        '
        'LumpedTextBox
        '
        Me.LumpedTextBox.Location = New System.Drawing.Point(11, 86)
        Me.LumpedTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LumpedTextBox.Name = "LumpedTextBox"
        Me.LumpedTextBox.Size = New System.Drawing.Size(132, 22)
        Me.LumpedTextBox.TabIndex = 0
        Me.LumpedTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.SandyBrown
        Me.GroupBox2.Controls.Add(Me.RenumberButton)
        Me.GroupBox2.Controls.Add(Me.ReplaceButton)
        Me.GroupBox2.Controls.Add(Me.DeviceButton)
        Me.GroupBox2.Controls.Add(Me.AnalyzeButton)
        Me.GroupBox2.Controls.Add(Me.FootPrintButton)
        Me.GroupBox2.Controls.Add(Me.RemoveButton)
        Me.GroupBox2.Controls.Add(Me.SynthesizeButton)
        Me.GroupBox2.Controls.Add(Me.AddButton)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(536, 441)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(320, 170)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Reference  Designators"
        '
        'RenumberButton
        '
        Me.RenumberButton.Location = New System.Drawing.Point(169, 130)
        Me.RenumberButton.Margin = New System.Windows.Forms.Padding(4)
        Me.RenumberButton.Name = "RenumberButton"
        Me.RenumberButton.Size = New System.Drawing.Size(132, 28)
        Me.RenumberButton.TabIndex = 25
        Me.RenumberButton.Text = "Renumber P"
        Me.RenumberButton.UseVisualStyleBackColor = True
        '
        'ReplaceButton
        '
        Me.ReplaceButton.Location = New System.Drawing.Point(9, 130)
        Me.ReplaceButton.Margin = New System.Windows.Forms.Padding(4)
        Me.ReplaceButton.Name = "ReplaceButton"
        Me.ReplaceButton.Size = New System.Drawing.Size(132, 28)
        Me.ReplaceButton.TabIndex = 24
        Me.ReplaceButton.Text = "Replace Part"
        Me.ReplaceButton.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(1249, 12)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(348, 270)
        Me.RichTextBox1.TabIndex = 30
        Me.RichTextBox1.Text = ""
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(1249, 290)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(348, 320)
        Me.PictureBox2.TabIndex = 29
        Me.PictureBox2.TabStop = False
        '
        'partsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1629, 614)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CalculatedParametersGroupBox)
        Me.Controls.Add(Me.partsListBox)
        Me.Controls.Add(Me.PhysicalParametersGroupBox)
        Me.Controls.Add(Me.SubstrateParametersGroupBox)
        Me.Controls.Add(Me.partsSelectListBox)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "partsForm"
        Me.Text = "Parts"
        Me.SubstrateParametersGroupBox.ResumeLayout(False)
        Me.SubstrateParametersGroupBox.PerformLayout()
        Me.PhysicalParametersGroupBox.ResumeLayout(False)
        Me.PhysicalParametersGroupBox.PerformLayout()
        Me.CalculatedParametersGroupBox.ResumeLayout(False)
        Me.CalculatedParametersGroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace

Namespace Selrorio
Partial Class AmplifierForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OutputImpedanceLabel = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveDataAsCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.C1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.B1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MAGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.C2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.B2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GammaLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GammaSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.S11ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.S12ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.S21ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.S22ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpecificGainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InputStabilityCircleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutputStabilityCircleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoiseCircleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmithChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmithChartToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdmittanceChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MicrostripLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LumpedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewRealImaginaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewPolarAngleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalaculateConjGammaSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateConjGammaLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SmithPictureBox = New System.Windows.Forms.PictureBox()
        Me.DataGroupBox = New System.Windows.Forms.GroupBox()
        Me.GsRangeLabel = New System.Windows.Forms.Label()
        Me.GsRangeTextBox = New System.Windows.Forms.TextBox()
        Me.GtotalLabel = New System.Windows.Forms.Label()
        Me.GtotalTextBox = New System.Windows.Forms.TextBox()
        Me.GsLabel = New System.Windows.Forms.Label()
        Me.GsTextBox = New System.Windows.Forms.TextBox()
        Me.CalculateNoiseCircleButton = New System.Windows.Forms.Button()
        Me.FNoisedBLabel = New System.Windows.Forms.Label()
        Me.FNoisedBTextBox = New System.Windows.Forms.TextBox()
        Me.GammaOptLabel = New System.Windows.Forms.Label()
        Me.GammaOptTextBox = New System.Windows.Forms.TextBox()
        Me.FminLabel = New System.Windows.Forms.Label()
        Me.FminTextBox = New System.Windows.Forms.TextBox()
        Me.RnLabel = New System.Windows.Forms.Label()
        Me.RnTextBox = New System.Windows.Forms.TextBox()
        Me.C1Label = New System.Windows.Forms.Label()
        Me.C1TextBox = New System.Windows.Forms.TextBox()
        Me.C2Label = New System.Windows.Forms.Label()
        Me.C2TextBox = New System.Windows.Forms.TextBox()
        Me.B2Label = New System.Windows.Forms.Label()
        Me.B2TextBox = New System.Windows.Forms.TextBox()
        Me.CalculateInputImpButton = New System.Windows.Forms.Button()
        Me.OutputStabilityCircleButton = New System.Windows.Forms.Button()
        Me.InputStabilityCircleButton = New System.Windows.Forms.Button()
        Me.SpecificGainLabel = New System.Windows.Forms.Label()
        Me.SpecificGainTextBox = New System.Windows.Forms.TextBox()
        Me.SpecificGainButton = New System.Windows.Forms.Button()
        Me.DeviceNumberLabel = New System.Windows.Forms.Label()
        Me.DeviceNumberTextBox = New System.Windows.Forms.TextBox()
        Me.CalculateRangeButton = New System.Windows.Forms.Button()
        Me.OutputImpedanceTextBox = New System.Windows.Forms.TextBox()
        Me.InputImpedanceLabel = New System.Windows.Forms.Label()
        Me.InputImpedanceTextBox = New System.Windows.Forms.TextBox()
        Me.GammaSLabel = New System.Windows.Forms.Label()
        Me.GammaSTextBox = New System.Windows.Forms.TextBox()
        Me.GammaLLabel = New System.Windows.Forms.Label()
        Me.GammaLTextBox = New System.Windows.Forms.TextBox()
        Me.MAGLabel = New System.Windows.Forms.Label()
        Me.MAGTextBox = New System.Windows.Forms.TextBox()
        Me.B1Label = New System.Windows.Forms.Label()
        Me.B1TextBox = New System.Windows.Forms.TextBox()
        Me.CalculatePointButton = New System.Windows.Forms.Button()
        Me.KRolletStabilityLabel = New System.Windows.Forms.Label()
        Me.KRolletStabilityTextBox = New System.Windows.Forms.TextBox()
        Me.DsLabel = New System.Windows.Forms.Label()
        Me.DsTextBox = New System.Windows.Forms.TextBox()
        Me.S22Label = New System.Windows.Forms.Label()
        Me.S22TextBox = New System.Windows.Forms.TextBox()
        Me.S12Label = New System.Windows.Forms.Label()
        Me.S12TextBox = New System.Windows.Forms.TextBox()
        Me.S21Label = New System.Windows.Forms.Label()
        Me.S21TextBox = New System.Windows.Forms.TextBox()
        Me.S11Label = New System.Windows.Forms.Label()
        Me.S11TextBox = New System.Windows.Forms.TextBox()
        Me.FrequencyLabel = New System.Windows.Forms.Label()
        Me.FrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SmithPositionToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SmithPositionDataToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.AdmittancePositionToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.AdmittancePositionDataToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MicrostripLinesToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmithPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DataGroupBox.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OutputImpedanceLabel
        '
        Me.OutputImpedanceLabel.AutoSize = True
        Me.OutputImpedanceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputImpedanceLabel.Location = New System.Drawing.Point(777, 171)
        Me.OutputImpedanceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.OutputImpedanceLabel.Name = "OutputImpedanceLabel"
        Me.OutputImpedanceLabel.Size = New System.Drawing.Size(81, 17)
        Me.OutputImpedanceLabel.TabIndex = 27
        Me.OutputImpedanceLabel.Text = "OutputImp"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.SmithChartToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1457, 28)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveDataAsCSVToolStripMenuItem})
        Me.FileToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(47, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SaveDataAsCSVToolStripMenuItem
        '
        Me.SaveDataAsCSVToolStripMenuItem.Name = "SaveDataAsCSVToolStripMenuItem"
        Me.SaveDataAsCSVToolStripMenuItem.Size = New System.Drawing.Size(211, 26)
        Me.SaveDataAsCSVToolStripMenuItem.Text = "Save Data as CSV"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DsToolStripMenuItem, Me.KToolStripMenuItem, Me.C1ToolStripMenuItem, Me.B1ToolStripMenuItem, Me.MAGToolStripMenuItem, Me.C2ToolStripMenuItem, Me.B2ToolStripMenuItem, Me.GammaLToolStripMenuItem, Me.GammaSToolStripMenuItem, Me.S11ToolStripMenuItem, Me.S12ToolStripMenuItem, Me.S21ToolStripMenuItem, Me.S22ToolStripMenuItem, Me.SpecificGainToolStripMenuItem, Me.InputStabilityCircleToolStripMenuItem, Me.OutputStabilityCircleToolStripMenuItem, Me.NoiseCircleToolStripMenuItem})
        Me.ViewToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(57, 24)
        Me.ViewToolStripMenuItem.Text = "View"
        '
        'DsToolStripMenuItem
        '
        Me.DsToolStripMenuItem.Name = "DsToolStripMenuItem"
        Me.DsToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.DsToolStripMenuItem.Text = "Ds"
        '
        'KToolStripMenuItem
        '
        Me.KToolStripMenuItem.Name = "KToolStripMenuItem"
        Me.KToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.KToolStripMenuItem.Text = "Rollet Stability"
        '
        'C1ToolStripMenuItem
        '
        Me.C1ToolStripMenuItem.Name = "C1ToolStripMenuItem"
        Me.C1ToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.C1ToolStripMenuItem.Text = "C1"
        '
        'B1ToolStripMenuItem
        '
        Me.B1ToolStripMenuItem.Name = "B1ToolStripMenuItem"
        Me.B1ToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.B1ToolStripMenuItem.Text = "B1"
        '
        'MAGToolStripMenuItem
        '
        Me.MAGToolStripMenuItem.Name = "MAGToolStripMenuItem"
        Me.MAGToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.MAGToolStripMenuItem.Text = "MAG/MSG"
        '
        'C2ToolStripMenuItem
        '
        Me.C2ToolStripMenuItem.Name = "C2ToolStripMenuItem"
        Me.C2ToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.C2ToolStripMenuItem.Text = "C2"
        '
        'B2ToolStripMenuItem
        '
        Me.B2ToolStripMenuItem.Name = "B2ToolStripMenuItem"
        Me.B2ToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.B2ToolStripMenuItem.Text = "B2"
        '
        'GammaLToolStripMenuItem
        '
        Me.GammaLToolStripMenuItem.Name = "GammaLToolStripMenuItem"
        Me.GammaLToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.GammaLToolStripMenuItem.Text = "Gamma L"
        '
        'GammaSToolStripMenuItem
        '
        Me.GammaSToolStripMenuItem.Name = "GammaSToolStripMenuItem"
        Me.GammaSToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.GammaSToolStripMenuItem.Text = "Gamma S"
        '
        'S11ToolStripMenuItem
        '
        Me.S11ToolStripMenuItem.Name = "S11ToolStripMenuItem"
        Me.S11ToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.S11ToolStripMenuItem.Text = "S11"
        '
        'S12ToolStripMenuItem
        '
        Me.S12ToolStripMenuItem.Name = "S12ToolStripMenuItem"
        Me.S12ToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.S12ToolStripMenuItem.Text = "S12"
        '
        'S21ToolStripMenuItem
        '
        Me.S21ToolStripMenuItem.Name = "S21ToolStripMenuItem"
        Me.S21ToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.S21ToolStripMenuItem.Text = "S21"
        '
        'S22ToolStripMenuItem
        '
        Me.S22ToolStripMenuItem.Name = "S22ToolStripMenuItem"
        Me.S22ToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.S22ToolStripMenuItem.Text = "S22"
        '
        'SpecificGainToolStripMenuItem
        '
        Me.SpecificGainToolStripMenuItem.Name = "SpecificGainToolStripMenuItem"
        Me.SpecificGainToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.SpecificGainToolStripMenuItem.Text = "Specific Gain"
        '
        'InputStabilityCircleToolStripMenuItem
        '
        Me.InputStabilityCircleToolStripMenuItem.Name = "InputStabilityCircleToolStripMenuItem"
        Me.InputStabilityCircleToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.InputStabilityCircleToolStripMenuItem.Text = "Input Stability Circle"
        '
        'OutputStabilityCircleToolStripMenuItem
        '
        Me.OutputStabilityCircleToolStripMenuItem.Name = "OutputStabilityCircleToolStripMenuItem"
        Me.OutputStabilityCircleToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.OutputStabilityCircleToolStripMenuItem.Text = "Output Stability Circle"
        '
        'NoiseCircleToolStripMenuItem
        '
        Me.NoiseCircleToolStripMenuItem.Name = "NoiseCircleToolStripMenuItem"
        Me.NoiseCircleToolStripMenuItem.Size = New System.Drawing.Size(245, 26)
        Me.NoiseCircleToolStripMenuItem.Text = "Noise Factor Circle"
        '
        'SmithChartToolStripMenuItem
        '
        Me.SmithChartToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SmithChartToolStripMenuItem1, Me.AdmittanceChartToolStripMenuItem, Me.MicrostripLinesToolStripMenuItem, Me.LumpedToolStripMenuItem, Me.ViewRealImaginaryToolStripMenuItem, Me.ViewPolarAngleToolStripMenuItem, Me.CalaculateConjGammaSToolStripMenuItem, Me.CalculateConjGammaLToolStripMenuItem})
        Me.SmithChartToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SmithChartToolStripMenuItem.Name = "SmithChartToolStripMenuItem"
        Me.SmithChartToolStripMenuItem.Size = New System.Drawing.Size(106, 24)
        Me.SmithChartToolStripMenuItem.Text = "Smith Chart"
        '
        'SmithChartToolStripMenuItem1
        '
        Me.SmithChartToolStripMenuItem1.Name = "SmithChartToolStripMenuItem1"
        Me.SmithChartToolStripMenuItem1.Size = New System.Drawing.Size(261, 26)
        Me.SmithChartToolStripMenuItem1.Text = "Smith Chart"
        '
        'AdmittanceChartToolStripMenuItem
        '
        Me.AdmittanceChartToolStripMenuItem.Name = "AdmittanceChartToolStripMenuItem"
        Me.AdmittanceChartToolStripMenuItem.Size = New System.Drawing.Size(261, 26)
        Me.AdmittanceChartToolStripMenuItem.Text = "Admittance Chart"
        '
        'MicrostripLinesToolStripMenuItem
        '
        Me.MicrostripLinesToolStripMenuItem.Name = "MicrostripLinesToolStripMenuItem"
        Me.MicrostripLinesToolStripMenuItem.Size = New System.Drawing.Size(261, 26)
        Me.MicrostripLinesToolStripMenuItem.Text = "Transmission Lines"
        '
        'LumpedToolStripMenuItem
        '
        Me.LumpedToolStripMenuItem.Name = "LumpedToolStripMenuItem"
        Me.LumpedToolStripMenuItem.Size = New System.Drawing.Size(261, 26)
        Me.LumpedToolStripMenuItem.Text = "Lumped"
        '
        'ViewRealImaginaryToolStripMenuItem
        '
        Me.ViewRealImaginaryToolStripMenuItem.Name = "ViewRealImaginaryToolStripMenuItem"
        Me.ViewRealImaginaryToolStripMenuItem.Size = New System.Drawing.Size(261, 26)
        Me.ViewRealImaginaryToolStripMenuItem.Text = "View Real/Imaginary"
        '
        'ViewPolarAngleToolStripMenuItem
        '
        Me.ViewPolarAngleToolStripMenuItem.Name = "ViewPolarAngleToolStripMenuItem"
        Me.ViewPolarAngleToolStripMenuItem.Size = New System.Drawing.Size(261, 26)
        Me.ViewPolarAngleToolStripMenuItem.Text = "View Polar Angle"
        '
        'CalaculateConjGammaSToolStripMenuItem
        '
        Me.CalaculateConjGammaSToolStripMenuItem.Name = "CalaculateConjGammaSToolStripMenuItem"
        Me.CalaculateConjGammaSToolStripMenuItem.Size = New System.Drawing.Size(261, 26)
        Me.CalaculateConjGammaSToolStripMenuItem.Text = "Calculate Conj(Gamma S)"
        '
        'CalculateConjGammaLToolStripMenuItem
        '
        Me.CalculateConjGammaLToolStripMenuItem.Name = "CalculateConjGammaLToolStripMenuItem"
        Me.CalculateConjGammaLToolStripMenuItem.Size = New System.Drawing.Size(261, 26)
        Me.CalculateConjGammaLToolStripMenuItem.Text = "Conj(Gamma L)"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.99477!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 64.00523!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 81.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.SmithPictureBox, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DataGroupBox, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 28)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(133, 123)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1457, 598)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(528, 4)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(925, 291)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'SmithPictureBox
        '
        Me.SmithPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SmithPictureBox.Location = New System.Drawing.Point(4, 4)
        Me.SmithPictureBox.Margin = New System.Windows.Forms.Padding(4)
        Me.SmithPictureBox.Name = "SmithPictureBox"
        Me.SmithPictureBox.Size = New System.Drawing.Size(516, 291)
        Me.SmithPictureBox.TabIndex = 2
        Me.SmithPictureBox.TabStop = False
        '
        'DataGroupBox
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.DataGroupBox, 2)
        Me.DataGroupBox.Controls.Add(Me.GsRangeLabel)
        Me.DataGroupBox.Controls.Add(Me.GsRangeTextBox)
        Me.DataGroupBox.Controls.Add(Me.GtotalLabel)
        Me.DataGroupBox.Controls.Add(Me.GtotalTextBox)
        Me.DataGroupBox.Controls.Add(Me.GsLabel)
        Me.DataGroupBox.Controls.Add(Me.GsTextBox)
        Me.DataGroupBox.Controls.Add(Me.CalculateNoiseCircleButton)
        Me.DataGroupBox.Controls.Add(Me.FNoisedBLabel)
        Me.DataGroupBox.Controls.Add(Me.FNoisedBTextBox)
        Me.DataGroupBox.Controls.Add(Me.GammaOptLabel)
        Me.DataGroupBox.Controls.Add(Me.GammaOptTextBox)
        Me.DataGroupBox.Controls.Add(Me.FminLabel)
        Me.DataGroupBox.Controls.Add(Me.FminTextBox)
        Me.DataGroupBox.Controls.Add(Me.RnLabel)
        Me.DataGroupBox.Controls.Add(Me.RnTextBox)
        Me.DataGroupBox.Controls.Add(Me.C1Label)
        Me.DataGroupBox.Controls.Add(Me.C1TextBox)
        Me.DataGroupBox.Controls.Add(Me.C2Label)
        Me.DataGroupBox.Controls.Add(Me.C2TextBox)
        Me.DataGroupBox.Controls.Add(Me.B2Label)
        Me.DataGroupBox.Controls.Add(Me.B2TextBox)
        Me.DataGroupBox.Controls.Add(Me.CalculateInputImpButton)
        Me.DataGroupBox.Controls.Add(Me.OutputStabilityCircleButton)
        Me.DataGroupBox.Controls.Add(Me.InputStabilityCircleButton)
        Me.DataGroupBox.Controls.Add(Me.SpecificGainLabel)
        Me.DataGroupBox.Controls.Add(Me.SpecificGainTextBox)
        Me.DataGroupBox.Controls.Add(Me.SpecificGainButton)
        Me.DataGroupBox.Controls.Add(Me.DeviceNumberLabel)
        Me.DataGroupBox.Controls.Add(Me.DeviceNumberTextBox)
        Me.DataGroupBox.Controls.Add(Me.CalculateRangeButton)
        Me.DataGroupBox.Controls.Add(Me.OutputImpedanceLabel)
        Me.DataGroupBox.Controls.Add(Me.OutputImpedanceTextBox)
        Me.DataGroupBox.Controls.Add(Me.InputImpedanceLabel)
        Me.DataGroupBox.Controls.Add(Me.InputImpedanceTextBox)
        Me.DataGroupBox.Controls.Add(Me.GammaSLabel)
        Me.DataGroupBox.Controls.Add(Me.GammaSTextBox)
        Me.DataGroupBox.Controls.Add(Me.GammaLLabel)
        Me.DataGroupBox.Controls.Add(Me.GammaLTextBox)
        Me.DataGroupBox.Controls.Add(Me.MAGLabel)
        Me.DataGroupBox.Controls.Add(Me.MAGTextBox)
        Me.DataGroupBox.Controls.Add(Me.B1Label)
        Me.DataGroupBox.Controls.Add(Me.B1TextBox)
        Me.DataGroupBox.Controls.Add(Me.CalculatePointButton)
        Me.DataGroupBox.Controls.Add(Me.KRolletStabilityLabel)
        Me.DataGroupBox.Controls.Add(Me.KRolletStabilityTextBox)
        Me.DataGroupBox.Controls.Add(Me.DsLabel)
        Me.DataGroupBox.Controls.Add(Me.DsTextBox)
        Me.DataGroupBox.Controls.Add(Me.S22Label)
        Me.DataGroupBox.Controls.Add(Me.S22TextBox)
        Me.DataGroupBox.Controls.Add(Me.S12Label)
        Me.DataGroupBox.Controls.Add(Me.S12TextBox)
        Me.DataGroupBox.Controls.Add(Me.S21Label)
        Me.DataGroupBox.Controls.Add(Me.S21TextBox)
        Me.DataGroupBox.Controls.Add(Me.S11Label)
        Me.DataGroupBox.Controls.Add(Me.S11TextBox)
        Me.DataGroupBox.Controls.Add(Me.FrequencyLabel)
        Me.DataGroupBox.Controls.Add(Me.FrequencyTextBox)
        Me.DataGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGroupBox.Location = New System.Drawing.Point(4, 303)
        Me.DataGroupBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGroupBox.Name = "DataGroupBox"
        Me.DataGroupBox.Padding = New System.Windows.Forms.Padding(4)
        Me.DataGroupBox.Size = New System.Drawing.Size(1449, 291)
        Me.DataGroupBox.TabIndex = 0
        Me.DataGroupBox.TabStop = False
        Me.DataGroupBox.Text = "Data at the Selected Frequency"
        '
        'GsRangeLabel
        '
        Me.GsRangeLabel.AutoSize = True
        Me.GsRangeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GsRangeLabel.Location = New System.Drawing.Point(777, 236)
        Me.GsRangeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GsRangeLabel.Name = "GsRangeLabel"
        Me.GsRangeLabel.Size = New System.Drawing.Size(93, 17)
        Me.GsRangeLabel.TabIndex = 82
        Me.GsRangeLabel.Text = "Gs-Circle Rad"
        '
        'GsRangeTextBox
        '
        Me.GsRangeTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GsRangeTextBox.Location = New System.Drawing.Point(781, 208)
        Me.GsRangeTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.GsRangeTextBox.Name = "GsRangeTextBox"
        Me.GsRangeTextBox.Size = New System.Drawing.Size(132, 22)
        Me.GsRangeTextBox.TabIndex = 81
        Me.GsRangeTextBox.Text = "0.05"
        Me.GsRangeTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GtotalLabel
        '
        Me.GtotalLabel.AutoSize = True
        Me.GtotalLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GtotalLabel.Location = New System.Drawing.Point(1137, 234)
        Me.GtotalLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GtotalLabel.Name = "GtotalLabel"
        Me.GtotalLabel.Size = New System.Drawing.Size(84, 17)
        Me.GtotalLabel.TabIndex = 80
        Me.GtotalLabel.Text = "Gmax (dB)"
        '
        'GtotalTextBox
        '
        Me.GtotalTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GtotalTextBox.Location = New System.Drawing.Point(1141, 206)
        Me.GtotalTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.GtotalTextBox.Name = "GtotalTextBox"
        Me.GtotalTextBox.Size = New System.Drawing.Size(132, 22)
        Me.GtotalTextBox.TabIndex = 79
        Me.GtotalTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GsLabel
        '
        Me.GsLabel.AutoSize = True
        Me.GsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GsLabel.Location = New System.Drawing.Point(951, 235)
        Me.GsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GsLabel.Name = "GsLabel"
        Me.GsLabel.Size = New System.Drawing.Size(47, 17)
        Me.GsLabel.TabIndex = 78
        Me.GsLabel.Text = "Gs (dB)"
        '
        'GsTextBox
        '
        Me.GsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GsTextBox.Location = New System.Drawing.Point(953, 208)
        Me.GsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.GsTextBox.Name = "GsTextBox"
        Me.GsTextBox.Size = New System.Drawing.Size(132, 22)
        Me.GsTextBox.TabIndex = 77
        Me.GsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CalculateNoiseCircleButton
        '
        Me.CalculateNoiseCircleButton.Location = New System.Drawing.Point(1307, 206)
        Me.CalculateNoiseCircleButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CalculateNoiseCircleButton.Name = "CalculateNoiseCircleButton"
        Me.CalculateNoiseCircleButton.Size = New System.Drawing.Size(131, 44)
        Me.CalculateNoiseCircleButton.TabIndex = 76
        Me.CalculateNoiseCircleButton.Text = "Create Noise Factor Circle"
        Me.CalculateNoiseCircleButton.UseVisualStyleBackColor = True
        '
        'FNoisedBLabel
        '
        Me.FNoisedBLabel.AutoSize = True
        Me.FNoisedBLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FNoisedBLabel.Location = New System.Drawing.Point(605, 236)
        Me.FNoisedBLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FNoisedBLabel.Name = "FNoisedBLabel"
        Me.FNoisedBLabel.Size = New System.Drawing.Size(77, 17)
        Me.FNoisedBLabel.TabIndex = 75
        Me.FNoisedBLabel.Text = "Fn (dB)"
        '
        'FNoisedBTextBox
        '
        Me.FNoisedBTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FNoisedBTextBox.Location = New System.Drawing.Point(605, 208)
        Me.FNoisedBTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FNoisedBTextBox.Name = "FNoisedBTextBox"
        Me.FNoisedBTextBox.Size = New System.Drawing.Size(132, 22)
        Me.FNoisedBTextBox.TabIndex = 74
        Me.FNoisedBTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GammaOptLabel
        '
        Me.GammaOptLabel.AutoSize = True
        Me.GammaOptLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GammaOptLabel.Location = New System.Drawing.Point(420, 236)
        Me.GammaOptLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GammaOptLabel.Name = "GammaOptLabel"
        Me.GammaOptLabel.Size = New System.Drawing.Size(88, 17)
        Me.GammaOptLabel.TabIndex = 73
        Me.GammaOptLabel.Text = "|Gamma Opt|"
        '
        'GammaOptTextBox
        '
        Me.GammaOptTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GammaOptTextBox.Location = New System.Drawing.Point(417, 208)
        Me.GammaOptTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.GammaOptTextBox.Name = "GammaOptTextBox"
        Me.GammaOptTextBox.Size = New System.Drawing.Size(132, 22)
        Me.GammaOptTextBox.TabIndex = 72
        Me.GammaOptTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FminLabel
        '
        Me.FminLabel.AutoSize = True
        Me.FminLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FminLabel.Location = New System.Drawing.Point(237, 236)
        Me.FminLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FminLabel.Name = "FminLabel"
        Me.FminLabel.Size = New System.Drawing.Size(99, 17)
        Me.FminLabel.TabIndex = 71
        Me.FminLabel.Text = "Fmin (linear)"
        '
        'FminTextBox
        '
        Me.FminTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FminTextBox.Location = New System.Drawing.Point(240, 208)
        Me.FminTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FminTextBox.Name = "FminTextBox"
        Me.FminTextBox.Size = New System.Drawing.Size(132, 22)
        Me.FminTextBox.TabIndex = 70
        Me.FminTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RnLabel
        '
        Me.RnLabel.AutoSize = True
        Me.RnLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RnLabel.Location = New System.Drawing.Point(57, 236)
        Me.RnLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RnLabel.Name = "RnLabel"
        Me.RnLabel.Size = New System.Drawing.Size(67, 17)
        Me.RnLabel.TabIndex = 69
        Me.RnLabel.Text = "Rn (ohms)"
        '
        'RnTextBox
        '
        Me.RnTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RnTextBox.Location = New System.Drawing.Point(55, 208)
        Me.RnTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.RnTextBox.Name = "RnTextBox"
        Me.RnTextBox.Size = New System.Drawing.Size(132, 22)
        Me.RnTextBox.TabIndex = 68
        Me.RnTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'C1Label
        '
        Me.C1Label.AutoSize = True
        Me.C1Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1Label.Location = New System.Drawing.Point(420, 112)
        Me.C1Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.C1Label.Name = "C1Label"
        Me.C1Label.Size = New System.Drawing.Size(25, 17)
        Me.C1Label.TabIndex = 67
        Me.C1Label.Text = "C1"
        '
        'C1TextBox
        '
        Me.C1TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1TextBox.Location = New System.Drawing.Point(419, 84)
        Me.C1TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.C1TextBox.Name = "C1TextBox"
        Me.C1TextBox.Size = New System.Drawing.Size(132, 22)
        Me.C1TextBox.TabIndex = 66
        Me.C1TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'C2Label
        '
        Me.C2Label.AutoSize = True
        Me.C2Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C2Label.Location = New System.Drawing.Point(605, 112)
        Me.C2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.C2Label.Name = "C2Label"
        Me.C2Label.Size = New System.Drawing.Size(25, 17)
        Me.C2Label.TabIndex = 65
        Me.C2Label.Text = "C2"
        '
        'C2TextBox
        '
        Me.C2TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C2TextBox.Location = New System.Drawing.Point(605, 84)
        Me.C2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.C2TextBox.Name = "C2TextBox"
        Me.C2TextBox.Size = New System.Drawing.Size(132, 22)
        Me.C2TextBox.TabIndex = 64
        Me.C2TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'B2Label
        '
        Me.B2Label.AutoSize = True
        Me.B2Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B2Label.Location = New System.Drawing.Point(605, 171)
        Me.B2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.B2Label.Name = "B2Label"
        Me.B2Label.Size = New System.Drawing.Size(25, 17)
        Me.B2Label.TabIndex = 63
        Me.B2Label.Text = "B2"
        '
        'B2TextBox
        '
        Me.B2TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B2TextBox.Location = New System.Drawing.Point(605, 143)
        Me.B2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.B2TextBox.Name = "B2TextBox"
        Me.B2TextBox.Size = New System.Drawing.Size(132, 22)
        Me.B2TextBox.TabIndex = 62
        Me.B2TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CalculateInputImpButton
        '
        Me.CalculateInputImpButton.Location = New System.Drawing.Point(1307, 140)
        Me.CalculateInputImpButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CalculateInputImpButton.Name = "CalculateInputImpButton"
        Me.CalculateInputImpButton.Size = New System.Drawing.Size(131, 44)
        Me.CalculateInputImpButton.TabIndex = 61
        Me.CalculateInputImpButton.Text = "Calculate Input Impedance"
        Me.CalculateInputImpButton.UseVisualStyleBackColor = True
        '
        'OutputStabilityCircleButton
        '
        Me.OutputStabilityCircleButton.Location = New System.Drawing.Point(1145, 140)
        Me.OutputStabilityCircleButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OutputStabilityCircleButton.Name = "OutputStabilityCircleButton"
        Me.OutputStabilityCircleButton.Size = New System.Drawing.Size(129, 44)
        Me.OutputStabilityCircleButton.TabIndex = 60
        Me.OutputStabilityCircleButton.Text = "Output Stability Circle"
        Me.OutputStabilityCircleButton.UseVisualStyleBackColor = True
        '
        'InputStabilityCircleButton
        '
        Me.InputStabilityCircleButton.Location = New System.Drawing.Point(1145, 80)
        Me.InputStabilityCircleButton.Margin = New System.Windows.Forms.Padding(4)
        Me.InputStabilityCircleButton.Name = "InputStabilityCircleButton"
        Me.InputStabilityCircleButton.Size = New System.Drawing.Size(129, 46)
        Me.InputStabilityCircleButton.TabIndex = 59
        Me.InputStabilityCircleButton.Text = "Input Stability Circle"
        Me.InputStabilityCircleButton.UseVisualStyleBackColor = True
        '
        'SpecificGainLabel
        '
        Me.SpecificGainLabel.AutoSize = True
        Me.SpecificGainLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpecificGainLabel.Location = New System.Drawing.Point(952, 50)
        Me.SpecificGainLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SpecificGainLabel.Name = "SpecificGainLabel"
        Me.SpecificGainLabel.Size = New System.Drawing.Size(112, 17)
        Me.SpecificGainLabel.TabIndex = 58
        Me.SpecificGainLabel.Text = "Gain at Gamma"
        '
        'SpecificGainTextBox
        '
        Me.SpecificGainTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpecificGainTextBox.Location = New System.Drawing.Point(953, 21)
        Me.SpecificGainTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.SpecificGainTextBox.Name = "SpecificGainTextBox"
        Me.SpecificGainTextBox.Size = New System.Drawing.Size(132, 22)
        Me.SpecificGainTextBox.TabIndex = 57
        Me.SpecificGainTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SpecificGainButton
        '
        Me.SpecificGainButton.Location = New System.Drawing.Point(1145, 17)
        Me.SpecificGainButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SpecificGainButton.Name = "SpecificGainButton"
        Me.SpecificGainButton.Size = New System.Drawing.Size(129, 46)
        Me.SpecificGainButton.TabIndex = 56
        Me.SpecificGainButton.Text = "Specific Gain"
        Me.SpecificGainButton.UseVisualStyleBackColor = True
        '
        'DeviceNumberLabel
        '
        Me.DeviceNumberLabel.AutoSize = True
        Me.DeviceNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceNumberLabel.Location = New System.Drawing.Point(55, 112)
        Me.DeviceNumberLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DeviceNumberLabel.Name = "DeviceNumberLabel"
        Me.DeviceNumberLabel.Size = New System.Drawing.Size(105, 17)
        Me.DeviceNumberLabel.TabIndex = 55
        Me.DeviceNumberLabel.Text = "Device Number"
        '
        'DeviceNumberTextBox
        '
        Me.DeviceNumberTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceNumberTextBox.Location = New System.Drawing.Point(55, 82)
        Me.DeviceNumberTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DeviceNumberTextBox.Name = "DeviceNumberTextBox"
        Me.DeviceNumberTextBox.Size = New System.Drawing.Size(132, 22)
        Me.DeviceNumberTextBox.TabIndex = 54
        Me.DeviceNumberTextBox.Text = "1"
        Me.DeviceNumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CalculateRangeButton
        '
        Me.CalculateRangeButton.Location = New System.Drawing.Point(1307, 80)
        Me.CalculateRangeButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CalculateRangeButton.Name = "CalculateRangeButton"
        Me.CalculateRangeButton.Size = New System.Drawing.Size(131, 46)
        Me.CalculateRangeButton.TabIndex = 53
        Me.CalculateRangeButton.Text = "Calculate Range"
        Me.CalculateRangeButton.UseVisualStyleBackColor = True
        '
        'OutputImpedanceTextBox
        '
        Me.OutputImpedanceTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputImpedanceTextBox.Location = New System.Drawing.Point(781, 143)
        Me.OutputImpedanceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.OutputImpedanceTextBox.Name = "OutputImpedanceTextBox"
        Me.OutputImpedanceTextBox.Size = New System.Drawing.Size(132, 22)
        Me.OutputImpedanceTextBox.TabIndex = 52
        Me.OutputImpedanceTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InputImpedanceLabel
        '
        Me.InputImpedanceLabel.AutoSize = True
        Me.InputImpedanceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputImpedanceLabel.Location = New System.Drawing.Point(951, 170)
        Me.InputImpedanceLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.InputImpedanceLabel.Name = "InputImpedanceLabel"
        Me.InputImpedanceLabel.Size = New System.Drawing.Size(69, 17)
        Me.InputImpedanceLabel.TabIndex = 51
        Me.InputImpedanceLabel.Text = "InputImp"
        '
        'InputImpedanceTextBox
        '
        Me.InputImpedanceTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputImpedanceTextBox.Location = New System.Drawing.Point(955, 143)
        Me.InputImpedanceTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.InputImpedanceTextBox.Name = "InputImpedanceTextBox"
        Me.InputImpedanceTextBox.Size = New System.Drawing.Size(132, 22)
        Me.InputImpedanceTextBox.TabIndex = 50
        Me.InputImpedanceTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GammaSLabel
        '
        Me.GammaSLabel.AutoSize = True
        Me.GammaSLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GammaSLabel.Location = New System.Drawing.Point(951, 111)
        Me.GammaSLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GammaSLabel.Name = "GammaSLabel"
        Me.GammaSLabel.Size = New System.Drawing.Size(70, 17)
        Me.GammaSLabel.TabIndex = 49
        Me.GammaSLabel.Text = "Gamma S"
        '
        'GammaSTextBox
        '
        Me.GammaSTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GammaSTextBox.Location = New System.Drawing.Point(955, 82)
        Me.GammaSTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.GammaSTextBox.Name = "GammaSTextBox"
        Me.GammaSTextBox.Size = New System.Drawing.Size(132, 22)
        Me.GammaSTextBox.TabIndex = 48
        Me.GammaSTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GammaLLabel
        '
        Me.GammaLLabel.AutoSize = True
        Me.GammaLLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GammaLLabel.Location = New System.Drawing.Point(777, 111)
        Me.GammaLLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.GammaLLabel.Name = "GammaLLabel"
        Me.GammaLLabel.Size = New System.Drawing.Size(69, 17)
        Me.GammaLLabel.TabIndex = 47
        Me.GammaLLabel.Text = "Gamma L"
        '
        'GammaLTextBox
        '
        Me.GammaLTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GammaLTextBox.Location = New System.Drawing.Point(781, 82)
        Me.GammaLTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.GammaLTextBox.Name = "GammaLTextBox"
        Me.GammaLTextBox.Size = New System.Drawing.Size(132, 22)
        Me.GammaLTextBox.TabIndex = 46
        Me.GammaLTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MAGLabel
        '
        Me.MAGLabel.AutoSize = True
        Me.MAGLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAGLabel.Location = New System.Drawing.Point(57, 171)
        Me.MAGLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MAGLabel.Name = "MAGLabel"
        Me.MAGLabel.Size = New System.Drawing.Size(60, 17)
        Me.MAGLabel.TabIndex = 45
        Me.MAGLabel.Text = "MAG/MSG"
        '
        'MAGTextBox
        '
        Me.MAGTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAGTextBox.Location = New System.Drawing.Point(55, 143)
        Me.MAGTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.MAGTextBox.Name = "MAGTextBox"
        Me.MAGTextBox.Size = New System.Drawing.Size(132, 22)
        Me.MAGTextBox.TabIndex = 44
        Me.MAGTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'B1Label
        '
        Me.B1Label.AutoSize = True
        Me.B1Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B1Label.Location = New System.Drawing.Point(420, 171)
        Me.B1Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.B1Label.Name = "B1Label"
        Me.B1Label.Size = New System.Drawing.Size(25, 17)
        Me.B1Label.TabIndex = 43
        Me.B1Label.Text = "B1"
        '
        'B1TextBox
        '
        Me.B1TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B1TextBox.Location = New System.Drawing.Point(417, 143)
        Me.B1TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.B1TextBox.Name = "B1TextBox"
        Me.B1TextBox.Size = New System.Drawing.Size(132, 22)
        Me.B1TextBox.TabIndex = 42
        Me.B1TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CalculatePointButton
        '
        Me.CalculatePointButton.Location = New System.Drawing.Point(1305, 17)
        Me.CalculatePointButton.Margin = New System.Windows.Forms.Padding(4)
        Me.CalculatePointButton.Name = "CalculatePointButton"
        Me.CalculatePointButton.Size = New System.Drawing.Size(132, 47)
        Me.CalculatePointButton.TabIndex = 41
        Me.CalculatePointButton.Text = "Calculate at Point"
        Me.CalculatePointButton.UseVisualStyleBackColor = True
        '
        'KRolletStabilityLabel
        '
        Me.KRolletStabilityLabel.AutoSize = True
        Me.KRolletStabilityLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KRolletStabilityLabel.Location = New System.Drawing.Point(236, 171)
        Me.KRolletStabilityLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.KRolletStabilityLabel.Name = "KRolletStabilityLabel"
        Me.KRolletStabilityLabel.Size = New System.Drawing.Size(110, 17)
        Me.KRolletStabilityLabel.TabIndex = 40
        Me.KRolletStabilityLabel.Text = "K (Rollet Stab)"
        '
        'KRolletStabilityTextBox
        '
        Me.KRolletStabilityTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KRolletStabilityTextBox.Location = New System.Drawing.Point(237, 143)
        Me.KRolletStabilityTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.KRolletStabilityTextBox.Name = "KRolletStabilityTextBox"
        Me.KRolletStabilityTextBox.Size = New System.Drawing.Size(132, 22)
        Me.KRolletStabilityTextBox.TabIndex = 39
        Me.KRolletStabilityTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DsLabel
        '
        Me.DsLabel.AutoSize = True
        Me.DsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DsLabel.Location = New System.Drawing.Point(237, 112)
        Me.DsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DsLabel.Name = "DsLabel"
        Me.DsLabel.Size = New System.Drawing.Size(25, 17)
        Me.DsLabel.TabIndex = 38
        Me.DsLabel.Text = "Ds"
        '
        'DsTextBox
        '
        Me.DsTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DsTextBox.Location = New System.Drawing.Point(237, 82)
        Me.DsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DsTextBox.Name = "DsTextBox"
        Me.DsTextBox.Size = New System.Drawing.Size(132, 22)
        Me.DsTextBox.TabIndex = 37
        Me.DsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'S22Label
        '
        Me.S22Label.AutoSize = True
        Me.S22Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S22Label.Location = New System.Drawing.Point(777, 50)
        Me.S22Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.S22Label.Name = "S22Label"
        Me.S22Label.Size = New System.Drawing.Size(33, 17)
        Me.S22Label.TabIndex = 36
        Me.S22Label.Text = "S22"
        '
        'S22TextBox
        '
        Me.S22TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S22TextBox.Location = New System.Drawing.Point(777, 21)
        Me.S22TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.S22TextBox.Name = "S22TextBox"
        Me.S22TextBox.Size = New System.Drawing.Size(132, 22)
        Me.S22TextBox.TabIndex = 35
        Me.S22TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'S12Label
        '
        Me.S12Label.AutoSize = True
        Me.S12Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S12Label.Location = New System.Drawing.Point(605, 50)
        Me.S12Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.S12Label.Name = "S12Label"
        Me.S12Label.Size = New System.Drawing.Size(33, 17)
        Me.S12Label.TabIndex = 34
        Me.S12Label.Text = "S12"
        '
        'S12TextBox
        '
        Me.S12TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S12TextBox.Location = New System.Drawing.Point(605, 22)
        Me.S12TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.S12TextBox.Name = "S12TextBox"
        Me.S12TextBox.Size = New System.Drawing.Size(132, 22)
        Me.S12TextBox.TabIndex = 33
        Me.S12TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'S21Label
        '
        Me.S21Label.AutoSize = True
        Me.S21Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S21Label.Location = New System.Drawing.Point(420, 50)
        Me.S21Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.S21Label.Name = "S21Label"
        Me.S21Label.Size = New System.Drawing.Size(33, 17)
        Me.S21Label.TabIndex = 32
        Me.S21Label.Text = "S21"
        '
        'S21TextBox
        '
        Me.S21TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S21TextBox.Location = New System.Drawing.Point(417, 22)
        Me.S21TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.S21TextBox.Name = "S21TextBox"
        Me.S21TextBox.Size = New System.Drawing.Size(132, 22)
        Me.S21TextBox.TabIndex = 31
        Me.S21TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'S11Label
        '
        Me.S11Label.AutoSize = True
        Me.S11Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S11Label.Location = New System.Drawing.Point(237, 50)
        Me.S11Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.S11Label.Name = "S11Label"
        Me.S11Label.Size = New System.Drawing.Size(33, 17)
        Me.S11Label.TabIndex = 30
        Me.S11Label.Text = "S11"
        '
        'S11TextBox
        '
        Me.S11TextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.S11TextBox.Location = New System.Drawing.Point(237, 22)
        Me.S11TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.S11TextBox.Name = "S11TextBox"
        Me.S11TextBox.Size = New System.Drawing.Size(132, 22)
        Me.S11TextBox.TabIndex = 29
        Me.S11TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FrequencyLabel
        '
        Me.FrequencyLabel.AutoSize = True
        Me.FrequencyLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrequencyLabel.Location = New System.Drawing.Point(55, 50)
        Me.FrequencyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FrequencyLabel.Name = "FrequencyLabel"
        Me.FrequencyLabel.Size = New System.Drawing.Size(75, 17)
        Me.FrequencyLabel.TabIndex = 28
        Me.FrequencyLabel.Text = "Frequency"
        '
        'FrequencyTextBox
        '
        Me.FrequencyTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrequencyTextBox.Location = New System.Drawing.Point(55, 22)
        Me.FrequencyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FrequencyTextBox.Name = "FrequencyTextBox"
        Me.FrequencyTextBox.Size = New System.Drawing.Size(132, 22)
        Me.FrequencyTextBox.TabIndex = 27
        Me.FrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SmithPositionToolStripStatusLabel, Me.SmithPositionDataToolStripStatusLabel, Me.AdmittancePositionToolStripStatusLabel, Me.AdmittancePositionDataToolStripStatusLabel, Me.MicrostripLinesToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 600)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1457, 26)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SmithPositionToolStripStatusLabel
        '
        Me.SmithPositionToolStripStatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SmithPositionToolStripStatusLabel.Name = "SmithPositionToolStripStatusLabel"
        Me.SmithPositionToolStripStatusLabel.Size = New System.Drawing.Size(103, 20)
        Me.SmithPositionToolStripStatusLabel.Text = "Smith Position:"
        '
        'SmithPositionDataToolStripStatusLabel
        '
        Me.SmithPositionDataToolStripStatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SmithPositionDataToolStripStatusLabel.Name = "SmithPositionDataToolStripStatusLabel"
        Me.SmithPositionDataToolStripStatusLabel.Size = New System.Drawing.Size(39, 20)
        Me.SmithPositionDataToolStripStatusLabel.Text = "NaN"
        '
        'AdmittancePositionToolStripStatusLabel
        '
        Me.AdmittancePositionToolStripStatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdmittancePositionToolStripStatusLabel.Name = "AdmittancePositionToolStripStatusLabel"
        Me.AdmittancePositionToolStripStatusLabel.Size = New System.Drawing.Size(142, 20)
        Me.AdmittancePositionToolStripStatusLabel.Text = "Admittance Position:"
        '
        'AdmittancePositionDataToolStripStatusLabel
        '
        Me.AdmittancePositionDataToolStripStatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AdmittancePositionDataToolStripStatusLabel.Name = "AdmittancePositionDataToolStripStatusLabel"
        Me.AdmittancePositionDataToolStripStatusLabel.Size = New System.Drawing.Size(39, 20)
        Me.AdmittancePositionDataToolStripStatusLabel.Text = "NaN"
        '
        'MicrostripLinesToolStripStatusLabel
        '
        Me.MicrostripLinesToolStripStatusLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MicrostripLinesToolStripStatusLabel.Name = "MicrostripLinesToolStripStatusLabel"
        Me.MicrostripLinesToolStripStatusLabel.Size = New System.Drawing.Size(110, 20)
        Me.MicrostripLinesToolStripStatusLabel.Text = "Transmission:"
        '
        'AmplifierForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1457, 626)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "AmplifierForm"
        Me.Text = "Selrorio"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmithPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DataGroupBox.ResumeLayout(False)
        Me.DataGroupBox.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace

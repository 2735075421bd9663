Imports PartLayout

Namespace Selrorio
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmmain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LossyLabel = New System.Windows.Forms.Label()
        Me.MindBLabel = New System.Windows.Forms.Label()
        Me.MindBTextBox = New System.Windows.Forms.TextBox()
        Me.MaxdBLabel = New System.Windows.Forms.Label()
        Me.MaxdBTextBox = New System.Windows.Forms.TextBox()
        Me.MessageRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.InfoTextBox = New System.Windows.Forms.TextBox()
        Me.NumberOfPointsLabel = New System.Windows.Forms.Label()
        Me.NoOfPointsTextBox = New System.Windows.Forms.TextBox()
        Me.StopFrequencyLabel = New System.Windows.Forms.Label()
        Me.StopFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.StartFrequencyLabel = New System.Windows.Forms.Label()
        Me.StartFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.partsListBox = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.partNameTextBox = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ReDoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ScatteringToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.StartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.StopToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.SweepToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.XSweepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YSweepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZSweepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sweep1ToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.Sweep1ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.Sweep2ToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.Sweep2ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.ZViewCellToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.ZCellToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.StepToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.StepToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewpartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PropertiesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SmithChartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.AdmittanceChartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ComponentSweepToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.FrequencySweepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComponentSweepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomPlusToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomMinusToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CursorOnToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CursorOffToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LineStretchToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.JoinNodesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ShowConnectedNodesToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DiagonalMicrostiplineToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopperPourToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.LayerColourToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.CopperColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BoardColourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViasMultipleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.LayersToolStripSplitButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.TopToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BottomToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayerToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.partsListGroupBox = New System.Windows.Forms.GroupBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckListPictureBox = New System.Windows.Forms.PictureBox()
        Me.SmithPictureBox = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ReadyToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.PositionToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SmithPositionToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SmithPositionDataToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.AdmittancePositionToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.AdmittancePositionDataToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FDTDToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.FDTDValueToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenAsDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveWithoutFarFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SParametersToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FDTDParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GerberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SParametersPlotTouchstoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FDTDSParametersPlotTouchstoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SParametersToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FDTDSParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.AntennaXYCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntennaXZCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntennaYZCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeviceToZParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeviceToYParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeviceSParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewCircuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlipVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlipHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CursorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OffToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewpartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropertiesWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmithChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdmittanceChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FrequencySweepToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComponentSweepToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LossyTransmisionLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenEndReductionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StepChangeReductionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShuntArmReductionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JunctionDiscontinuityModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PartsWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BoardSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FootprintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FDTDSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AmplifierCalaculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BiasCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PatchAntennaCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErCalculatorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntennaDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PropertiesWindowToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransformerCoilSelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MutualCoilSelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CircuitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CircuitPreviewToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PageSetupToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MirrorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NegativeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BottomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlignmentLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinearPlotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogPlotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XAxisLogPlotToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MagAngleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RealImaginaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmithToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdmittanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayAxisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.SParametersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.SpecificGainCircleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InputStabilityCircleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutputStabilityCircleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QFactorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.NetListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PartNumbersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SParameterTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FDTDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FDTDToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FDTDCPMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JoinHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JoinVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SimulateNextPortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntennaModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeactivateLicenseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewFileSystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.MHzGHzToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.partsListGroupBox.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.CheckListPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmithPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LossyLabel)
        Me.GroupBox1.Controls.Add(Me.MindBLabel)
        Me.GroupBox1.Controls.Add(Me.MindBTextBox)
        Me.GroupBox1.Controls.Add(Me.MaxdBLabel)
        Me.GroupBox1.Controls.Add(Me.MaxdBTextBox)
        Me.GroupBox1.Controls.Add(Me.MessageRichTextBox)
        Me.GroupBox1.Controls.Add(Me.InfoTextBox)
        Me.GroupBox1.Controls.Add(Me.NumberOfPointsLabel)
        Me.GroupBox1.Controls.Add(Me.NoOfPointsTextBox)
        Me.GroupBox1.Controls.Add(Me.StopFrequencyLabel)
        Me.GroupBox1.Controls.Add(Me.StopFrequencyTextBox)
        Me.GroupBox1.Controls.Add(Me.StartFrequencyLabel)
        Me.GroupBox1.Controls.Add(Me.StartFrequencyTextBox)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Font = New System.Drawing.Font(ResourceStrings.GetString(2182), 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(1330, 34)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = ResourceStrings.GetString(40922)
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(434, 301)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = ResourceStrings.GetString(40941)
        '
        'LossyLabel
        '
        Me.LossyLabel.AutoSize = True
        Me.LossyLabel.ForeColor = System.Drawing.Color.Red
        Me.LossyLabel.Location = New System.Drawing.Point(251, 160)
        Me.LossyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LossyLabel.Name = ResourceStrings.GetString(40956)
        Me.LossyLabel.Size = New System.Drawing.Size(63, 17)
        Me.LossyLabel.TabIndex = 21
        Me.LossyLabel.Text = ResourceStrings.GetString(38840)
        '
        'MindBLabel
        '
        Me.MindBLabel.AutoSize = True
        Me.MindBLabel.Location = New System.Drawing.Point(251, 116)
        Me.MindBLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MindBLabel.Name = ResourceStrings.GetString(40977)
        Me.MindBLabel.Size = New System.Drawing.Size(79, 17)
        Me.MindBLabel.TabIndex = 20
        Me.MindBLabel.Text = ResourceStrings.GetString(40998)
        '
        'MindBTextBox
        '
        Me.MindBTextBox.Location = New System.Drawing.Point(249, 87)
        Me.MindBTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.MindBTextBox.Name = ResourceStrings.GetString(41021)
        Me.MindBTextBox.Size = New System.Drawing.Size(132, 22)
        Me.MindBTextBox.TabIndex = 19
        Me.MindBTextBox.Text = ResourceStrings.GetString(41046)
        Me.MindBTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MaxdBLabel
        '
        Me.MaxdBLabel.AutoSize = True
        Me.MaxdBLabel.Location = New System.Drawing.Point(8, 116)
        Me.MaxdBLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.MaxdBLabel.Name = ResourceStrings.GetString(41053)
        Me.MaxdBLabel.Size = New System.Drawing.Size(82, 17)
        Me.MaxdBLabel.TabIndex = 18
        Me.MaxdBLabel.Text = ResourceStrings.GetString(41074)
        '
        'MaxdBTextBox
        '
        Me.MaxdBTextBox.Location = New System.Drawing.Point(8, 87)
        Me.MaxdBTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.MaxdBTextBox.Name = ResourceStrings.GetString(41097)
        Me.MaxdBTextBox.Size = New System.Drawing.Size(132, 22)
        Me.MaxdBTextBox.TabIndex = 17
        Me.MaxdBTextBox.Text = ResourceStrings.GetString(8342)
        Me.MaxdBTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MessageRichTextBox
        '
        Me.MessageRichTextBox.Location = New System.Drawing.Point(8, 213)
        Me.MessageRichTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.MessageRichTextBox.Name = ResourceStrings.GetString(41122)
        Me.MessageRichTextBox.Size = New System.Drawing.Size(419, 149)
        Me.MessageRichTextBox.TabIndex = 16
        Me.MessageRichTextBox.Text = ""
        '
        'InfoTextBox
        '
        Me.InfoTextBox.Location = New System.Drawing.Point(8, 370)
        Me.InfoTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.InfoTextBox.Name = ResourceStrings.GetString(41159)
        Me.InfoTextBox.Size = New System.Drawing.Size(419, 22)
        Me.InfoTextBox.TabIndex = 14
        '
        'NumberOfPointsLabel
        '
        Me.NumberOfPointsLabel.AutoSize = True
        Me.NumberOfPointsLabel.Location = New System.Drawing.Point(8, 181)
        Me.NumberOfPointsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NumberOfPointsLabel.Name = ResourceStrings.GetString(41182)
        Me.NumberOfPointsLabel.Size = New System.Drawing.Size(120, 17)
        Me.NumberOfPointsLabel.TabIndex = 5
        Me.NumberOfPointsLabel.Text = ResourceStrings.GetString(41221)
        '
        'NoOfPointsTextBox
        '
        Me.NoOfPointsTextBox.Location = New System.Drawing.Point(8, 151)
        Me.NoOfPointsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.NoOfPointsTextBox.Name = ResourceStrings.GetString(41254)
        Me.NoOfPointsTextBox.Size = New System.Drawing.Size(132, 22)
        Me.NoOfPointsTextBox.TabIndex = 4
        Me.NoOfPointsTextBox.Text = ResourceStrings.GetString(41289)
        Me.NoOfPointsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StopFrequencyLabel
        '
        Me.StopFrequencyLabel.AutoSize = True
        Me.StopFrequencyLabel.Location = New System.Drawing.Point(251, 52)
        Me.StopFrequencyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.StopFrequencyLabel.Name = ResourceStrings.GetString(41294)
        Me.StopFrequencyLabel.Size = New System.Drawing.Size(140, 17)
        Me.StopFrequencyLabel.TabIndex = 3
        Me.StopFrequencyLabel.Text = ResourceStrings.GetString(40885)
        '
        'StopFrequencyTextBox
        '
        Me.StopFrequencyTextBox.Location = New System.Drawing.Point(249, 23)
        Me.StopFrequencyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.StopFrequencyTextBox.Name = ResourceStrings.GetString(41331)
        Me.StopFrequencyTextBox.Size = New System.Drawing.Size(132, 22)
        Me.StopFrequencyTextBox.TabIndex = 2
        Me.StopFrequencyTextBox.Text = ResourceStrings.GetString(12584)
        Me.StopFrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StartFrequencyLabel
        '
        Me.StartFrequencyLabel.AutoSize = True
        Me.StartFrequencyLabel.Location = New System.Drawing.Point(8, 52)
        Me.StartFrequencyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.StartFrequencyLabel.Name = ResourceStrings.GetString(41372)
        Me.StartFrequencyLabel.Size = New System.Drawing.Size(141, 17)
        Me.StartFrequencyLabel.TabIndex = 1
        Me.StartFrequencyLabel.Text = ResourceStrings.GetString(40846)
        '
        'StartFrequencyTextBox
        '
        Me.StartFrequencyTextBox.Location = New System.Drawing.Point(8, 23)
        Me.StartFrequencyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.StartFrequencyTextBox.Name = ResourceStrings.GetString(41411)
        Me.StartFrequencyTextBox.Size = New System.Drawing.Size(132, 22)
        Me.StartFrequencyTextBox.TabIndex = 0
        Me.StartFrequencyTextBox.Text = ResourceStrings.GetString(8342)
        Me.StartFrequencyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'partsListBox
        '
        Me.partsListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.partsListBox.Font = New System.Drawing.Font(ResourceStrings.GetString(2182), 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partsListBox.FormattingEnabled = True
        Me.partsListBox.HorizontalScrollbar = True
        Me.partsListBox.ItemHeight = 16
        Me.partsListBox.Location = New System.Drawing.Point(4, 20)
        Me.partsListBox.Margin = New System.Windows.Forms.Padding(4)
        Me.partsListBox.Name = ResourceStrings.GetString(41454)
        Me.partsListBox.Size = New System.Drawing.Size(426, 277)
        Me.partsListBox.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoSize = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Controls.Add(Me.partNameTextBox)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(4, 34)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = ResourceStrings.GetString(11522)
        Me.Panel1.Size = New System.Drawing.Size(876, 301)
        Me.Panel1.TabIndex = 3
        '
        'partNameTextBox
        '
        Me.partNameTextBox.Location = New System.Drawing.Point(11, 10)
        Me.partNameTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.partNameTextBox.Name = ResourceStrings.GetString(41479)
        Me.partNameTextBox.Size = New System.Drawing.Size(132, 22)
        Me.partNameTextBox.TabIndex = 3
        Me.partNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.partNameTextBox.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = ResourceStrings.GetString(4424)
        Me.PictureBox1.Size = New System.Drawing.Size(875, 433)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ToolStrip1, 4)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.ToolStripSeparator2, Me.UndoToolStripButton, Me.ReDoToolStripButton, Me.ToolStripSeparator3, Me.ScatteringToolStripLabel, Me.StartToolStripButton, Me.StopToolStripButton, Me.ToolStripSeparator7, Me.SweepToolStripSplitButton, Me.Sweep1ToolStripTextBox, Me.Sweep1ToolStripLabel, Me.Sweep2ToolStripTextBox, Me.Sweep2ToolStripLabel, Me.ZViewCellToolStripTextBox, Me.ZCellToolStripLabel, Me.StepToolStripTextBox, Me.StepToolStripLabel, Me.ToolStripSeparator6, Me.NewpartToolStripButton, Me.PropertiesToolStripButton, Me.SmithChartToolStripButton, Me.AdmittanceChartToolStripButton, Me.ComponentSweepToolStripSplitButton, Me.ToolStripSeparator4, Me.ZoomPlusToolStripButton, Me.ZoomMinusToolStripButton, Me.CursorOnToolStripButton, Me.CursorOffToolStripButton, Me.LineStretchToolStripButton, Me.JoinNodesToolStripButton, Me.ShowConnectedNodesToolStripButton, Me.DiagonalMicrostiplineToolStripButton, Me.ToolStripSeparator5, Me.CopperPourToolStripButton, Me.LayerColourToolStripSplitButton, Me.ToolStripSeparator14, Me.LayersToolStripSplitButton, Me.LayerToolStripLabel, Me.MHzGHzToolStripComboBox})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = ResourceStrings.GetString(8077)
        Me.ToolStrip1.Size = New System.Drawing.Size(1768, 28)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = ResourceStrings.GetString(8077)
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(41510)), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(195, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.NewToolStripButton.Name = ResourceStrings.GetString(23619)
        Me.NewToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.NewToolStripButton.Text = ResourceStrings.GetString(23656)
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(41559)), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = ResourceStrings.GetString(23663)
        Me.OpenToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.OpenToolStripButton.Text = ResourceStrings.GetString(1562)
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(41610)), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = ResourceStrings.GetString(23702)
        Me.SaveToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.SaveToolStripButton.Text = ResourceStrings.GetString(23741)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = ResourceStrings.GetString(23750)
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 28)
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = ImageResources.Cut
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.CutToolStripButton.Name = ResourceStrings.GetString(23838)
        Me.CutToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.CutToolStripButton.Text = ResourceStrings.GetString(652)
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = ImageResources.Copy
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.CopyToolStripButton.Name = ResourceStrings.GetString(23926)
        Me.CopyToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.CopyToolStripButton.Text = ResourceStrings.GetString(564)
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = ImageResources.Paste
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.PasteToolStripButton.Name = ResourceStrings.GetString(24018)
        Me.PasteToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.PasteToolStripButton.Text = ResourceStrings.GetString(1705)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = ResourceStrings.GetString(24059)
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 28)
        '
        'UndoToolStripButton
        '
        Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UndoToolStripButton.Image = ImageResources.Undo
        Me.UndoToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.UndoToolStripButton.Name = ResourceStrings.GetString(24098)
        Me.UndoToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.UndoToolStripButton.Text = ResourceStrings.GetString(2075)
        '
        'ReDoToolStripButton
        '
        Me.ReDoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ReDoToolStripButton.Image = ImageResources.Redo
        Me.ReDoToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.ReDoToolStripButton.Name = ResourceStrings.GetString(41661)
        Me.ReDoToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.ReDoToolStripButton.Text = ResourceStrings.GetString(1912)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = ResourceStrings.GetString(24176)
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 28)
        '
        'ScatteringToolStripLabel
        '
        Me.ScatteringToolStripLabel.Name = ResourceStrings.GetString(41700)
        Me.ScatteringToolStripLabel.Size = New System.Drawing.Size(76, 25)
        Me.ScatteringToolStripLabel.Text = ResourceStrings.GetString(17298)
        '
        'StartToolStripButton
        '
        Me.StartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StartToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(41749)), System.Drawing.Image)
        Me.StartToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.StartToolStripButton.Name = ResourceStrings.GetString(1976)
        Me.StartToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.StartToolStripButton.Text = ResourceStrings.GetString(16197)
        '
        'StopToolStripButton
        '
        Me.StopToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StopToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(41802)), System.Drawing.Image)
        Me.StopToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.StopToolStripButton.Name = ResourceStrings.GetString(2017)
        Me.StopToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.StopToolStripButton.Text = ResourceStrings.GetString(37923)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = ResourceStrings.GetString(25564)
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 28)
        '
        'SweepToolStripSplitButton
        '
        Me.SweepToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SweepToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.XSweepToolStripMenuItem, Me.YSweepToolStripMenuItem, Me.ZSweepToolStripMenuItem})
        Me.SweepToolStripSplitButton.Image = CType(resources.GetObject(ResourceStrings.GetString(41853)), System.Drawing.Image)
        Me.SweepToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SweepToolStripSplitButton.Name = ResourceStrings.GetString(41916)
        Me.SweepToolStripSplitButton.Size = New System.Drawing.Size(85, 25)
        Me.SweepToolStripSplitButton.Text = ResourceStrings.GetString(38261)
        '
        'XSweepToolStripMenuItem
        '
        Me.XSweepToolStripMenuItem.Name = ResourceStrings.GetString(41967)
        Me.XSweepToolStripMenuItem.Size = New System.Drawing.Size(149, 26)
        Me.XSweepToolStripMenuItem.Text = ResourceStrings.GetString(38261)
        '
        'YSweepToolStripMenuItem
        '
        Me.YSweepToolStripMenuItem.Name = ResourceStrings.GetString(42014)
        Me.YSweepToolStripMenuItem.Size = New System.Drawing.Size(149, 26)
        Me.YSweepToolStripMenuItem.Text = ResourceStrings.GetString(38285)
        '
        'ZSweepToolStripMenuItem
        '
        Me.ZSweepToolStripMenuItem.Name = ResourceStrings.GetString(42061)
        Me.ZSweepToolStripMenuItem.Size = New System.Drawing.Size(149, 26)
        Me.ZSweepToolStripMenuItem.Text = ResourceStrings.GetString(38300)
        '
        'Sweep1ToolStripTextBox
        '
        Me.Sweep1ToolStripTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(2308), 9.0!)
        Me.Sweep1ToolStripTextBox.Name = ResourceStrings.GetString(42108)
        Me.Sweep1ToolStripTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Sweep1ToolStripTextBox.Size = New System.Drawing.Size(52, 28)
        '
        'Sweep1ToolStripLabel
        '
        Me.Sweep1ToolStripLabel.Name = ResourceStrings.GetString(42153)
        Me.Sweep1ToolStripLabel.Size = New System.Drawing.Size(47, 25)
        Me.Sweep1ToolStripLabel.Text = ResourceStrings.GetString(38243)
        '
        'Sweep2ToolStripTextBox
        '
        Me.Sweep2ToolStripTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(2308), 9.0!)
        Me.Sweep2ToolStripTextBox.Name = ResourceStrings.GetString(42194)
        Me.Sweep2ToolStripTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Sweep2ToolStripTextBox.Size = New System.Drawing.Size(52, 28)
        '
        'Sweep2ToolStripLabel
        '
        Me.Sweep2ToolStripLabel.Name = ResourceStrings.GetString(42239)
        Me.Sweep2ToolStripLabel.Size = New System.Drawing.Size(48, 25)
        Me.Sweep2ToolStripLabel.Text = ResourceStrings.GetString(38252)
        '
        'ZViewCellToolStripTextBox
        '
        Me.ZViewCellToolStripTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(2308), 9.0!)
        Me.ZViewCellToolStripTextBox.Name = ResourceStrings.GetString(42280)
        Me.ZViewCellToolStripTextBox.Size = New System.Drawing.Size(52, 28)
        Me.ZViewCellToolStripTextBox.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ZCellToolStripLabel
        '
        Me.ZCellToolStripLabel.Name = ResourceStrings.GetString(42331)
        Me.ZCellToolStripLabel.Size = New System.Drawing.Size(47, 25)
        Me.ZCellToolStripLabel.Text = ResourceStrings.GetString(42370)
        '
        'StepToolStripTextBox
        '
        Me.StepToolStripTextBox.Font = New System.Drawing.Font(ResourceStrings.GetString(2308), 9.0!)
        Me.StepToolStripTextBox.Name = ResourceStrings.GetString(42383)
        Me.StepToolStripTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StepToolStripTextBox.Size = New System.Drawing.Size(52, 28)
        '
        'StepToolStripLabel
        '
        Me.StepToolStripLabel.Name = ResourceStrings.GetString(8219)
        Me.StepToolStripLabel.Size = New System.Drawing.Size(39, 25)
        Me.StepToolStripLabel.Text = ResourceStrings.GetString(8256)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = ResourceStrings.GetString(25192)
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 28)
        '
        'NewpartToolStripButton
        '
        Me.NewpartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewpartToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(42424)), System.Drawing.Image)
        Me.NewpartToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.NewpartToolStripButton.Name = ResourceStrings.GetString(42481)
        Me.NewpartToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.NewpartToolStripButton.Text = ResourceStrings.GetString(42526)
        '
        'PropertiesToolStripButton
        '
        Me.PropertiesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PropertiesToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(42543)), System.Drawing.Image)
        Me.PropertiesToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.PropertiesToolStripButton.Name = ResourceStrings.GetString(42606)
        Me.PropertiesToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.PropertiesToolStripButton.Text = ResourceStrings.GetString(1825)
        '
        'SmithChartToolStripButton
        '
        Me.SmithChartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SmithChartToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(42657)), System.Drawing.Image)
        Me.SmithChartToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SmithChartToolStripButton.Name = ResourceStrings.GetString(42720)
        Me.SmithChartToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.SmithChartToolStripButton.Text = ResourceStrings.GetString(3624)
        '
        'AdmittanceChartToolStripButton
        '
        Me.AdmittanceChartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AdmittanceChartToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(42771)), System.Drawing.Image)
        Me.AdmittanceChartToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AdmittanceChartToolStripButton.Name = ResourceStrings.GetString(42844)
        Me.AdmittanceChartToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.AdmittanceChartToolStripButton.Text = ResourceStrings.GetString(3769)
        '
        'ComponentSweepToolStripSplitButton
        '
        Me.ComponentSweepToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ComponentSweepToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FrequencySweepToolStripMenuItem, Me.ComponentSweepToolStripMenuItem})
        Me.ComponentSweepToolStripSplitButton.Image = ImageResources.FrequencySweep_F
        Me.ComponentSweepToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ComponentSweepToolStripSplitButton.Name = ResourceStrings.GetString(42905)
        Me.ComponentSweepToolStripSplitButton.Size = New System.Drawing.Size(39, 25)
        Me.ComponentSweepToolStripSplitButton.Text = ResourceStrings.GetString(42974)
        '
        'FrequencySweepToolStripMenuItem
        '
        Me.FrequencySweepToolStripMenuItem.Checked = True
        Me.FrequencySweepToolStripMenuItem.CheckOnClick = True
        Me.FrequencySweepToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FrequencySweepToolStripMenuItem.Image = CType(resources.GetObject(ResourceStrings.GetString(43005)), System.Drawing.Image)
        Me.FrequencySweepToolStripMenuItem.Name = ResourceStrings.GetString(43080)
        Me.FrequencySweepToolStripMenuItem.Size = New System.Drawing.Size(216, 26)
        Me.FrequencySweepToolStripMenuItem.Text = ResourceStrings.GetString(43143)
        '
        'ComponentSweepToolStripMenuItem
        '
        Me.ComponentSweepToolStripMenuItem.CheckOnClick = True
        Me.ComponentSweepToolStripMenuItem.Image = CType(resources.GetObject(ResourceStrings.GetString(43174)), System.Drawing.Image)
        Me.ComponentSweepToolStripMenuItem.Name = ResourceStrings.GetString(43249)
        Me.ComponentSweepToolStripMenuItem.Size = New System.Drawing.Size(216, 26)
        Me.ComponentSweepToolStripMenuItem.Text = ResourceStrings.GetString(42974)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = ResourceStrings.GetString(24376)
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 28)
        '
        'ZoomPlusToolStripButton
        '
        Me.ZoomPlusToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomPlusToolStripButton.Image = ImageResources.ZoomPlus
        Me.ZoomPlusToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.ZoomPlusToolStripButton.Name = ResourceStrings.GetString(43312)
        Me.ZoomPlusToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.ZoomPlusToolStripButton.Text = ResourceStrings.GetString(43359)
        '
        'ZoomMinusToolStripButton
        '
        Me.ZoomMinusToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomMinusToolStripButton.Image = ImageResources.ZoomMinus
        Me.ZoomMinusToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.ZoomMinusToolStripButton.Name = ResourceStrings.GetString(43372)
        Me.ZoomMinusToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.ZoomMinusToolStripButton.Text = ResourceStrings.GetString(43421)
        '
        'CursorOnToolStripButton
        '
        Me.CursorOnToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CursorOnToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(43434)), System.Drawing.Image)
        Me.CursorOnToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.CursorOnToolStripButton.Name = ResourceStrings.GetString(24415)
        Me.CursorOnToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.CursorOnToolStripButton.Text = ResourceStrings.GetString(24462)
        '
        'CursorOffToolStripButton
        '
        Me.CursorOffToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CursorOffToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(43493)), System.Drawing.Image)
        Me.CursorOffToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.CursorOffToolStripButton.Name = ResourceStrings.GetString(24481)
        Me.CursorOffToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.CursorOffToolStripButton.Text = ResourceStrings.GetString(30276)
        '
        'LineStretchToolStripButton
        '
        Me.LineStretchToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LineStretchToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(43554)), System.Drawing.Image)
        Me.LineStretchToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.LineStretchToolStripButton.Name = ResourceStrings.GetString(43619)
        Me.LineStretchToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.LineStretchToolStripButton.Text = ResourceStrings.GetString(37999)
        '
        'JoinNodesToolStripButton
        '
        Me.JoinNodesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.JoinNodesToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(43672)), System.Drawing.Image)
        Me.JoinNodesToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.JoinNodesToolStripButton.Name = ResourceStrings.GetString(43733)
        Me.JoinNodesToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.JoinNodesToolStripButton.Text = ResourceStrings.GetString(43782)
        '
        'ShowConnectedNodesToolStripButton
        '
        Me.ShowConnectedNodesToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ShowConnectedNodesToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(43803)), System.Drawing.Image)
        Me.ShowConnectedNodesToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.ShowConnectedNodesToolStripButton.Name = ResourceStrings.GetString(43882)
        Me.ShowConnectedNodesToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.ShowConnectedNodesToolStripButton.Text = ResourceStrings.GetString(43949)
        '
        'DiagonalMicrostiplineToolStripButton
        '
        Me.DiagonalMicrostiplineToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DiagonalMicrostiplineToolStripButton.Image = ImageResources.DiagonalLineSmall
        Me.DiagonalMicrostiplineToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DiagonalMicrostiplineToolStripButton.Name = ResourceStrings.GetString(43990)
        Me.DiagonalMicrostiplineToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.DiagonalMicrostiplineToolStripButton.Text = ResourceStrings.GetString(44063)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = ResourceStrings.GetString(24530)
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 28)
        '
        'CopperPourToolStripButton
        '
        Me.CopperPourToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopperPourToolStripButton.Image = CType(resources.GetObject(ResourceStrings.GetString(44122)), System.Drawing.Image)
        Me.CopperPourToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopperPourToolStripButton.Name = ResourceStrings.GetString(44185)
        Me.CopperPourToolStripButton.Size = New System.Drawing.Size(29, 25)
        Me.CopperPourToolStripButton.Text = ResourceStrings.GetString(38069)
        '
        'LayerColourToolStripSplitButton
        '
        Me.LayerColourToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LayerColourToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopperColourToolStripMenuItem, Me.BoardColourToolStripMenuItem, Me.ViasToolStripMenuItem, Me.ViasMultipleToolStripMenuItem})
        Me.LayerColourToolStripSplitButton.Image = CType(resources.GetObject(ResourceStrings.GetString(44236)), System.Drawing.Image)
        Me.LayerColourToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LayerColourToolStripSplitButton.Name = ResourceStrings.GetString(44311)
        Me.LayerColourToolStripSplitButton.Size = New System.Drawing.Size(39, 25)
        Me.LayerColourToolStripSplitButton.Text = ResourceStrings.GetString(44374)
        Me.LayerColourToolStripSplitButton.ToolTipText = ResourceStrings.GetString(44374)
        '
        'CopperColourToolStripMenuItem
        '
        Me.CopperColourToolStripMenuItem.Image = ImageResources.CopperColour2
        Me.CopperColourToolStripMenuItem.Name = ResourceStrings.GetString(44395)
        Me.CopperColourToolStripMenuItem.Size = New System.Drawing.Size(178, 26)
        Me.CopperColourToolStripMenuItem.Text = ResourceStrings.GetString(44454)
        '
        'BoardColourToolStripMenuItem
        '
        Me.BoardColourToolStripMenuItem.Image = ImageResources.BoardColour1
        Me.BoardColourToolStripMenuItem.Name = ResourceStrings.GetString(44467)
        Me.BoardColourToolStripMenuItem.Size = New System.Drawing.Size(178, 26)
        Me.BoardColourToolStripMenuItem.Text = ResourceStrings.GetString(44524)
        '
        'ViasToolStripMenuItem
        '
        Me.ViasToolStripMenuItem.Image = ImageResources.Vias
        Me.ViasToolStripMenuItem.Name = ResourceStrings.GetString(44535)
        Me.ViasToolStripMenuItem.Size = New System.Drawing.Size(178, 26)
        Me.ViasToolStripMenuItem.Text = ResourceStrings.GetString(2084)
        '
        'ViasMultipleToolStripMenuItem
        '
        Me.ViasMultipleToolStripMenuItem.Image = ImageResources.ViasMultiple
        Me.ViasMultipleToolStripMenuItem.Name = ResourceStrings.GetString(44578)
        Me.ViasMultipleToolStripMenuItem.Size = New System.Drawing.Size(178, 26)
        Me.ViasMultipleToolStripMenuItem.Text = ResourceStrings.GetString(44637)
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = ResourceStrings.GetString(44664)
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 28)
        '
        'LayersToolStripSplitButton
        '
        Me.LayersToolStripSplitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LayersToolStripSplitButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TopToolStripMenuItem1, Me.BottomToolStripMenuItem1})
        Me.LayersToolStripSplitButton.Image = CType(resources.GetObject(ResourceStrings.GetString(44705)), System.Drawing.Image)
        Me.LayersToolStripSplitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LayersToolStripSplitButton.Name = ResourceStrings.GetString(44770)
        Me.LayersToolStripSplitButton.Size = New System.Drawing.Size(39, 25)
        Me.LayersToolStripSplitButton.Text = ResourceStrings.GetString(25353)
        '
        'TopToolStripMenuItem1
        '
        Me.TopToolStripMenuItem1.Name = ResourceStrings.GetString(44823)
        Me.TopToolStripMenuItem1.Size = New System.Drawing.Size(181, 26)
        Me.TopToolStripMenuItem1.Text = ResourceStrings.GetString(25417)
        '
        'BottomToolStripMenuItem1
        '
        Me.BottomToolStripMenuItem1.Name = ResourceStrings.GetString(44866)
        Me.BottomToolStripMenuItem1.Size = New System.Drawing.Size(181, 26)
        Me.BottomToolStripMenuItem1.Text = ResourceStrings.GetString(25493)
        '
        'LayerToolStripLabel
        '
        Me.LayerToolStripLabel.Name = ResourceStrings.GetString(25518)
        Me.LayerToolStripLabel.Size = New System.Drawing.Size(34, 25)
        Me.LayerToolStripLabel.Text = ResourceStrings.GetString(25557)
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.partsListGroupBox, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.SmithPictureBox, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.StatusStrip1, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 28)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = ResourceStrings.GetString(4389)
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.760045!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 47.6195!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 47.62045!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1768, 675)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'partsListGroupBox
        '
        Me.partsListGroupBox.Controls.Add(Me.partsListBox)
        Me.partsListGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.partsListGroupBox.Font = New System.Drawing.Font(ResourceStrings.GetString(2182), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partsListGroupBox.Location = New System.Drawing.Point(888, 34)
        Me.partsListGroupBox.Margin = New System.Windows.Forms.Padding(4)
        Me.partsListGroupBox.Name = ResourceStrings.GetString(44915)
        Me.partsListGroupBox.Padding = New System.Windows.Forms.Padding(4)
        Me.partsListGroupBox.Size = New System.Drawing.Size(434, 301)
        Me.partsListGroupBox.TabIndex = 8
        Me.partsListGroupBox.TabStop = False
        Me.partsListGroupBox.Text = ResourceStrings.GetString(44950)
        '
        'PictureBox3
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.PictureBox3, 2)
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox3.Location = New System.Drawing.Point(4, 343)
        Me.PictureBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox3.Name = ResourceStrings.GetString(44961)
        Me.PictureBox3.Size = New System.Drawing.Size(876, 301)
        Me.PictureBox3.TabIndex = 10
        Me.PictureBox3.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.AutoSize = True
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.CheckListPictureBox)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(1330, 343)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel2.Name = ResourceStrings.GetString(12884)
        Me.Panel2.Size = New System.Drawing.Size(434, 301)
        Me.Panel2.TabIndex = 12
        '
        'CheckListPictureBox
        '
        Me.CheckListPictureBox.Location = New System.Drawing.Point(0, -1)
        Me.CheckListPictureBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CheckListPictureBox.Name = ResourceStrings.GetString(44984)
        Me.CheckListPictureBox.Size = New System.Drawing.Size(436, 421)
        Me.CheckListPictureBox.TabIndex = 0
        Me.CheckListPictureBox.TabStop = False
        '
        'SmithPictureBox
        '
        Me.SmithPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SmithPictureBox.Location = New System.Drawing.Point(888, 343)
        Me.SmithPictureBox.Margin = New System.Windows.Forms.Padding(4)
        Me.SmithPictureBox.Name = ResourceStrings.GetString(4447)
        Me.SmithPictureBox.Size = New System.Drawing.Size(434, 301)
        Me.SmithPictureBox.TabIndex = 13
        Me.SmithPictureBox.TabStop = False
        '
        'StatusStrip1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.StatusStrip1, 4)
        Me.StatusStrip1.Font = New System.Drawing.Font(ResourceStrings.GetString(2308), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadyToolStripStatusLabel, Me.PositionToolStripStatusLabel, Me.SmithPositionToolStripStatusLabel, Me.SmithPositionDataToolStripStatusLabel, Me.AdmittancePositionToolStripStatusLabel, Me.AdmittancePositionDataToolStripStatusLabel, Me.FDTDToolStripStatusLabel, Me.FDTDValueToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 649)
        Me.StatusStrip1.Name = ResourceStrings.GetString(6531)
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1768, 26)
        Me.StatusStrip1.TabIndex = 14
        Me.StatusStrip1.Text = ResourceStrings.GetString(6531)
        '
        'ReadyToolStripStatusLabel
        '
        Me.ReadyToolStripStatusLabel.Name = ResourceStrings.GetString(45023)
        Me.ReadyToolStripStatusLabel.Size = New System.Drawing.Size(52, 20)
        Me.ReadyToolStripStatusLabel.Text = ResourceStrings.GetString(29027)
        '
        'PositionToolStripStatusLabel
        '
        Me.PositionToolStripStatusLabel.Name = ResourceStrings.GetString(45074)
        Me.PositionToolStripStatusLabel.Size = New System.Drawing.Size(148, 20)
        Me.PositionToolStripStatusLabel.Text = ResourceStrings.GetString(45131)
        '
        'SmithPositionToolStripStatusLabel
        '
        Me.SmithPositionToolStripStatusLabel.Name = ResourceStrings.GetString(6556)
        Me.SmithPositionToolStripStatusLabel.Size = New System.Drawing.Size(111, 20)
        Me.SmithPositionToolStripStatusLabel.Text = ResourceStrings.GetString(6623)
        '
        'SmithPositionDataToolStripStatusLabel
        '
        Me.SmithPositionDataToolStripStatusLabel.Name = ResourceStrings.GetString(6652)
        Me.SmithPositionDataToolStripStatusLabel.Size = New System.Drawing.Size(42, 20)
        Me.SmithPositionDataToolStripStatusLabel.Text = ResourceStrings.GetString(6727)
        '
        'AdmittancePositionToolStripStatusLabel
        '
        Me.AdmittancePositionToolStripStatusLabel.Name = ResourceStrings.GetString(6736)
        Me.AdmittancePositionToolStripStatusLabel.Size = New System.Drawing.Size(152, 20)
        Me.AdmittancePositionToolStripStatusLabel.Text = ResourceStrings.GetString(6813)
        '
        'AdmittancePositionDataToolStripStatusLabel
        '
        Me.AdmittancePositionDataToolStripStatusLabel.Name = ResourceStrings.GetString(6852)
        Me.AdmittancePositionDataToolStripStatusLabel.Size = New System.Drawing.Size(42, 20)
        Me.AdmittancePositionDataToolStripStatusLabel.Text = ResourceStrings.GetString(6727)
        '
        'FDTDToolStripStatusLabel
        '
        Me.FDTDToolStripStatusLabel.Name = ResourceStrings.GetString(45166)
        Me.FDTDToolStripStatusLabel.Size = New System.Drawing.Size(89, 20)
        Me.FDTDToolStripStatusLabel.Text = ResourceStrings.GetString(45215)
        '
        'FDTDValueToolStripStatusLabel
        '
        Me.FDTDValueToolStripStatusLabel.Name = ResourceStrings.GetString(45236)
        Me.FDTDValueToolStripStatusLabel.Size = New System.Drawing.Size(18, 20)
        Me.FDTDValueToolStripStatusLabel.Text = ResourceStrings.GetString(8342)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = ResourceStrings.GetString(26633)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.RunToolStripMenuItem, Me.WindowToolStripMenuItem, Me.PrintingToolStripMenuItem, Me.ViewToolStripMenuItem, Me.FDTDToolStripMenuItem, Me.DebugToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = ResourceStrings.GetString(2287)
        Me.MenuStrip1.Size = New System.Drawing.Size(1768, 28)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = ResourceStrings.GetString(2287)
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.OpenToClipboardToolStripMenuItem, Me.OpenAsDeviceToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveWithoutFarFieldsToolStripMenuItem, Me.SaveAsDeviceToolStripMenuItem, Me.ExportToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = ResourceStrings.GetString(2325)
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(46, 26)
        Me.FileToolStripMenuItem.Text = ResourceStrings.GetString(2368)
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = ImageResources.NewImage
        Me.NewToolStripMenuItem.Name = ResourceStrings.GetString(27349)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.NewToolStripMenuItem.Text = ResourceStrings.GetString(23656)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = ImageResources.OpenImage
        Me.OpenToolStripMenuItem.Name = ResourceStrings.GetString(28561)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.OpenToolStripMenuItem.Text = ResourceStrings.GetString(1562)
        '
        'OpenToClipboardToolStripMenuItem
        '
        Me.OpenToClipboardToolStripMenuItem.Name = ResourceStrings.GetString(45295)
        Me.OpenToClipboardToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.OpenToClipboardToolStripMenuItem.Text = ResourceStrings.GetString(45360)
        '
        'OpenAsDeviceToolStripMenuItem
        '
        Me.OpenAsDeviceToolStripMenuItem.Name = ResourceStrings.GetString(45395)
        Me.OpenAsDeviceToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.OpenAsDeviceToolStripMenuItem.Text = ResourceStrings.GetString(45454)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = ImageResources.SaveImage
        Me.SaveToolStripMenuItem.Name = ResourceStrings.GetString(28604)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.SaveToolStripMenuItem.Text = ResourceStrings.GetString(45483)
        '
        'SaveWithoutFarFieldsToolStripMenuItem
        '
        Me.SaveWithoutFarFieldsToolStripMenuItem.Name = ResourceStrings.GetString(45524)
        Me.SaveWithoutFarFieldsToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.SaveWithoutFarFieldsToolStripMenuItem.Text = ResourceStrings.GetString(45599)
        '
        'SaveAsDeviceToolStripMenuItem
        '
        Me.SaveAsDeviceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SParametersToolStripMenuItem2, Me.FDTDParametersToolStripMenuItem})
        Me.SaveAsDeviceToolStripMenuItem.Name = ResourceStrings.GetString(45646)
        Me.SaveAsDeviceToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.SaveAsDeviceToolStripMenuItem.Text = ResourceStrings.GetString(45705)
        '
        'SParametersToolStripMenuItem2
        '
        Me.SParametersToolStripMenuItem2.Name = ResourceStrings.GetString(45734)
        Me.SParametersToolStripMenuItem2.Size = New System.Drawing.Size(205, 26)
        Me.SParametersToolStripMenuItem2.Text = ResourceStrings.GetString(45793)
        '
        'FDTDParametersToolStripMenuItem
        '
        Me.FDTDParametersToolStripMenuItem.Name = ResourceStrings.GetString(45818)
        Me.FDTDParametersToolStripMenuItem.Size = New System.Drawing.Size(205, 26)
        Me.FDTDParametersToolStripMenuItem.Text = ResourceStrings.GetString(45881)
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GerberToolStripMenuItem, Me.SParametersPlotTouchstoneToolStripMenuItem, Me.FDTDSParametersPlotTouchstoneToolStripMenuItem, Me.SParametersToolStripMenuItem1, Me.FDTDSParametersToolStripMenuItem, Me.ToolStripSeparator8, Me.AntennaXYCSVToolStripMenuItem, Me.AntennaXZCSVToolStripMenuItem, Me.AntennaYZCSVToolStripMenuItem, Me.ToolStripSeparator15, Me.DeviceToZParametersToolStripMenuItem, Me.DeviceToYParametersToolStripMenuItem, Me.DeviceSParametersToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = ResourceStrings.GetString(45912)
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.ExportToolStripMenuItem.Text = ResourceStrings.GetString(45959)
        '
        'GerberToolStripMenuItem
        '
        Me.GerberToolStripMenuItem.Name = ResourceStrings.GetString(45972)
        Me.GerberToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.GerberToolStripMenuItem.Text = ResourceStrings.GetString(46019)
        '
        'SParametersPlotTouchstoneToolStripMenuItem
        '
        Me.SParametersPlotTouchstoneToolStripMenuItem.Name = ResourceStrings.GetString(46032)
        Me.SParametersPlotTouchstoneToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.SParametersPlotTouchstoneToolStripMenuItem.Text = ResourceStrings.GetString(46117)
        '
        'FDTDSParametersPlotTouchstoneToolStripMenuItem
        '
        Me.FDTDSParametersPlotTouchstoneToolStripMenuItem.Name = ResourceStrings.GetString(46174)
        Me.FDTDSParametersPlotTouchstoneToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.FDTDSParametersPlotTouchstoneToolStripMenuItem.Text = ResourceStrings.GetString(46267)
        '
        'SParametersToolStripMenuItem1
        '
        Me.SParametersToolStripMenuItem1.Name = ResourceStrings.GetString(46334)
        Me.SParametersToolStripMenuItem1.Size = New System.Drawing.Size(326, 26)
        Me.SParametersToolStripMenuItem1.Text = ResourceStrings.GetString(46393)
        '
        'FDTDSParametersToolStripMenuItem
        '
        Me.FDTDSParametersToolStripMenuItem.Name = ResourceStrings.GetString(46436)
        Me.FDTDSParametersToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.FDTDSParametersToolStripMenuItem.Text = ResourceStrings.GetString(46501)
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = ResourceStrings.GetString(46554)
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(323, 6)
        '
        'AntennaXYCSVToolStripMenuItem
        '
        Me.AntennaXYCSVToolStripMenuItem.Name = ResourceStrings.GetString(46593)
        Me.AntennaXYCSVToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.AntennaXYCSVToolStripMenuItem.Text = ResourceStrings.GetString(46652)
        '
        'AntennaXZCSVToolStripMenuItem
        '
        Me.AntennaXZCSVToolStripMenuItem.Name = ResourceStrings.GetString(46699)
        Me.AntennaXZCSVToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.AntennaXZCSVToolStripMenuItem.Text = ResourceStrings.GetString(46758)
        '
        'AntennaYZCSVToolStripMenuItem
        '
        Me.AntennaYZCSVToolStripMenuItem.Name = ResourceStrings.GetString(46805)
        Me.AntennaYZCSVToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.AntennaYZCSVToolStripMenuItem.Text = ResourceStrings.GetString(46864)
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = ResourceStrings.GetString(46911)
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(323, 6)
        '
        'DeviceToZParametersToolStripMenuItem
        '
        Me.DeviceToZParametersToolStripMenuItem.Name = ResourceStrings.GetString(46952)
        Me.DeviceToZParametersToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.DeviceToZParametersToolStripMenuItem.Text = ResourceStrings.GetString(47025)
        '
        'DeviceToYParametersToolStripMenuItem
        '
        Me.DeviceToYParametersToolStripMenuItem.Name = ResourceStrings.GetString(47074)
        Me.DeviceToYParametersToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.DeviceToYParametersToolStripMenuItem.Text = ResourceStrings.GetString(47147)
        '
        'DeviceSParametersToolStripMenuItem
        '
        Me.DeviceSParametersToolStripMenuItem.Name = ResourceStrings.GetString(47196)
        Me.DeviceSParametersToolStripMenuItem.Size = New System.Drawing.Size(326, 26)
        Me.DeviceSParametersToolStripMenuItem.Text = ResourceStrings.GetString(47265)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCircuitToolStripMenuItem, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.FlipVerticalToolStripMenuItem, Me.FlipHorizontalToolStripMenuItem, Me.ZoomToolStripMenuItem, Me.CursorToolStripMenuItem1})
        Me.EditToolStripMenuItem.Name = ResourceStrings.GetString(27641)
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(49, 26)
        Me.EditToolStripMenuItem.Text = ResourceStrings.GetString(27684)
        '
        'NewCircuitToolStripMenuItem
        '
        Me.NewCircuitToolStripMenuItem.Name = ResourceStrings.GetString(47304)
        Me.NewCircuitToolStripMenuItem.Size = New System.Drawing.Size(346, 26)
        Me.NewCircuitToolStripMenuItem.Text = ResourceStrings.GetString(47359)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = ResourceStrings.GetString(27693)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(346, 26)
        Me.CutToolStripMenuItem.Text = ResourceStrings.GetString(652)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = ResourceStrings.GetString(27734)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(346, 26)
        Me.CopyToolStripMenuItem.Text = ResourceStrings.GetString(564)
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = ResourceStrings.GetString(27777)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(346, 26)
        Me.PasteToolStripMenuItem.Text = ResourceStrings.GetString(1705)
        '
        'FlipVerticalToolStripMenuItem
        '
        Me.FlipVerticalToolStripMenuItem.Name = ResourceStrings.GetString(47382)
        Me.FlipVerticalToolStripMenuItem.Size = New System.Drawing.Size(346, 26)
        Me.FlipVerticalToolStripMenuItem.Text = ResourceStrings.GetString(47441)
        '
        'FlipHorizontalToolStripMenuItem
        '
        Me.FlipHorizontalToolStripMenuItem.Name = ResourceStrings.GetString(47514)
        Me.FlipHorizontalToolStripMenuItem.Size = New System.Drawing.Size(346, 26)
        Me.FlipHorizontalToolStripMenuItem.Text = ResourceStrings.GetString(47577)
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InToolStripMenuItem1, Me.OutToolStripMenuItem1})
        Me.ZoomToolStripMenuItem.Name = ResourceStrings.GetString(47654)
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(346, 26)
        Me.ZoomToolStripMenuItem.Text = ResourceStrings.GetString(47697)
        '
        'InToolStripMenuItem1
        '
        Me.InToolStripMenuItem1.Image = ImageResources.ZoomPlus
        Me.InToolStripMenuItem1.Name = ResourceStrings.GetString(47706)
        Me.InToolStripMenuItem1.Size = New System.Drawing.Size(116, 26)
        Me.InToolStripMenuItem1.Text = ResourceStrings.GetString(29477)
        '
        'OutToolStripMenuItem1
        '
        Me.OutToolStripMenuItem1.Image = ImageResources.ZoomMinus
        Me.OutToolStripMenuItem1.Name = ResourceStrings.GetString(47747)
        Me.OutToolStripMenuItem1.Size = New System.Drawing.Size(116, 26)
        Me.OutToolStripMenuItem1.Text = ResourceStrings.GetString(29482)
        '
        'CursorToolStripMenuItem1
        '
        Me.CursorToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnToolStripMenuItem1, Me.OffToolStripMenuItem1})
        Me.CursorToolStripMenuItem1.Name = ResourceStrings.GetString(47790)
        Me.CursorToolStripMenuItem1.Size = New System.Drawing.Size(346, 26)
        Me.CursorToolStripMenuItem1.Text = ResourceStrings.GetString(47839)
        '
        'OnToolStripMenuItem1
        '
        Me.OnToolStripMenuItem1.Checked = True
        Me.OnToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.OnToolStripMenuItem1.Image = ImageResources.CursorOn
        Me.OnToolStripMenuItem1.Name = ResourceStrings.GetString(47852)
        Me.OnToolStripMenuItem1.Size = New System.Drawing.Size(113, 26)
        Me.OnToolStripMenuItem1.Text = ResourceStrings.GetString(47893)
        '
        'OffToolStripMenuItem1
        '
        Me.OffToolStripMenuItem1.Image = ImageResources.CursorOff
        Me.OffToolStripMenuItem1.Name = ResourceStrings.GetString(47898)
        Me.OffToolStripMenuItem1.Size = New System.Drawing.Size(113, 26)
        Me.OffToolStripMenuItem1.Text = ResourceStrings.GetString(47941)
        '
        'RunToolStripMenuItem
        '
        Me.RunToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem, Me.StopToolStripMenuItem, Me.NewpartToolStripMenuItem, Me.PropertiesWindowToolStripMenuItem, Me.SmithChartToolStripMenuItem, Me.AdmittanceChartToolStripMenuItem, Me.FrequencySweepToolStripMenuItem1, Me.ComponentSweepToolStripMenuItem1, Me.LossyTransmisionLinesToolStripMenuItem, Me.OpenEndReductionToolStripMenuItem, Me.StepChangeReductionToolStripMenuItem, Me.ShuntArmReductionToolStripMenuItem, Me.JunctionDiscontinuityModelToolStripMenuItem})
        Me.RunToolStripMenuItem.Name = ResourceStrings.GetString(47948)
        Me.RunToolStripMenuItem.Size = New System.Drawing.Size(58, 26)
        Me.RunToolStripMenuItem.Text = ResourceStrings.GetString(47989)
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.Image = ImageResources.StartToolStripButton
        Me.StartToolStripMenuItem.Name = ResourceStrings.GetString(48000)
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.StartToolStripMenuItem.Text = ResourceStrings.GetString(16197)
        '
        'StopToolStripMenuItem
        '
        Me.StopToolStripMenuItem.Image = ImageResources.StopToolStripButton
        Me.StopToolStripMenuItem.Name = ResourceStrings.GetString(48045)
        Me.StopToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.StopToolStripMenuItem.Text = ResourceStrings.GetString(37923)
        '
        'NewpartToolStripMenuItem
        '
        Me.NewpartToolStripMenuItem.Image = ImageResources.Newpart
        Me.NewpartToolStripMenuItem.Name = ResourceStrings.GetString(48088)
        Me.NewpartToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.NewpartToolStripMenuItem.Text = ResourceStrings.GetString(42526)
        '
        'PropertiesWindowToolStripMenuItem
        '
        Me.PropertiesWindowToolStripMenuItem.Image = ImageResources.Properties
        Me.PropertiesWindowToolStripMenuItem.Name = ResourceStrings.GetString(48137)
        Me.PropertiesWindowToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.PropertiesWindowToolStripMenuItem.Text = ResourceStrings.GetString(1825)
        '
        'SmithChartToolStripMenuItem
        '
        Me.SmithChartToolStripMenuItem.Image = ImageResources.Smith
        Me.SmithChartToolStripMenuItem.Name = ResourceStrings.GetString(3569)
        Me.SmithChartToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.SmithChartToolStripMenuItem.Text = ResourceStrings.GetString(3624)
        '
        'AdmittanceChartToolStripMenuItem
        '
        Me.AdmittanceChartToolStripMenuItem.Image = ImageResources.Admittance
        Me.AdmittanceChartToolStripMenuItem.Name = ResourceStrings.GetString(3704)
        Me.AdmittanceChartToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.AdmittanceChartToolStripMenuItem.Text = ResourceStrings.GetString(3769)
        '
        'FrequencySweepToolStripMenuItem1
        '
        Me.FrequencySweepToolStripMenuItem1.Checked = True
        Me.FrequencySweepToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FrequencySweepToolStripMenuItem1.Name = ResourceStrings.GetString(48204)
        Me.FrequencySweepToolStripMenuItem1.Size = New System.Drawing.Size(283, 26)
        Me.FrequencySweepToolStripMenuItem1.Text = ResourceStrings.GetString(48269)
        '
        'ComponentSweepToolStripMenuItem1
        '
        Me.ComponentSweepToolStripMenuItem1.Name = ResourceStrings.GetString(48300)
        Me.ComponentSweepToolStripMenuItem1.Size = New System.Drawing.Size(283, 26)
        Me.ComponentSweepToolStripMenuItem1.Text = ResourceStrings.GetString(48365)
        '
        'LossyTransmisionLinesToolStripMenuItem
        '
        Me.LossyTransmisionLinesToolStripMenuItem.Name = ResourceStrings.GetString(48396)
        Me.LossyTransmisionLinesToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.LossyTransmisionLinesToolStripMenuItem.Text = ResourceStrings.GetString(48473)
        '
        'OpenEndReductionToolStripMenuItem
        '
        Me.OpenEndReductionToolStripMenuItem.Name = ResourceStrings.GetString(48520)
        Me.OpenEndReductionToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.OpenEndReductionToolStripMenuItem.Text = ResourceStrings.GetString(48587)
        '
        'StepChangeReductionToolStripMenuItem
        '
        Me.StepChangeReductionToolStripMenuItem.Name = ResourceStrings.GetString(48624)
        Me.StepChangeReductionToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.StepChangeReductionToolStripMenuItem.Text = ResourceStrings.GetString(48697)
        '
        'ShuntArmReductionToolStripMenuItem
        '
        Me.ShuntArmReductionToolStripMenuItem.Name = ResourceStrings.GetString(48740)
        Me.ShuntArmReductionToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.ShuntArmReductionToolStripMenuItem.Text = ResourceStrings.GetString(48809)
        '
        'JunctionDiscontinuityModelToolStripMenuItem
        '
        Me.JunctionDiscontinuityModelToolStripMenuItem.Name = ResourceStrings.GetString(48848)
        Me.JunctionDiscontinuityModelToolStripMenuItem.Size = New System.Drawing.Size(283, 26)
        Me.JunctionDiscontinuityModelToolStripMenuItem.Text = ResourceStrings.GetString(48935)
        '
        'WindowToolStripMenuItem
        '
        Me.WindowToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PartsWindowToolStripMenuItem, Me.BoardSizeToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.FootprintToolStripMenuItem, Me.FDTDSettingsToolStripMenuItem, Me.FilterCalculatorToolStripMenuItem, Me.AmplifierCalaculatorToolStripMenuItem, Me.BiasCalculatorToolStripMenuItem, Me.PatchAntennaCalculatorToolStripMenuItem, Me.ErCalculatorToolStripMenuItem, Me.AntennaDataToolStripMenuItem, Me.PropertiesWindowToolStripMenuItem1, Me.TransformerCoilSelectToolStripMenuItem, Me.MutualCoilSelectToolStripMenuItem})
        Me.WindowToolStripMenuItem.Name = ResourceStrings.GetString(48992)
        Me.WindowToolStripMenuItem.Size = New System.Drawing.Size(78, 26)
        Me.WindowToolStripMenuItem.Text = ResourceStrings.GetString(49039)
        '
        'PartsWindowToolStripMenuItem
        '
        Me.PartsWindowToolStripMenuItem.Name = ResourceStrings.GetString(49052)
        Me.PartsWindowToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.PartsWindowToolStripMenuItem.Text = ResourceStrings.GetString(49109)
        '
        'BoardSizeToolStripMenuItem
        '
        Me.BoardSizeToolStripMenuItem.Name = ResourceStrings.GetString(49134)
        Me.BoardSizeToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.BoardSizeToolStripMenuItem.Text = ResourceStrings.GetString(49187)
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = ResourceStrings.GetString(49208)
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.SettingsToolStripMenuItem.Text = ResourceStrings.GetString(49259)
        '
        'FootprintToolStripMenuItem
        '
        Me.FootprintToolStripMenuItem.Name = ResourceStrings.GetString(49276)
        Me.FootprintToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.FootprintToolStripMenuItem.Text = ResourceStrings.GetString(49329)
        '
        'FDTDSettingsToolStripMenuItem
        '
        Me.FDTDSettingsToolStripMenuItem.Name = ResourceStrings.GetString(49362)
        Me.FDTDSettingsToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.FDTDSettingsToolStripMenuItem.Text = ResourceStrings.GetString(19350)
        '
        'FilterCalculatorToolStripMenuItem
        '
        Me.FilterCalculatorToolStripMenuItem.Name = ResourceStrings.GetString(49421)
        Me.FilterCalculatorToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.FilterCalculatorToolStripMenuItem.Text = ResourceStrings.GetString(49488)
        '
        'AmplifierCalaculatorToolStripMenuItem
        '
        Me.AmplifierCalaculatorToolStripMenuItem.Name = ResourceStrings.GetString(49523)
        Me.AmplifierCalaculatorToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.AmplifierCalaculatorToolStripMenuItem.Text = ResourceStrings.GetString(7068)
        '
        'BiasCalculatorToolStripMenuItem
        '
        Me.BiasCalculatorToolStripMenuItem.Name = ResourceStrings.GetString(49598)
        Me.BiasCalculatorToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.BiasCalculatorToolStripMenuItem.Text = ResourceStrings.GetString(49661)
        '
        'PatchAntennaCalculatorToolStripMenuItem
        '
        Me.PatchAntennaCalculatorToolStripMenuItem.Name = ResourceStrings.GetString(49692)
        Me.PatchAntennaCalculatorToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.PatchAntennaCalculatorToolStripMenuItem.Text = ResourceStrings.GetString(49771)
        '
        'ErCalculatorToolStripMenuItem
        '
        Me.ErCalculatorToolStripMenuItem.Name = ResourceStrings.GetString(49820)
        Me.ErCalculatorToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.ErCalculatorToolStripMenuItem.Text = ResourceStrings.GetString(49879)
        '
        'AntennaDataToolStripMenuItem
        '
        Me.AntennaDataToolStripMenuItem.Name = ResourceStrings.GetString(49906)
        Me.AntennaDataToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.AntennaDataToolStripMenuItem.Text = ResourceStrings.GetString(10000)
        '
        'PropertiesWindowToolStripMenuItem1
        '
        Me.PropertiesWindowToolStripMenuItem1.Name = ResourceStrings.GetString(49963)
        Me.PropertiesWindowToolStripMenuItem1.Size = New System.Drawing.Size(257, 26)
        Me.PropertiesWindowToolStripMenuItem1.Text = ResourceStrings.GetString(50032)
        '
        'TransformerCoilSelectToolStripMenuItem
        '
        Me.TransformerCoilSelectToolStripMenuItem.Name = ResourceStrings.GetString(50067)
        Me.TransformerCoilSelectToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.TransformerCoilSelectToolStripMenuItem.Text = ResourceStrings.GetString(50144)
        '
        'MutualCoilSelectToolStripMenuItem
        '
        Me.MutualCoilSelectToolStripMenuItem.Name = ResourceStrings.GetString(50191)
        Me.MutualCoilSelectToolStripMenuItem.Size = New System.Drawing.Size(257, 26)
        Me.MutualCoilSelectToolStripMenuItem.Text = ResourceStrings.GetString(50258)
        '
        'PrintingToolStripMenuItem
        '
        Me.PrintingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.MirrorToolStripMenuItem, Me.NegativeToolStripMenuItem, Me.TopToolStripMenuItem, Me.BottomToolStripMenuItem, Me.AlignmentLinesToolStripMenuItem})
        Me.PrintingToolStripMenuItem.Name = ResourceStrings.GetString(50295)
        Me.PrintingToolStripMenuItem.Size = New System.Drawing.Size(74, 26)
        Me.PrintingToolStripMenuItem.Text = ResourceStrings.GetString(50346)
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CircuitToolStripMenuItem1, Me.CircuitPreviewToolStripMenuItem1, Me.PageSetupToolStripMenuItem1})
        Me.PrintToolStripMenuItem.Name = ResourceStrings.GetString(50363)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.PrintToolStripMenuItem.Text = ResourceStrings.GetString(50408)
        '
        'CircuitToolStripMenuItem1
        '
        Me.CircuitToolStripMenuItem1.Name = ResourceStrings.GetString(50419)
        Me.CircuitToolStripMenuItem1.Size = New System.Drawing.Size(189, 26)
        Me.CircuitToolStripMenuItem1.Text = ResourceStrings.GetString(50470)
        '
        'CircuitPreviewToolStripMenuItem1
        '
        Me.CircuitPreviewToolStripMenuItem1.Name = ResourceStrings.GetString(50485)
        Me.CircuitPreviewToolStripMenuItem1.Size = New System.Drawing.Size(189, 26)
        Me.CircuitPreviewToolStripMenuItem1.Text = ResourceStrings.GetString(50550)
        '
        'PageSetupToolStripMenuItem1
        '
        Me.PageSetupToolStripMenuItem1.Name = ResourceStrings.GetString(50581)
        Me.PageSetupToolStripMenuItem1.Size = New System.Drawing.Size(189, 26)
        Me.PageSetupToolStripMenuItem1.Text = ResourceStrings.GetString(50636)
        '
        'MirrorToolStripMenuItem
        '
        Me.MirrorToolStripMenuItem.Name = ResourceStrings.GetString(50657)
        Me.MirrorToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.MirrorToolStripMenuItem.Text = ResourceStrings.GetString(50704)
        '
        'NegativeToolStripMenuItem
        '
        Me.NegativeToolStripMenuItem.Name = ResourceStrings.GetString(50717)
        Me.NegativeToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.NegativeToolStripMenuItem.Text = ResourceStrings.GetString(50768)
        '
        'TopToolStripMenuItem
        '
        Me.TopToolStripMenuItem.Checked = True
        Me.TopToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TopToolStripMenuItem.Name = ResourceStrings.GetString(50785)
        Me.TopToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.TopToolStripMenuItem.Text = ResourceStrings.GetString(25557)
        '
        'BottomToolStripMenuItem
        '
        Me.BottomToolStripMenuItem.Checked = True
        Me.BottomToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.BottomToolStripMenuItem.Name = ResourceStrings.GetString(50826)
        Me.BottomToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.BottomToolStripMenuItem.Text = ResourceStrings.GetString(30639)
        '
        'AlignmentLinesToolStripMenuItem
        '
        Me.AlignmentLinesToolStripMenuItem.Checked = True
        Me.AlignmentLinesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AlignmentLinesToolStripMenuItem.Name = ResourceStrings.GetString(50873)
        Me.AlignmentLinesToolStripMenuItem.Size = New System.Drawing.Size(198, 26)
        Me.AlignmentLinesToolStripMenuItem.Text = ResourceStrings.GetString(50936)
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LinearPlotToolStripMenuItem, Me.LogPlotToolStripMenuItem, Me.XAxisLogPlotToolStripMenuItem, Me.ToolStripSeparator9, Me.MagAngleToolStripMenuItem, Me.RealImaginaryToolStripMenuItem, Me.ToolStripSeparator10, Me.ExToolStripMenuItem, Me.EyToolStripMenuItem, Me.EzToolStripMenuItem, Me.HxToolStripMenuItem, Me.HyToolStripMenuItem, Me.HzToolStripMenuItem, Me.DisplayAxisToolStripMenuItem, Me.ToolStripSeparator11, Me.SParametersToolStripMenuItem, Me.WaveToolStripMenuItem, Me.ToolStripSeparator12, Me.SpecificGainCircleToolStripMenuItem, Me.InputStabilityCircleToolStripMenuItem, Me.OutputStabilityCircleToolStripMenuItem, Me.QFactorToolStripMenuItem, Me.ToolStripSeparator13, Me.NetListToolStripMenuItem, Me.PartNumbersToolStripMenuItem, Me.SParameterTextToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = ResourceStrings.GetString(2471)
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(55, 26)
        Me.ViewToolStripMenuItem.Text = ResourceStrings.GetString(2514)
        '
        'LinearPlotToolStripMenuItem
        '
        Me.LinearPlotToolStripMenuItem.Name = ResourceStrings.GetString(50967)
        Me.LinearPlotToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.LinearPlotToolStripMenuItem.Text = ResourceStrings.GetString(51022)
        '
        'LogPlotToolStripMenuItem
        '
        Me.LogPlotToolStripMenuItem.Checked = True
        Me.LogPlotToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LogPlotToolStripMenuItem.Name = ResourceStrings.GetString(51045)
        Me.LogPlotToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.LogPlotToolStripMenuItem.Text = ResourceStrings.GetString(51094)
        '
        'XAxisLogPlotToolStripMenuItem
        '
        Me.XAxisLogPlotToolStripMenuItem.Name = ResourceStrings.GetString(51111)
        Me.XAxisLogPlotToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.XAxisLogPlotToolStripMenuItem.Text = ResourceStrings.GetString(51170)
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = ResourceStrings.GetString(51201)
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(234, 6)
        '
        'MagAngleToolStripMenuItem
        '
        Me.MagAngleToolStripMenuItem.Name = ResourceStrings.GetString(51240)
        Me.MagAngleToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.MagAngleToolStripMenuItem.Text = ResourceStrings.GetString(51291)
        '
        'RealImaginaryToolStripMenuItem
        '
        Me.RealImaginaryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SmithToolStripMenuItem, Me.AdmittanceToolStripMenuItem})
        Me.RealImaginaryToolStripMenuItem.Name = ResourceStrings.GetString(51310)
        Me.RealImaginaryToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.RealImaginaryToolStripMenuItem.Text = ResourceStrings.GetString(51371)
        '
        'SmithToolStripMenuItem
        '
        Me.SmithToolStripMenuItem.Checked = True
        Me.SmithToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SmithToolStripMenuItem.Name = ResourceStrings.GetString(51400)
        Me.SmithToolStripMenuItem.Size = New System.Drawing.Size(169, 26)
        Me.SmithToolStripMenuItem.Text = ResourceStrings.GetString(1965)
        '
        'AdmittanceToolStripMenuItem
        '
        Me.AdmittanceToolStripMenuItem.Name = ResourceStrings.GetString(51445)
        Me.AdmittanceToolStripMenuItem.Size = New System.Drawing.Size(169, 26)
        Me.AdmittanceToolStripMenuItem.Text = ResourceStrings.GetString(43)
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = ResourceStrings.GetString(51500)
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(234, 6)
        '
        'ExToolStripMenuItem
        '
        Me.ExToolStripMenuItem.Name = ResourceStrings.GetString(51541)
        Me.ExToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.ExToolStripMenuItem.Text = ResourceStrings.GetString(51580)
        '
        'EyToolStripMenuItem
        '
        Me.EyToolStripMenuItem.Name = ResourceStrings.GetString(51585)
        Me.EyToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.EyToolStripMenuItem.Text = ResourceStrings.GetString(51624)
        '
        'EzToolStripMenuItem
        '
        Me.EzToolStripMenuItem.Name = ResourceStrings.GetString(51629)
        Me.EzToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.EzToolStripMenuItem.Text = ResourceStrings.GetString(51668)
        '
        'HxToolStripMenuItem
        '
        Me.HxToolStripMenuItem.Name = ResourceStrings.GetString(51673)
        Me.HxToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.HxToolStripMenuItem.Text = ResourceStrings.GetString(51712)
        '
        'HyToolStripMenuItem
        '
        Me.HyToolStripMenuItem.Name = ResourceStrings.GetString(51717)
        Me.HyToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.HyToolStripMenuItem.Text = ResourceStrings.GetString(51756)
        '
        'HzToolStripMenuItem
        '
        Me.HzToolStripMenuItem.Name = ResourceStrings.GetString(51761)
        Me.HzToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.HzToolStripMenuItem.Text = ResourceStrings.GetString(51800)
        '
        'DisplayAxisToolStripMenuItem
        '
        Me.DisplayAxisToolStripMenuItem.Name = ResourceStrings.GetString(51805)
        Me.DisplayAxisToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.DisplayAxisToolStripMenuItem.Text = ResourceStrings.GetString(51862)
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = ResourceStrings.GetString(51887)
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(234, 6)
        '
        'SParametersToolStripMenuItem
        '
        Me.SParametersToolStripMenuItem.Name = ResourceStrings.GetString(51928)
        Me.SParametersToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.SParametersToolStripMenuItem.Text = ResourceStrings.GetString(45793)
        '
        'WaveToolStripMenuItem
        '
        Me.WaveToolStripMenuItem.Name = ResourceStrings.GetString(51985)
        Me.WaveToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.WaveToolStripMenuItem.Text = ResourceStrings.GetString(52028)
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = ResourceStrings.GetString(52037)
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(234, 6)
        '
        'SpecificGainCircleToolStripMenuItem
        '
        Me.SpecificGainCircleToolStripMenuItem.Name = ResourceStrings.GetString(52078)
        Me.SpecificGainCircleToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.SpecificGainCircleToolStripMenuItem.Text = ResourceStrings.GetString(3202)
        '
        'InputStabilityCircleToolStripMenuItem
        '
        Me.InputStabilityCircleToolStripMenuItem.Name = ResourceStrings.GetString(3243)
        Me.InputStabilityCircleToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.InputStabilityCircleToolStripMenuItem.Text = ResourceStrings.GetString(3318)
        '
        'OutputStabilityCircleToolStripMenuItem
        '
        Me.OutputStabilityCircleToolStripMenuItem.Name = ResourceStrings.GetString(3363)
        Me.OutputStabilityCircleToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.OutputStabilityCircleToolStripMenuItem.Text = ResourceStrings.GetString(3440)
        '
        'QFactorToolStripMenuItem
        '
        Me.QFactorToolStripMenuItem.Name = ResourceStrings.GetString(52149)
        Me.QFactorToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.QFactorToolStripMenuItem.Text = ResourceStrings.GetString(52198)
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = ResourceStrings.GetString(52215)
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(234, 6)
        '
        'NetListToolStripMenuItem
        '
        Me.NetListToolStripMenuItem.Name = ResourceStrings.GetString(52256)
        Me.NetListToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.NetListToolStripMenuItem.Text = ResourceStrings.GetString(52305)
        '
        'PartNumbersToolStripMenuItem
        '
        Me.PartNumbersToolStripMenuItem.Name = ResourceStrings.GetString(52322)
        Me.PartNumbersToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.PartNumbersToolStripMenuItem.Text = ResourceStrings.GetString(52379)
        '
        'SParameterTextToolStripMenuItem
        '
        Me.SParameterTextToolStripMenuItem.Name = ResourceStrings.GetString(52404)
        Me.SParameterTextToolStripMenuItem.Size = New System.Drawing.Size(237, 26)
        Me.SParameterTextToolStripMenuItem.Text = ResourceStrings.GetString(52467)
        '
        'FDTDToolStripMenuItem
        '
        Me.FDTDToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FDTDToolStripMenuItem2, Me.FDTDCPMLToolStripMenuItem, Me.JoinHorizontalToolStripMenuItem, Me.JoinVerticalToolStripMenuItem, Me.SimulateNextPortToolStripMenuItem, Me.AntennaModeToolStripMenuItem})
        Me.FDTDToolStripMenuItem.Name = ResourceStrings.GetString(52500)
        Me.FDTDToolStripMenuItem.Size = New System.Drawing.Size(59, 26)
        Me.FDTDToolStripMenuItem.Text = ResourceStrings.GetString(38492)
        '
        'FDTDToolStripMenuItem2
        '
        Me.FDTDToolStripMenuItem2.Name = ResourceStrings.GetString(52543)
        Me.FDTDToolStripMenuItem2.Size = New System.Drawing.Size(215, 26)
        Me.FDTDToolStripMenuItem2.Text = ResourceStrings.GetString(38492)
        '
        'FDTDCPMLToolStripMenuItem
        '
        Me.FDTDCPMLToolStripMenuItem.Name = ResourceStrings.GetString(52588)
        Me.FDTDCPMLToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.FDTDCPMLToolStripMenuItem.Text = ResourceStrings.GetString(52639)
        '
        'JoinHorizontalToolStripMenuItem
        '
        Me.JoinHorizontalToolStripMenuItem.Name = ResourceStrings.GetString(52658)
        Me.JoinHorizontalToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.JoinHorizontalToolStripMenuItem.Text = ResourceStrings.GetString(52721)
        '
        'JoinVerticalToolStripMenuItem
        '
        Me.JoinVerticalToolStripMenuItem.Name = ResourceStrings.GetString(52752)
        Me.JoinVerticalToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.JoinVerticalToolStripMenuItem.Text = ResourceStrings.GetString(52811)
        '
        'SimulateNextPortToolStripMenuItem
        '
        Me.SimulateNextPortToolStripMenuItem.Name = ResourceStrings.GetString(52838)
        Me.SimulateNextPortToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.SimulateNextPortToolStripMenuItem.Text = ResourceStrings.GetString(52905)
        '
        'AntennaModeToolStripMenuItem
        '
        Me.AntennaModeToolStripMenuItem.Name = ResourceStrings.GetString(52942)
        Me.AntennaModeToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.AntennaModeToolStripMenuItem.Text = ResourceStrings.GetString(52999)
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LicenseToolStripMenuItem, Me.DeactivateLicenseToolStripMenuItem, Me.NewFileSystemToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = ResourceStrings.GetString(53024)
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(55, 26)
        Me.DebugToolStripMenuItem.Text = ResourceStrings.GetString(53069)
        '
        'LicenseToolStripMenuItem
        '
        Me.LicenseToolStripMenuItem.Name = ResourceStrings.GetString(53078)
        Me.LicenseToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.LicenseToolStripMenuItem.Text = ResourceStrings.GetString(53127)
        '
        'DeactivateLicenseToolStripMenuItem
        '
        Me.DeactivateLicenseToolStripMenuItem.Name = ResourceStrings.GetString(53142)
        Me.DeactivateLicenseToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.DeactivateLicenseToolStripMenuItem.Text = ResourceStrings.GetString(53211)
        '
        'NewFileSystemToolStripMenuItem
        '
        Me.NewFileSystemToolStripMenuItem.Name = ResourceStrings.GetString(53248)
        Me.NewFileSystemToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.NewFileSystemToolStripMenuItem.Text = ResourceStrings.GetString(53309)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = ResourceStrings.GetString(53340)
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(215, 26)
        Me.AboutToolStripMenuItem.Text = ResourceStrings.GetString(53385)
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject(ResourceStrings.GetString(53396)), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = ResourceStrings.GetString(53445)
        Me.PrintPreviewDialog1.Visible = False
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 300000
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.SystemColors.Desktop
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Image = CType(resources.GetObject(ResourceStrings.GetString(53484)), System.Drawing.Image)
        Me.PictureBox2.InitialImage = CType(resources.GetObject(ResourceStrings.GetString(53519)), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = ResourceStrings.GetString(53568)
        Me.PictureBox2.Size = New System.Drawing.Size(300, 348)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'MHzGHzToolStripComboBox
        '
        Me.MHzGHzToolStripComboBox.Items.AddRange(New Object() {ResourceStrings.GetString(11440), ResourceStrings.GetString(11433), ResourceStrings.GetString(11426)})
        Me.MHzGHzToolStripComboBox.Name = ResourceStrings.GetString(53591)
        Me.MHzGHzToolStripComboBox.Size = New System.Drawing.Size(121, 28)
        Me.MHzGHzToolStripComboBox.Text = ResourceStrings.GetString(11426)
        '
        'Frmmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1768, 703)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(261, 200)
        Me.Name = ResourceStrings.GetString(53638)
        Me.Text = ResourceStrings.GetString(53653)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.partsListGroupBox.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.CheckListPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmithPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace

Namespace Selrorio
Partial Class FootPrintForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FootPrintForm))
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
        Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomInToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomOutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomToolStripTextBox = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CursorOnToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CursorOffToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.CircularPadToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SquarePadToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ConnectionPointToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CrossPositionToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.TextToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ModeToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.LayersToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.TopLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BottomLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayerToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.InductorMultiplierToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.HToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PartTypeToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.XPositionTextBox = New System.Windows.Forms.TextBox()
        Me.XPositionLabel = New System.Windows.Forms.Label()
        Me.YPositionTextBox = New System.Windows.Forms.TextBox()
        Me.YPositionLabel = New System.Windows.Forms.Label()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.HeightTextBox = New System.Windows.Forms.TextBox()
        Me.HeightLabel = New System.Windows.Forms.Label()
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.FootPrintNameTextBox = New System.Windows.Forms.TextBox()
        Me.FootPrintNameLabel = New System.Windows.Forms.Label()
        Me.NewLibraryButton = New System.Windows.Forms.Button()
        Me.LibraryNameTextBox = New System.Windows.Forms.TextBox()
        Me.LibraryNameLabel = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.UpdateButton = New System.Windows.Forms.Button()
        Me.NumberTextBox = New System.Windows.Forms.TextBox()
        Me.PadNumberLabel = New System.Windows.Forms.Label()
        Me.PortNameXTextBox = New System.Windows.Forms.TextBox()
        Me.PortNameLabel = New System.Windows.Forms.Label()
        Me.PadTypeLabel = New System.Windows.Forms.Label()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.ConnectionPointXTextBox = New System.Windows.Forms.TextBox()
        Me.ConnectionPointXLabel = New System.Windows.Forms.Label()
        Me.ConnectionPointYTextBox = New System.Windows.Forms.TextBox()
        Me.ConnectionPointYLabel = New System.Windows.Forms.Label()
        Me.PortNameXPosLabel = New System.Windows.Forms.Label()
        Me.PortNameYTextBox = New System.Windows.Forms.TextBox()
        Me.PortNameYPosLabel = New System.Windows.Forms.Label()
        Me.SortButton = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuitToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommonBaseGateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommonCollectorDrainToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PartTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IdealTransformerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MutualInductorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendButton = New System.Windows.Forms.Button()
        Me.NumberOfPortsTextBox = New System.Windows.Forms.TextBox()
        Me.NumberOfPortsLabel = New System.Windows.Forms.Label()
        Me.OrientationLabel = New System.Windows.Forms.Label()
        Me.UpDownLeftRightLabel = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.XToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.YToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.AddDeviceButton = New System.Windows.Forms.Button()
        Me.DeviceUpButton = New System.Windows.Forms.Button()
        Me.DeviceDownButton = New System.Windows.Forms.Button()
        Me.DeviceNumberTextBox = New System.Windows.Forms.TextBox()
        Me.DeviceNumberLabel = New System.Windows.Forms.Label()
        Me.RemoveDeviceButton = New System.Windows.Forms.Button()
        Me.DeviceParametersTextBox = New System.Windows.Forms.TextBox()
        Me.EBCSGDLabel = New System.Windows.Forms.Label()
        Me.PortNameComboBox = New System.Windows.Forms.ComboBox()
        Me.ValueTextBox = New System.Windows.Forms.TextBox()
        Me.ValueLabel = New System.Windows.Forms.Label()
        Me.CouplingFactor1Label = New System.Windows.Forms.Label()
        Me.CouplingFactor1TextBox = New System.Windows.Forms.TextBox()
        Me.CouplingFactor2TextBox = New System.Windows.Forms.TextBox()
        Me.CouplingFactor2Label = New System.Windows.Forms.Label()
        Me.CouplingFactor3TextBox = New System.Windows.Forms.TextBox()
        Me.CouplingFactor3Label = New System.Windows.Forms.Label()
        Me.DeviceNameLabel = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.ToolStripSeparator2, Me.UndoToolStripButton, Me.RedoToolStripButton, Me.ToolStripSeparator3, Me.ZoomInToolStripButton, Me.ZoomOutToolStripButton, Me.ZoomToolStripTextBox, Me.ToolStripSeparator4, Me.CursorOnToolStripButton, Me.CursorOffToolStripButton, Me.ToolStripSeparator5, Me.CircularPadToolStripButton, Me.SquarePadToolStripButton, Me.ConnectionPointToolStripButton, Me.CrossPositionToolStripLabel, Me.TextToolStripButton, Me.ModeToolStripLabel, Me.ToolStripSeparator6, Me.LayersToolStripSplitButton1, Me.LayerToolStripLabel, Me.ToolStripSeparator7, Me.InductorMultiplierToolStripDropDownButton, Me.PartTypeToolStripLabel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 30)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1335, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(PartLayout.ImageResources.NewImage, System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.NewToolStripButton.Text = "&New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(PartLayout.ImageResources.OpenImage, System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.OpenToolStripButton.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(PartLayout.ImageResources.SaveImage, System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.CutToolStripButton.Text = "C&ut"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.CopyToolStripButton.Text = "&Copy"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.PasteToolStripButton.Text = "&Paste"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'UndoToolStripButton
        '
        Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UndoToolStripButton.Image = CType(PartLayout.ImageResources.Undo, System.Drawing.Image)
        Me.UndoToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.UndoToolStripButton.Name = "UndoToolStripButton"
        Me.UndoToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.UndoToolStripButton.Text = "&Undo"
        '
        'RedoToolStripButton
        '
        Me.RedoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RedoToolStripButton.Image = CType(PartLayout.ImageResources.Redo, System.Drawing.Image)
        Me.RedoToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.RedoToolStripButton.Name = "RedoToolStripButton"
        Me.RedoToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.RedoToolStripButton.Text = "&Redo"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'ZoomInToolStripButton
        '
        Me.ZoomInToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomInToolStripButton.Image = CType(PartLayout.ImageResources.ZoomPlus, System.Drawing.Image)
        Me.ZoomInToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.ZoomInToolStripButton.Name = "ZoomInToolStripButton"
        Me.ZoomInToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.ZoomInToolStripButton.Text = "Zoom In"
        '
        'ZoomOutToolStripButton
        '
        Me.ZoomOutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ZoomOutToolStripButton.Image = CType(PartLayout.ImageResources.ZoomMinus, System.Drawing.Image)
        Me.ZoomOutToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.ZoomOutToolStripButton.Name = "ZoomOutToolStripButton"
        Me.ZoomOutToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.ZoomOutToolStripButton.Text = "Zoom Out"
        '
        'ZoomToolStripTextBox
        '
        Me.ZoomToolStripTextBox.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomToolStripTextBox.Name = "ZoomToolStripTextBox"
        Me.ZoomToolStripTextBox.Size = New System.Drawing.Size(132, 31)
        Me.ZoomToolStripTextBox.Text = "100%"
        Me.ZoomToolStripTextBox.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'CursorOnToolStripButton
        '
        Me.CursorOnToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CursorOnToolStripButton.Image = CType(PartLayout.ImageResources.CursorOn, System.Drawing.Image)
        Me.CursorOnToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.CursorOnToolStripButton.Name = "CursorOnToolStripButton"
        Me.CursorOnToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.CursorOnToolStripButton.Text = "Cursor On"
        '
        'CursorOffToolStripButton
        '
        Me.CursorOffToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CursorOffToolStripButton.Image = CType(PartLayout.ImageResources.CursorOff, System.Drawing.Image)
        Me.CursorOffToolStripButton.ImageTransparentColor = System.Drawing.Color.White
        Me.CursorOffToolStripButton.Name = "CursorOffToolStripButton"
        Me.CursorOffToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.CursorOffToolStripButton.Text = "Off"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'CircularPadToolStripButton
        '
        Me.CircularPadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CircularPadToolStripButton.Image = CType(resources.GetObject("CircularPadToolStripButton.Image"), System.Drawing.Image)
        Me.CircularPadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CircularPadToolStripButton.Name = "CircularPadToolStripButton"
        Me.CircularPadToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.CircularPadToolStripButton.Text = "Circular Pad"
        '
        'SquarePadToolStripButton
        '
        Me.SquarePadToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SquarePadToolStripButton.Image = CType(resources.GetObject("SquarePadToolStripButton.Image"), System.Drawing.Image)
        Me.SquarePadToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SquarePadToolStripButton.Name = "SquarePadToolStripButton"
        Me.SquarePadToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.SquarePadToolStripButton.Text = "Rectangular Pad"
        '
        'ConnectionPointToolStripButton
        '
        Me.ConnectionPointToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ConnectionPointToolStripButton.Image = CType(resources.GetObject("ConnectionPointToolStripButton.Image"), System.Drawing.Image)
        Me.ConnectionPointToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ConnectionPointToolStripButton.Name = "ConnectionPointToolStripButton"
        Me.ConnectionPointToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.ConnectionPointToolStripButton.Text = "Connection Point"
        '
        'CrossPositionToolStripLabel
        '
        Me.CrossPositionToolStripLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CrossPositionToolStripLabel.Name = "CrossPositionToolStripLabel"
        Me.CrossPositionToolStripLabel.Size = New System.Drawing.Size(47, 28)
        Me.CrossPositionToolStripLabel.Text = "100%"
        '
        'TextToolStripButton
        '
        Me.TextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TextToolStripButton.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextToolStripButton.Image = CType(resources.GetObject("TextToolStripButton.Image"), System.Drawing.Image)
        Me.TextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TextToolStripButton.Name = "TextToolStripButton"
        Me.TextToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.TextToolStripButton.Text = "6"
        '
        'ModeToolStripLabel
        '
        Me.ModeToolStripLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ModeToolStripLabel.Name = "ModeToolStripLabel"
        Me.ModeToolStripLabel.Size = New System.Drawing.Size(79, 28)
        Me.ModeToolStripLabel.Text = "Cursor On"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 31)
        '
        'LayersToolStripSplitButton1
        '
        Me.LayersToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.LayersToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TopLayerToolStripMenuItem, Me.BottomLayerToolStripMenuItem})
        Me.LayersToolStripSplitButton1.Image = CType(resources.GetObject("LayersToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.LayersToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LayersToolStripSplitButton1.Name = "LayersToolStripSplitButton1"
        Me.LayersToolStripSplitButton1.Size = New System.Drawing.Size(39, 28)
        Me.LayersToolStripSplitButton1.Text = "Layer Toggle"
        '
        'TopLayerToolStripMenuItem
        '
        Me.TopLayerToolStripMenuItem.Name = "TopLayerToolStripMenuItem"
        Me.TopLayerToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
        Me.TopLayerToolStripMenuItem.Text = "Top Layer"
        '
        'BottomLayerToolStripMenuItem
        '
        Me.BottomLayerToolStripMenuItem.Name = "BottomLayerToolStripMenuItem"
        Me.BottomLayerToolStripMenuItem.Size = New System.Drawing.Size(181, 26)
        Me.BottomLayerToolStripMenuItem.Text = "Bottom Layer"
        '
        'LayerToolStripLabel
        '
        Me.LayerToolStripLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LayerToolStripLabel.Name = "LayerToolStripLabel"
        Me.LayerToolStripLabel.Size = New System.Drawing.Size(35, 28)
        Me.LayerToolStripLabel.Text = "Top"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 31)
        '
        'InductorMultiplierToolStripDropDownButton
        '
        Me.InductorMultiplierToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InductorMultiplierToolStripDropDownButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HToolStripMenuItem, Me.MHToolStripMenuItem, Me.UHToolStripMenuItem, Me.NHToolStripMenuItem, Me.PHToolStripMenuItem})
        Me.InductorMultiplierToolStripDropDownButton.Image = CType(resources.GetObject("InductorMultiplierToolStripDropDownButton.Image"), System.Drawing.Image)
        Me.InductorMultiplierToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InductorMultiplierToolStripDropDownButton.Name = "InductorMultiplierToolStripDropDownButton"
        Me.InductorMultiplierToolStripDropDownButton.Size = New System.Drawing.Size(34, 28)
        Me.InductorMultiplierToolStripDropDownButton.Text = "Inductor Multiplier"
        '
        'HToolStripMenuItem
        '
        Me.HToolStripMenuItem.Name = "HToolStripMenuItem"
        Me.HToolStripMenuItem.Size = New System.Drawing.Size(116, 26)
        Me.HToolStripMenuItem.Text = "H"
        '
        'MHToolStripMenuItem
        '
        Me.MHToolStripMenuItem.Name = "MHToolStripMenuItem"
        Me.MHToolStripMenuItem.Size = New System.Drawing.Size(116, 26)
        Me.MHToolStripMenuItem.Text = "milli-H"
        '
        'UHToolStripMenuItem
        '
        Me.UHToolStripMenuItem.Name = "UHToolStripMenuItem"
        Me.UHToolStripMenuItem.Size = New System.Drawing.Size(116, 26)
        Me.UHToolStripMenuItem.Text = "micro-H"
        '
        'NHToolStripMenuItem
        '
        Me.NHToolStripMenuItem.Name = "NHToolStripMenuItem"
        Me.NHToolStripMenuItem.Size = New System.Drawing.Size(116, 26)
        Me.NHToolStripMenuItem.Text = "nano-H"
        '
        'PHToolStripMenuItem
        '
        Me.PHToolStripMenuItem.Name = "PHToolStripMenuItem"
        Me.PHToolStripMenuItem.Size = New System.Drawing.Size(116, 26)
        Me.PHToolStripMenuItem.Text = "pico-H"
        '
        'PartTypeToolStripLabel
        '
        Me.PartTypeToolStripLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartTypeToolStripLabel.Name = "PartTypeToolStripLabel"
        Me.PartTypeToolStripLabel.Size = New System.Drawing.Size(55, 28)
        Me.PartTypeToolStripLabel.Text = "Device"
        '
        'TreeView1
        '
        Me.TreeView1.Location = New System.Drawing.Point(0, 63)
        Me.TreeView1.Margin = New System.Windows.Forms.Padding(4)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(264, 800)
        Me.TreeView1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(436, 63)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(729, 799)
        Me.Panel1.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.BlanchedAlmond
        Me.PictureBox1.Location = New System.Drawing.Point(1, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(1000, 1000)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'XPositionTextBox
        '
        Me.XPositionTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XPositionTextBox.Location = New System.Drawing.Point(1173, 90)
        Me.XPositionTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.XPositionTextBox.Name = "XPositionTextBox"
        Me.XPositionTextBox.Size = New System.Drawing.Size(132, 22)
        Me.XPositionTextBox.TabIndex = 4
        Me.XPositionTextBox.Text = "0"
        Me.XPositionTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'XPositionLabel
        '
        Me.XPositionLabel.AutoSize = True
        Me.XPositionLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XPositionLabel.Location = New System.Drawing.Point(1173, 116)
        Me.XPositionLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.XPositionLabel.Name = "XPositionLabel"
        Me.XPositionLabel.Size = New System.Drawing.Size(97, 17)
        Me.XPositionLabel.TabIndex = 5
        Me.XPositionLabel.Text = "X Position (nm)"
        '
        'YPositionTextBox
        '
        Me.YPositionTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YPositionTextBox.Location = New System.Drawing.Point(1173, 145)
        Me.YPositionTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.YPositionTextBox.Name = "YPositionTextBox"
        Me.YPositionTextBox.Size = New System.Drawing.Size(132, 22)
        Me.YPositionTextBox.TabIndex = 6
        Me.YPositionTextBox.Text = "0"
        Me.YPositionTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'YPositionLabel
        '
        Me.YPositionLabel.AutoSize = True
        Me.YPositionLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YPositionLabel.Location = New System.Drawing.Point(1173, 171)
        Me.YPositionLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.YPositionLabel.Name = "YPositionLabel"
        Me.YPositionLabel.Size = New System.Drawing.Size(97, 17)
        Me.YPositionLabel.TabIndex = 7
        Me.YPositionLabel.Text = "Y Position (nm)"
        '
        'WidthTextBox
        '
        Me.WidthTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WidthTextBox.Location = New System.Drawing.Point(1173, 197)
        Me.WidthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.WidthTextBox.Name = "WidthTextBox"
        Me.WidthTextBox.Size = New System.Drawing.Size(132, 22)
        Me.WidthTextBox.TabIndex = 8
        Me.WidthTextBox.Text = "100000"
        Me.WidthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WidthLabel.Location = New System.Drawing.Point(1173, 223)
        Me.WidthLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(74, 17)
        Me.WidthLabel.TabIndex = 9
        Me.WidthLabel.Text = "Width (nm)"
        '
        'HeightTextBox
        '
        Me.HeightTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeightTextBox.Location = New System.Drawing.Point(1173, 255)
        Me.HeightTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.HeightTextBox.Name = "HeightTextBox"
        Me.HeightTextBox.Size = New System.Drawing.Size(132, 22)
        Me.HeightTextBox.TabIndex = 10
        Me.HeightTextBox.Text = "100000"
        Me.HeightTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'HeightLabel
        '
        Me.HeightLabel.AutoSize = True
        Me.HeightLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeightLabel.Location = New System.Drawing.Point(1173, 278)
        Me.HeightLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.HeightLabel.Name = "HeightLabel"
        Me.HeightLabel.Size = New System.Drawing.Size(75, 17)
        Me.HeightLabel.TabIndex = 11
        Me.HeightLabel.Text = "Height (nm)"
        '
        'LoadButton
        '
        Me.LoadButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadButton.Location = New System.Drawing.Point(269, 225)
        Me.LoadButton.Margin = New System.Windows.Forms.Padding(4)
        Me.LoadButton.Name = "LoadButton"
        Me.LoadButton.Size = New System.Drawing.Size(155, 28)
        Me.LoadButton.TabIndex = 3
        Me.LoadButton.Text = "Load"
        Me.LoadButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveButton.Location = New System.Drawing.Point(269, 267)
        Me.SaveButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(155, 28)
        Me.SaveButton.TabIndex = 12
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'FootPrintNameTextBox
        '
        Me.FootPrintNameTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FootPrintNameTextBox.Location = New System.Drawing.Point(269, 169)
        Me.FootPrintNameTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FootPrintNameTextBox.Name = "FootPrintNameTextBox"
        Me.FootPrintNameTextBox.Size = New System.Drawing.Size(153, 22)
        Me.FootPrintNameTextBox.TabIndex = 13
        Me.FootPrintNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FootPrintNameLabel
        '
        Me.FootPrintNameLabel.AutoSize = True
        Me.FootPrintNameLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FootPrintNameLabel.Location = New System.Drawing.Point(286, 197)
        Me.FootPrintNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FootPrintNameLabel.Name = "FootPrintNameLabel"
        Me.FootPrintNameLabel.Size = New System.Drawing.Size(106, 17)
        Me.FootPrintNameLabel.TabIndex = 14
        Me.FootPrintNameLabel.Text = "Footprint Name"
        '
        'NewLibraryButton
        '
        Me.NewLibraryButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewLibraryButton.Location = New System.Drawing.Point(269, 123)
        Me.NewLibraryButton.Margin = New System.Windows.Forms.Padding(4)
        Me.NewLibraryButton.Name = "NewLibraryButton"
        Me.NewLibraryButton.Size = New System.Drawing.Size(155, 28)
        Me.NewLibraryButton.TabIndex = 16
        Me.NewLibraryButton.Text = "New Library"
        Me.NewLibraryButton.UseVisualStyleBackColor = True
        '
        'LibraryNameTextBox
        '
        Me.LibraryNameTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LibraryNameTextBox.Location = New System.Drawing.Point(269, 63)
        Me.LibraryNameTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LibraryNameTextBox.Name = "LibraryNameTextBox"
        Me.LibraryNameTextBox.Size = New System.Drawing.Size(153, 22)
        Me.LibraryNameTextBox.TabIndex = 17
        Me.LibraryNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LibraryNameLabel
        '
        Me.LibraryNameLabel.AutoSize = True
        Me.LibraryNameLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LibraryNameLabel.Location = New System.Drawing.Point(299, 95)
        Me.LibraryNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LibraryNameLabel.Name = "LibraryNameLabel"
        Me.LibraryNameLabel.Size = New System.Drawing.Size(93, 17)
        Me.LibraryNameLabel.TabIndex = 18
        Me.LibraryNameLabel.Text = "Library Name"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'UpdateButton
        '
        Me.UpdateButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateButton.Location = New System.Drawing.Point(1173, 834)
        Me.UpdateButton.Margin = New System.Windows.Forms.Padding(4)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Size = New System.Drawing.Size(133, 28)
        Me.UpdateButton.TabIndex = 19
        Me.UpdateButton.Text = "&Update"
        Me.UpdateButton.UseVisualStyleBackColor = True
        '
        'NumberTextBox
        '
        Me.NumberTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberTextBox.Location = New System.Drawing.Point(1173, 313)
        Me.NumberTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.NumberTextBox.Name = "NumberTextBox"
        Me.NumberTextBox.Size = New System.Drawing.Size(132, 22)
        Me.NumberTextBox.TabIndex = 20
        Me.NumberTextBox.Text = "0"
        Me.NumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PadNumberLabel
        '
        Me.PadNumberLabel.AutoSize = True
        Me.PadNumberLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PadNumberLabel.Location = New System.Drawing.Point(1173, 339)
        Me.PadNumberLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PadNumberLabel.Name = "PadNumberLabel"
        Me.PadNumberLabel.Size = New System.Drawing.Size(87, 17)
        Me.PadNumberLabel.TabIndex = 21
        Me.PadNumberLabel.Text = "Port Number"
        '
        'PortNameXTextBox
        '
        Me.PortNameXTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNameXTextBox.Location = New System.Drawing.Point(1173, 480)
        Me.PortNameXTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PortNameXTextBox.Name = "PortNameXTextBox"
        Me.PortNameXTextBox.Size = New System.Drawing.Size(132, 22)
        Me.PortNameXTextBox.TabIndex = 22
        Me.PortNameXTextBox.Text = "0"
        Me.PortNameXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PortNameLabel
        '
        Me.PortNameLabel.AutoSize = True
        Me.PortNameLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNameLabel.Location = New System.Drawing.Point(1173, 452)
        Me.PortNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PortNameLabel.Name = "PortNameLabel"
        Me.PortNameLabel.Size = New System.Drawing.Size(75, 17)
        Me.PortNameLabel.TabIndex = 23
        Me.PortNameLabel.Text = "Port Name"
        '
        'PadTypeLabel
        '
        Me.PadTypeLabel.AutoSize = True
        Me.PadTypeLabel.BackColor = System.Drawing.Color.White
        Me.PadTypeLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PadTypeLabel.Location = New System.Drawing.Point(1193, 60)
        Me.PadTypeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PadTypeLabel.Name = "PadTypeLabel"
        Me.PadTypeLabel.Size = New System.Drawing.Size(77, 17)
        Me.PadTypeLabel.TabIndex = 24
        Me.PadTypeLabel.Text = "Footprint"
        '
        'RemoveButton
        '
        Me.RemoveButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveButton.Location = New System.Drawing.Point(269, 303)
        Me.RemoveButton.Margin = New System.Windows.Forms.Padding(4)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(155, 28)
        Me.RemoveButton.TabIndex = 25
        Me.RemoveButton.Text = "Remove Port"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'ConnectionPointXTextBox
        '
        Me.ConnectionPointXTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConnectionPointXTextBox.Location = New System.Drawing.Point(1173, 600)
        Me.ConnectionPointXTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ConnectionPointXTextBox.Name = "ConnectionPointXTextBox"
        Me.ConnectionPointXTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ConnectionPointXTextBox.TabIndex = 26
        Me.ConnectionPointXTextBox.Text = "0"
        Me.ConnectionPointXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ConnectionPointXLabel
        '
        Me.ConnectionPointXLabel.AutoSize = True
        Me.ConnectionPointXLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConnectionPointXLabel.Location = New System.Drawing.Point(1174, 626)
        Me.ConnectionPointXLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ConnectionPointXLabel.Name = "ConnectionPointXLabel"
        Me.ConnectionPointXLabel.Size = New System.Drawing.Size(128, 17)
        Me.ConnectionPointXLabel.TabIndex = 27
        Me.ConnectionPointXLabel.Text = "Connection Point X"
        '
        'ConnectionPointYTextBox
        '
        Me.ConnectionPointYTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConnectionPointYTextBox.Location = New System.Drawing.Point(1173, 655)
        Me.ConnectionPointYTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ConnectionPointYTextBox.Name = "ConnectionPointYTextBox"
        Me.ConnectionPointYTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ConnectionPointYTextBox.TabIndex = 28
        Me.ConnectionPointYTextBox.Text = "0"
        Me.ConnectionPointYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ConnectionPointYLabel
        '
        Me.ConnectionPointYLabel.AutoSize = True
        Me.ConnectionPointYLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConnectionPointYLabel.Location = New System.Drawing.Point(1173, 681)
        Me.ConnectionPointYLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ConnectionPointYLabel.Name = "ConnectionPointYLabel"
        Me.ConnectionPointYLabel.Size = New System.Drawing.Size(128, 17)
        Me.ConnectionPointYLabel.TabIndex = 29
        Me.ConnectionPointYLabel.Text = "Connection Point Y"
        '
        'PortNameXPosLabel
        '
        Me.PortNameXPosLabel.AutoSize = True
        Me.PortNameXPosLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNameXPosLabel.Location = New System.Drawing.Point(1173, 506)
        Me.PortNameXPosLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PortNameXPosLabel.Name = "PortNameXPosLabel"
        Me.PortNameXPosLabel.Size = New System.Drawing.Size(116, 17)
        Me.PortNameXPosLabel.TabIndex = 31
        Me.PortNameXPosLabel.Text = "Port Name X Pos"
        '
        'PortNameYTextBox
        '
        Me.PortNameYTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNameYTextBox.Location = New System.Drawing.Point(1173, 540)
        Me.PortNameYTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PortNameYTextBox.Name = "PortNameYTextBox"
        Me.PortNameYTextBox.Size = New System.Drawing.Size(132, 22)
        Me.PortNameYTextBox.TabIndex = 32
        Me.PortNameYTextBox.Text = "0"
        Me.PortNameYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PortNameYPosLabel
        '
        Me.PortNameYPosLabel.AutoSize = True
        Me.PortNameYPosLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNameYPosLabel.Location = New System.Drawing.Point(1174, 567)
        Me.PortNameYPosLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PortNameYPosLabel.Name = "PortNameYPosLabel"
        Me.PortNameYPosLabel.Size = New System.Drawing.Size(116, 17)
        Me.PortNameYPosLabel.TabIndex = 33
        Me.PortNameYPosLabel.Text = "Port Name Y Pos"
        '
        'SortButton
        '
        Me.SortButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SortButton.Location = New System.Drawing.Point(269, 341)
        Me.SortButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SortButton.Name = "SortButton"
        Me.SortButton.Size = New System.Drawing.Size(155, 28)
        Me.SortButton.TabIndex = 34
        Me.SortButton.Text = "Sort Ports"
        Me.SortButton.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ConvertToolStripMenuItem, Me.PartTypeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1335, 30)
        Me.MenuStrip1.TabIndex = 35
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem1, Me.SaveToolStripMenuItem1, Me.QuitToolStripMenuItem2})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(46, 26)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(242, 26)
        Me.NewToolStripMenuItem.Text = "&New..."
        '
        'OpenToolStripMenuItem1
        '
        Me.OpenToolStripMenuItem1.Name = "OpenToolStripMenuItem1"
        Me.OpenToolStripMenuItem1.Size = New System.Drawing.Size(242, 26)
        Me.OpenToolStripMenuItem1.Text = "&Open..."
        '
        'SaveToolStripMenuItem1
        '
        Me.SaveToolStripMenuItem1.Name = "SaveToolStripMenuItem1"
        Me.SaveToolStripMenuItem1.Size = New System.Drawing.Size(242, 26)
        Me.SaveToolStripMenuItem1.Text = "&Save..."
        '
        'QuitToolStripMenuItem2
        '
        Me.QuitToolStripMenuItem2.Name = "QuitToolStripMenuItem2"
        Me.QuitToolStripMenuItem2.Size = New System.Drawing.Size(242, 26)
        Me.QuitToolStripMenuItem2.Text = "&Quit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(49, 26)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(128, 26)
        Me.CutToolStripMenuItem.Text = "C&ut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(128, 26)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(128, 26)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(128, 26)
        Me.UndoToolStripMenuItem.Text = "&Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(128, 26)
        Me.RedoToolStripMenuItem.Text = "&Redo"
        '
        'ConvertToolStripMenuItem
        '
        Me.ConvertToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommonBaseGateToolStripMenuItem, Me.CommonCollectorDrainToolStripMenuItem, Me.PortToolStripMenuItem})
        Me.ConvertToolStripMenuItem.Name = "ConvertToolStripMenuItem"
        Me.ConvertToolStripMenuItem.Size = New System.Drawing.Size(74, 26)
        Me.ConvertToolStripMenuItem.Text = "Convert"
        '
        'CommonBaseGateToolStripMenuItem
        '
        Me.CommonBaseGateToolStripMenuItem.Name = "CommonBaseGateToolStripMenuItem"
        Me.CommonBaseGateToolStripMenuItem.Size = New System.Drawing.Size(259, 26)
        Me.CommonBaseGateToolStripMenuItem.Text = "Common Base/Gate"
        '
        'CommonCollectorDrainToolStripMenuItem
        '
        Me.CommonCollectorDrainToolStripMenuItem.Name = "CommonCollectorDrainToolStripMenuItem"
        Me.CommonCollectorDrainToolStripMenuItem.Size = New System.Drawing.Size(259, 26)
        Me.CommonCollectorDrainToolStripMenuItem.Text = "Common Collector/Drain"
        '
        'PortToolStripMenuItem
        '
        Me.PortToolStripMenuItem.Name = "PortToolStripMenuItem"
        Me.PortToolStripMenuItem.Size = New System.Drawing.Size(259, 26)
        Me.PortToolStripMenuItem.Text = "Port"
        '
        'PartTypeToolStripMenuItem
        '
        Me.PartTypeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeviceToolStripMenuItem, Me.IdealTransformerToolStripMenuItem, Me.MutualInductorsToolStripMenuItem})
        Me.PartTypeToolStripMenuItem.Name = "PartTypeToolStripMenuItem"
        Me.PartTypeToolStripMenuItem.Size = New System.Drawing.Size(83, 26)
        Me.PartTypeToolStripMenuItem.Text = "Part Type"
        '
        'DeviceToolStripMenuItem
        '
        Me.DeviceToolStripMenuItem.Name = "DeviceToolStripMenuItem"
        Me.DeviceToolStripMenuItem.Size = New System.Drawing.Size(208, 26)
        Me.DeviceToolStripMenuItem.Text = "Device"
        '
        'IdealTransformerToolStripMenuItem
        '
        Me.IdealTransformerToolStripMenuItem.Name = "IdealTransformerToolStripMenuItem"
        Me.IdealTransformerToolStripMenuItem.Size = New System.Drawing.Size(208, 26)
        Me.IdealTransformerToolStripMenuItem.Text = "Ideal Transformer"
        '
        'MutualInductorsToolStripMenuItem
        '
        Me.MutualInductorsToolStripMenuItem.Name = "MutualInductorsToolStripMenuItem"
        Me.MutualInductorsToolStripMenuItem.Size = New System.Drawing.Size(208, 26)
        Me.MutualInductorsToolStripMenuItem.Text = "Mutual Inductors"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.OpenToolStripMenuItem.Text = "&New"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SaveToolStripMenuItem.Text = "&Open"
        '
        'QuitToolStripMenuItem
        '
        Me.QuitToolStripMenuItem.Name = "QuitToolStripMenuItem"
        Me.QuitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.QuitToolStripMenuItem.Text = "&Save"
        '
        'QuitToolStripMenuItem1
        '
        Me.QuitToolStripMenuItem1.Name = "QuitToolStripMenuItem1"
        Me.QuitToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.QuitToolStripMenuItem1.Text = "&Quit"
        '
        'SendButton
        '
        Me.SendButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SendButton.Location = New System.Drawing.Point(269, 834)
        Me.SendButton.Margin = New System.Windows.Forms.Padding(4)
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(151, 28)
        Me.SendButton.TabIndex = 36
        Me.SendButton.Text = "Send to GINA"
        Me.SendButton.UseVisualStyleBackColor = True
        '
        'NumberOfPortsTextBox
        '
        Me.NumberOfPortsTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfPortsTextBox.Location = New System.Drawing.Point(1173, 367)
        Me.NumberOfPortsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.NumberOfPortsTextBox.Name = "NumberOfPortsTextBox"
        Me.NumberOfPortsTextBox.Size = New System.Drawing.Size(132, 22)
        Me.NumberOfPortsTextBox.TabIndex = 37
        Me.NumberOfPortsTextBox.Text = "4"
        Me.NumberOfPortsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NumberOfPortsLabel
        '
        Me.NumberOfPortsLabel.AutoSize = True
        Me.NumberOfPortsLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfPortsLabel.Location = New System.Drawing.Point(1173, 393)
        Me.NumberOfPortsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NumberOfPortsLabel.Name = "NumberOfPortsLabel"
        Me.NumberOfPortsLabel.Size = New System.Drawing.Size(113, 17)
        Me.NumberOfPortsLabel.TabIndex = 38
        Me.NumberOfPortsLabel.Text = "Number of Ports"
        '
        'OrientationLabel
        '
        Me.OrientationLabel.AutoSize = True
        Me.OrientationLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OrientationLabel.Location = New System.Drawing.Point(1173, 767)
        Me.OrientationLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.OrientationLabel.Name = "OrientationLabel"
        Me.OrientationLabel.Size = New System.Drawing.Size(129, 17)
        Me.OrientationLabel.TabIndex = 39
        Me.OrientationLabel.Text = "Up/Down/Left/Right"
        '
        'UpDownLeftRightLabel
        '
        Me.UpDownLeftRightLabel.AutoSize = True
        Me.UpDownLeftRightLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpDownLeftRightLabel.Location = New System.Drawing.Point(1173, 791)
        Me.UpDownLeftRightLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.UpDownLeftRightLabel.Name = "UpDownLeftRightLabel"
        Me.UpDownLeftRightLabel.Size = New System.Drawing.Size(64, 17)
        Me.UpDownLeftRightLabel.TabIndex = 40
        Me.UpDownLeftRightLabel.Text = "udlr (0-3)"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusToolStripStatusLabel, Me.XToolStripStatusLabel, Me.YToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 909)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1335, 26)
        Me.StatusStrip1.TabIndex = 41
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusToolStripStatusLabel
        '
        Me.StatusToolStripStatusLabel.Name = "StatusToolStripStatusLabel"
        Me.StatusToolStripStatusLabel.Size = New System.Drawing.Size(50, 20)
        Me.StatusToolStripStatusLabel.Text = "Status"
        '
        'XToolStripStatusLabel
        '
        Me.XToolStripStatusLabel.Name = "XToolStripStatusLabel"
        Me.XToolStripStatusLabel.Size = New System.Drawing.Size(30, 20)
        Me.XToolStripStatusLabel.Text = "X---"
        '
        'YToolStripStatusLabel
        '
        Me.YToolStripStatusLabel.Name = "YToolStripStatusLabel"
        Me.YToolStripStatusLabel.Size = New System.Drawing.Size(29, 20)
        Me.YToolStripStatusLabel.Text = "Y---"
        '
        'AddDeviceButton
        '
        Me.AddDeviceButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddDeviceButton.Location = New System.Drawing.Point(269, 556)
        Me.AddDeviceButton.Margin = New System.Windows.Forms.Padding(4)
        Me.AddDeviceButton.Name = "AddDeviceButton"
        Me.AddDeviceButton.Size = New System.Drawing.Size(155, 28)
        Me.AddDeviceButton.TabIndex = 42
        Me.AddDeviceButton.Text = "Add Device"
        Me.AddDeviceButton.UseVisualStyleBackColor = True
        '
        'DeviceUpButton
        '
        Me.DeviceUpButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceUpButton.Location = New System.Drawing.Point(269, 691)
        Me.DeviceUpButton.Margin = New System.Windows.Forms.Padding(4)
        Me.DeviceUpButton.Name = "DeviceUpButton"
        Me.DeviceUpButton.Size = New System.Drawing.Size(155, 28)
        Me.DeviceUpButton.TabIndex = 43
        Me.DeviceUpButton.Text = "Device Up"
        Me.DeviceUpButton.UseVisualStyleBackColor = True
        '
        'DeviceDownButton
        '
        Me.DeviceDownButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceDownButton.Location = New System.Drawing.Point(269, 727)
        Me.DeviceDownButton.Margin = New System.Windows.Forms.Padding(4)
        Me.DeviceDownButton.Name = "DeviceDownButton"
        Me.DeviceDownButton.Size = New System.Drawing.Size(155, 28)
        Me.DeviceDownButton.TabIndex = 44
        Me.DeviceDownButton.Text = "Device Down"
        Me.DeviceDownButton.UseVisualStyleBackColor = True
        '
        'DeviceNumberTextBox
        '
        Me.DeviceNumberTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceNumberTextBox.Location = New System.Drawing.Point(269, 762)
        Me.DeviceNumberTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DeviceNumberTextBox.Name = "DeviceNumberTextBox"
        Me.DeviceNumberTextBox.Size = New System.Drawing.Size(153, 22)
        Me.DeviceNumberTextBox.TabIndex = 45
        Me.DeviceNumberTextBox.Text = "0"
        Me.DeviceNumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DeviceNumberLabel
        '
        Me.DeviceNumberLabel.AutoSize = True
        Me.DeviceNumberLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceNumberLabel.Location = New System.Drawing.Point(285, 791)
        Me.DeviceNumberLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DeviceNumberLabel.Name = "DeviceNumberLabel"
        Me.DeviceNumberLabel.Size = New System.Drawing.Size(105, 17)
        Me.DeviceNumberLabel.TabIndex = 46
        Me.DeviceNumberLabel.Text = "Device Number"
        '
        'RemoveDeviceButton
        '
        Me.RemoveDeviceButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemoveDeviceButton.Location = New System.Drawing.Point(269, 592)
        Me.RemoveDeviceButton.Margin = New System.Windows.Forms.Padding(4)
        Me.RemoveDeviceButton.Name = "RemoveDeviceButton"
        Me.RemoveDeviceButton.Size = New System.Drawing.Size(155, 28)
        Me.RemoveDeviceButton.TabIndex = 48
        Me.RemoveDeviceButton.Text = "Remove Device"
        Me.RemoveDeviceButton.UseVisualStyleBackColor = True
        '
        'DeviceParametersTextBox
        '
        Me.DeviceParametersTextBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeviceParametersTextBox.Location = New System.Drawing.Point(269, 628)
        Me.DeviceParametersTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DeviceParametersTextBox.Name = "DeviceParametersTextBox"
        Me.DeviceParametersTextBox.Size = New System.Drawing.Size(153, 22)
        Me.DeviceParametersTextBox.TabIndex = 49
        '
        'EBCSGDLabel
        '
        Me.EBCSGDLabel.AutoSize = True
        Me.EBCSGDLabel.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EBCSGDLabel.Location = New System.Drawing.Point(1173, 813)
        Me.EBCSGDLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.EBCSGDLabel.Name = "EBCSGDLabel"
        Me.EBCSGDLabel.Size = New System.Drawing.Size(101, 17)
        Me.EBCSGDLabel.TabIndex = 50
        Me.EBCSGDLabel.Text = "EBCSG or D"
        '
        'PortNameComboBox
        '
        Me.PortNameComboBox.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNameComboBox.FormattingEnabled = True
        Me.PortNameComboBox.Items.AddRange(New Object() {"Port", "A", "B", "C", "D", "E", "F", "K", "N", "S", "P", "G"})
        Me.PortNameComboBox.Location = New System.Drawing.Point(1173, 424)
        Me.PortNameComboBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PortNameComboBox.Name = "PortNameComboBox"
        Me.PortNameComboBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PortNameComboBox.Size = New System.Drawing.Size(132, 24)
        Me.PortNameComboBox.TabIndex = 51
        Me.PortNameComboBox.Text = "Port"
        '
        'ValueTextBox
        '
        Me.ValueTextBox.Location = New System.Drawing.Point(1173, 713)
        Me.ValueTextBox.Name = "ValueTextBox"
        Me.ValueTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ValueTextBox.TabIndex = 52
        Me.ValueTextBox.Text = "0"
        Me.ValueTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ValueLabel
        '
        Me.ValueLabel.AutoSize = True
        Me.ValueLabel.Location = New System.Drawing.Point(1174, 738)
        Me.ValueLabel.Name = "ValueLabel"
        Me.ValueLabel.Size = New System.Drawing.Size(115, 17)
        Me.ValueLabel.TabIndex = 53
        Me.ValueLabel.Text = "Value (0-65535)"
        '
        'CouplingFactor1Label
        '
        Me.CouplingFactor1Label.AutoSize = True
        Me.CouplingFactor1Label.Location = New System.Drawing.Point(281, 401)
        Me.CouplingFactor1Label.Name = "CouplingFactor1Label"
        Me.CouplingFactor1Label.Size = New System.Drawing.Size(132, 17)
        Me.CouplingFactor1Label.TabIndex = 54
        Me.CouplingFactor1Label.Text = "Coupling Factor 1"
        '
        'CouplingFactor1TextBox
        '
        Me.CouplingFactor1TextBox.Location = New System.Drawing.Point(271, 376)
        Me.CouplingFactor1TextBox.Name = "CouplingFactor1TextBox"
        Me.CouplingFactor1TextBox.Size = New System.Drawing.Size(149, 22)
        Me.CouplingFactor1TextBox.TabIndex = 55
        Me.CouplingFactor1TextBox.Text = "0.0"
        Me.CouplingFactor1TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CouplingFactor2TextBox
        '
        Me.CouplingFactor2TextBox.Location = New System.Drawing.Point(271, 433)
        Me.CouplingFactor2TextBox.Name = "CouplingFactor2TextBox"
        Me.CouplingFactor2TextBox.Size = New System.Drawing.Size(149, 22)
        Me.CouplingFactor2TextBox.TabIndex = 56
        Me.CouplingFactor2TextBox.Text = "0.0"
        Me.CouplingFactor2TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CouplingFactor2Label
        '
        Me.CouplingFactor2Label.AutoSize = True
        Me.CouplingFactor2Label.Location = New System.Drawing.Point(281, 458)
        Me.CouplingFactor2Label.Name = "CouplingFactor2Label"
        Me.CouplingFactor2Label.Size = New System.Drawing.Size(132, 17)
        Me.CouplingFactor2Label.TabIndex = 57
        Me.CouplingFactor2Label.Text = "Coupling Factor 2"
        '
        'CouplingFactor3TextBox
        '
        Me.CouplingFactor3TextBox.Location = New System.Drawing.Point(271, 490)
        Me.CouplingFactor3TextBox.Name = "CouplingFactor3TextBox"
        Me.CouplingFactor3TextBox.Size = New System.Drawing.Size(149, 22)
        Me.CouplingFactor3TextBox.TabIndex = 58
        Me.CouplingFactor3TextBox.Text = "0.0"
        Me.CouplingFactor3TextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CouplingFactor3Label
        '
        Me.CouplingFactor3Label.AutoSize = True
        Me.CouplingFactor3Label.Location = New System.Drawing.Point(281, 518)
        Me.CouplingFactor3Label.Name = "CouplingFactor3Label"
        Me.CouplingFactor3Label.Size = New System.Drawing.Size(132, 17)
        Me.CouplingFactor3Label.TabIndex = 59
        Me.CouplingFactor3Label.Text = "Coupling Factor 3"
        '
        'DeviceNameLabel
        '
        Me.DeviceNameLabel.AutoSize = True
        Me.DeviceNameLabel.Location = New System.Drawing.Point(298, 654)
        Me.DeviceNameLabel.Name = "DeviceNameLabel"
        Me.DeviceNameLabel.Size = New System.Drawing.Size(92, 17)
        Me.DeviceNameLabel.TabIndex = 60
        Me.DeviceNameLabel.Text = "Device Name"
        '
        'FootPrintForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1335, 935)
        Me.Controls.Add(Me.DeviceNameLabel)
        Me.Controls.Add(Me.CouplingFactor3Label)
        Me.Controls.Add(Me.CouplingFactor3TextBox)
        Me.Controls.Add(Me.CouplingFactor2Label)
        Me.Controls.Add(Me.CouplingFactor2TextBox)
        Me.Controls.Add(Me.CouplingFactor1TextBox)
        Me.Controls.Add(Me.CouplingFactor1Label)
        Me.Controls.Add(Me.ValueLabel)
        Me.Controls.Add(Me.ValueTextBox)
        Me.Controls.Add(Me.PortNameComboBox)
        Me.Controls.Add(Me.EBCSGDLabel)
        Me.Controls.Add(Me.DeviceParametersTextBox)
        Me.Controls.Add(Me.RemoveDeviceButton)
        Me.Controls.Add(Me.DeviceNumberLabel)
        Me.Controls.Add(Me.DeviceNumberTextBox)
        Me.Controls.Add(Me.DeviceDownButton)
        Me.Controls.Add(Me.DeviceUpButton)
        Me.Controls.Add(Me.AddDeviceButton)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.UpDownLeftRightLabel)
        Me.Controls.Add(Me.OrientationLabel)
        Me.Controls.Add(Me.NumberOfPortsLabel)
        Me.Controls.Add(Me.NumberOfPortsTextBox)
        Me.Controls.Add(Me.SendButton)
        Me.Controls.Add(Me.SortButton)
        Me.Controls.Add(Me.PortNameYPosLabel)
        Me.Controls.Add(Me.PortNameYTextBox)
        Me.Controls.Add(Me.PortNameXPosLabel)
        Me.Controls.Add(Me.ConnectionPointYLabel)
        Me.Controls.Add(Me.ConnectionPointYTextBox)
        Me.Controls.Add(Me.ConnectionPointXLabel)
        Me.Controls.Add(Me.ConnectionPointXTextBox)
        Me.Controls.Add(Me.RemoveButton)
        Me.Controls.Add(Me.PadTypeLabel)
        Me.Controls.Add(Me.PortNameLabel)
        Me.Controls.Add(Me.PortNameXTextBox)
        Me.Controls.Add(Me.PadNumberLabel)
        Me.Controls.Add(Me.NumberTextBox)
        Me.Controls.Add(Me.UpdateButton)
        Me.Controls.Add(Me.LibraryNameLabel)
        Me.Controls.Add(Me.LibraryNameTextBox)
        Me.Controls.Add(Me.NewLibraryButton)
        Me.Controls.Add(Me.FootPrintNameLabel)
        Me.Controls.Add(Me.FootPrintNameTextBox)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.LoadButton)
        Me.Controls.Add(Me.HeightLabel)
        Me.Controls.Add(Me.HeightTextBox)
        Me.Controls.Add(Me.WidthLabel)
        Me.Controls.Add(Me.WidthTextBox)
        Me.Controls.Add(Me.YPositionLabel)
        Me.Controls.Add(Me.YPositionTextBox)
        Me.Controls.Add(Me.XPositionLabel)
        Me.Controls.Add(Me.XPositionTextBox)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FootPrintForm"
        Me.Text = "Footprint Library Designer"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace

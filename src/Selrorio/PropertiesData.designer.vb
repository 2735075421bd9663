Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PropertiesData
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BottomCopperPourCheckBox = New System.Windows.Forms.CheckBox()
        Me.TopCopperPourCheckBox = New System.Windows.Forms.CheckBox()
        Me.JunctionHeightLabel = New System.Windows.Forms.Label()
        Me.JunctionHeightTextBox = New System.Windows.Forms.TextBox()
        Me.DiagonalOrTaperLabel = New System.Windows.Forms.Label()
        Me.DiagonalOrTaperTextBox = New System.Windows.Forms.TextBox()
        Me.Point4Label = New System.Windows.Forms.Label()
        Me.Point4TextBox = New System.Windows.Forms.TextBox()
        Me.Point3Label = New System.Windows.Forms.Label()
        Me.Point3TextBox = New System.Windows.Forms.TextBox()
        Me.Point2Label = New System.Windows.Forms.Label()
        Me.Point2TextBox = New System.Windows.Forms.TextBox()
        Me.Point1Label = New System.Windows.Forms.Label()
        Me.Point1TextBox = New System.Windows.Forms.TextBox()
        Me.DesignFrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.DesignFrequencyLabel = New System.Windows.Forms.Label()
        Me.RoTextBox = New System.Windows.Forms.TextBox()
        Me.RoLabel = New System.Windows.Forms.Label()
        Me.RiTextBox = New System.Windows.Forms.TextBox()
        Me.RiLabel = New System.Windows.Forms.Label()
        Me.FileNameTextBox = New System.Windows.Forms.TextBox()
        Me.FileNameLabel = New System.Windows.Forms.Label()
        Me.ErEffOddTextBox = New System.Windows.Forms.TextBox()
        Me.ErEffOddLabel = New System.Windows.Forms.Label()
        Me.ErEffEvenTextBox = New System.Windows.Forms.TextBox()
        Me.ErEffEvenLabel = New System.Windows.Forms.Label()
        Me.ErEffTextBox = New System.Windows.Forms.TextBox()
        Me.ErEffLabel = New System.Windows.Forms.Label()
        Me.RotationTextBox = New System.Windows.Forms.TextBox()
        Me.RotationLabel = New System.Windows.Forms.Label()
        Me.discontinuityModelFlagTextBox = New System.Windows.Forms.TextBox()
        Me.discontinuityModelFlagLabel = New System.Windows.Forms.Label()
        Me.JunctionConnectionsLabel = New System.Windows.Forms.Label()
        Me.JunctionConnectionsTextBox = New System.Windows.Forms.TextBox()
        Me.ArrayListPositionLabel = New System.Windows.Forms.Label()
        Me.ArrayListPositionTextBox = New System.Windows.Forms.TextBox()
        Me.CancelButton1 = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.PrintGraphicTextBox = New System.Windows.Forms.TextBox()
        Me.PrintGraphicLabel = New System.Windows.Forms.Label()
        Me.PortNumberTextBox = New System.Windows.Forms.TextBox()
        Me.PortNumberLabel = New System.Windows.Forms.Label()
        Me.InOutPortTextBox = New System.Windows.Forms.TextBox()
        Me.InOutPortLabel = New System.Windows.Forms.Label()
        Me.OrientationTextBox = New System.Windows.Forms.TextBox()
        Me.OrientationLabel = New System.Windows.Forms.Label()
        Me.FootprintTextBox = New System.Windows.Forms.TextBox()
        Me.FootprintLabel = New System.Windows.Forms.Label()
        Me.PrefixTextBox = New System.Windows.Forms.TextBox()
        Me.PrefixLabel = New System.Windows.Forms.Label()
        Me.RCLTextBox = New System.Windows.Forms.TextBox()
        Me.RCLLabel = New System.Windows.Forms.Label()
        Me.ValueTextBox = New System.Windows.Forms.TextBox()
        Me.ValueLabel = New System.Windows.Forms.Label()
        Me.ZooTextBox = New System.Windows.Forms.TextBox()
        Me.ZooLabel = New System.Windows.Forms.Label()
        Me.ZoeTextBox = New System.Windows.Forms.TextBox()
        Me.ZoeLabel = New System.Windows.Forms.Label()
        Me.CouplingTextBox = New System.Windows.Forms.TextBox()
        Me.CouplingLabel = New System.Windows.Forms.Label()
        Me.SeparationTextBox = New System.Windows.Forms.TextBox()
        Me.SeparationLabel = New System.Windows.Forms.Label()
        Me.ThetaTextBox = New System.Windows.Forms.TextBox()
        Me.ThetaLabel = New System.Windows.Forms.Label()
        Me.LengthTextBox = New System.Windows.Forms.TextBox()
        Me.LengthLabel = New System.Windows.Forms.Label()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.Node4TextBox = New System.Windows.Forms.TextBox()
        Me.Node4Label = New System.Windows.Forms.Label()
        Me.Node3TextBox = New System.Windows.Forms.TextBox()
        Me.Node3Label = New System.Windows.Forms.Label()
        Me.Node2TextBox = New System.Windows.Forms.TextBox()
        Me.Node2Label = New System.Windows.Forms.Label()
        Me.Node1TextBox = New System.Windows.Forms.TextBox()
        Me.Node1Label = New System.Windows.Forms.Label()
        Me.NumberOfPortsTextBox = New System.Windows.Forms.TextBox()
        Me.NumberOfPortsLabel = New System.Windows.Forms.Label()
        Me.partTypeNumberTextBox = New System.Windows.Forms.TextBox()
        Me.partTypeNumberLabel = New System.Windows.Forms.Label()
        Me.partTypeTextBox = New System.Windows.Forms.TextBox()
        Me.partTypeLabel = New System.Windows.Forms.Label()
        Me.partNumberTextBox = New System.Windows.Forms.TextBox()
        Me.partNumberLabel = New System.Windows.Forms.Label()
        Me.YPosTextBox = New System.Windows.Forms.TextBox()
        Me.YPosLabel = New System.Windows.Forms.Label()
        Me.XPosTextBox = New System.Windows.Forms.TextBox()
        Me.XPosLabel = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoSize = True
        Me.Panel1.Controls.Add(Me.BottomCopperPourCheckBox)
        Me.Panel1.Controls.Add(Me.TopCopperPourCheckBox)
        Me.Panel1.Controls.Add(Me.JunctionHeightLabel)
        Me.Panel1.Controls.Add(Me.JunctionHeightTextBox)
        Me.Panel1.Controls.Add(Me.DiagonalOrTaperLabel)
        Me.Panel1.Controls.Add(Me.DiagonalOrTaperTextBox)
        Me.Panel1.Controls.Add(Me.Point4Label)
        Me.Panel1.Controls.Add(Me.Point4TextBox)
        Me.Panel1.Controls.Add(Me.Point3Label)
        Me.Panel1.Controls.Add(Me.Point3TextBox)
        Me.Panel1.Controls.Add(Me.Point2Label)
        Me.Panel1.Controls.Add(Me.Point2TextBox)
        Me.Panel1.Controls.Add(Me.Point1Label)
        Me.Panel1.Controls.Add(Me.Point1TextBox)
        Me.Panel1.Controls.Add(Me.DesignFrequencyTextBox)
        Me.Panel1.Controls.Add(Me.DesignFrequencyLabel)
        Me.Panel1.Controls.Add(Me.RoTextBox)
        Me.Panel1.Controls.Add(Me.RoLabel)
        Me.Panel1.Controls.Add(Me.RiTextBox)
        Me.Panel1.Controls.Add(Me.RiLabel)
        Me.Panel1.Controls.Add(Me.FileNameTextBox)
        Me.Panel1.Controls.Add(Me.FileNameLabel)
        Me.Panel1.Controls.Add(Me.ErEffOddTextBox)
        Me.Panel1.Controls.Add(Me.ErEffOddLabel)
        Me.Panel1.Controls.Add(Me.ErEffEvenTextBox)
        Me.Panel1.Controls.Add(Me.ErEffEvenLabel)
        Me.Panel1.Controls.Add(Me.ErEffTextBox)
        Me.Panel1.Controls.Add(Me.ErEffLabel)
        Me.Panel1.Controls.Add(Me.RotationTextBox)
        Me.Panel1.Controls.Add(Me.RotationLabel)
        Me.Panel1.Controls.Add(Me.discontinuityModelFlagTextBox)
        Me.Panel1.Controls.Add(Me.discontinuityModelFlagLabel)
        Me.Panel1.Controls.Add(Me.JunctionConnectionsLabel)
        Me.Panel1.Controls.Add(Me.JunctionConnectionsTextBox)
        Me.Panel1.Controls.Add(Me.ArrayListPositionLabel)
        Me.Panel1.Controls.Add(Me.ArrayListPositionTextBox)
        Me.Panel1.Controls.Add(Me.CancelButton1)
        Me.Panel1.Controls.Add(Me.OKButton)
        Me.Panel1.Controls.Add(Me.PrintGraphicTextBox)
        Me.Panel1.Controls.Add(Me.PrintGraphicLabel)
        Me.Panel1.Controls.Add(Me.PortNumberTextBox)
        Me.Panel1.Controls.Add(Me.PortNumberLabel)
        Me.Panel1.Controls.Add(Me.InOutPortTextBox)
        Me.Panel1.Controls.Add(Me.InOutPortLabel)
        Me.Panel1.Controls.Add(Me.OrientationTextBox)
        Me.Panel1.Controls.Add(Me.OrientationLabel)
        Me.Panel1.Controls.Add(Me.FootprintTextBox)
        Me.Panel1.Controls.Add(Me.FootprintLabel)
        Me.Panel1.Controls.Add(Me.PrefixTextBox)
        Me.Panel1.Controls.Add(Me.PrefixLabel)
        Me.Panel1.Controls.Add(Me.RCLTextBox)
        Me.Panel1.Controls.Add(Me.RCLLabel)
        Me.Panel1.Controls.Add(Me.ValueTextBox)
        Me.Panel1.Controls.Add(Me.ValueLabel)
        Me.Panel1.Controls.Add(Me.ZooTextBox)
        Me.Panel1.Controls.Add(Me.ZooLabel)
        Me.Panel1.Controls.Add(Me.ZoeTextBox)
        Me.Panel1.Controls.Add(Me.ZoeLabel)
        Me.Panel1.Controls.Add(Me.CouplingTextBox)
        Me.Panel1.Controls.Add(Me.CouplingLabel)
        Me.Panel1.Controls.Add(Me.SeparationTextBox)
        Me.Panel1.Controls.Add(Me.SeparationLabel)
        Me.Panel1.Controls.Add(Me.ThetaTextBox)
        Me.Panel1.Controls.Add(Me.ThetaLabel)
        Me.Panel1.Controls.Add(Me.LengthTextBox)
        Me.Panel1.Controls.Add(Me.LengthLabel)
        Me.Panel1.Controls.Add(Me.WidthTextBox)
        Me.Panel1.Controls.Add(Me.WidthLabel)
        Me.Panel1.Controls.Add(Me.Node4TextBox)
        Me.Panel1.Controls.Add(Me.Node4Label)
        Me.Panel1.Controls.Add(Me.Node3TextBox)
        Me.Panel1.Controls.Add(Me.Node3Label)
        Me.Panel1.Controls.Add(Me.Node2TextBox)
        Me.Panel1.Controls.Add(Me.Node2Label)
        Me.Panel1.Controls.Add(Me.Node1TextBox)
        Me.Panel1.Controls.Add(Me.Node1Label)
        Me.Panel1.Controls.Add(Me.NumberOfPortsTextBox)
        Me.Panel1.Controls.Add(Me.NumberOfPortsLabel)
        Me.Panel1.Controls.Add(Me.partTypeNumberTextBox)
        Me.Panel1.Controls.Add(Me.partTypeNumberLabel)
        Me.Panel1.Controls.Add(Me.partTypeTextBox)
        Me.Panel1.Controls.Add(Me.partTypeLabel)
        Me.Panel1.Controls.Add(Me.partNumberTextBox)
        Me.Panel1.Controls.Add(Me.partNumberLabel)
        Me.Panel1.Controls.Add(Me.YPosTextBox)
        Me.Panel1.Controls.Add(Me.YPosLabel)
        Me.Panel1.Controls.Add(Me.XPosTextBox)
        Me.Panel1.Controls.Add(Me.XPosLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(723, 628)
        Me.Panel1.TabIndex = 1
        '
        'BottomCopperPourCheckBox
        '
        Me.BottomCopperPourCheckBox.AutoSize = True
        Me.BottomCopperPourCheckBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BottomCopperPourCheckBox.Location = New System.Drawing.Point(519, 525)
        Me.BottomCopperPourCheckBox.Name = "BottomCopperPourCheckBox"
        Me.BottomCopperPourCheckBox.Size = New System.Drawing.Size(158, 21)
        Me.BottomCopperPourCheckBox.TabIndex = 175
        Me.BottomCopperPourCheckBox.Text = "Bottom Copper Pour"
        Me.BottomCopperPourCheckBox.UseVisualStyleBackColor = True
        '
        'TopCopperPourCheckBox
        '
        Me.TopCopperPourCheckBox.AutoSize = True
        Me.TopCopperPourCheckBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TopCopperPourCheckBox.Location = New System.Drawing.Point(363, 525)
        Me.TopCopperPourCheckBox.Name = "TopCopperPourCheckBox"
        Me.TopCopperPourCheckBox.Size = New System.Drawing.Size(139, 21)
        Me.TopCopperPourCheckBox.TabIndex = 174
        Me.TopCopperPourCheckBox.Text = "Top Copper Pour"
        Me.TopCopperPourCheckBox.UseVisualStyleBackColor = True
        '
        'JunctionHeightLabel
        '
        Me.JunctionHeightLabel.AutoSize = True
        Me.JunctionHeightLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.JunctionHeightLabel.Location = New System.Drawing.Point(220, 503)
        Me.JunctionHeightLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.JunctionHeightLabel.Name = "JunctionHeightLabel"
        Me.JunctionHeightLabel.Size = New System.Drawing.Size(106, 17)
        Me.JunctionHeightLabel.TabIndex = 169
        Me.JunctionHeightLabel.Text = "Junction Height"
        '
        'JunctionHeightTextBox
        '
        Me.JunctionHeightTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.JunctionHeightTextBox.Location = New System.Drawing.Point(223, 523)
        Me.JunctionHeightTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.JunctionHeightTextBox.Name = "JunctionHeightTextBox"
        Me.JunctionHeightTextBox.Size = New System.Drawing.Size(80, 22)
        Me.JunctionHeightTextBox.TabIndex = 168
        '
        'DiagonalOrTaperLabel
        '
        Me.DiagonalOrTaperLabel.AutoSize = True
        Me.DiagonalOrTaperLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DiagonalOrTaperLabel.Location = New System.Drawing.Point(515, 71)
        Me.DiagonalOrTaperLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DiagonalOrTaperLabel.Name = "DiagonalOrTaperLabel"
        Me.DiagonalOrTaperLabel.Size = New System.Drawing.Size(127, 17)
        Me.DiagonalOrTaperLabel.TabIndex = 167
        Me.DiagonalOrTaperLabel.Text = "Diagional or Taper"
        '
        'DiagonalOrTaperTextBox
        '
        Me.DiagonalOrTaperTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DiagonalOrTaperTextBox.Location = New System.Drawing.Point(519, 91)
        Me.DiagonalOrTaperTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DiagonalOrTaperTextBox.Name = "DiagonalOrTaperTextBox"
        Me.DiagonalOrTaperTextBox.Size = New System.Drawing.Size(132, 22)
        Me.DiagonalOrTaperTextBox.TabIndex = 166
        '
        'Point4Label
        '
        Me.Point4Label.AutoSize = True
        Me.Point4Label.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point4Label.Location = New System.Drawing.Point(515, 263)
        Me.Point4Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Point4Label.Name = "Point4Label"
        Me.Point4Label.Size = New System.Drawing.Size(99, 17)
        Me.Point4Label.TabIndex = 163
        Me.Point4Label.Text = "Point 4 (m, m)"
        '
        'Point4TextBox
        '
        Me.Point4TextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point4TextBox.Location = New System.Drawing.Point(519, 283)
        Me.Point4TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Point4TextBox.Name = "Point4TextBox"
        Me.Point4TextBox.Size = New System.Drawing.Size(132, 22)
        Me.Point4TextBox.TabIndex = 162
        '
        'Point3Label
        '
        Me.Point3Label.AutoSize = True
        Me.Point3Label.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point3Label.Location = New System.Drawing.Point(515, 215)
        Me.Point3Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Point3Label.Name = "Point3Label"
        Me.Point3Label.Size = New System.Drawing.Size(99, 17)
        Me.Point3Label.TabIndex = 161
        Me.Point3Label.Text = "Point 3 (m, m)"
        '
        'Point3TextBox
        '
        Me.Point3TextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point3TextBox.Location = New System.Drawing.Point(519, 235)
        Me.Point3TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Point3TextBox.Name = "Point3TextBox"
        Me.Point3TextBox.Size = New System.Drawing.Size(132, 22)
        Me.Point3TextBox.TabIndex = 160
        '
        'Point2Label
        '
        Me.Point2Label.AutoSize = True
        Me.Point2Label.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point2Label.Location = New System.Drawing.Point(515, 167)
        Me.Point2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Point2Label.Name = "Point2Label"
        Me.Point2Label.Size = New System.Drawing.Size(99, 17)
        Me.Point2Label.TabIndex = 155
        Me.Point2Label.Text = "Point 2 (m, m)"
        '
        'Point2TextBox
        '
        Me.Point2TextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point2TextBox.Location = New System.Drawing.Point(519, 187)
        Me.Point2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Point2TextBox.Name = "Point2TextBox"
        Me.Point2TextBox.Size = New System.Drawing.Size(132, 22)
        Me.Point2TextBox.TabIndex = 154
        '
        'Point1Label
        '
        Me.Point1Label.AutoSize = True
        Me.Point1Label.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point1Label.Location = New System.Drawing.Point(515, 119)
        Me.Point1Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Point1Label.Name = "Point1Label"
        Me.Point1Label.Size = New System.Drawing.Size(99, 17)
        Me.Point1Label.TabIndex = 153
        Me.Point1Label.Text = "Point 1 (m, m)"
        '
        'Point1TextBox
        '
        Me.Point1TextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Point1TextBox.Location = New System.Drawing.Point(519, 139)
        Me.Point1TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Point1TextBox.Name = "Point1TextBox"
        Me.Point1TextBox.Size = New System.Drawing.Size(132, 22)
        Me.Point1TextBox.TabIndex = 152
        '
        'DesignFrequencyTextBox
        '
        Me.DesignFrequencyTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DesignFrequencyTextBox.Location = New System.Drawing.Point(364, 427)
        Me.DesignFrequencyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DesignFrequencyTextBox.Name = "DesignFrequencyTextBox"
        Me.DesignFrequencyTextBox.Size = New System.Drawing.Size(80, 22)
        Me.DesignFrequencyTextBox.TabIndex = 147
        '
        'DesignFrequencyLabel
        '
        Me.DesignFrequencyLabel.AutoSize = True
        Me.DesignFrequencyLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DesignFrequencyLabel.Location = New System.Drawing.Point(360, 407)
        Me.DesignFrequencyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.DesignFrequencyLabel.Name = "DesignFrequencyLabel"
        Me.DesignFrequencyLabel.Size = New System.Drawing.Size(123, 17)
        Me.DesignFrequencyLabel.TabIndex = 146
        Me.DesignFrequencyLabel.Text = "Design Freq. (Hz)"
        '
        'RoTextBox
        '
        Me.RoTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RoTextBox.Location = New System.Drawing.Point(364, 379)
        Me.RoTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.RoTextBox.Name = "RoTextBox"
        Me.RoTextBox.Size = New System.Drawing.Size(80, 22)
        Me.RoTextBox.TabIndex = 145
        '
        'RoLabel
        '
        Me.RoLabel.AutoSize = True
        Me.RoLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RoLabel.Location = New System.Drawing.Point(360, 359)
        Me.RoLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RoLabel.Name = "RoLabel"
        Me.RoLabel.Size = New System.Drawing.Size(26, 17)
        Me.RoLabel.TabIndex = 144
        Me.RoLabel.Text = "Ro"
        '
        'RiTextBox
        '
        Me.RiTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RiTextBox.Location = New System.Drawing.Point(364, 331)
        Me.RiTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.RiTextBox.Name = "RiTextBox"
        Me.RiTextBox.Size = New System.Drawing.Size(80, 22)
        Me.RiTextBox.TabIndex = 143
        '
        'RiLabel
        '
        Me.RiLabel.AutoSize = True
        Me.RiLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RiLabel.Location = New System.Drawing.Point(360, 311)
        Me.RiLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RiLabel.Name = "RiLabel"
        Me.RiLabel.Size = New System.Drawing.Size(21, 17)
        Me.RiLabel.TabIndex = 142
        Me.RiLabel.Text = "Ri"
        '
        'FileNameTextBox
        '
        Me.FileNameTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNameTextBox.Location = New System.Drawing.Point(519, 43)
        Me.FileNameTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FileNameTextBox.Name = "FileNameTextBox"
        Me.FileNameTextBox.Size = New System.Drawing.Size(193, 22)
        Me.FileNameTextBox.TabIndex = 141
        '
        'FileNameLabel
        '
        Me.FileNameLabel.AutoSize = True
        Me.FileNameLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileNameLabel.Location = New System.Drawing.Point(515, 23)
        Me.FileNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FileNameLabel.Name = "FileNameLabel"
        Me.FileNameLabel.Size = New System.Drawing.Size(139, 17)
        Me.FileNameLabel.TabIndex = 140
        Me.FileNameLabel.Text = "Tabulated Filename"
        '
        'ErEffOddTextBox
        '
        Me.ErEffOddTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErEffOddTextBox.Location = New System.Drawing.Point(364, 283)
        Me.ErEffOddTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ErEffOddTextBox.Name = "ErEffOddTextBox"
        Me.ErEffOddTextBox.Size = New System.Drawing.Size(80, 22)
        Me.ErEffOddTextBox.TabIndex = 139
        '
        'ErEffOddLabel
        '
        Me.ErEffOddLabel.AutoSize = True
        Me.ErEffOddLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErEffOddLabel.Location = New System.Drawing.Point(360, 263)
        Me.ErEffOddLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ErEffOddLabel.Name = "ErEffOddLabel"
        Me.ErEffOddLabel.Size = New System.Drawing.Size(111, 17)
        Me.ErEffOddLabel.TabIndex = 138
        Me.ErEffOddLabel.Text = "ErEff. (odd-mode)"
        '
        'ErEffEvenTextBox
        '
        Me.ErEffEvenTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErEffEvenTextBox.Location = New System.Drawing.Point(364, 235)
        Me.ErEffEvenTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ErEffEvenTextBox.Name = "ErEffEvenTextBox"
        Me.ErEffEvenTextBox.Size = New System.Drawing.Size(80, 22)
        Me.ErEffEvenTextBox.TabIndex = 137
        '
        'ErEffEvenLabel
        '
        Me.ErEffEvenLabel.AutoSize = True
        Me.ErEffEvenLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErEffEvenLabel.Location = New System.Drawing.Point(360, 215)
        Me.ErEffEvenLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ErEffEvenLabel.Name = "ErEffEvenLabel"
        Me.ErEffEvenLabel.Size = New System.Drawing.Size(116, 17)
        Me.ErEffEvenLabel.TabIndex = 136
        Me.ErEffEvenLabel.Text = "ErEff. (even-mode)"
        '
        'ErEffTextBox
        '
        Me.ErEffTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErEffTextBox.Location = New System.Drawing.Point(364, 187)
        Me.ErEffTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ErEffTextBox.Name = "ErEffTextBox"
        Me.ErEffTextBox.Size = New System.Drawing.Size(80, 22)
        Me.ErEffTextBox.TabIndex = 135
        '
        'ErEffLabel
        '
        Me.ErEffLabel.AutoSize = True
        Me.ErEffLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErEffLabel.Location = New System.Drawing.Point(360, 167)
        Me.ErEffLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ErEffLabel.Name = "ErEffLabel"
        Me.ErEffLabel.Size = New System.Drawing.Size(76, 17)
        Me.ErEffLabel.TabIndex = 134
        Me.ErEffLabel.Text = "ErEff. (Cp)"
        '
        'RotationTextBox
        '
        Me.RotationTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RotationTextBox.Location = New System.Drawing.Point(364, 139)
        Me.RotationTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.RotationTextBox.Name = "RotationTextBox"
        Me.RotationTextBox.Size = New System.Drawing.Size(80, 22)
        Me.RotationTextBox.TabIndex = 133
        '
        'RotationLabel
        '
        Me.RotationLabel.AutoSize = True
        Me.RotationLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RotationLabel.Location = New System.Drawing.Point(360, 119)
        Me.RotationLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RotationLabel.Name = "RotationLabel"
        Me.RotationLabel.Size = New System.Drawing.Size(61, 17)
        Me.RotationLabel.TabIndex = 132
        Me.RotationLabel.Text = "Rotation"
        '
        'discontinuityModelFlagTextBox
        '
        Me.discontinuityModelFlagTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.discontinuityModelFlagTextBox.Location = New System.Drawing.Point(364, 91)
        Me.discontinuityModelFlagTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.discontinuityModelFlagTextBox.Name = "discontinuityModelFlagTextBox"
        Me.discontinuityModelFlagTextBox.Size = New System.Drawing.Size(80, 22)
        Me.discontinuityModelFlagTextBox.TabIndex = 131
        '
        'discontinuityModelFlagLabel
        '
        Me.discontinuityModelFlagLabel.AutoSize = True
        Me.discontinuityModelFlagLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.discontinuityModelFlagLabel.Location = New System.Drawing.Point(360, 71)
        Me.discontinuityModelFlagLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.discontinuityModelFlagLabel.Name = "discontinuityModelFlagLabel"
        Me.discontinuityModelFlagLabel.Size = New System.Drawing.Size(80, 17)
        Me.discontinuityModelFlagLabel.TabIndex = 130
        Me.discontinuityModelFlagLabel.Text = "Inductance"
        '
        'JunctionConnectionsLabel
        '
        Me.JunctionConnectionsLabel.AutoSize = True
        Me.JunctionConnectionsLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.JunctionConnectionsLabel.Location = New System.Drawing.Point(333, 23)
        Me.JunctionConnectionsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.JunctionConnectionsLabel.Name = "JunctionConnectionsLabel"
        Me.JunctionConnectionsLabel.Size = New System.Drawing.Size(143, 17)
        Me.JunctionConnectionsLabel.TabIndex = 129
        Me.JunctionConnectionsLabel.Text = "Junction Connections"
        '
        'JunctionConnectionsTextBox
        '
        Me.JunctionConnectionsTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.JunctionConnectionsTextBox.Location = New System.Drawing.Point(364, 43)
        Me.JunctionConnectionsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.JunctionConnectionsTextBox.Name = "JunctionConnectionsTextBox"
        Me.JunctionConnectionsTextBox.Size = New System.Drawing.Size(80, 22)
        Me.JunctionConnectionsTextBox.TabIndex = 128
        '
        'ArrayListPositionLabel
        '
        Me.ArrayListPositionLabel.AutoSize = True
        Me.ArrayListPositionLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ArrayListPositionLabel.Location = New System.Drawing.Point(515, 311)
        Me.ArrayListPositionLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ArrayListPositionLabel.Name = "ArrayListPositionLabel"
        Me.ArrayListPositionLabel.Size = New System.Drawing.Size(122, 17)
        Me.ArrayListPositionLabel.TabIndex = 127
        Me.ArrayListPositionLabel.Text = "Position in Array"
        '
        'ArrayListPositionTextBox
        '
        Me.ArrayListPositionTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ArrayListPositionTextBox.Location = New System.Drawing.Point(519, 331)
        Me.ArrayListPositionTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ArrayListPositionTextBox.Name = "ArrayListPositionTextBox"
        Me.ArrayListPositionTextBox.Size = New System.Drawing.Size(132, 22)
        Me.ArrayListPositionTextBox.TabIndex = 126
        '
        'CancelButton1
        '
        Me.CancelButton1.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton1.Location = New System.Drawing.Point(552, 572)
        Me.CancelButton1.Margin = New System.Windows.Forms.Padding(4)
        Me.CancelButton1.Name = "CancelButton1"
        Me.CancelButton1.Size = New System.Drawing.Size(100, 28)
        Me.CancelButton1.TabIndex = 125
        Me.CancelButton1.Text = "Cancel"
        Me.CancelButton1.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.Location = New System.Drawing.Point(41, 572)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(4)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(100, 28)
        Me.OKButton.TabIndex = 124
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'PrintGraphicTextBox
        '
        Me.PrintGraphicTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintGraphicTextBox.Location = New System.Drawing.Point(41, 523)
        Me.PrintGraphicTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PrintGraphicTextBox.Name = "PrintGraphicTextBox"
        Me.PrintGraphicTextBox.Size = New System.Drawing.Size(80, 22)
        Me.PrintGraphicTextBox.TabIndex = 123
        '
        'PrintGraphicLabel
        '
        Me.PrintGraphicLabel.AutoSize = True
        Me.PrintGraphicLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintGraphicLabel.Location = New System.Drawing.Point(37, 503)
        Me.PrintGraphicLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PrintGraphicLabel.Name = "PrintGraphicLabel"
        Me.PrintGraphicLabel.Size = New System.Drawing.Size(91, 17)
        Me.PrintGraphicLabel.TabIndex = 122
        Me.PrintGraphicLabel.Text = "Print Graphic"
        '
        'PortNumberTextBox
        '
        Me.PortNumberTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumberTextBox.Location = New System.Drawing.Point(519, 379)
        Me.PortNumberTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PortNumberTextBox.Name = "PortNumberTextBox"
        Me.PortNumberTextBox.Size = New System.Drawing.Size(132, 22)
        Me.PortNumberTextBox.TabIndex = 121
        '
        'PortNumberLabel
        '
        Me.PortNumberLabel.AutoSize = True
        Me.PortNumberLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortNumberLabel.Location = New System.Drawing.Point(515, 359)
        Me.PortNumberLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PortNumberLabel.Name = "PortNumberLabel"
        Me.PortNumberLabel.Size = New System.Drawing.Size(88, 17)
        Me.PortNumberLabel.TabIndex = 120
        Me.PortNumberLabel.Text = "Port Number"
        '
        'InOutPortTextBox
        '
        Me.InOutPortTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InOutPortTextBox.Location = New System.Drawing.Point(41, 475)
        Me.InOutPortTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.InOutPortTextBox.Name = "InOutPortTextBox"
        Me.InOutPortTextBox.Size = New System.Drawing.Size(81, 22)
        Me.InOutPortTextBox.TabIndex = 119
        '
        'InOutPortLabel
        '
        Me.InOutPortLabel.AutoSize = True
        Me.InOutPortLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InOutPortLabel.Location = New System.Drawing.Point(37, 455)
        Me.InOutPortLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.InOutPortLabel.Name = "InOutPortLabel"
        Me.InOutPortLabel.Size = New System.Drawing.Size(76, 17)
        Me.InOutPortLabel.TabIndex = 118
        Me.InOutPortLabel.Text = "In/Out Port"
        '
        'OrientationTextBox
        '
        Me.OrientationTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OrientationTextBox.Location = New System.Drawing.Point(519, 475)
        Me.OrientationTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.OrientationTextBox.Name = "OrientationTextBox"
        Me.OrientationTextBox.Size = New System.Drawing.Size(132, 22)
        Me.OrientationTextBox.TabIndex = 117
        '
        'OrientationLabel
        '
        Me.OrientationLabel.AutoSize = True
        Me.OrientationLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OrientationLabel.Location = New System.Drawing.Point(515, 455)
        Me.OrientationLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.OrientationLabel.Name = "OrientationLabel"
        Me.OrientationLabel.Size = New System.Drawing.Size(78, 17)
        Me.OrientationLabel.TabIndex = 116
        Me.OrientationLabel.Text = "Orientation"
        '
        'FootprintTextBox
        '
        Me.FootprintTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FootprintTextBox.Location = New System.Drawing.Point(363, 476)
        Me.FootprintTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.FootprintTextBox.Name = "FootprintTextBox"
        Me.FootprintTextBox.Size = New System.Drawing.Size(83, 22)
        Me.FootprintTextBox.TabIndex = 115
        '
        'FootprintLabel
        '
        Me.FootprintLabel.AutoSize = True
        Me.FootprintLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FootprintLabel.Location = New System.Drawing.Point(360, 455)
        Me.FootprintLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.FootprintLabel.Name = "FootprintLabel"
        Me.FootprintLabel.Size = New System.Drawing.Size(64, 17)
        Me.FootprintLabel.TabIndex = 114
        Me.FootprintLabel.Text = "Footprint"
        '
        'PrefixTextBox
        '
        Me.PrefixTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrefixTextBox.Location = New System.Drawing.Point(519, 427)
        Me.PrefixTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PrefixTextBox.Name = "PrefixTextBox"
        Me.PrefixTextBox.Size = New System.Drawing.Size(132, 22)
        Me.PrefixTextBox.TabIndex = 113
        '
        'PrefixLabel
        '
        Me.PrefixLabel.AutoSize = True
        Me.PrefixLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrefixLabel.Location = New System.Drawing.Point(515, 407)
        Me.PrefixLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PrefixLabel.Name = "PrefixLabel"
        Me.PrefixLabel.Size = New System.Drawing.Size(43, 17)
        Me.PrefixLabel.TabIndex = 112
        Me.PrefixLabel.Text = "Prefix"
        '
        'RCLTextBox
        '
        Me.RCLTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RCLTextBox.Location = New System.Drawing.Point(224, 475)
        Me.RCLTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.RCLTextBox.Name = "RCLTextBox"
        Me.RCLTextBox.Size = New System.Drawing.Size(80, 22)
        Me.RCLTextBox.TabIndex = 111
        '
        'RCLLabel
        '
        Me.RCLLabel.AutoSize = True
        Me.RCLLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RCLLabel.Location = New System.Drawing.Point(220, 455)
        Me.RCLLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.RCLLabel.Name = "RCLLabel"
        Me.RCLLabel.Size = New System.Drawing.Size(35, 17)
        Me.RCLLabel.TabIndex = 110
        Me.RCLLabel.Text = "RCL"
        '
        'ValueTextBox
        '
        Me.ValueTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueTextBox.Location = New System.Drawing.Point(223, 427)
        Me.ValueTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ValueTextBox.Name = "ValueTextBox"
        Me.ValueTextBox.Size = New System.Drawing.Size(81, 22)
        Me.ValueTextBox.TabIndex = 109
        '
        'ValueLabel
        '
        Me.ValueLabel.AutoSize = True
        Me.ValueLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel.Location = New System.Drawing.Point(220, 407)
        Me.ValueLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ValueLabel.Name = "ValueLabel"
        Me.ValueLabel.Size = New System.Drawing.Size(44, 17)
        Me.ValueLabel.TabIndex = 108
        Me.ValueLabel.Text = "Value"
        '
        'ZooTextBox
        '
        Me.ZooTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZooTextBox.Location = New System.Drawing.Point(224, 379)
        Me.ZooTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ZooTextBox.Name = "ZooTextBox"
        Me.ZooTextBox.Size = New System.Drawing.Size(80, 22)
        Me.ZooTextBox.TabIndex = 107
        '
        'ZooLabel
        '
        Me.ZooLabel.AutoSize = True
        Me.ZooLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZooLabel.Location = New System.Drawing.Point(219, 359)
        Me.ZooLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ZooLabel.Name = "ZooLabel"
        Me.ZooLabel.Size = New System.Drawing.Size(33, 17)
        Me.ZooLabel.TabIndex = 106
        Me.ZooLabel.Text = "Zoo"
        '
        'ZoeTextBox
        '
        Me.ZoeTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoeTextBox.Location = New System.Drawing.Point(224, 331)
        Me.ZoeTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ZoeTextBox.Name = "ZoeTextBox"
        Me.ZoeTextBox.Size = New System.Drawing.Size(80, 22)
        Me.ZoeTextBox.TabIndex = 105
        '
        'ZoeLabel
        '
        Me.ZoeLabel.AutoSize = True
        Me.ZoeLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoeLabel.Location = New System.Drawing.Point(220, 311)
        Me.ZoeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ZoeLabel.Name = "ZoeLabel"
        Me.ZoeLabel.Size = New System.Drawing.Size(33, 17)
        Me.ZoeLabel.TabIndex = 104
        Me.ZoeLabel.Text = "Zoe"
        '
        'CouplingTextBox
        '
        Me.CouplingTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CouplingTextBox.Location = New System.Drawing.Point(224, 283)
        Me.CouplingTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.CouplingTextBox.Name = "CouplingTextBox"
        Me.CouplingTextBox.Size = New System.Drawing.Size(80, 22)
        Me.CouplingTextBox.TabIndex = 103
        '
        'CouplingLabel
        '
        Me.CouplingLabel.AutoSize = True
        Me.CouplingLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CouplingLabel.Location = New System.Drawing.Point(220, 263)
        Me.CouplingLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CouplingLabel.Name = "CouplingLabel"
        Me.CouplingLabel.Size = New System.Drawing.Size(63, 17)
        Me.CouplingLabel.TabIndex = 102
        Me.CouplingLabel.Text = "Coupling"
        '
        'SeparationTextBox
        '
        Me.SeparationTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SeparationTextBox.Location = New System.Drawing.Point(224, 235)
        Me.SeparationTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.SeparationTextBox.Name = "SeparationTextBox"
        Me.SeparationTextBox.Size = New System.Drawing.Size(80, 22)
        Me.SeparationTextBox.TabIndex = 101
        '
        'SeparationLabel
        '
        Me.SeparationLabel.AutoSize = True
        Me.SeparationLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SeparationLabel.Location = New System.Drawing.Point(220, 215)
        Me.SeparationLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.SeparationLabel.Name = "SeparationLabel"
        Me.SeparationLabel.Size = New System.Drawing.Size(77, 17)
        Me.SeparationLabel.TabIndex = 100
        Me.SeparationLabel.Text = "Separation"
        '
        'ThetaTextBox
        '
        Me.ThetaTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThetaTextBox.Location = New System.Drawing.Point(224, 187)
        Me.ThetaTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.ThetaTextBox.Name = "ThetaTextBox"
        Me.ThetaTextBox.Size = New System.Drawing.Size(80, 22)
        Me.ThetaTextBox.TabIndex = 99
        '
        'ThetaLabel
        '
        Me.ThetaLabel.AutoSize = True
        Me.ThetaLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThetaLabel.Location = New System.Drawing.Point(220, 167)
        Me.ThetaLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ThetaLabel.Name = "ThetaLabel"
        Me.ThetaLabel.Size = New System.Drawing.Size(45, 17)
        Me.ThetaLabel.TabIndex = 98
        Me.ThetaLabel.Text = "Theta"
        '
        'LengthTextBox
        '
        Me.LengthTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LengthTextBox.Location = New System.Drawing.Point(223, 139)
        Me.LengthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.LengthTextBox.Name = "LengthTextBox"
        Me.LengthTextBox.Size = New System.Drawing.Size(81, 22)
        Me.LengthTextBox.TabIndex = 97
        '
        'LengthLabel
        '
        Me.LengthLabel.AutoSize = True
        Me.LengthLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LengthLabel.Location = New System.Drawing.Point(219, 119)
        Me.LengthLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LengthLabel.Name = "LengthLabel"
        Me.LengthLabel.Size = New System.Drawing.Size(52, 17)
        Me.LengthLabel.TabIndex = 96
        Me.LengthLabel.Text = "Length"
        '
        'WidthTextBox
        '
        Me.WidthTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WidthTextBox.Location = New System.Drawing.Point(223, 91)
        Me.WidthTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.WidthTextBox.Name = "WidthTextBox"
        Me.WidthTextBox.Size = New System.Drawing.Size(81, 22)
        Me.WidthTextBox.TabIndex = 95
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WidthLabel.Location = New System.Drawing.Point(219, 71)
        Me.WidthLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(44, 17)
        Me.WidthLabel.TabIndex = 94
        Me.WidthLabel.Text = "Width"
        '
        'Node4TextBox
        '
        Me.Node4TextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Node4TextBox.Location = New System.Drawing.Point(41, 427)
        Me.Node4TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Node4TextBox.Name = "Node4TextBox"
        Me.Node4TextBox.Size = New System.Drawing.Size(83, 22)
        Me.Node4TextBox.TabIndex = 93
        '
        'Node4Label
        '
        Me.Node4Label.AutoSize = True
        Me.Node4Label.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Node4Label.Location = New System.Drawing.Point(37, 407)
        Me.Node4Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Node4Label.Name = "Node4Label"
        Me.Node4Label.Size = New System.Drawing.Size(54, 17)
        Me.Node4Label.TabIndex = 92
        Me.Node4Label.Text = "Node 4"
        '
        'Node3TextBox
        '
        Me.Node3TextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Node3TextBox.Location = New System.Drawing.Point(41, 379)
        Me.Node3TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Node3TextBox.Name = "Node3TextBox"
        Me.Node3TextBox.Size = New System.Drawing.Size(83, 22)
        Me.Node3TextBox.TabIndex = 91
        '
        'Node3Label
        '
        Me.Node3Label.AutoSize = True
        Me.Node3Label.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Node3Label.Location = New System.Drawing.Point(37, 359)
        Me.Node3Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Node3Label.Name = "Node3Label"
        Me.Node3Label.Size = New System.Drawing.Size(54, 17)
        Me.Node3Label.TabIndex = 90
        Me.Node3Label.Text = "Node 3"
        '
        'Node2TextBox
        '
        Me.Node2TextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Node2TextBox.Location = New System.Drawing.Point(41, 331)
        Me.Node2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Node2TextBox.Name = "Node2TextBox"
        Me.Node2TextBox.Size = New System.Drawing.Size(83, 22)
        Me.Node2TextBox.TabIndex = 89
        '
        'Node2Label
        '
        Me.Node2Label.AutoSize = True
        Me.Node2Label.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Node2Label.Location = New System.Drawing.Point(37, 311)
        Me.Node2Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Node2Label.Name = "Node2Label"
        Me.Node2Label.Size = New System.Drawing.Size(54, 17)
        Me.Node2Label.TabIndex = 88
        Me.Node2Label.Text = "Node 2"
        '
        'Node1TextBox
        '
        Me.Node1TextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Node1TextBox.Location = New System.Drawing.Point(41, 283)
        Me.Node1TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Node1TextBox.Name = "Node1TextBox"
        Me.Node1TextBox.Size = New System.Drawing.Size(81, 22)
        Me.Node1TextBox.TabIndex = 87
        '
        'Node1Label
        '
        Me.Node1Label.AutoSize = True
        Me.Node1Label.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Node1Label.Location = New System.Drawing.Point(37, 263)
        Me.Node1Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Node1Label.Name = "Node1Label"
        Me.Node1Label.Size = New System.Drawing.Size(54, 17)
        Me.Node1Label.TabIndex = 86
        Me.Node1Label.Text = "Node 1"
        '
        'NumberOfPortsTextBox
        '
        Me.NumberOfPortsTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfPortsTextBox.Location = New System.Drawing.Point(41, 235)
        Me.NumberOfPortsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.NumberOfPortsTextBox.Name = "NumberOfPortsTextBox"
        Me.NumberOfPortsTextBox.Size = New System.Drawing.Size(83, 22)
        Me.NumberOfPortsTextBox.TabIndex = 85
        '
        'NumberOfPortsLabel
        '
        Me.NumberOfPortsLabel.AutoSize = True
        Me.NumberOfPortsLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberOfPortsLabel.Location = New System.Drawing.Point(37, 215)
        Me.NumberOfPortsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NumberOfPortsLabel.Name = "NumberOfPortsLabel"
        Me.NumberOfPortsLabel.Size = New System.Drawing.Size(114, 17)
        Me.NumberOfPortsLabel.TabIndex = 84
        Me.NumberOfPortsLabel.Text = "Number Of Ports"
        '
        'partTypeNumberTextBox
        '
        Me.partTypeNumberTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partTypeNumberTextBox.Location = New System.Drawing.Point(41, 187)
        Me.partTypeNumberTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.partTypeNumberTextBox.Name = "partTypeNumberTextBox"
        Me.partTypeNumberTextBox.Size = New System.Drawing.Size(83, 22)
        Me.partTypeNumberTextBox.TabIndex = 83
        '
        'partTypeNumberLabel
        '
        Me.partTypeNumberLabel.AutoSize = True
        Me.partTypeNumberLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partTypeNumberLabel.Location = New System.Drawing.Point(37, 167)
        Me.partTypeNumberLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.partTypeNumberLabel.Name = "partTypeNumberLabel"
        Me.partTypeNumberLabel.Size = New System.Drawing.Size(123, 17)
        Me.partTypeNumberLabel.TabIndex = 82
        Me.partTypeNumberLabel.Text = "Part Type Number"
        '
        'partTypeTextBox
        '
        Me.partTypeTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partTypeTextBox.Location = New System.Drawing.Point(41, 139)
        Me.partTypeTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.partTypeTextBox.Name = "partTypeTextBox"
        Me.partTypeTextBox.Size = New System.Drawing.Size(83, 22)
        Me.partTypeTextBox.TabIndex = 81
        '
        'partTypeLabel
        '
        Me.partTypeLabel.AutoSize = True
        Me.partTypeLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partTypeLabel.Location = New System.Drawing.Point(37, 119)
        Me.partTypeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.partTypeLabel.Name = "partTypeLabel"
        Me.partTypeLabel.Size = New System.Drawing.Size(69, 17)
        Me.partTypeLabel.TabIndex = 80
        Me.partTypeLabel.Text = "Part Type"
        '
        'partNumberTextBox
        '
        Me.partNumberTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partNumberTextBox.Location = New System.Drawing.Point(41, 91)
        Me.partNumberTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.partNumberTextBox.Name = "partNumberTextBox"
        Me.partNumberTextBox.Size = New System.Drawing.Size(81, 22)
        Me.partNumberTextBox.TabIndex = 79
        '
        'partNumberLabel
        '
        Me.partNumberLabel.AutoSize = True
        Me.partNumberLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.partNumberLabel.Location = New System.Drawing.Point(37, 71)
        Me.partNumberLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.partNumberLabel.Name = "partNumberLabel"
        Me.partNumberLabel.Size = New System.Drawing.Size(87, 17)
        Me.partNumberLabel.TabIndex = 78
        Me.partNumberLabel.Text = "Part Number"
        '
        'YPosTextBox
        '
        Me.YPosTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YPosTextBox.Location = New System.Drawing.Point(223, 43)
        Me.YPosTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.YPosTextBox.Name = "YPosTextBox"
        Me.YPosTextBox.Size = New System.Drawing.Size(81, 22)
        Me.YPosTextBox.TabIndex = 77
        '
        'YPosLabel
        '
        Me.YPosLabel.AutoSize = True
        Me.YPosLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YPosLabel.Location = New System.Drawing.Point(219, 23)
        Me.YPosLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.YPosLabel.Name = "YPosLabel"
        Me.YPosLabel.Size = New System.Drawing.Size(71, 17)
        Me.YPosLabel.TabIndex = 76
        Me.YPosLabel.Text = "Y Pos (m)"
        '
        'XPosTextBox
        '
        Me.XPosTextBox.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XPosTextBox.Location = New System.Drawing.Point(41, 43)
        Me.XPosTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.XPosTextBox.Name = "XPosTextBox"
        Me.XPosTextBox.Size = New System.Drawing.Size(81, 22)
        Me.XPosTextBox.TabIndex = 75
        '
        'XPosLabel
        '
        Me.XPosLabel.AutoSize = True
        Me.XPosLabel.Font = New System.Drawing.Font("Verdana", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XPosLabel.Location = New System.Drawing.Point(37, 23)
        Me.XPosLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.XPosLabel.Name = "XPosLabel"
        Me.XPosLabel.Size = New System.Drawing.Size(71, 17)
        Me.XPosLabel.TabIndex = 74
        Me.XPosLabel.Text = "X Pos (m)"
        '
        'PropertiesData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(723, 628)
        Me.Controls.Add(Me.Panel1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "PropertiesData"
        Me.Text = "Properties Data"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DesignFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DesignFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents RoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RoLabel As System.Windows.Forms.Label
    Friend WithEvents RiTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RiLabel As System.Windows.Forms.Label
    Friend WithEvents FileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileNameLabel As System.Windows.Forms.Label
    Friend WithEvents ErEffOddTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErEffOddLabel As System.Windows.Forms.Label
    Friend WithEvents ErEffEvenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErEffEvenLabel As System.Windows.Forms.Label
    Friend WithEvents ErEffTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErEffLabel As System.Windows.Forms.Label
    Friend WithEvents RotationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RotationLabel As System.Windows.Forms.Label
    Friend WithEvents discontinuityModelFlagTextBox As System.Windows.Forms.TextBox
    Friend WithEvents discontinuityModelFlagLabel As System.Windows.Forms.Label
    Friend WithEvents JunctionConnectionsLabel As System.Windows.Forms.Label
    Friend WithEvents JunctionConnectionsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ArrayListPositionLabel As System.Windows.Forms.Label
    Friend WithEvents ArrayListPositionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CancelButton1 As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents PrintGraphicTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrintGraphicLabel As System.Windows.Forms.Label
    Friend WithEvents PortNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PortNumberLabel As System.Windows.Forms.Label
    Friend WithEvents InOutPortTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InOutPortLabel As System.Windows.Forms.Label
    Friend WithEvents OrientationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OrientationLabel As System.Windows.Forms.Label
    Friend WithEvents FootprintTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FootprintLabel As System.Windows.Forms.Label
    Friend WithEvents PrefixTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PrefixLabel As System.Windows.Forms.Label
    Friend WithEvents RCLTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RCLLabel As System.Windows.Forms.Label
    Friend WithEvents ValueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents ZooTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ZooLabel As System.Windows.Forms.Label
    Friend WithEvents ZoeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ZoeLabel As System.Windows.Forms.Label
    Friend WithEvents CouplingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CouplingLabel As System.Windows.Forms.Label
    Friend WithEvents SeparationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SeparationLabel As System.Windows.Forms.Label
    Friend WithEvents ThetaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ThetaLabel As System.Windows.Forms.Label
    Friend WithEvents LengthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LengthLabel As System.Windows.Forms.Label
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents Node4TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Node4Label As System.Windows.Forms.Label
    Friend WithEvents Node3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Node3Label As System.Windows.Forms.Label
    Friend WithEvents Node2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Node2Label As System.Windows.Forms.Label
    Friend WithEvents Node1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Node1Label As System.Windows.Forms.Label
    Friend WithEvents NumberOfPortsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumberOfPortsLabel As System.Windows.Forms.Label
    Friend WithEvents partTypeNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents partTypeNumberLabel As System.Windows.Forms.Label
    Friend WithEvents partTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents partTypeLabel As System.Windows.Forms.Label
    Friend WithEvents partNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents partNumberLabel As System.Windows.Forms.Label
    Friend WithEvents YPosTextBox As System.Windows.Forms.TextBox
    Friend WithEvents YPosLabel As System.Windows.Forms.Label
    Friend WithEvents XPosTextBox As System.Windows.Forms.TextBox
    Friend WithEvents XPosLabel As System.Windows.Forms.Label
    Friend WithEvents Point4Label As System.Windows.Forms.Label
    Friend WithEvents Point4TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Point3Label As System.Windows.Forms.Label
    Friend WithEvents Point3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Point2Label As System.Windows.Forms.Label
    Friend WithEvents Point2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Point1Label As System.Windows.Forms.Label
    Friend WithEvents Point1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents DiagonalOrTaperLabel As System.Windows.Forms.Label
    Friend WithEvents DiagonalOrTaperTextBox As System.Windows.Forms.TextBox
    Friend WithEvents JunctionHeightLabel As System.Windows.Forms.Label
    Friend WithEvents JunctionHeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BottomCopperPourCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TopCopperPourCheckBox As System.Windows.Forms.CheckBox
End Class
End Namespace

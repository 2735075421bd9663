Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FDTDForm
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
        Me.UpdateButton = New System.Windows.Forms.Button()
        Me.FDTDCloseButton = New System.Windows.Forms.Button()
        Me.dxTextBox = New System.Windows.Forms.TextBox()
        Me.dxLabel = New System.Windows.Forms.Label()
        Me.dyTextBox = New System.Windows.Forms.TextBox()
        Me.dyLabel = New System.Windows.Forms.Label()
        Me.dzTextBox = New System.Windows.Forms.TextBox()
        Me.dzLabel = New System.Windows.Forms.Label()
        Me.xPointsTextBox = New System.Windows.Forms.TextBox()
        Me.xPointsLabel = New System.Windows.Forms.Label()
        Me.yPointsTextBox = New System.Windows.Forms.TextBox()
        Me.yPointsLabel = New System.Windows.Forms.Label()
        Me.zPointsTextBox = New System.Windows.Forms.TextBox()
        Me.zPointsLabel = New System.Windows.Forms.Label()
        Me.StepsTextBox = New System.Windows.Forms.TextBox()
        Me.NoOfStepsLabel = New System.Windows.Forms.Label()
        Me.PMLPointsTextBox = New System.Windows.Forms.TextBox()
        Me.PMLPointsLabel = New System.Windows.Forms.Label()
        Me.BorderXTextBox = New System.Windows.Forms.TextBox()
        Me.BoarderXLabel = New System.Windows.Forms.Label()
        Me.NumberofAnglesTextBox = New System.Windows.Forms.TextBox()
        Me.NumberofanglesLabel = New System.Windows.Forms.Label()
        Me.DisplayStepsTextBox = New System.Windows.Forms.TextBox()
        Me.DisplayStepsLabel = New System.Windows.Forms.Label()
        Me.CouurantFactorLabel = New System.Windows.Forms.Label()
        Me.CourantFactorTextbox = New System.Windows.Forms.TextBox()
        Me.MarginXTextBox = New System.Windows.Forms.TextBox()
        Me.MarginXLabel = New System.Windows.Forms.Label()
        Me.CenterXTextBox = New System.Windows.Forms.TextBox()
        Me.CenterYTextBox = New System.Windows.Forms.TextBox()
        Me.CenterZTextBox = New System.Windows.Forms.TextBox()
        Me.CenterXLabel = New System.Windows.Forms.Label()
        Me.CenterYLabel = New System.Windows.Forms.Label()
        Me.CenterZLabel = New System.Windows.Forms.Label()
        Me.BorderYLabel = New System.Windows.Forms.Label()
        Me.BorderYTextBox = New System.Windows.Forms.TextBox()
        Me.BorderZLabel = New System.Windows.Forms.Label()
        Me.BorderZTextBox = New System.Windows.Forms.TextBox()
        Me.MargingYLabel = New System.Windows.Forms.Label()
        Me.MarginYTextBox = New System.Windows.Forms.TextBox()
        Me.MarginZLabel = New System.Windows.Forms.Label()
        Me.MarginZTextBox = New System.Windows.Forms.TextBox()
        Me.PortLengthTextBox = New System.Windows.Forms.TextBox()
        Me.PortLengthLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'UpdateButton
        '
        Me.UpdateButton.Font = New System.Drawing.Font("Georgia", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateButton.Location = New System.Drawing.Point(13, 548)
        Me.UpdateButton.Margin = New System.Windows.Forms.Padding(4)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Size = New System.Drawing.Size(100, 28)
        Me.UpdateButton.TabIndex = 0
        Me.UpdateButton.Text = "Update"
        Me.UpdateButton.UseVisualStyleBackColor = True
        '
        'FDTDCloseButton
        '
        Me.FDTDCloseButton.Font = New System.Drawing.Font("Georgia", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FDTDCloseButton.Location = New System.Drawing.Point(261, 548)
        Me.FDTDCloseButton.Margin = New System.Windows.Forms.Padding(4)
        Me.FDTDCloseButton.Name = "FDTDCloseButton"
        Me.FDTDCloseButton.Size = New System.Drawing.Size(100, 28)
        Me.FDTDCloseButton.TabIndex = 1
        Me.FDTDCloseButton.Text = "Close"
        Me.FDTDCloseButton.UseVisualStyleBackColor = True
        '
        'dxTextBox
        '
        Me.dxTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dxTextBox.Location = New System.Drawing.Point(16, 37)
        Me.dxTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.dxTextBox.Name = "dxTextBox"
        Me.dxTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dxTextBox.Size = New System.Drawing.Size(96, 22)
        Me.dxTextBox.TabIndex = 2
        Me.dxTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dxLabel
        '
        Me.dxLabel.AutoSize = True
        Me.dxLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dxLabel.Location = New System.Drawing.Point(36, 65)
        Me.dxLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.dxLabel.Name = "dxLabel"
        Me.dxLabel.Size = New System.Drawing.Size(48, 17)
        Me.dxLabel.TabIndex = 3
        Me.dxLabel.Text = "dx (mm)"
        '
        'dyTextBox
        '
        Me.dyTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dyTextBox.Location = New System.Drawing.Point(144, 37)
        Me.dyTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.dyTextBox.Name = "dyTextBox"
        Me.dyTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dyTextBox.Size = New System.Drawing.Size(96, 22)
        Me.dyTextBox.TabIndex = 4
        Me.dyTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dyLabel
        '
        Me.dyLabel.AutoSize = True
        Me.dyLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dyLabel.Location = New System.Drawing.Point(168, 65)
        Me.dyLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.dyLabel.Name = "dyLabel"
        Me.dyLabel.Size = New System.Drawing.Size(49, 17)
        Me.dyLabel.TabIndex = 5
        Me.dyLabel.Text = "dy (mm)"
        '
        'dzTextBox
        '
        Me.dzTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dzTextBox.Location = New System.Drawing.Point(265, 37)
        Me.dzTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.dzTextBox.Name = "dzTextBox"
        Me.dzTextBox.Size = New System.Drawing.Size(96, 22)
        Me.dzTextBox.TabIndex = 6
        Me.dzTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dzLabel
        '
        Me.dzLabel.AutoSize = True
        Me.dzLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dzLabel.Location = New System.Drawing.Point(287, 65)
        Me.dzLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.dzLabel.Name = "dzLabel"
        Me.dzLabel.Size = New System.Drawing.Size(49, 17)
        Me.dzLabel.TabIndex = 7
        Me.dzLabel.Text = "dz (mm)"
        '
        'xPointsTextBox
        '
        Me.xPointsTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xPointsTextBox.Location = New System.Drawing.Point(16, 106)
        Me.xPointsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.xPointsTextBox.Name = "xPointsTextBox"
        Me.xPointsTextBox.Size = New System.Drawing.Size(96, 22)
        Me.xPointsTextBox.TabIndex = 8
        Me.xPointsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'xPointsLabel
        '
        Me.xPointsLabel.AutoSize = True
        Me.xPointsLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.xPointsLabel.Location = New System.Drawing.Point(12, 134)
        Me.xPointsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.xPointsLabel.Name = "xPointsLabel"
        Me.xPointsLabel.Size = New System.Drawing.Size(94, 17)
        Me.xPointsLabel.TabIndex = 9
        Me.xPointsLabel.Text = "X Points (cells)"
        '
        'yPointsTextBox
        '
        Me.yPointsTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.yPointsTextBox.Location = New System.Drawing.Point(144, 106)
        Me.yPointsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.yPointsTextBox.Name = "yPointsTextBox"
        Me.yPointsTextBox.Size = New System.Drawing.Size(96, 22)
        Me.yPointsTextBox.TabIndex = 10
        Me.yPointsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'yPointsLabel
        '
        Me.yPointsLabel.AutoSize = True
        Me.yPointsLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.yPointsLabel.Location = New System.Drawing.Point(140, 134)
        Me.yPointsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.yPointsLabel.Name = "yPointsLabel"
        Me.yPointsLabel.Size = New System.Drawing.Size(95, 17)
        Me.yPointsLabel.TabIndex = 11
        Me.yPointsLabel.Text = "Y Points (cells)"
        '
        'zPointsTextBox
        '
        Me.zPointsTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.zPointsTextBox.Location = New System.Drawing.Point(265, 106)
        Me.zPointsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.zPointsTextBox.Name = "zPointsTextBox"
        Me.zPointsTextBox.Size = New System.Drawing.Size(96, 22)
        Me.zPointsTextBox.TabIndex = 12
        Me.zPointsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'zPointsLabel
        '
        Me.zPointsLabel.AutoSize = True
        Me.zPointsLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.zPointsLabel.Location = New System.Drawing.Point(263, 134)
        Me.zPointsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.zPointsLabel.Name = "zPointsLabel"
        Me.zPointsLabel.Size = New System.Drawing.Size(95, 17)
        Me.zPointsLabel.TabIndex = 13
        Me.zPointsLabel.Text = "Z Points (cells)"
        '
        'StepsTextBox
        '
        Me.StepsTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepsTextBox.Location = New System.Drawing.Point(15, 469)
        Me.StepsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.StepsTextBox.Name = "StepsTextBox"
        Me.StepsTextBox.Size = New System.Drawing.Size(96, 22)
        Me.StepsTextBox.TabIndex = 14
        Me.StepsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NoOfStepsLabel
        '
        Me.NoOfStepsLabel.AutoSize = True
        Me.NoOfStepsLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NoOfStepsLabel.Location = New System.Drawing.Point(26, 495)
        Me.NoOfStepsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.NoOfStepsLabel.Name = "NoOfStepsLabel"
        Me.NoOfStepsLabel.Size = New System.Drawing.Size(80, 17)
        Me.NoOfStepsLabel.TabIndex = 15
        Me.NoOfStepsLabel.Text = "No. of Steps"
        '
        'PMLPointsTextBox
        '
        Me.PMLPointsTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PMLPointsTextBox.Location = New System.Drawing.Point(143, 469)
        Me.PMLPointsTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.PMLPointsTextBox.Name = "PMLPointsTextBox"
        Me.PMLPointsTextBox.Size = New System.Drawing.Size(96, 22)
        Me.PMLPointsTextBox.TabIndex = 16
        Me.PMLPointsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PMLPointsLabel
        '
        Me.PMLPointsLabel.AutoSize = True
        Me.PMLPointsLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PMLPointsLabel.Location = New System.Drawing.Point(128, 495)
        Me.PMLPointsLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.PMLPointsLabel.Name = "PMLPointsLabel"
        Me.PMLPointsLabel.Size = New System.Drawing.Size(126, 17)
        Me.PMLPointsLabel.TabIndex = 17
        Me.PMLPointsLabel.Text = "PML No. of Points"
        '
        'BorderXTextBox
        '
        Me.BorderXTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BorderXTextBox.Location = New System.Drawing.Point(16, 253)
        Me.BorderXTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.BorderXTextBox.Name = "BorderXTextBox"
        Me.BorderXTextBox.Size = New System.Drawing.Size(96, 22)
        Me.BorderXTextBox.TabIndex = 18
        Me.BorderXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BoarderXLabel
        '
        Me.BoarderXLabel.AutoSize = True
        Me.BoarderXLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BoarderXLabel.Location = New System.Drawing.Point(17, 279)
        Me.BoarderXLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BoarderXLabel.Name = "BoarderXLabel"
        Me.BoarderXLabel.Size = New System.Drawing.Size(93, 17)
        Me.BoarderXLabel.TabIndex = 19
        Me.BoarderXLabel.Text = "Border X (cells)"
        '
        'NumberofAnglesTextBox
        '
        Me.NumberofAnglesTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberofAnglesTextBox.Location = New System.Drawing.Point(16, 393)
        Me.NumberofAnglesTextBox.Name = "NumberofAnglesTextBox"
        Me.NumberofAnglesTextBox.Size = New System.Drawing.Size(96, 22)
        Me.NumberofAnglesTextBox.TabIndex = 20
        Me.NumberofAnglesTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NumberofanglesLabel
        '
        Me.NumberofanglesLabel.AutoSize = True
        Me.NumberofanglesLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumberofanglesLabel.Location = New System.Drawing.Point(4, 418)
        Me.NumberofanglesLabel.Name = "NumberofanglesLabel"
        Me.NumberofanglesLabel.Size = New System.Drawing.Size(120, 17)
        Me.NumberofanglesLabel.TabIndex = 21
        Me.NumberofanglesLabel.Text = "Number of Angles"
        '
        'DisplayStepsTextBox
        '
        Me.DisplayStepsTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DisplayStepsTextBox.Location = New System.Drawing.Point(143, 393)
        Me.DisplayStepsTextBox.Name = "DisplayStepsTextBox"
        Me.DisplayStepsTextBox.Size = New System.Drawing.Size(96, 22)
        Me.DisplayStepsTextBox.TabIndex = 22
        Me.DisplayStepsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DisplayStepsLabel
        '
        Me.DisplayStepsLabel.AutoSize = True
        Me.DisplayStepsLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DisplayStepsLabel.Location = New System.Drawing.Point(146, 418)
        Me.DisplayStepsLabel.Name = "DisplayStepsLabel"
        Me.DisplayStepsLabel.Size = New System.Drawing.Size(94, 17)
        Me.DisplayStepsLabel.TabIndex = 23
        Me.DisplayStepsLabel.Text = "Display Steps"
        '
        'CouurantFactorLabel
        '
        Me.CouurantFactorLabel.AutoSize = True
        Me.CouurantFactorLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CouurantFactorLabel.Location = New System.Drawing.Point(263, 418)
        Me.CouurantFactorLabel.Name = "CouurantFactorLabel"
        Me.CouurantFactorLabel.Size = New System.Drawing.Size(102, 17)
        Me.CouurantFactorLabel.TabIndex = 24
        Me.CouurantFactorLabel.Text = "Courant Factor"
        '
        'CourantFactorTextbox
        '
        Me.CourantFactorTextbox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CourantFactorTextbox.Location = New System.Drawing.Point(265, 393)
        Me.CourantFactorTextbox.Name = "CourantFactorTextbox"
        Me.CourantFactorTextbox.Size = New System.Drawing.Size(96, 22)
        Me.CourantFactorTextbox.TabIndex = 25
        Me.CourantFactorTextbox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MarginXTextBox
        '
        Me.MarginXTextBox.Location = New System.Drawing.Point(16, 325)
        Me.MarginXTextBox.Name = "MarginXTextBox"
        Me.MarginXTextBox.Size = New System.Drawing.Size(96, 22)
        Me.MarginXTextBox.TabIndex = 26
        Me.MarginXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MarginXLabel
        '
        Me.MarginXLabel.AutoSize = True
        Me.MarginXLabel.Location = New System.Drawing.Point(17, 350)
        Me.MarginXLabel.Name = "MarginXLabel"
        Me.MarginXLabel.Size = New System.Drawing.Size(93, 17)
        Me.MarginXLabel.TabIndex = 27
        Me.MarginXLabel.Text = "Margin X (cells)"
        '
        'CenterXTextBox
        '
        Me.CenterXTextBox.Location = New System.Drawing.Point(15, 178)
        Me.CenterXTextBox.Name = "CenterXTextBox"
        Me.CenterXTextBox.Size = New System.Drawing.Size(96, 22)
        Me.CenterXTextBox.TabIndex = 28
        Me.CenterXTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CenterYTextBox
        '
        Me.CenterYTextBox.Location = New System.Drawing.Point(144, 178)
        Me.CenterYTextBox.Name = "CenterYTextBox"
        Me.CenterYTextBox.Size = New System.Drawing.Size(96, 22)
        Me.CenterYTextBox.TabIndex = 29
        Me.CenterYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CenterZTextBox
        '
        Me.CenterZTextBox.Location = New System.Drawing.Point(267, 178)
        Me.CenterZTextBox.Name = "CenterZTextBox"
        Me.CenterZTextBox.Size = New System.Drawing.Size(96, 22)
        Me.CenterZTextBox.TabIndex = 30
        Me.CenterZTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CenterXLabel
        '
        Me.CenterXLabel.AutoSize = True
        Me.CenterXLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenterXLabel.Location = New System.Drawing.Point(17, 203)
        Me.CenterXLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CenterXLabel.Name = "CenterXLabel"
        Me.CenterXLabel.Size = New System.Drawing.Size(86, 17)
        Me.CenterXLabel.TabIndex = 31
        Me.CenterXLabel.Text = "Center X (m)"
        '
        'CenterYLabel
        '
        Me.CenterYLabel.AutoSize = True
        Me.CenterYLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenterYLabel.Location = New System.Drawing.Point(153, 203)
        Me.CenterYLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CenterYLabel.Name = "CenterYLabel"
        Me.CenterYLabel.Size = New System.Drawing.Size(87, 17)
        Me.CenterYLabel.TabIndex = 32
        Me.CenterYLabel.Text = "Center Y (m)"
        '
        'CenterZLabel
        '
        Me.CenterZLabel.AutoSize = True
        Me.CenterZLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenterZLabel.Location = New System.Drawing.Point(276, 203)
        Me.CenterZLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CenterZLabel.Name = "CenterZLabel"
        Me.CenterZLabel.Size = New System.Drawing.Size(87, 17)
        Me.CenterZLabel.TabIndex = 33
        Me.CenterZLabel.Text = "Center Z (m)"
        '
        'BorderYLabel
        '
        Me.BorderYLabel.AutoSize = True
        Me.BorderYLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BorderYLabel.Location = New System.Drawing.Point(143, 279)
        Me.BorderYLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BorderYLabel.Name = "BorderYLabel"
        Me.BorderYLabel.Size = New System.Drawing.Size(94, 17)
        Me.BorderYLabel.TabIndex = 35
        Me.BorderYLabel.Text = "Border Y (cells)"
        '
        'BorderYTextBox
        '
        Me.BorderYTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BorderYTextBox.Location = New System.Drawing.Point(144, 253)
        Me.BorderYTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.BorderYTextBox.Name = "BorderYTextBox"
        Me.BorderYTextBox.Size = New System.Drawing.Size(96, 22)
        Me.BorderYTextBox.TabIndex = 34
        Me.BorderYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BorderZLabel
        '
        Me.BorderZLabel.AutoSize = True
        Me.BorderZLabel.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BorderZLabel.Location = New System.Drawing.Point(267, 279)
        Me.BorderZLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.BorderZLabel.Name = "BorderZLabel"
        Me.BorderZLabel.Size = New System.Drawing.Size(94, 17)
        Me.BorderZLabel.TabIndex = 37
        Me.BorderZLabel.Text = "Border Z (cells)"
        '
        'BorderZTextBox
        '
        Me.BorderZTextBox.Font = New System.Drawing.Font("Georgia", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BorderZTextBox.Location = New System.Drawing.Point(265, 253)
        Me.BorderZTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.BorderZTextBox.Name = "BorderZTextBox"
        Me.BorderZTextBox.Size = New System.Drawing.Size(96, 22)
        Me.BorderZTextBox.TabIndex = 36
        Me.BorderZTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MargingYLabel
        '
        Me.MargingYLabel.AutoSize = True
        Me.MargingYLabel.Location = New System.Drawing.Point(146, 350)
        Me.MargingYLabel.Name = "MargingYLabel"
        Me.MargingYLabel.Size = New System.Drawing.Size(94, 17)
        Me.MargingYLabel.TabIndex = 39
        Me.MargingYLabel.Text = "Margin Y (cells)"
        '
        'MarginYTextBox
        '
        Me.MarginYTextBox.Location = New System.Drawing.Point(144, 325)
        Me.MarginYTextBox.Name = "MarginYTextBox"
        Me.MarginYTextBox.Size = New System.Drawing.Size(96, 22)
        Me.MarginYTextBox.TabIndex = 38
        Me.MarginYTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MarginZLabel
        '
        Me.MarginZLabel.AutoSize = True
        Me.MarginZLabel.Location = New System.Drawing.Point(269, 350)
        Me.MarginZLabel.Name = "MarginZLabel"
        Me.MarginZLabel.Size = New System.Drawing.Size(94, 17)
        Me.MarginZLabel.TabIndex = 41
        Me.MarginZLabel.Text = "Margin Z (cells)"
        '
        'MarginZTextBox
        '
        Me.MarginZTextBox.Location = New System.Drawing.Point(266, 325)
        Me.MarginZTextBox.Name = "MarginZTextBox"
        Me.MarginZTextBox.Size = New System.Drawing.Size(96, 22)
        Me.MarginZTextBox.TabIndex = 40
        Me.MarginZTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PortLengthTextBox
        '
        Me.PortLengthTextBox.Location = New System.Drawing.Point(265, 469)
        Me.PortLengthTextBox.Name = "PortLengthTextBox"
        Me.PortLengthTextBox.Size = New System.Drawing.Size(100, 22)
        Me.PortLengthTextBox.TabIndex = 42
        Me.PortLengthTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PortLengthLabel
        '
        Me.PortLengthLabel.AutoSize = True
        Me.PortLengthLabel.Location = New System.Drawing.Point(258, 495)
        Me.PortLengthLabel.Name = "PortLengthLabel"
        Me.PortLengthLabel.Size = New System.Drawing.Size(114, 17)
        Me.PortLengthLabel.TabIndex = 43
        Me.PortLengthLabel.Text = "Port Length (cells)"
        '
        'FDTDForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(376, 589)
        Me.Controls.Add(Me.PortLengthLabel)
        Me.Controls.Add(Me.PortLengthTextBox)
        Me.Controls.Add(Me.MarginZLabel)
        Me.Controls.Add(Me.MarginZTextBox)
        Me.Controls.Add(Me.MargingYLabel)
        Me.Controls.Add(Me.MarginYTextBox)
        Me.Controls.Add(Me.BorderZLabel)
        Me.Controls.Add(Me.BorderZTextBox)
        Me.Controls.Add(Me.BorderYLabel)
        Me.Controls.Add(Me.BorderYTextBox)
        Me.Controls.Add(Me.CenterZLabel)
        Me.Controls.Add(Me.CenterYLabel)
        Me.Controls.Add(Me.CenterXLabel)
        Me.Controls.Add(Me.CenterZTextBox)
        Me.Controls.Add(Me.CenterYTextBox)
        Me.Controls.Add(Me.CenterXTextBox)
        Me.Controls.Add(Me.MarginXLabel)
        Me.Controls.Add(Me.MarginXTextBox)
        Me.Controls.Add(Me.CourantFactorTextbox)
        Me.Controls.Add(Me.CouurantFactorLabel)
        Me.Controls.Add(Me.DisplayStepsLabel)
        Me.Controls.Add(Me.DisplayStepsTextBox)
        Me.Controls.Add(Me.NumberofanglesLabel)
        Me.Controls.Add(Me.NumberofAnglesTextBox)
        Me.Controls.Add(Me.BoarderXLabel)
        Me.Controls.Add(Me.BorderXTextBox)
        Me.Controls.Add(Me.PMLPointsLabel)
        Me.Controls.Add(Me.PMLPointsTextBox)
        Me.Controls.Add(Me.NoOfStepsLabel)
        Me.Controls.Add(Me.StepsTextBox)
        Me.Controls.Add(Me.zPointsLabel)
        Me.Controls.Add(Me.zPointsTextBox)
        Me.Controls.Add(Me.yPointsLabel)
        Me.Controls.Add(Me.yPointsTextBox)
        Me.Controls.Add(Me.xPointsLabel)
        Me.Controls.Add(Me.xPointsTextBox)
        Me.Controls.Add(Me.dzLabel)
        Me.Controls.Add(Me.dzTextBox)
        Me.Controls.Add(Me.dyLabel)
        Me.Controls.Add(Me.dyTextBox)
        Me.Controls.Add(Me.dxLabel)
        Me.Controls.Add(Me.dxTextBox)
        Me.Controls.Add(Me.FDTDCloseButton)
        Me.Controls.Add(Me.UpdateButton)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FDTDForm"
        Me.Text = "FDTD Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UpdateButton As System.Windows.Forms.Button
    Friend WithEvents FDTDCloseButton As System.Windows.Forms.Button
    Friend WithEvents dxTextBox As System.Windows.Forms.TextBox
    Friend WithEvents dxLabel As System.Windows.Forms.Label
    Friend WithEvents dyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents dyLabel As System.Windows.Forms.Label
    Friend WithEvents dzTextBox As System.Windows.Forms.TextBox
    Friend WithEvents dzLabel As System.Windows.Forms.Label
    Friend WithEvents xPointsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents xPointsLabel As System.Windows.Forms.Label
    Friend WithEvents yPointsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents yPointsLabel As System.Windows.Forms.Label
    Friend WithEvents zPointsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents zPointsLabel As System.Windows.Forms.Label
    Friend WithEvents StepsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NoOfStepsLabel As System.Windows.Forms.Label
    Friend WithEvents PMLPointsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PMLPointsLabel As System.Windows.Forms.Label
    Friend WithEvents BorderXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BoarderXLabel As System.Windows.Forms.Label
    Friend WithEvents NumberofAnglesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumberofanglesLabel As System.Windows.Forms.Label
    Friend WithEvents DisplayStepsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DisplayStepsLabel As System.Windows.Forms.Label
    Friend WithEvents CouurantFactorLabel As System.Windows.Forms.Label
    Friend WithEvents CourantFactorTextbox As System.Windows.Forms.TextBox
    Friend WithEvents MarginXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MarginXLabel As System.Windows.Forms.Label
    Friend WithEvents CenterXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CenterYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CenterZTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CenterXLabel As System.Windows.Forms.Label
    Friend WithEvents CenterYLabel As System.Windows.Forms.Label
    Friend WithEvents CenterZLabel As System.Windows.Forms.Label
    Friend WithEvents BorderYLabel As System.Windows.Forms.Label
    Friend WithEvents BorderYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BorderZLabel As System.Windows.Forms.Label
    Friend WithEvents BorderZTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MargingYLabel As System.Windows.Forms.Label
    Friend WithEvents MarginYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MarginZLabel As System.Windows.Forms.Label
    Friend WithEvents MarginZTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PortLengthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PortLengthLabel As System.Windows.Forms.Label
End Class
End Namespace

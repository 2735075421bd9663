Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AntennaData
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.FrequencyToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.StepToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.dBToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.dB2ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.dB3ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.dB4ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.dB5ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.dB6ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.dB7ToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntennaXYCSVCurrentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntennaXZCSVCurrentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntennaYZCSVCurrentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NumberOfAnglesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateFarfieldsSingleFrequencyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalculateFarfieldsAllFrequenciesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LinearDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AntennaFrequenciesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.UpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CartesianPictureBox = New System.Windows.Forms.PictureBox()
        Me.XZPolarPictureBox = New System.Windows.Forms.PictureBox()
        Me.YZPolarPictureBox = New System.Windows.Forms.PictureBox()
        Me.XYPolarPictureBox = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.CartesianPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XZPolarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YZPolarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XYPolarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.CartesianPictureBox, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.XZPolarPictureBox, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.YZPolarPictureBox, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.XYPolarPictureBox, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 4.988123!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 47.50594!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 47.50594!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(937, 1032)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.DownToolStripButton, Me.UpToolStripButton, Me.FrequencyToolStripLabel, Me.StepToolStripLabel, Me.dBToolStripLabel, Me.dB2ToolStripLabel, Me.dB3ToolStripLabel, Me.dB4ToolStripLabel, Me.dB5ToolStripLabel, Me.dB6ToolStripLabel, Me.dB7ToolStripLabel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 1001)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(937, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 28)
        '
        'FrequencyToolStripLabel
        '
        Me.FrequencyToolStripLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrequencyToolStripLabel.Name = "FrequencyToolStripLabel"
        Me.FrequencyToolStripLabel.RightToLeftAutoMirrorImage = True
        Me.FrequencyToolStripLabel.Size = New System.Drawing.Size(120, 28)
        Me.FrequencyToolStripLabel.Text = "Frequency = 1000"
        '
        'StepToolStripLabel
        '
        Me.StepToolStripLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepToolStripLabel.Name = "StepToolStripLabel"
        Me.StepToolStripLabel.Size = New System.Drawing.Size(39, 28)
        Me.StepToolStripLabel.Text = "step"
        '
        'dBToolStripLabel
        '
        Me.dBToolStripLabel.Name = "dBToolStripLabel"
        Me.dBToolStripLabel.Size = New System.Drawing.Size(34, 28)
        Me.dBToolStripLabel.Text = "dB"
        '
        'dB2ToolStripLabel
        '
        Me.dB2ToolStripLabel.ForeColor = System.Drawing.Color.Red
        Me.dB2ToolStripLabel.Name = "dB2ToolStripLabel"
        Me.dB2ToolStripLabel.Size = New System.Drawing.Size(17, 28)
        Me.dB2ToolStripLabel.Text = "0"
        '
        'dB3ToolStripLabel
        '
        Me.dB3ToolStripLabel.ForeColor = System.Drawing.Color.Red
        Me.dB3ToolStripLabel.Name = "dB3ToolStripLabel"
        Me.dB3ToolStripLabel.Size = New System.Drawing.Size(51, 28)
        Me.dB3ToolStripLabel.Text = "value"
        '
        'dB4ToolStripLabel
        '
        Me.dB4ToolStripLabel.ForeColor = System.Drawing.Color.Blue
        Me.dB4ToolStripLabel.Name = "dB4ToolStripLabel"
        Me.dB4ToolStripLabel.Size = New System.Drawing.Size(17, 28)
        Me.dB4ToolStripLabel.Text = "0"
        '
        'dB5ToolStripLabel
        '
        Me.dB5ToolStripLabel.ForeColor = System.Drawing.Color.Blue
        Me.dB5ToolStripLabel.Name = "dB5ToolStripLabel"
        Me.dB5ToolStripLabel.Size = New System.Drawing.Size(53, 28)
        Me.dB5ToolStripLabel.Text = "value"
        '
        'dB6ToolStripLabel
        '
        Me.dB6ToolStripLabel.Name = "dB6ToolStripLabel"
        Me.dB6ToolStripLabel.Size = New System.Drawing.Size(98, 28)
        Me.dB6ToolStripLabel.Text = "Angle (Deg) ="
        '
        'dB7ToolStripLabel
        '
        Me.dB7ToolStripLabel.Name = "dB7ToolStripLabel"
        Me.dB7ToolStripLabel.Size = New System.Drawing.Size(17, 28)
        Me.dB7ToolStripLabel.Text = "0"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.UpdateToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(937, 28)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AntennaXYCSVCurrentToolStripMenuItem, Me.AntennaXZCSVCurrentToolStripMenuItem, Me.AntennaYZCSVCurrentToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(46, 26)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'AntennaXYCSVCurrentToolStripMenuItem
        '
        Me.AntennaXYCSVCurrentToolStripMenuItem.Name = "AntennaXYCSVCurrentToolStripMenuItem"
        Me.AntennaXYCSVCurrentToolStripMenuItem.Size = New System.Drawing.Size(298, 26)
        Me.AntennaXYCSVCurrentToolStripMenuItem.Text = "Antenna X-Y CSV Current"
        '
        'AntennaXZCSVCurrentToolStripMenuItem
        '
        Me.AntennaXZCSVCurrentToolStripMenuItem.Name = "AntennaXZCSVCurrentToolStripMenuItem"
        Me.AntennaXZCSVCurrentToolStripMenuItem.Size = New System.Drawing.Size(298, 26)
        Me.AntennaXZCSVCurrentToolStripMenuItem.Text = "Antenna X-Z CSV Current"
        '
        'AntennaYZCSVCurrentToolStripMenuItem
        '
        Me.AntennaYZCSVCurrentToolStripMenuItem.Name = "AntennaYZCSVCurrentToolStripMenuItem"
        Me.AntennaYZCSVCurrentToolStripMenuItem.Size = New System.Drawing.Size(298, 26)
        Me.AntennaYZCSVCurrentToolStripMenuItem.Text = "Antenna Y-Z CSV Current"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AntennaFrequenciesToolStripMenuItem, Me.NumberOfAnglesToolStripMenuItem, Me.CalculateFarfieldsSingleFrequencyToolStripMenuItem, Me.CalculateFarfieldsAllFrequenciesToolStripMenuItem, Me.LinearDisplayToolStripMenuItem, Me.LogDisplayToolStripMenuItem})
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(72, 24)
        Me.UpdateToolStripMenuItem.Text = "Update"
        '
        'NumberOfAnglesToolStripMenuItem
        '
        Me.NumberOfAnglesToolStripMenuItem.Name = "NumberOfAnglesToolStripMenuItem"
        Me.NumberOfAnglesToolStripMenuItem.Size = New System.Drawing.Size(328, 26)
        Me.NumberOfAnglesToolStripMenuItem.Text = "Update Number of Angles"
        '
        'CalculateFarfieldsSingleFrequencyToolStripMenuItem
        '
        Me.CalculateFarfieldsSingleFrequencyToolStripMenuItem.Name = "CalculateFarfieldsSingleFrequencyToolStripMenuItem"
        Me.CalculateFarfieldsSingleFrequencyToolStripMenuItem.Size = New System.Drawing.Size(328, 26)
        Me.CalculateFarfieldsSingleFrequencyToolStripMenuItem.Text = "Recalculate Farfields Single Frequency"
        '
        'CalculateFarfieldsAllFrequenciesToolStripMenuItem
        '
        Me.CalculateFarfieldsAllFrequenciesToolStripMenuItem.Name = "CalculateFarfieldsAllFrequenciesToolStripMenuItem"
        Me.CalculateFarfieldsAllFrequenciesToolStripMenuItem.Size = New System.Drawing.Size(328, 26)
        Me.CalculateFarfieldsAllFrequenciesToolStripMenuItem.Text = "Recalculate Farfields All Frequencies"
        '
        'LinearDisplayToolStripMenuItem
        '
        Me.LinearDisplayToolStripMenuItem.Name = "LinearDisplayToolStripMenuItem"
        Me.LinearDisplayToolStripMenuItem.Size = New System.Drawing.Size(328, 26)
        Me.LinearDisplayToolStripMenuItem.Text = "Linear Display"
        '
        'LogDisplayToolStripMenuItem
        '
        Me.LogDisplayToolStripMenuItem.Name = "LogDisplayToolStripMenuItem"
        Me.LogDisplayToolStripMenuItem.Size = New System.Drawing.Size(328, 26)
        Me.LogDisplayToolStripMenuItem.Text = "Log Display"
        '
        'AntennaFrequenciesToolStripMenuItem
        '
        Me.AntennaFrequenciesToolStripMenuItem.Name = "AntennaFrequenciesToolStripMenuItem"
        Me.AntennaFrequenciesToolStripMenuItem.Size = New System.Drawing.Size(328, 26)
        Me.AntennaFrequenciesToolStripMenuItem.Text = "Antenna Frequencies"
        '
        'DownToolStripButton
        '
        Me.DownToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DownToolStripButton.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownToolStripButton.Image = Global.PartLayout.ImageResources.Left__Arrow
        Me.DownToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DownToolStripButton.Name = "DownToolStripButton"
        Me.DownToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.DownToolStripButton.Text = "down"
        '
        'UpToolStripButton
        '
        Me.UpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UpToolStripButton.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpToolStripButton.Image = Global.PartLayout.ImageResources.Right__Arrow
        Me.UpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UpToolStripButton.Name = "UpToolStripButton"
        Me.UpToolStripButton.Size = New System.Drawing.Size(29, 28)
        Me.UpToolStripButton.Text = "up"
        '
        'CartesianPictureBox
        '
        Me.CartesianPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CartesianPictureBox.Location = New System.Drawing.Point(3, 53)
        Me.CartesianPictureBox.Name = "CartesianPictureBox"
        Me.CartesianPictureBox.Size = New System.Drawing.Size(462, 474)
        Me.CartesianPictureBox.TabIndex = 0
        Me.CartesianPictureBox.TabStop = False
        '
        'XZPolarPictureBox
        '
        Me.XZPolarPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XZPolarPictureBox.Location = New System.Drawing.Point(3, 533)
        Me.XZPolarPictureBox.Name = "XZPolarPictureBox"
        Me.XZPolarPictureBox.Size = New System.Drawing.Size(462, 474)
        Me.XZPolarPictureBox.TabIndex = 2
        Me.XZPolarPictureBox.TabStop = False
        '
        'YZPolarPictureBox
        '
        Me.YZPolarPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.YZPolarPictureBox.Location = New System.Drawing.Point(471, 533)
        Me.YZPolarPictureBox.Name = "YZPolarPictureBox"
        Me.YZPolarPictureBox.Size = New System.Drawing.Size(463, 474)
        Me.YZPolarPictureBox.TabIndex = 3
        Me.YZPolarPictureBox.TabStop = False
        '
        'XYPolarPictureBox
        '
        Me.XYPolarPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XYPolarPictureBox.Location = New System.Drawing.Point(471, 53)
        Me.XYPolarPictureBox.Name = "XYPolarPictureBox"
        Me.XYPolarPictureBox.Size = New System.Drawing.Size(463, 474)
        Me.XYPolarPictureBox.TabIndex = 1
        Me.XYPolarPictureBox.TabStop = False
        '
        'Antenna_Data
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(937, 1032)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Antenna_Data"
        Me.Text = "Antenna_Data"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.CartesianPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XZPolarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YZPolarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XYPolarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CartesianPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents XYPolarPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents XZPolarPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents YZPolarPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents FrequencyToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DownToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StepToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dBToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dB2ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dB3ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dB4ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dB5ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dB6ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents dB7ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumberOfAnglesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalculateFarfieldsSingleFrequencyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinearDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalculateFarfieldsAllFrequenciesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntennaXYCSVCurrentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntennaXZCSVCurrentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntennaYZCSVCurrentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntennaFrequenciesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace

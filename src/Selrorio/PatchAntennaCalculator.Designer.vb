Namespace Selrorio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PatchAntennaCalculator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.SendButton = New System.Windows.Forms.Button()
        Me.GapLabel = New System.Windows.Forms.Label()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.GapTextBox = New System.Windows.Forms.TextBox()
        Me.FrequencyLabel = New System.Windows.Forms.Label()
        Me.FrequencyTextBox = New System.Windows.Forms.TextBox()
        Me.AntennaTypeLabel = New System.Windows.Forms.Label()
        Me.AntennaTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.y0Label = New System.Windows.Forms.Label()
        Me.y0TextBox = New System.Windows.Forms.TextBox()
        Me.CcancelButton = New System.Windows.Forms.Button()
        Me.dLLabel = New System.Windows.Forms.Label()
        Me.dLTextBox = New System.Windows.Forms.TextBox()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.EreffLabel = New System.Windows.Forms.Label()
        Me.WidthLabel = New System.Windows.Forms.Label()
        Me.EreffTextBox = New System.Windows.Forms.TextBox()
        Me.LengthTextBox = New System.Windows.Forms.TextBox()
        Me.LengthLabel = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(720, 625)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(720, 625)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 315)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(354, 307)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = Global.PartLayout.ImageResources.RectanuglaPatchAntenna
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(354, 306)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.NameLabel)
        Me.Panel2.Controls.Add(Me.NameTextBox)
        Me.Panel2.Controls.Add(Me.SendButton)
        Me.Panel2.Controls.Add(Me.GapLabel)
        Me.Panel2.Controls.Add(Me.CalculateButton)
        Me.Panel2.Controls.Add(Me.GapTextBox)
        Me.Panel2.Controls.Add(Me.FrequencyLabel)
        Me.Panel2.Controls.Add(Me.FrequencyTextBox)
        Me.Panel2.Controls.Add(Me.AntennaTypeLabel)
        Me.Panel2.Controls.Add(Me.AntennaTypeComboBox)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(363, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(354, 306)
        Me.Panel2.TabIndex = 1
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Location = New System.Drawing.Point(149, 98)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(102, 17)
        Me.NameLabel.TabIndex = 8
        Me.NameLabel.Text = "Save Name:"
        '
        'NameTextBox
        '
        Me.NameTextBox.Location = New System.Drawing.Point(20, 95)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(100, 22)
        Me.NameTextBox.TabIndex = 7
        Me.NameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SendButton
        '
        Me.SendButton.Location = New System.Drawing.Point(216, 261)
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(100, 23)
        Me.SendButton.TabIndex = 6
        Me.SendButton.Text = "Send"
        Me.SendButton.UseVisualStyleBackColor = True
        '
        'GapLabel
        '
        Me.GapLabel.AutoSize = True
        Me.GapLabel.Location = New System.Drawing.Point(149, 70)
        Me.GapLabel.Name = "GapLabel"
        Me.GapLabel.Size = New System.Drawing.Size(61, 17)
        Me.GapLabel.TabIndex = 5
        Me.GapLabel.Text = "Gap (mil):"
        '
        'CalculateButton
        '
        Me.CalculateButton.Location = New System.Drawing.Point(20, 261)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(100, 23)
        Me.CalculateButton.TabIndex = 0
        Me.CalculateButton.Text = "Calculate"
        Me.CalculateButton.UseVisualStyleBackColor = True
        '
        'GapTextBox
        '
        Me.GapTextBox.Location = New System.Drawing.Point(20, 67)
        Me.GapTextBox.Name = "GapTextBox"
        Me.GapTextBox.Size = New System.Drawing.Size(100, 22)
        Me.GapTextBox.TabIndex = 4
        Me.GapTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FrequencyLabel
        '
        Me.FrequencyLabel.AutoSize = True
        Me.FrequencyLabel.Location = New System.Drawing.Point(149, 42)
        Me.FrequencyLabel.Name = "FrequencyLabel"
        Me.FrequencyLabel.Size = New System.Drawing.Size(107, 17)
        Me.FrequencyLabel.TabIndex = 3
        Me.FrequencyLabel.Text = "Frequency (Hz):"
        '
        'FrequencyTextBox
        '
        Me.FrequencyTextBox.Location = New System.Drawing.Point(20, 39)
        Me.FrequencyTextBox.Name = "FrequencyTextBox"
        Me.FrequencyTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.FrequencyTextBox.Size = New System.Drawing.Size(100, 22)
        Me.FrequencyTextBox.TabIndex = 2
        '
        'AntennaTypeLabel
        '
        Me.AntennaTypeLabel.AutoSize = True
        Me.AntennaTypeLabel.Location = New System.Drawing.Point(149, 12)
        Me.AntennaTypeLabel.Name = "AntennaTypeLabel"
        Me.AntennaTypeLabel.Size = New System.Drawing.Size(97, 17)
        Me.AntennaTypeLabel.TabIndex = 1
        Me.AntennaTypeLabel.Text = "Antenna Type:"
        '
        'AntennaTypeComboBox
        '
        Me.AntennaTypeComboBox.FormattingEnabled = True
        Me.AntennaTypeComboBox.Items.AddRange(New Object() {"Rectangular", "Circular"})
        Me.AntennaTypeComboBox.Location = New System.Drawing.Point(20, 9)
        Me.AntennaTypeComboBox.Name = "AntennaTypeComboBox"
        Me.AntennaTypeComboBox.Size = New System.Drawing.Size(121, 24)
        Me.AntennaTypeComboBox.TabIndex = 0
        Me.AntennaTypeComboBox.Text = "Rectangular"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.y0Label)
        Me.Panel3.Controls.Add(Me.y0TextBox)
        Me.Panel3.Controls.Add(Me.CcancelButton)
        Me.Panel3.Controls.Add(Me.dLLabel)
        Me.Panel3.Controls.Add(Me.dLTextBox)
        Me.Panel3.Controls.Add(Me.WidthTextBox)
        Me.Panel3.Controls.Add(Me.EreffLabel)
        Me.Panel3.Controls.Add(Me.WidthLabel)
        Me.Panel3.Controls.Add(Me.EreffTextBox)
        Me.Panel3.Controls.Add(Me.LengthTextBox)
        Me.Panel3.Controls.Add(Me.LengthLabel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(363, 315)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(354, 307)
        Me.Panel3.TabIndex = 2
        '
        'y0Label
        '
        Me.y0Label.AutoSize = True
        Me.y0Label.Location = New System.Drawing.Point(149, 108)
        Me.y0Label.Name = "y0Label"
        Me.y0Label.Size = New System.Drawing.Size(49, 17)
        Me.y0Label.TabIndex = 13
        Me.y0Label.Text = "Y0 (mil):"
        '
        'y0TextBox
        '
        Me.y0TextBox.Location = New System.Drawing.Point(20, 105)
        Me.y0TextBox.Name = "y0TextBox"
        Me.y0TextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.y0TextBox.Size = New System.Drawing.Size(100, 22)
        Me.y0TextBox.TabIndex = 12
        '
        'CcancelButton
        '
        Me.CcancelButton.Location = New System.Drawing.Point(126, 265)
        Me.CcancelButton.Name = "CcancelButton"
        Me.CcancelButton.Size = New System.Drawing.Size(93, 23)
        Me.CcancelButton.TabIndex = 1
        Me.CcancelButton.Text = "Close"
        Me.CcancelButton.UseVisualStyleBackColor = True
        '
        'dLLabel
        '
        Me.dLLabel.AutoSize = True
        Me.dLLabel.Location = New System.Drawing.Point(149, 80)
        Me.dLLabel.Name = "dLLabel"
        Me.dLLabel.Size = New System.Drawing.Size(50, 17)
        Me.dLLabel.TabIndex = 11
        Me.dLLabel.Text = "dL (mil):"
        '
        'dLTextBox
        '
        Me.dLTextBox.Location = New System.Drawing.Point(20, 77)
        Me.dLTextBox.Name = "dLTextBox"
        Me.dLTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.dLTextBox.Size = New System.Drawing.Size(100, 22)
        Me.dLTextBox.TabIndex = 10
        '
        'WidthTextBox
        '
        Me.WidthTextBox.Location = New System.Drawing.Point(20, 21)
        Me.WidthTextBox.Name = "WidthTextBox"
        Me.WidthTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.WidthTextBox.Size = New System.Drawing.Size(100, 22)
        Me.WidthTextBox.TabIndex = 4
        '
        'EreffLabel
        '
        Me.EreffLabel.AutoSize = True
        Me.EreffLabel.Location = New System.Drawing.Point(149, 136)
        Me.EreffLabel.Name = "EreffLabel"
        Me.EreffLabel.Size = New System.Drawing.Size(79, 17)
        Me.EreffLabel.TabIndex = 9
        Me.EreffLabel.Text = "Ereff (mil):"
        '
        'WidthLabel
        '
        Me.WidthLabel.AutoSize = True
        Me.WidthLabel.Location = New System.Drawing.Point(149, 24)
        Me.WidthLabel.Name = "WidthLabel"
        Me.WidthLabel.Size = New System.Drawing.Size(70, 17)
        Me.WidthLabel.TabIndex = 5
        Me.WidthLabel.Text = "Width (mil):"
        '
        'EreffTextBox
        '
        Me.EreffTextBox.Location = New System.Drawing.Point(20, 133)
        Me.EreffTextBox.Name = "EreffTextBox"
        Me.EreffTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.EreffTextBox.Size = New System.Drawing.Size(100, 22)
        Me.EreffTextBox.TabIndex = 8
        '
        'LengthTextBox
        '
        Me.LengthTextBox.Location = New System.Drawing.Point(20, 49)
        Me.LengthTextBox.Name = "LengthTextBox"
        Me.LengthTextBox.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LengthTextBox.Size = New System.Drawing.Size(100, 22)
        Me.LengthTextBox.TabIndex = 6
        '
        'LengthLabel
        '
        Me.LengthLabel.AutoSize = True
        Me.LengthLabel.Location = New System.Drawing.Point(149, 52)
        Me.LengthLabel.Name = "LengthLabel"
        Me.LengthLabel.Size = New System.Drawing.Size(78, 17)
        Me.LengthLabel.TabIndex = 7
        Me.LengthLabel.Text = "Length (mil):"
        '
        'PatchAntennaCalculator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 625)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "PatchAntennaCalculator"
        Me.Text = "Patch Antenna Calculator"
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LengthLabel As System.Windows.Forms.Label
    Friend WithEvents LengthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WidthLabel As System.Windows.Forms.Label
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CcancelButton As System.Windows.Forms.Button
    Friend WithEvents FrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents FrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AntennaTypeLabel As System.Windows.Forms.Label
    Friend WithEvents AntennaTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents EreffLabel As System.Windows.Forms.Label
    Friend WithEvents EreffTextBox As System.Windows.Forms.TextBox
    Friend WithEvents dLLabel As System.Windows.Forms.Label
    Friend WithEvents dLTextBox As System.Windows.Forms.TextBox
    Friend WithEvents y0Label As System.Windows.Forms.Label
    Friend WithEvents y0TextBox As System.Windows.Forms.TextBox
    Friend WithEvents SendButton As System.Windows.Forms.Button
    Friend WithEvents GapLabel As System.Windows.Forms.Label
    Friend WithEvents GapTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
End Class
End Namespace

Namespace Selrorio
Partial Class AmplifierForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OutputImpedanceLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OutputImpedanceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InputImpedanceLabel As System.Windows.Forms.Label
    Friend WithEvents InputImpedanceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GammaSLabel As System.Windows.Forms.Label
    Friend WithEvents GammaSTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GammaLLabel As System.Windows.Forms.Label
    Friend WithEvents GammaLTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MAGLabel As System.Windows.Forms.Label
    Friend WithEvents MAGTextBox As System.Windows.Forms.TextBox
    Friend WithEvents B1Label As System.Windows.Forms.Label
    Friend WithEvents B1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents CalculatePointButton As System.Windows.Forms.Button
    Friend WithEvents KRolletStabilityLabel As System.Windows.Forms.Label
    Friend WithEvents KRolletStabilityTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DsLabel As System.Windows.Forms.Label
    Friend WithEvents DsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents S22Label As System.Windows.Forms.Label
    Friend WithEvents S22TextBox As System.Windows.Forms.TextBox
    Friend WithEvents S12Label As System.Windows.Forms.Label
    Friend WithEvents S12TextBox As System.Windows.Forms.TextBox
    Friend WithEvents S21Label As System.Windows.Forms.Label
    Friend WithEvents S21TextBox As System.Windows.Forms.TextBox
    Friend WithEvents S11Label As System.Windows.Forms.Label
    Friend WithEvents S11TextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents FrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SmithPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents CalculateRangeButton As System.Windows.Forms.Button
    Friend WithEvents DeviceNumberLabel As System.Windows.Forms.Label
    Friend WithEvents DeviceNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MAGToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GammaLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GammaSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmithChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmithChartToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdmittanceChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveDataAsCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
End Namespace

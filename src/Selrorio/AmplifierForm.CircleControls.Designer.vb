Namespace Selrorio
Partial Class AmplifierForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents S11ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S12ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S21ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents S22ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpecificGainButton As System.Windows.Forms.Button
    Friend WithEvents SpecificGainLabel As System.Windows.Forms.Label
    Friend WithEvents SpecificGainTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SpecificGainToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InputStabilityCircleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutputStabilityCircleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InputStabilityCircleButton As System.Windows.Forms.Button
    Friend WithEvents OutputStabilityCircleButton As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents SmithPositionToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SmithPositionDataToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AdmittancePositionToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AdmittancePositionDataToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CalculateInputImpButton As System.Windows.Forms.Button
    Friend WithEvents C2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents B2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C2Label As System.Windows.Forms.Label
    Friend WithEvents C2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents B2Label As System.Windows.Forms.Label
    Friend WithEvents B2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents C1Label As System.Windows.Forms.Label
    Friend WithEvents C1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents C1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MicrostripLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LumpedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MicrostripLinesToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents GtotalLabel As System.Windows.Forms.Label
    Friend WithEvents GtotalTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GsLabel As System.Windows.Forms.Label
    Friend WithEvents GsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CalculateNoiseCircleButton As System.Windows.Forms.Button
    Friend WithEvents FNoisedBLabel As System.Windows.Forms.Label
    Friend WithEvents FNoisedBTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GammaOptLabel As System.Windows.Forms.Label
    Friend WithEvents GammaOptTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FminLabel As System.Windows.Forms.Label
    Friend WithEvents FminTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RnLabel As System.Windows.Forms.Label
    Friend WithEvents RnTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NoiseCircleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GsRangeLabel As System.Windows.Forms.Label
    Friend WithEvents GsRangeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ViewRealImaginaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace

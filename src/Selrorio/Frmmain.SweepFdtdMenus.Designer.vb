Namespace Selrorio
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MirrorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NegativeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CircuitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CircuitPreviewToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageSetupToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ScatteringToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SweepToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents XSweepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YSweepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZSweepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sweep1ToolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Sweep1ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Sweep2ToolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Sweep2ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents StepToolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents StepToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinearPlotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogPlotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDTDSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDTDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDTDToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDTDCPMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JoinHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JoinVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HxToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GerberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SParametersToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDTDSParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace

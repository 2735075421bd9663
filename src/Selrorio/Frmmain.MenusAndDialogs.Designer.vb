Namespace Selrorio
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    Friend WithEvents SmithChartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AdmittanceChartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ComponentSweepToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents FrequencySweepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComponentSweepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewpartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PropertiesWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmithChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdmittanceChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrequencySweepToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComponentSweepToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewCircuitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ReadyToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents PositionToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LineStretchToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents JoinNodesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ShowConnectedNodesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents partNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BoardSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopperPourToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LayerColourToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents CopperColourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BoardColourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FootprintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace

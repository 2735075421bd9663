Namespace Selrorio
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents XAxisLogPlotToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SParameterTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlipVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlipHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewFileSystemToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViasMultipleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BiasCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BottomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlignmentLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents DeactivateLicenseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntennaModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LayersToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents TopToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BottomToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayerToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents AntennaDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayAxisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntennaXYCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntennaXZCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AntennaYZCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZCellToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ZViewCellToolStripTextBox As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents PatchAntennaCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PartsWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PropertiesWindowToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CursorToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OffToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace

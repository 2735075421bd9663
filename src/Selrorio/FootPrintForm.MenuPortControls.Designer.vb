Namespace Selrorio
Partial Class FootPrintForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents NumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PadNumberLabel As System.Windows.Forms.Label
    Friend WithEvents PortNameXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PortNameLabel As System.Windows.Forms.Label
    Friend WithEvents PadTypeLabel As System.Windows.Forms.Label
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents ConnectionPointToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ConnectionPointXTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ConnectionPointXLabel As System.Windows.Forms.Label
    Friend WithEvents ConnectionPointYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ConnectionPointYLabel As System.Windows.Forms.Label
    Friend WithEvents CrossPositionToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PortNameXPosLabel As System.Windows.Forms.Label
    Friend WithEvents PortNameYTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PortNameYPosLabel As System.Windows.Forms.Label
    Friend WithEvents TextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SortButton As System.Windows.Forms.Button
    Friend WithEvents ModeToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendButton As System.Windows.Forms.Button
    Friend WithEvents NumberOfPortsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumberOfPortsLabel As System.Windows.Forms.Label
    Friend WithEvents OrientationLabel As System.Windows.Forms.Label
    Friend WithEvents UpDownLeftRightLabel As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents XToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents YToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AddDeviceButton As System.Windows.Forms.Button
    Friend WithEvents DeviceUpButton As System.Windows.Forms.Button
    Friend WithEvents DeviceDownButton As System.Windows.Forms.Button
    Friend WithEvents DeviceNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DeviceNumberLabel As System.Windows.Forms.Label
    Friend WithEvents RemoveDeviceButton As System.Windows.Forms.Button

End Class
End Namespace

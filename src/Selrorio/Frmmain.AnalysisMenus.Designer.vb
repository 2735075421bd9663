Namespace Selrorio
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    Friend WithEvents DeviceToZParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeviceToYParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeviceSParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SParametersPlotTouchstoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDTDSParametersPlotTouchstoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SimulateNextPortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DiagonalMicrostiplineToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FilterCalculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MagAngleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RealImaginaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AmplifierCalaculatorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpecificGainCircleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InputStabilityCircleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutputStabilityCircleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmithPositionToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SmithPositionDataToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AdmittancePositionToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AdmittancePositionDataToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LossyTransmisionLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LossyLabel As System.Windows.Forms.Label
    Friend WithEvents OpenEndReductionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StepChangeReductionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShuntArmReductionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenAsDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SParametersToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDTDParametersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FDTDToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FDTDValueToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents NetListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmithToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdmittanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PartNumbersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace

Namespace Selrorio
Partial Class partsForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents partsSelectListBox As System.Windows.Forms.ListBox
    Friend WithEvents SubstrateParametersGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents hLabel As System.Windows.Forms.Label
    Friend WithEvents hTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErLabel As System.Windows.Forms.Label
    Friend WithEvents ErTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SynthesizeButton As System.Windows.Forms.Button
    Friend WithEvents FrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents DesignFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ImpedanceLabel As System.Windows.Forms.Label
    Friend WithEvents ImpedanceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PhysicalParametersGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AnalyzeButton As System.Windows.Forms.Button
    Friend WithEvents LenghtLabel As System.Windows.Forms.Label
    Friend WithEvents LengthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents sLabel As System.Windows.Forms.Label
    Friend WithEvents sTextBox As System.Windows.Forms.TextBox
    Friend WithEvents wLabel As System.Windows.Forms.Label
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CouplingLabel As System.Windows.Forms.Label
    Friend WithEvents CouplingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents partsListBox As System.Windows.Forms.ListBox
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents AngleLabel As System.Windows.Forms.Label
    Friend WithEvents AngleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ThicknessLabel As System.Windows.Forms.Label
    Friend WithEvents ThicknessTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CalculatedParametersGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents EroddLabel As System.Windows.Forms.Label
    Friend WithEvents EroddTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ErevenLabel As System.Windows.Forms.Label
    Friend WithEvents ErevenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents EreffLabel As System.Windows.Forms.Label
    Friend WithEvents EreffTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ZooLabel As System.Windows.Forms.Label
    Friend WithEvents ZooTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ZoeLabel As System.Windows.Forms.Label
    Friend WithEvents ZoeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LumpedLabel As System.Windows.Forms.Label
    Friend WithEvents PortNumberLabel As System.Windows.Forms.Label
    Friend WithEvents PortNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DeviceButton As System.Windows.Forms.Button
    Friend WithEvents DeviceLabel As System.Windows.Forms.Label
    Friend WithEvents DeviceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CharacteristicImpedanceLabel As System.Windows.Forms.Label
    Friend WithEvents CharacteristicImpedanceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ResistasnceLabel As System.Windows.Forms.Label
    Friend WithEvents ResistanceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FootPrintButton As System.Windows.Forms.Button
    Friend WithEvents FootPrintLabel As System.Windows.Forms.Label
    Friend WithEvents FootPrintTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LumpedComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LumpedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LumpedFootPrintLabel As System.Windows.Forms.Label
    Friend WithEvents LossTangentLabel As System.Windows.Forms.Label
    Friend WithEvents LossTangentTextBox As System.Windows.Forms.TextBox
End Class
End Namespace

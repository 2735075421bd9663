Namespace Selrorio
Partial Class Frmmain
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents InfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumberOfPointsLabel As System.Windows.Forms.Label
    Friend WithEvents NoOfPointsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StopFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents StopFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartFrequencyLabel As System.Windows.Forms.Label
    Friend WithEvents StartFrequencyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents partsListBox As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReDoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StopToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MessageRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewpartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ZoomPlusToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ZoomMinusToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CursorOnToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CursorOffToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PropertiesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents partsListGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CheckListPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MindBLabel As System.Windows.Forms.Label
    Friend WithEvents MindBTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MaxdBLabel As System.Windows.Forms.Label
    Friend WithEvents MaxdBTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SmithPictureBox As System.Windows.Forms.PictureBox
End Class
End Namespace

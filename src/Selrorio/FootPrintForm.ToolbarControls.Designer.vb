Namespace Selrorio
    Partial Class FootPrintForm
        Inherits System.Windows.Forms.Form

        Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
        Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
        Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
        Friend WithEvents Panel1 As System.Windows.Forms.Panel
        Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ZoomInToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents ZoomOutToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents ZoomToolStripTextBox As System.Windows.Forms.ToolStripTextBox
        Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents CircularPadToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents SquarePadToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents XPositionTextBox As System.Windows.Forms.TextBox
        Friend WithEvents XPositionLabel As System.Windows.Forms.Label
        Friend WithEvents YPositionTextBox As System.Windows.Forms.TextBox
        Friend WithEvents YPositionLabel As System.Windows.Forms.Label
        Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
        Friend WithEvents WidthLabel As System.Windows.Forms.Label
        Friend WithEvents HeightTextBox As System.Windows.Forms.TextBox
        Friend WithEvents HeightLabel As System.Windows.Forms.Label
        Friend WithEvents LoadButton As System.Windows.Forms.Button
        Friend WithEvents SaveButton As System.Windows.Forms.Button
        Friend WithEvents FootPrintNameTextBox As System.Windows.Forms.TextBox
        Friend WithEvents FootPrintNameLabel As System.Windows.Forms.Label
        Friend WithEvents NewLibraryButton As System.Windows.Forms.Button
        Friend WithEvents LibraryNameTextBox As System.Windows.Forms.TextBox
        Friend WithEvents LibraryNameLabel As System.Windows.Forms.Label
        Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
        Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
        Friend WithEvents CursorOnToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents CursorOffToolStripButton As System.Windows.Forms.ToolStripButton
        Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents UpdateButton As System.Windows.Forms.Button
    End Class
End Namespace

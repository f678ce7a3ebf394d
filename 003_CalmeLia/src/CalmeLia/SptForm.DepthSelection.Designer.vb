Namespace CalmeLia
Partial Public Class SptForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmbSelectDepth As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblDepthUnit As System.Windows.Forms.Label
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents Label1 As Label
    Friend WithEvents mnuInputData As ToolStripMenuItem
End Class
End Namespace

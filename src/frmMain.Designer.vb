Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents GOP21ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GOP99ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class

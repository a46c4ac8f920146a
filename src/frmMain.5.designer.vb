Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdPerMoveFile As System.Windows.Forms.Button
    Friend WithEvents mnuPerIntegrity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsUpdateSite As System.Windows.Forms.ToolStripMenuItem
End Class

Namespace CalmeLia
    Partial Class SptForm
        Inherits System.Windows.Forms.Form

        Friend WithEvents btnDelRowSPT As System.Windows.Forms.Button
        Friend WithEvents btnImportSPT As System.Windows.Forms.Button
        Friend WithEvents btnImportSoil As System.Windows.Forms.Button
        Friend WithEvents mnuTables As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuTimport As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents GraphsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents SPTGraphSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CorrelationGraphSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuTdelete As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuTclear As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents SaveAsMSExcelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents PrintDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents chDepthCorrelation As C1.Win.C1Chart.C1Chart
        Friend WithEvents Label21 As System.Windows.Forms.Label
        Friend WithEvents lstDepthParameter As System.Windows.Forms.ListBox
        Friend WithEvents Label22 As System.Windows.Forms.Label
        Friend WithEvents lblDepthCorrelateLabel As System.Windows.Forms.Label
        Friend WithEvents btnDepthCorr As System.Windows.Forms.ToolStripButton
        Friend WithEvents CrossCorrelationWithDepthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents btnOptions As System.Windows.Forms.ToolStripButton
        Friend WithEvents mnuCrossGraph As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuProjectInfo As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
        Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
        Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
        Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuWildcat As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents PreferencesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents btnWildcat As System.Windows.Forms.ToolStripButton
        Friend WithEvents mnuLicenseManager As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents btnSmartSync As System.Windows.Forms.ToolStripSplitButton
        Friend WithEvents btnImport_gINT As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents btnImportExcel As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents btnImportAccess As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuImportgINT As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem12 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents mnuImportExcel As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuImportAccess As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents mnuSaveAs As ToolStripMenuItem
    End Class
End Namespace

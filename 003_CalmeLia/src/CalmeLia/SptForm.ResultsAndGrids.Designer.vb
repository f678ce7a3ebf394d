Namespace CalmeLia
Partial Class SptForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents InputOption12 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption13 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption14 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents chkApplySoilType As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents cmbSoilParameter As System.Windows.Forms.ComboBox
    Friend WithEvents dgCorrelations As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectNone As System.Windows.Forms.Button
    Friend WithEvents lblLabelFlag As System.Windows.Forms.Label
    Friend WithEvents picSoil As System.Windows.Forms.PictureBox
    Friend WithEvents btnStatistics As System.Windows.Forms.Button
    Friend WithEvents btnDepthCorrelation As System.Windows.Forms.Button
    Friend WithEvents tabDepthCorr As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents prgProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCompare As System.Windows.Forms.Button
    Friend WithEvents chkCrossLegend As System.Windows.Forms.CheckBox
    Friend WithEvents btnFilter As ToolStripButton
    Friend WithEvents lnkSaveLayering As LinkLabel
    Friend WithEvents btn_crossNone As Button
    Friend WithEvents btn_crossAll As Button
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents btnShowStatistics As ToolStripButton
    Friend WithEvents mnuCorrStats As ToolStripMenuItem
    Friend WithEvents lblPartialCorrNo As Label
    Friend WithEvents dgSoil As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents mnuChangeUnits As ToolStripMenuItem
    Friend WithEvents SptGrid As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents mnuGettingStarted As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripMenuItem
    Friend WithEvents SsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProgramHomePageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TutorialVideosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents SupportContactToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuExample As ToolStripMenuItem
    Friend WithEvents mnuTECOP2 As ToolStripMenuItem
    Friend WithEvents mnuTECOP As ToolStripMenuItem
    Friend WithEvents btnProjectInfo As ToolStripButton
    Friend WithEvents mnuLicenseInfo As ToolStripMenuItem
    Friend WithEvents lblTrialLable As ToolStripLabel
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents rbLicenseHolder As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents CalculateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lblEquation As Label
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents btnStep2 As Button
    Friend WithEvents btnStep1 As Button
End Class
End Namespace

Namespace CalmeLia
Partial Class SptForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents chParam As C1.Win.C1Chart.C1Chart
    Friend WithEvents lblTip As System.Windows.Forms.Label
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabInput As System.Windows.Forms.TabPage
    Friend WithEvents tabResults As System.Windows.Forms.TabPage
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents SptToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCalculate As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInput As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents SptChart As C1.Win.C1Chart.C1Chart
    Friend WithEvents btnClear1 As System.Windows.Forms.Button
    Friend WithEvents btnClear2 As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpContent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGmax As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShallowFooting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPileBearing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLiq As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBearing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettlement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuConsistency As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMisc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenseAgreementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOtherCorrections As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeckerPenetrationTestBPTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label18 As Label
    Friend WithEvents mnuSmartSync As ToolStripMenuItem
    Friend WithEvents tlbHelp As ToolStripButton
    Friend WithEvents btnDelRowSoil As Button
End Class
End Namespace

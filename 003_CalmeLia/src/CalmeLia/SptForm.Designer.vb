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

    Public Sub New()
        ' The culture and UI_Language come first, the licence state once the status bar exists:
        ' both are read at load.
        Check_for_FirstRun()
        InitializeComponent()
        InitiateLicense()
        frmSPT = Me
    End Sub

    'Creates the controls declared in the SptForm designer files and lays them out.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.chParam = New C1.Win.C1Chart.C1Chart()
        Me.lblTip = New System.Windows.Forms.Label()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabInput = New System.Windows.Forms.TabPage()
        Me.tabResults = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SptToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnCalculate = New System.Windows.Forms.ToolStripButton()
        Me.btnInput = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnExport = New System.Windows.Forms.ToolStripButton()
        Me.SptChart = New C1.Win.C1Chart.C1Chart()
        Me.btnClear1 = New System.Windows.Forms.Button()
        Me.btnClear2 = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpContent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFi = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGmax = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShallowFooting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPileBearing = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLiq = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettlement = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConsistency = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMisc = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseAgreementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOtherCorrections = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeckerPenetrationTestBPTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.mnuSmartSync = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlbHelp = New System.Windows.Forms.ToolStripButton()
        Me.btnDelRowSoil = New System.Windows.Forms.Button()
        Me.btnDelRowSPT = New System.Windows.Forms.Button()
        Me.btnImportSPT = New System.Windows.Forms.Button()
        Me.btnImportSoil = New System.Windows.Forms.Button()
        Me.mnuTables = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTimport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.GraphsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SPTGraphSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CorrelationGraphSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTdelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTclear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsMSExcelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.chDepthCorrelation = New C1.Win.C1Chart.C1Chart()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lstDepthParameter = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblDepthCorrelateLabel = New System.Windows.Forms.Label()
        Me.btnDepthCorr = New System.Windows.Forms.ToolStripButton()
        Me.CrossCorrelationWithDepthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOptions = New System.Windows.Forms.ToolStripButton()
        Me.mnuCrossGraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProjectInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWildcat = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.PreferencesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnWildcat = New System.Windows.Forms.ToolStripButton()
        Me.mnuLicenseManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSmartSync = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnImport_gINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImportExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImportAccess = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImportgINT = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImportExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportAccess = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearingCapacity = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBearingCapacity = New System.Windows.Forms.ToolStripButton()
        Me.dgMethods = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.sptStatusBar = New C1.Win.C1Ribbon.C1StatusBar()
        Me.lblFilename = New C1.Win.C1Ribbon.RibbonLabel()
        Me.lblUnits = New C1.Win.C1Ribbon.RibbonLabel()
        Me.lblN_Corr = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RibbonSeparator1 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.chkPolar = New System.Windows.Forms.CheckBox()
        Me.chkLegend = New System.Windows.Forms.CheckBox()
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel()
        Me.FootingWidthLabel = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.txtB = New C1.Win.C1InputPanel.InputTextBox()
        Me.FootingLengthLabel = New C1.Win.C1InputPanel.InputLabel()
        Me.txtL = New C1.Win.C1InputPanel.InputTextBox()
        Me.FootingDepthLabel = New C1.Win.C1InputPanel.InputLabel()
        Me.txtDf = New C1.Win.C1InputPanel.InputTextBox()
        Me.LoadLabel = New C1.Win.C1InputPanel.InputLabel()
        Me.txtP = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputLabel5 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtFS = New C1.Win.C1InputPanel.InputTextBox()
        Me.lblPileD = New C1.Win.C1InputPanel.InputLabel()
        Me.txtPileDia = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.chkCorrections = New C1.Win.C1InputPanel.InputCheckBox()
        Me.InputLabel8 = New C1.Win.C1InputPanel.InputLabel()
        Me.txtER = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputLabel9 = New C1.Win.C1InputPanel.InputLabel()
        Me.BoreholeCombo = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputOption2 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption3 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption4 = New C1.Win.C1InputPanel.InputOption()
        Me.InputLabel10 = New C1.Win.C1InputPanel.InputLabel()
        Me.SamplerCombo = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputOption5 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption6 = New C1.Win.C1InputPanel.InputOption()
        Me.GroundWaterCheck = New C1.Win.C1InputPanel.InputCheckBox()
        Me.txtGWT = New C1.Win.C1InputPanel.InputTextBox()
        Me.chkWaterCorrection = New C1.Win.C1InputPanel.InputCheckBox()
        Me.InputGroupHeader5 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator()
        Me.chHist = New C1.Win.C1Chart.C1Chart()
        Me.tabParameters = New System.Windows.Forms.TabControl()
        Me.ch_tab_2 = New System.Windows.Forms.TabPage()
        Me.dgStatistics = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.chCN = New C1.Win.C1Chart.C1Chart()
        Me.mnuSPT_Cn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDCP = New System.Windows.Forms.ToolStripButton()
        Me.mnuDCP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUserManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel()
        Me.OverburdenCombo = New C1.Win.C1InputPanel.InputComboBox()
        Me.InputOption1 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption7 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption8 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption9 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption10 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption11 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption12 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption13 = New C1.Win.C1InputPanel.InputOption()
        Me.InputOption14 = New C1.Win.C1InputPanel.InputOption()
        Me.chkApplySoilType = New C1.Win.C1InputPanel.InputCheckBox()
        Me.cmbSoilParameter = New System.Windows.Forms.ComboBox()
        Me.dgCorrelations = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.btnSelectNone = New System.Windows.Forms.Button()
        Me.lblLabelFlag = New System.Windows.Forms.Label()
        Me.picSoil = New System.Windows.Forms.PictureBox()
        Me.btnStatistics = New System.Windows.Forms.Button()
        Me.btnDepthCorrelation = New System.Windows.Forms.Button()
        Me.tabDepthCorr = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.prgProgress = New System.Windows.Forms.ProgressBar()
        Me.btnCompare = New System.Windows.Forms.Button()
        Me.chkCrossLegend = New System.Windows.Forms.CheckBox()
        Me.btnFilter = New System.Windows.Forms.ToolStripButton()
        Me.lnkSaveLayering = New System.Windows.Forms.LinkLabel()
        Me.btn_crossNone = New System.Windows.Forms.Button()
        Me.btn_crossAll = New System.Windows.Forms.Button()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnShowStatistics = New System.Windows.Forms.ToolStripButton()
        Me.mnuCorrStats = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblPartialCorrNo = New System.Windows.Forms.Label()
        Me.dgSoil = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.mnuChangeUnits = New System.Windows.Forms.ToolStripMenuItem()
        Me.SptGrid = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.mnuGettingStarted = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramHomePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TutorialVideosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.SupportContactToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExample = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTECOP2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTECOP = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnProjectInfo = New System.Windows.Forms.ToolStripButton()
        Me.mnuLicenseInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblTrialLable = New System.Windows.Forms.ToolStripLabel()
        Me.RibbonSeparator2 = New C1.Win.C1Ribbon.RibbonSeparator()
        Me.rbLicenseHolder = New C1.Win.C1Ribbon.RibbonLabel()
        Me.CalculateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblEquation = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnStep2 = New System.Windows.Forms.Button()
        Me.btnStep1 = New System.Windows.Forms.Button()
        Me.cmbSelectDepth = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblDepthUnit = New System.Windows.Forms.Label()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.mnuInputData = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.FileToolStripMenuItem.Text = "&File"
        Me.mnuNew.Text = "&New"
        Me.mnuOpen.Text = "&Open..."
        Me.mnuSave.Text = "&Save"
        Me.mnuSaveAs.Text = "Save &As..."
        Me.mnuProjectInfo.Text = "Project &Information..."
        Me.mnuSmartSync.Text = "&Import SPT Data"
        Me.mnuImportExcel.Text = "From MS &Excel..."
        Me.mnuImportgINT.Text = "From &gINT File..."
        Me.mnuImportAccess.Text = "From MS &Access Database..."
        Me.ExportToolStripMenuItem.Text = "E&xport..."
        Me.ReportToolStripMenuItem.Text = "&Report..."
        Me.mnuFileHistory.Text = "Recent &Files"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        Me.mnuSmartSync.DropDownItems.AddRange(New ToolStripItem() {Me.mnuImportExcel, Me.ToolStripMenuItem12, Me.mnuImportgINT, Me.mnuImportAccess})
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.ToolStripSeparator3, Me.mnuProjectInfo, Me.mnuSmartSync, Me.ToolStripSeparator5, Me.ExportToolStripMenuItem, Me.ReportToolStripMenuItem, Me.ToolStripMenuItem9, Me.mnuFileHistory, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.ViewToolStripMenuItem.Text = "&View"
        Me.mnuInputData.Text = "&Input Data"
        Me.GraphsToolStripMenuItem.Text = "&Graphs"
        Me.SPTGraphSettingToolStripMenuItem.Text = "&SPT Graph..."
        Me.mnuSPT_Cn.Text = "SPT &Correction Factors Graph..."
        Me.CorrelationGraphSettingToolStripMenuItem.Text = "C&orrelations Graph..."
        Me.mnuCrossGraph.Text = "Correlation with &Depth Graph..."
        Me.GraphsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.SPTGraphSettingToolStripMenuItem, Me.mnuSPT_Cn, Me.CorrelationGraphSettingToolStripMenuItem, Me.mnuCrossGraph})
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuInputData, Me.GraphsToolStripMenuItem})
        Me.CalculateToolStripMenuItem.Text = "&Calculate"
        Me.mnuCn.Text = "Overburden Correction Factor CN"
        Me.mnuOtherCorrections.Text = "Other SPT Corrections"
        Me.mnuConsistency.Text = "Consistency"
        Me.mnuEs.Text = "Young's Modulus Es"
        Me.mnuFi.Text = "Internal Friction Angle"
        Me.mnuDr.Text = "Relative Density Dr"
        Me.mnuSu.Text = "Undrained Shear Strength Su"
        Me.mnuVs.Text = "Shear Wave Velocity Vs"
        Me.mnuGmax.Text = "Shear Modulus Gmax"
        Me.mnuLiq.Text = "Liquefaction Potential"
        Me.BeckerPenetrationTestBPTToolStripMenuItem.Text = "Becker Penetration Test (BPT)"
        Me.mnuMisc.Text = "Miscellaneous"
        Me.mnuShallowFooting.Text = "Shallow Footing"
        Me.mnuBearing.Text = "Allowable Bearing Capacity qa"
        Me.mnuSettlement.Text = "Settlement"
        Me.mnuBearingCapacity.Text = "Bearing Capacity..."
        Me.mnuPileBearing.Text = "Pile Bearing Capacity"
        Me.CrossCorrelationWithDepthToolStripMenuItem.Text = "Correlation with Depth..."
        Me.mnuCorrStats.Text = "Statistics of Correlations..."
        Me.mnuShallowFooting.DropDownItems.AddRange(New ToolStripItem() {Me.mnuBearing, Me.mnuSettlement, Me.mnuBearingCapacity})
        Me.CalculateToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuCn, Me.mnuOtherCorrections, Me.ToolStripMenuItem3, Me.mnuConsistency, Me.mnuEs, Me.mnuFi, Me.mnuDr, Me.mnuSu, Me.mnuVs, Me.mnuGmax, Me.ToolStripMenuItem4, Me.mnuLiq, Me.BeckerPenetrationTestBPTToolStripMenuItem, Me.mnuMisc, Me.ToolStripMenuItem5, Me.mnuShallowFooting, Me.mnuPileBearing, Me.ToolStripMenuItem7, Me.CrossCorrelationWithDepthToolStripMenuItem, Me.mnuCorrStats})
        Me.mnuTables.Text = "&Tables"
        Me.mnuTables.Enabled = False
        Me.mnuTimport.Text = "&Import from Text File..."
        Me.mnuTdelete.Text = "&Delete Selected Rows"
        Me.mnuTclear.Text = "&Clear Table"
        Me.SaveAsMSExcelToolStripMenuItem.Text = "Save as MS &Excel..."
        Me.PrintDataToolStripMenuItem.Text = "&Print..."
        Me.mnuTables.DropDownItems.AddRange(New ToolStripItem() {Me.mnuTimport, Me.mnuTdelete, Me.mnuTclear, Me.ToolStripMenuItem10, Me.SaveAsMSExcelToolStripMenuItem, Me.PrintDataToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Text = "T&ools"
        Me.mnuWildcat.Text = "&Wildcat Dynamic Cone Penetrometer..."
        Me.mnuDCP.Text = "&Dynamic Cone Penetrometer (DCP)..."
        Me.mnuChangeUnits.Text = "&Units..."
        Me.PreferencesToolStripMenuItem1.Text = "&Preferences..."
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuWildcat, Me.mnuDCP, Me.ToolStripMenuItem11, Me.mnuChangeUnits, Me.ToolStripMenuItem13, Me.PreferencesToolStripMenuItem1})
        Me.HelpToolStripMenuItem.Text = "&Help"
        Me.mnuHelpContent.Text = "&Contents"
        Me.mnuGettingStarted.Text = "&Getting Started"
        Me.mnuUserManual.Text = "&User Manuals"
        Me.mnuExample.Text = "&Examples"
        Me.mnuTECOP.Text = "TECOP Example 1"
        Me.mnuTECOP2.Text = "TECOP Example 2"
        Me.ToolStripMenuItem8.Text = "&Online"
        Me.ProgramHomePageToolStripMenuItem.Text = "Program Home Page"
        Me.TutorialVideosToolStripMenuItem.Text = "Tutorial Videos"
        Me.SsToolStripMenuItem.Text = "Ss"
        Me.SupportContactToolStripMenuItem.Text = "Support Contact"
        Me.LicenseAgreementToolStripMenuItem.Text = "License &Agreement"
        Me.mnuLicenseManager.Text = "License &Manager..."
        Me.mnuLicenseInfo.Text = "License &Information"
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for &Updates"
        Me.AboutToolStripMenuItem.Text = "&About CalmeLia..."
        Me.mnuExample.DropDownItems.AddRange(New ToolStripItem() {Me.mnuTECOP, Me.mnuTECOP2})
        Me.ToolStripMenuItem8.DropDownItems.AddRange(New ToolStripItem() {Me.ProgramHomePageToolStripMenuItem, Me.TutorialVideosToolStripMenuItem, Me.SsToolStripMenuItem, Me.ToolStripSeparator13, Me.SupportContactToolStripMenuItem})
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.mnuHelpContent, Me.mnuGettingStarted, Me.mnuUserManual, Me.ToolStripMenuItem2, Me.mnuExample, Me.ToolStripMenuItem8, Me.ToolStripSeparator10, Me.LicenseAgreementToolStripMenuItem, Me.mnuLicenseManager, Me.mnuLicenseInfo, Me.CheckForUpdatesToolStripMenuItem, Me.ToolStripSeparator11, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Items.AddRange(New ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.CalculateToolStripMenuItem, Me.mnuTables, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        '
        'SptToolStrip
        '
        Me.btnNew.Text = "New"
        Me.btnOpen.Text = "Open"
        Me.btnSave.Text = "Save"
        Me.btnProjectInfo.Text = "Project"
        Me.btnSmartSync.Text = "Import"
        Me.btnImportExcel.Text = "From MS Excel..."
        Me.btnImport_gINT.Text = "From gINT File..."
        Me.btnImportAccess.Text = "From MS Access Database..."
        Me.btnSmartSync.DropDownItems.AddRange(New ToolStripItem() {Me.btnImportExcel, Me.btnImport_gINT, Me.ToolStripSeparator9, Me.btnImportAccess})
        Me.btnInput.Text = "Input"
        Me.btnCalculate.Text = "Calculate"
        Me.btnFilter.Text = "Soil Filter"
        Me.btnShowStatistics.Text = "Statistics"
        Me.btnDepthCorr.Text = "Depth Plot"
        Me.btnBearingCapacity.Text = "Bearing"
        Me.btnWildcat.Text = "Wildcat"
        Me.btnDCP.Text = "DCP"
        Me.btnExport.Text = "Export"
        Me.btnPrint.Text = "Print"
        Me.btnOptions.Text = "Options"
        Me.tlbHelp.Text = "Help"
        Me.SptToolStrip.Items.AddRange(New ToolStripItem() {Me.btnNew, Me.btnOpen, Me.btnSave, Me.btnProjectInfo, Me.ToolStripSeparator1, Me.btnSmartSync, Me.ToolStripSeparator6, Me.btnInput, Me.btnCalculate, Me.btnFilter, Me.btnShowStatistics, Me.btnDepthCorr, Me.ToolStripSeparator2, Me.btnBearingCapacity, Me.btnWildcat, Me.btnDCP, Me.ToolStripSeparator7, Me.btnExport, Me.btnPrint, Me.ToolStripSeparator12, Me.btnOptions, Me.tlbHelp, Me.lblTrialLable})
        '
        'sptStatusBar
        '
        Me.sptStatusBar.LeftPaneItems.Add(Me.lblFilename)
        Me.sptStatusBar.LeftPaneItems.Add(Me.RibbonSeparator1)
        Me.sptStatusBar.LeftPaneItems.Add(Me.lblUnits)
        Me.sptStatusBar.LeftPaneItems.Add(Me.lblN_Corr)
        Me.sptStatusBar.RightPaneItems.Add(Me.RibbonSeparator2)
        Me.sptStatusBar.RightPaneItems.Add(Me.rbLicenseHolder)
        Me.rbLicenseHolder.Text = "{Unregistered Copy}"
        '
        'grids: columns by the names the code reads, row 0 holds the captions
        '
        SetColumns(Me.dgSoil, "h|Thickness (m)", "gamma|Unit Weight (kN/m3)", "soil|Soil Type", "d50|D50 (mm)", "ocr|OCR")
        SetColumns(Me.SptGrid, "z|Depth (m)", "n|SPT N", "n60|N60", "cn|Cn", "c|C", "n1|N1(60)")
        SetColumns(Me.dgCorrelations, "shw|", "src|", "flag|", "val|", "clay|Clay", "silt|Silt", "sand|Sand", "gravel|Gravel", "com|Comments", "ref|Reference", "var|Variable")
        SetColumns(Me.dgMethods, "shw|", "src|Method", "com|Comments")
        SetColumns(Me.dgStatistics, "name|Statistic", "value|Value")
        For Each col As C1.Win.C1FlexGrid.Column In Me.SptGrid.Cols.Concat(Me.dgSoil.Cols)
            If col.Name <> "soil" Then col.DataType = GetType(Single)
        Next
        Me.dgSoil.Name = "dgSoil"
        Me.SptGrid.Name = "SptGrid"
        Me.dgCorrelations.Name = "dgCorrelations"
        Me.dgMethods.Name = "dgMethods"
        Me.dgStatistics.Name = "dgStatistics"
        Me.dgSoil.AllowAddNew = True
        Me.SptGrid.AllowAddNew = True
        Me.dgCorrelations.Cols("shw").DataType = GetType(Boolean)
        Me.dgMethods.Cols("shw").DataType = GetType(Boolean)
        Me.dgStatistics.AllowEditing = False
        Me.dgCorrelations.Cols("shw").Width = 24
        Me.dgCorrelations.Cols("src").Width = 220
        Me.dgCorrelations.Cols("flag").Width = 24
        Me.dgCorrelations.Cols("ref").Width = 200
        Me.dgMethods.Cols("shw").Width = 24
        Me.chHist.ChartGroups(0).ChartData.SeriesList.AddNewSeries()
        '
        'tabInput
        '
        Me.tabInput.Size = New Size(1282, 578)
        Place(Me.Label8, Me.tabInput, 8, 8, 430, 18, "Soil layers (from existing grade)")
        Place(Me.dgSoil, Me.tabInput, 8, 28, 430, 190)
        Place(Me.btnImportSoil, Me.tabInput, 8, 222, 100, 24, "Import...")
        Place(Me.btnDelRowSoil, Me.tabInput, 112, 222, 100, 24, "Delete Row")
        Place(Me.btnClear1, Me.tabInput, 216, 222, 100, 24, "Clear")
        Place(Me.Label9, Me.tabInput, 8, 256, 430, 18, "SPT blow counts")
        Place(Me.SptGrid, Me.tabInput, 8, 276, 430, 250)
        Place(Me.btnImportSPT, Me.tabInput, 8, 530, 100, 24, "Import...")
        Place(Me.btnDelRowSPT, Me.tabInput, 112, 530, 100, 24, "Delete Row")
        Place(Me.btnClear2, Me.tabInput, 216, 530, 100, 24, "Clear")
        Place(Me.Label1, Me.tabInput, 446, 8, 300, 18, "Footing, pile and SPT corrections")
        Place(Me.C1InputPanel1, Me.tabInput, 446, 28, 300, 526)
        Place(Me.Label18, Me.tabInput, 754, 8, 210, 18, "Stratigraphy")
        Place(Me.picSoil, Me.tabInput, 754, 28, 210, 498)
        AddHandler Me.dgSoil.CellChanged, Sub() Me.picSoil.Invalidate()
        AddHandler Me.SptGrid.CellChanged, Sub() Me.picSoil.Invalidate()
        Place(Me.lnkSaveLayering, Me.tabInput, 754, 532, 210, 18, "Save as image...")
        Place(Me.SptChart, Me.tabInput, 972, 8, 300, 270)
        Place(Me.chCN, Me.tabInput, 972, 284, 300, 270)
        Place(Me.btnStep1, Me.tabInput, 1172, 556, 100, 24, "Step 1")
        Place(Me.btnStep2, Me.tabInput, 1172, 556, 100, 24, "Step 2")
        Me.btnStep1.Visible = False
        Me.btnStep2.Visible = False
        Me.tabInput.Text = "Input Data"
        '
        'C1InputPanel1
        '
        Me.InputGroupHeader1.Text = "Footing and pile"
        Me.FootingWidthLabel.Text = "Width B (m)"
        Me.FootingLengthLabel.Text = "Length L (m)"
        Me.FootingDepthLabel.Text = "Depth Df (m)"
        Me.LoadLabel.Text = "Load q (kPa)"
        Me.InputLabel5.Text = "Safety factor FS"
        Me.lblPileD.Text = "Pile diameter (m)"
        Me.InputGroupHeader3.Text = "SPT corrections"
        Me.chkCorrections.Text = "Apply corrections to N"
        Me.InputLabel8.Text = "Energy ratio ER (%)"
        Me.InputLabel9.Text = "Borehole diameter"
        Me.InputOption2.Text = "65 - 115 mm"
        Me.InputOption3.Text = "150 mm"
        Me.InputOption4.Text = "200 mm"
        Me.InputLabel10.Text = "Sampler"
        Me.InputOption5.Text = "Standard sampler"
        Me.InputOption6.Text = "Sampler without liner"
        Me.InputLabel1.Text = "Overburden correction CN"
        Me.InputOption1.Text = "Liao and Whitman, 1986"
        Me.InputOption7.Text = "Skempton, 1986"
        Me.InputOption8.Text = "Peck, Hanson and Thornburn, 1974"
        Me.InputOption9.Text = "Seed et al., 1975"
        Me.InputOption10.Text = "Tokimatsu and Yoshimi, 1983"
        Me.InputOption11.Text = "Idriss and Boulanger, 2008"
        Me.InputOption12.Text = "Bazaraa, 1967"
        Me.InputOption13.Text = "Kayen et al., 1992"
        Me.InputOption14.Text = "Gibbs and Holtz, 1957"
        Me.InputGroupHeader5.Text = "Groundwater"
        Me.GroundWaterCheck.Text = "Groundwater level (m)"
        Me.chkWaterCorrection.Text = "Correct N > 15 below water"
        Me.chkApplySoilType.Text = "Filter by the layer's soil type"
        Me.BoreholeCombo.Items.AddRange(New C1.Win.C1InputPanel.InputOption() {Me.InputOption2, Me.InputOption3, Me.InputOption4})
        Me.SamplerCombo.Items.AddRange(New C1.Win.C1InputPanel.InputOption() {Me.InputOption5, Me.InputOption6})
        Me.OverburdenCombo.Items.AddRange(New C1.Win.C1InputPanel.InputOption() {Me.InputOption1, Me.InputOption7, Me.InputOption8, Me.InputOption9, Me.InputOption10, Me.InputOption11, Me.InputOption12, Me.InputOption13, Me.InputOption14})
        Me.C1InputPanel1.Items.AddRange(New C1.Win.C1InputPanel.InputComponent() {Me.InputGroupHeader1, Me.FootingWidthLabel, Me.txtB, Me.FootingLengthLabel, Me.txtL, Me.FootingDepthLabel, Me.txtDf, Me.LoadLabel, Me.txtP, Me.InputLabel5, Me.txtFS, Me.lblPileD, Me.txtPileDia, Me.InputGroupHeader3, Me.chkCorrections, Me.InputLabel8, Me.txtER, Me.InputLabel9, Me.BoreholeCombo, Me.InputLabel10, Me.SamplerCombo, Me.InputLabel1, Me.OverburdenCombo, Me.InputGroupHeader5, Me.GroundWaterCheck, Me.txtGWT, Me.chkWaterCorrection, Me.InputSeparator2, Me.chkApplySoilType})
        Me.txtB.Text = "1"
        Me.txtL.Text = "1"
        Me.txtDf.Text = "1"
        Me.txtP.Text = "100"
        Me.txtFS.Text = "3"
        Me.txtPileDia.Text = "0.3"
        Me.txtER.Text = "60"
        Me.txtGWT.Enabled = False
        Me.chkWaterCorrection.Enabled = False
        Me.chkCorrections.Checked = True
        '
        'tabResults
        '
        Me.tabResults.Size = New Size(1282, 578)
        Me.cmbSoilParameter.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbSoilParameter.Items.AddRange(New Object() {"Overburden correction CN", "Other SPT corrections", "Consistency", "Young's modulus Es", "Friction angle Phi", "Relative density Dr", "Undrained shear strength Su", "Shear wave velocity Vs", "Shear modulus Gmax", "Liquefaction CSR", "Becker penetration test BPT", "Pressuremeter PMT", "Pile bearing capacity", "Allowable bearing capacity qa", "Settlement", "Miscellaneous", "CBR"})
        Me.cmbSelectDepth.DropDownStyle = ComboBoxStyle.DropDownList
        Place(Me.cmbSoilParameter, Me.tabResults, 8, 8, 260, 21)
        Place(Me.Label2, Me.tabResults, 280, 11, 45, 18, "Depth:")
        Place(Me.cmbSelectDepth, Me.tabResults, 330, 8, 90, 21)
        Place(Me.lblDepthUnit, Me.tabResults, 430, 11, 840, 18, "(m)")
        Place(Me.prgProgress, Me.tabResults, 8, 36, 760, 16)
        Place(Me.dgCorrelations, Me.tabResults, 8, 36, 760, 466)
        Place(Me.lblPartialCorrNo, Me.tabResults, 8, 512, 170, 18)
        Place(Me.lblLabelFlag, Me.tabResults, 180, 506, 30, 30)
        Place(Me.btnSelectAll, Me.tabResults, 430, 508, 80, 24, "Select All")
        Place(Me.btnSelectNone, Me.tabResults, 514, 508, 80, 24, "Select None")
        Place(Me.btnStatistics, Me.tabResults, 598, 508, 80, 24, "Statistics")
        Place(Me.btnDepthCorrelation, Me.tabResults, 682, 508, 86, 24, "Depth Plot")
        Place(Me.lblEquation, Me.tabResults, 8, 536, 760, 18)
        Place(Me.chParam, Me.tabResults, 776, 36, 496, 440)
        Place(Me.chkPolar, Me.tabResults, 776, 482, 100, 20, "Polar chart")
        Place(Me.chkLegend, Me.tabResults, 880, 482, 100, 20, "Legend")
        Place(Me.lblTip, Me.tabResults, 776, 508, 496, 40)
        Me.prgProgress.Visible = False
        Me.lblTip.Visible = False
        Me.tabResults.Text = "Results"
        Me.tabMain.TabPages.AddRange(New TabPage() {Me.tabInput, Me.tabResults})
        Me.tabMain.Dock = DockStyle.Fill
        '
        'tabParameters and tabDepthCorr: shown in frmStatistics, hidden here
        '
        Me.chHist.Dock = DockStyle.Fill
        Me.ch_tab_2.Controls.Add(Me.chHist)
        Me.ch_tab_2.Text = "Histogram"
        Me.dgStatistics.Dock = DockStyle.Fill
        Me.TabPage2.Controls.Add(Me.dgStatistics)
        Me.TabPage2.Text = "Statistics"
        Me.tabParameters.TabPages.AddRange(New TabPage() {Me.ch_tab_2, Me.TabPage2})
        Me.tabParameters.Visible = False
        Me.TabPage1.Size = New Size(954, 578)
        Place(Me.Label21, Me.TabPage1, 8, 8, 230, 18, "Parameter")
        Place(Me.lstDepthParameter, Me.TabPage1, 8, 28, 230, 240)
        Me.lstDepthParameter.Tag = ""
        Place(Me.Label22, Me.TabPage1, 8, 274, 230, 18, "Methods")
        Place(Me.dgMethods, Me.TabPage1, 8, 294, 230, 220)
        Place(Me.btn_crossAll, Me.TabPage1, 8, 520, 70, 24, "All")
        Place(Me.btn_crossNone, Me.TabPage1, 82, 520, 70, 24, "None")
        Place(Me.btnCompare, Me.TabPage1, 156, 520, 82, 24, "Redraw")
        Place(Me.chkCrossLegend, Me.TabPage1, 8, 550, 230, 20, "Legend")
        Place(Me.lblDepthCorrelateLabel, Me.TabPage1, 246, 8, 700, 18)
        Place(Me.chDepthCorrelation, Me.TabPage1, 246, 28, 700, 520)
        Me.btnCompare.Visible = False
        Me.chkCrossLegend.Checked = True
        Me.chDepthCorrelation.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
        Me.TabPage1.Text = "Correlation with Depth"
        Me.tabDepthCorr.Size = New Size(962, 604)
        Me.tabDepthCorr.TabPages.Add(Me.TabPage1)
        Me.tabDepthCorr.Visible = False
        '
        'SptForm
        '
        Me.lblInfo.Dock = DockStyle.Bottom
        Me.lblInfo.Height = 20
        Me.sptStatusBar.Dock = DockStyle.Bottom
        Me.SptToolStrip.Dock = DockStyle.Top
        Me.MenuStrip1.Dock = DockStyle.Top
        Me.Controls.AddRange(New Control() {Me.tabMain, Me.tabParameters, Me.tabDepthCorr, Me.lblInfo, Me.sptStatusBar, Me.SptToolStrip, Me.MenuStrip1})
        Me.MainMenuStrip = Me.MenuStrip1
        Me.ClientSize = New Size(1290, 709)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "CalmeLia"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ' Names the grid's columns and writes their captions in the fixed row 0 (last column first).
    Private Shared Sub SetColumns(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal ParamArray columns() As String)
        grid.Rows.Count = 2
        grid.Rows.Fixed = 1
        grid.Cols.Count = columns.Length
        grid.Cols.Fixed = 0
        For i As Integer = 0 To columns.Length - 1
            grid.Cols(i).Name = columns(i).Split("|"c)(0)
        Next
        For i As Integer = columns.Length - 1 To 0 Step -1
            grid.SetData(0, i, columns(i).Split("|"c)(1))
        Next
    End Sub

    ' Puts a control on its parent at the given place, with its caption if one is given.
    Private Shared Sub Place(ByVal ctl As Control, ByVal parent As Control, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, Optional ByVal text As String = Nothing)
        ctl.SetBounds(x, y, width, height)
        If text IsNot Nothing Then ctl.Text = text
        parent.Controls.Add(ctl)
    End Sub
End Class
End Namespace

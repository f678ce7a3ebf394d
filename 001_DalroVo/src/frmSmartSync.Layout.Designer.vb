Partial Class frmSmartSync
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSmartSync))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmbProj_Address = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbProj_Number = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbProj_Title = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbProj_Table = New System.Windows.Forms.ComboBox()
        Me.cmbDepthUnit_Field = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmbGroundwater_Table = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbWaterLevel = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbBorehole_Title = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbBoreholes_Table = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblDU1 = New System.Windows.Forms.Label()
        Me.cmbCoordinatesTable = New System.Windows.Forms.ComboBox()
        Me.cmbZ = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbX = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbY = New System.Windows.Forms.ComboBox()
        Me.lblDU7 = New System.Windows.Forms.Label()
        Me.lblDU6 = New System.Windows.Forms.Label()
        Me.lblDU5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbSoilLayers_Descr = New System.Windows.Forms.ComboBox()
        Me.cmbSoilLayers_To = New System.Windows.Forms.ComboBox()
        Me.cmbSoilLayers_From = New System.Windows.Forms.ComboBox()
        Me.cmbSoilLayers_Table = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblDU2 = New System.Windows.Forms.Label()
        Me.lblDU3 = New System.Windows.Forms.Label()
        Me.dgTests = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lstBoreholes = New System.Windows.Forms.ListBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbTest_Depth = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmbTest_Table = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbTestType = New System.Windows.Forms.ComboBox()
        Me.lblDU4 = New System.Windows.Forms.Label()
        Me.tabSmartSync = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.lblMappingFile = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cmbDepthUnit_Type = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbDepthUnit_Table = New System.Windows.Forms.ComboBox()
        Me.chkSaveSettings = New System.Windows.Forms.CheckBox()
        Me.tabSPT = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.rbSeparate = New System.Windows.Forms.RadioButton()
        Me.rbSame = New System.Windows.Forms.RadioButton()
        Me.lnkHelp1 = New System.Windows.Forms.LinkLabel()
        Me.lblSameFields_LABEL = New System.Windows.Forms.Label()
        Me.txtSameField_Separator = New System.Windows.Forms.TextBox()
        Me.lblPreviewSPT = New System.Windows.Forms.LinkLabel()
        Me.lstBlows = New System.Windows.Forms.CheckedListBox()
        Me.lblBlowsFields_LABEL = New System.Windows.Forms.Label()
        Me.lblPenetration_Label = New System.Windows.Forms.Label()
        Me.lstPenetrations = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkRefusalPenetration = New System.Windows.Forms.CheckBox()
        Me.chkRemoveRefusals = New System.Windows.Forms.CheckBox()
        Me.chkRefusalBlows = New System.Windows.Forms.CheckBox()
        Me.txtRefusalBlows = New System.Windows.Forms.TextBox()
        Me.txtRefusalPenetration = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tlbMain = New System.Windows.Forms.ToolStrip()
        Me.btnImportGINT = New System.Windows.Forms.ToolStripButton()
        Me.btnImportGAEA = New System.Windows.Forms.ToolStripButton()
        Me.btnT_Access = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLoadMapping = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveMapping = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnShowNames = New System.Windows.Forms.ToolStripButton()
        Me.btnShowCaptions = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnHelp = New System.Windows.Forms.ToolStripButton()
        Me.tlbTest = New System.Windows.Forms.ToolStrip()
        Me.btnT_SaveExcel = New System.Windows.Forms.ToolStripButton()
        Me.btnT_SaveText = New System.Windows.Forms.ToolStripButton()
        Me.btnT_SaveImage = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnT_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.btnT_Print = New System.Windows.Forms.ToolStripButton()
        Me.lblDepthOutputUnit = New System.Windows.Forms.Label()
        Me.lblCoords = New System.Windows.Forms.Label()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.picGround = New System.Windows.Forms.PictureBox()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.stBAR = New System.Windows.Forms.StatusStrip()
        Me.lblFilename = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgImport = New System.Windows.Forms.ToolStripProgressBar()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgTests, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSmartSync.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabSPT.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.tlbMain.SuspendLayout()
        Me.tlbTest.SuspendLayout()
        CType(Me.picGround, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stBAR.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.cmbProj_Address)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.cmbProj_Number)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cmbProj_Title)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbProj_Table)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'cmbProj_Address
        '
        Me.cmbProj_Address.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProj_Address.DropDownWidth = 200
        Me.cmbProj_Address.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbProj_Address.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProj_Address, "cmbProj_Address")
        Me.cmbProj_Address.Name = "cmbProj_Address"
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'cmbProj_Number
        '
        Me.cmbProj_Number.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProj_Number.DropDownWidth = 200
        Me.cmbProj_Number.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbProj_Number.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProj_Number, "cmbProj_Number")
        Me.cmbProj_Number.Name = "cmbProj_Number"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cmbProj_Title
        '
        Me.cmbProj_Title.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProj_Title.DropDownWidth = 200
        Me.cmbProj_Title.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbProj_Title.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProj_Title, "cmbProj_Title")
        Me.cmbProj_Title.Name = "cmbProj_Title"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cmbProj_Table
        '
        Me.cmbProj_Table.BackColor = System.Drawing.Color.White
        Me.cmbProj_Table.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProj_Table.DropDownWidth = 200
        Me.cmbProj_Table.ForeColor = System.Drawing.Color.Maroon
        Me.cmbProj_Table.FormattingEnabled = True
        resources.ApplyResources(Me.cmbProj_Table, "cmbProj_Table")
        Me.cmbProj_Table.Name = "cmbProj_Table"
        '
        'cmbDepthUnit_Field
        '
        Me.cmbDepthUnit_Field.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDepthUnit_Field.DropDownWidth = 200
        Me.cmbDepthUnit_Field.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbDepthUnit_Field.FormattingEnabled = True
        Me.cmbDepthUnit_Field.Items.AddRange(New Object() {resources.GetString("cmbDepthUnit_Field.Items"), resources.GetString("cmbDepthUnit_Field.Items1"), resources.GetString("cmbDepthUnit_Field.Items2"), resources.GetString("cmbDepthUnit_Field.Items3"), resources.GetString("cmbDepthUnit_Field.Items4"), resources.GetString("cmbDepthUnit_Field.Items5")})
        resources.ApplyResources(Me.cmbDepthUnit_Field, "cmbDepthUnit_Field")
        Me.cmbDepthUnit_Field.Name = "cmbDepthUnit_Field"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.cmbGroundwater_Table)
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.cmbWaterLevel)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.cmbBorehole_Title)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.cmbBoreholes_Table)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.lblDU1)
        Me.GroupBox4.Controls.Add(Me.cmbCoordinatesTable)
        Me.GroupBox4.Controls.Add(Me.cmbZ)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.cmbX)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.cmbY)
        Me.GroupBox4.Controls.Add(Me.lblDU7)
        Me.GroupBox4.Controls.Add(Me.lblDU6)
        Me.GroupBox4.Controls.Add(Me.lblDU5)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label24
        '
        Me.Label24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'cmbGroundwater_Table
        '
        Me.cmbGroundwater_Table.BackColor = System.Drawing.Color.White
        Me.cmbGroundwater_Table.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroundwater_Table.DropDownWidth = 200
        Me.cmbGroundwater_Table.ForeColor = System.Drawing.Color.Maroon
        Me.cmbGroundwater_Table.FormattingEnabled = True
        resources.ApplyResources(Me.cmbGroundwater_Table, "cmbGroundwater_Table")
        Me.cmbGroundwater_Table.Name = "cmbGroundwater_Table"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Silver
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Silver
        Me.Label22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cmbWaterLevel
        '
        Me.cmbWaterLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWaterLevel.DropDownWidth = 200
        Me.cmbWaterLevel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbWaterLevel.FormattingEnabled = True
        Me.cmbWaterLevel.Items.AddRange(New Object() {resources.GetString("cmbWaterLevel.Items"), resources.GetString("cmbWaterLevel.Items1"), resources.GetString("cmbWaterLevel.Items2"), resources.GetString("cmbWaterLevel.Items3"), resources.GetString("cmbWaterLevel.Items4"), resources.GetString("cmbWaterLevel.Items5")})
        resources.ApplyResources(Me.cmbWaterLevel, "cmbWaterLevel")
        Me.cmbWaterLevel.Name = "cmbWaterLevel"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cmbBorehole_Title
        '
        Me.cmbBorehole_Title.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBorehole_Title.DropDownWidth = 200
        Me.cmbBorehole_Title.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbBorehole_Title.FormattingEnabled = True
        resources.ApplyResources(Me.cmbBorehole_Title, "cmbBorehole_Title")
        Me.cmbBorehole_Title.Name = "cmbBorehole_Title"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cmbBoreholes_Table
        '
        Me.cmbBoreholes_Table.BackColor = System.Drawing.Color.White
        Me.cmbBoreholes_Table.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBoreholes_Table.DropDownWidth = 200
        Me.cmbBoreholes_Table.ForeColor = System.Drawing.Color.Maroon
        Me.cmbBoreholes_Table.FormattingEnabled = True
        resources.ApplyResources(Me.cmbBoreholes_Table, "cmbBoreholes_Table")
        Me.cmbBoreholes_Table.Name = "cmbBoreholes_Table"
        '
        'Label18
        '
        Me.Label18.ForeColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'lblDU1
        '
        resources.ApplyResources(Me.lblDU1, "lblDU1")
        Me.lblDU1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDU1.Name = "lblDU1"
        '
        'cmbCoordinatesTable
        '
        Me.cmbCoordinatesTable.BackColor = System.Drawing.Color.White
        Me.cmbCoordinatesTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCoordinatesTable.DropDownWidth = 200
        Me.cmbCoordinatesTable.ForeColor = System.Drawing.Color.Maroon
        Me.cmbCoordinatesTable.FormattingEnabled = True
        resources.ApplyResources(Me.cmbCoordinatesTable, "cmbCoordinatesTable")
        Me.cmbCoordinatesTable.Name = "cmbCoordinatesTable"
        '
        'cmbZ
        '
        Me.cmbZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZ.DropDownWidth = 200
        Me.cmbZ.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbZ.FormattingEnabled = True
        Me.cmbZ.Items.AddRange(New Object() {resources.GetString("cmbZ.Items"), resources.GetString("cmbZ.Items1"), resources.GetString("cmbZ.Items2"), resources.GetString("cmbZ.Items3"), resources.GetString("cmbZ.Items4"), resources.GetString("cmbZ.Items5")})
        resources.ApplyResources(Me.cmbZ, "cmbZ")
        Me.cmbZ.Name = "cmbZ"
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cmbX
        '
        Me.cmbX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbX.DropDownWidth = 200
        Me.cmbX.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbX.FormattingEnabled = True
        resources.ApplyResources(Me.cmbX, "cmbX")
        Me.cmbX.Name = "cmbX"
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cmbY
        '
        Me.cmbY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbY.DropDownWidth = 200
        Me.cmbY.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbY.FormattingEnabled = True
        Me.cmbY.Items.AddRange(New Object() {resources.GetString("cmbY.Items"), resources.GetString("cmbY.Items1"), resources.GetString("cmbY.Items2"), resources.GetString("cmbY.Items3"), resources.GetString("cmbY.Items4"), resources.GetString("cmbY.Items5")})
        resources.ApplyResources(Me.cmbY, "cmbY")
        Me.cmbY.Name = "cmbY"
        '
        'lblDU7
        '
        resources.ApplyResources(Me.lblDU7, "lblDU7")
        Me.lblDU7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDU7.Name = "lblDU7"
        '
        'lblDU6
        '
        resources.ApplyResources(Me.lblDU6, "lblDU6")
        Me.lblDU6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDU6.Name = "lblDU6"
        '
        'lblDU5
        '
        resources.ApplyResources(Me.lblDU5, "lblDU5")
        Me.lblDU5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDU5.Name = "lblDU5"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbSoilLayers_Descr)
        Me.GroupBox2.Controls.Add(Me.cmbSoilLayers_To)
        Me.GroupBox2.Controls.Add(Me.cmbSoilLayers_From)
        Me.GroupBox2.Controls.Add(Me.cmbSoilLayers_Table)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.lblDU2)
        Me.GroupBox2.Controls.Add(Me.lblDU3)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cmbSoilLayers_Descr
        '
        Me.cmbSoilLayers_Descr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSoilLayers_Descr.DropDownWidth = 200
        Me.cmbSoilLayers_Descr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbSoilLayers_Descr.FormattingEnabled = True
        Me.cmbSoilLayers_Descr.Items.AddRange(New Object() {resources.GetString("cmbSoilLayers_Descr.Items"), resources.GetString("cmbSoilLayers_Descr.Items1"), resources.GetString("cmbSoilLayers_Descr.Items2"), resources.GetString("cmbSoilLayers_Descr.Items3"), resources.GetString("cmbSoilLayers_Descr.Items4"), resources.GetString("cmbSoilLayers_Descr.Items5")})
        resources.ApplyResources(Me.cmbSoilLayers_Descr, "cmbSoilLayers_Descr")
        Me.cmbSoilLayers_Descr.Name = "cmbSoilLayers_Descr"
        '
        'cmbSoilLayers_To
        '
        Me.cmbSoilLayers_To.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSoilLayers_To.DropDownWidth = 200
        Me.cmbSoilLayers_To.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbSoilLayers_To.FormattingEnabled = True
        Me.cmbSoilLayers_To.Items.AddRange(New Object() {resources.GetString("cmbSoilLayers_To.Items"), resources.GetString("cmbSoilLayers_To.Items1"), resources.GetString("cmbSoilLayers_To.Items2"), resources.GetString("cmbSoilLayers_To.Items3"), resources.GetString("cmbSoilLayers_To.Items4"), resources.GetString("cmbSoilLayers_To.Items5")})
        resources.ApplyResources(Me.cmbSoilLayers_To, "cmbSoilLayers_To")
        Me.cmbSoilLayers_To.Name = "cmbSoilLayers_To"
        '
        'cmbSoilLayers_From
        '
        Me.cmbSoilLayers_From.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSoilLayers_From.DropDownWidth = 200
        Me.cmbSoilLayers_From.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbSoilLayers_From.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSoilLayers_From, "cmbSoilLayers_From")
        Me.cmbSoilLayers_From.Name = "cmbSoilLayers_From"
        '
        'cmbSoilLayers_Table
        '
        Me.cmbSoilLayers_Table.BackColor = System.Drawing.Color.White
        Me.cmbSoilLayers_Table.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSoilLayers_Table.DropDownWidth = 200
        Me.cmbSoilLayers_Table.ForeColor = System.Drawing.Color.Maroon
        Me.cmbSoilLayers_Table.FormattingEnabled = True
        resources.ApplyResources(Me.cmbSoilLayers_Table, "cmbSoilLayers_Table")
        Me.cmbSoilLayers_Table.Name = "cmbSoilLayers_Table"
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'lblDU2
        '
        resources.ApplyResources(Me.lblDU2, "lblDU2")
        Me.lblDU2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDU2.Name = "lblDU2"
        '
        'lblDU3
        '
        resources.ApplyResources(Me.lblDU3, "lblDU3")
        Me.lblDU3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDU3.Name = "lblDU3"
        '
        'dgTests
        '
        Me.dgTests.AllowDelete = True
        Me.dgTests.AllowEditing = False
        Me.dgTests.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.dgTests.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.dgTests, "dgTests")
        Me.dgTests.AutoClipboard = True
        Me.dgTests.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgTests.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.dgTests.CausesValidation = False
        Me.dgTests.ExtendLastCol = True
        Me.dgTests.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgTests.Name = "dgTests"
        Me.dgTests.Rows.Count = 1
        Me.dgTests.Rows.DefaultSize = 17
        Me.dgTests.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgTests.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.dgTests.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.dgTests.ShowCellLabels = True
        Me.dgTests.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgTests.StyleInfo = resources.GetString("dgTests.StyleInfo")
        Me.dgTests.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'lstBoreholes
        '
        resources.ApplyResources(Me.lstBoreholes, "lstBoreholes")
        Me.lstBoreholes.FormattingEnabled = True
        Me.lstBoreholes.Name = "lstBoreholes"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label11.Name = "Label11"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label14.Name = "Label14"
        '
        'cmbTest_Depth
        '
        resources.ApplyResources(Me.cmbTest_Depth, "cmbTest_Depth")
        Me.cmbTest_Depth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTest_Depth.DropDownWidth = 200
        Me.cmbTest_Depth.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbTest_Depth.FormattingEnabled = True
        Me.cmbTest_Depth.Items.AddRange(New Object() {resources.GetString("cmbTest_Depth.Items"), resources.GetString("cmbTest_Depth.Items1"), resources.GetString("cmbTest_Depth.Items2"), resources.GetString("cmbTest_Depth.Items3"), resources.GetString("cmbTest_Depth.Items4"), resources.GetString("cmbTest_Depth.Items5")})
        Me.cmbTest_Depth.Name = "cmbTest_Depth"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label15.Name = "Label15"
        '
        'cmbTest_Table
        '
        resources.ApplyResources(Me.cmbTest_Table, "cmbTest_Table")
        Me.cmbTest_Table.BackColor = System.Drawing.Color.White
        Me.cmbTest_Table.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTest_Table.DropDownWidth = 200
        Me.cmbTest_Table.ForeColor = System.Drawing.Color.Maroon
        Me.cmbTest_Table.FormattingEnabled = True
        Me.cmbTest_Table.Name = "cmbTest_Table"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label16.Name = "Label16"
        '
        'cmbTestType
        '
        Me.cmbTestType.BackColor = System.Drawing.Color.White
        Me.cmbTestType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTestType.DropDownWidth = 200
        resources.ApplyResources(Me.cmbTestType, "cmbTestType")
        Me.cmbTestType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbTestType.FormattingEnabled = True
        Me.cmbTestType.Items.AddRange(New Object() {resources.GetString("cmbTestType.Items"), resources.GetString("cmbTestType.Items1"), resources.GetString("cmbTestType.Items2"), resources.GetString("cmbTestType.Items3")})
        Me.cmbTestType.Name = "cmbTestType"
        '
        'lblDU4
        '
        resources.ApplyResources(Me.lblDU4, "lblDU4")
        Me.lblDU4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDU4.Name = "lblDU4"
        '
        'tabSmartSync
        '
        resources.ApplyResources(Me.tabSmartSync, "tabSmartSync")
        Me.tabSmartSync.Controls.Add(Me.tabGeneral)
        Me.tabSmartSync.Controls.Add(Me.tabSPT)
        Me.tabSmartSync.ImageList = Me.ImageList1
        Me.tabSmartSync.Name = "tabSmartSync"
        Me.tabSmartSync.SelectedIndex = 0
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.lblMappingFile)
        Me.tabGeneral.Controls.Add(Me.GroupBox3)
        Me.tabGeneral.Controls.Add(Me.GroupBox1)
        Me.tabGeneral.Controls.Add(Me.GroupBox4)
        Me.tabGeneral.Controls.Add(Me.GroupBox2)
        Me.tabGeneral.Controls.Add(Me.chkSaveSettings)
        resources.ApplyResources(Me.tabGeneral, "tabGeneral")
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'lblMappingFile
        '
        resources.ApplyResources(Me.lblMappingFile, "lblMappingFile")
        Me.lblMappingFile.AutoEllipsis = True
        Me.lblMappingFile.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMappingFile.ForeColor = System.Drawing.Color.Maroon
        Me.lblMappingFile.Name = "lblMappingFile"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.cmbDepthUnit_Type)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.cmbDepthUnit_Table)
        Me.GroupBox3.Controls.Add(Me.cmbDepthUnit_Field)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label27
        '
        Me.Label27.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label26
        '
        Me.Label26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'cmbDepthUnit_Type
        '
        Me.cmbDepthUnit_Type.BackColor = System.Drawing.Color.White
        Me.cmbDepthUnit_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDepthUnit_Type.DropDownWidth = 200
        Me.cmbDepthUnit_Type.ForeColor = System.Drawing.Color.Maroon
        Me.cmbDepthUnit_Type.FormattingEnabled = True
        Me.cmbDepthUnit_Type.Items.AddRange(New Object() {resources.GetString("cmbDepthUnit_Type.Items"), resources.GetString("cmbDepthUnit_Type.Items1"), resources.GetString("cmbDepthUnit_Type.Items2")})
        resources.ApplyResources(Me.cmbDepthUnit_Type, "cmbDepthUnit_Type")
        Me.cmbDepthUnit_Type.Name = "cmbDepthUnit_Type"
        '
        'Label25
        '
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'cmbDepthUnit_Table
        '
        Me.cmbDepthUnit_Table.BackColor = System.Drawing.Color.White
        Me.cmbDepthUnit_Table.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDepthUnit_Table.DropDownWidth = 200
        Me.cmbDepthUnit_Table.ForeColor = System.Drawing.Color.Maroon
        Me.cmbDepthUnit_Table.FormattingEnabled = True
        resources.ApplyResources(Me.cmbDepthUnit_Table, "cmbDepthUnit_Table")
        Me.cmbDepthUnit_Table.Name = "cmbDepthUnit_Table"
        '
        'chkSaveSettings
        '
        resources.ApplyResources(Me.chkSaveSettings, "chkSaveSettings")
        Me.chkSaveSettings.Checked = True
        Me.chkSaveSettings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSaveSettings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chkSaveSettings.Name = "chkSaveSettings"
        Me.chkSaveSettings.UseVisualStyleBackColor = True
        '
        'tabSPT
        '
        Me.tabSPT.Controls.Add(Me.GroupBox6)
        Me.tabSPT.Controls.Add(Me.GroupBox5)
        Me.tabSPT.Controls.Add(Me.Label14)
        Me.tabSPT.Controls.Add(Me.cmbTest_Depth)
        Me.tabSPT.Controls.Add(Me.Label15)
        Me.tabSPT.Controls.Add(Me.cmbTest_Table)
        Me.tabSPT.Controls.Add(Me.Label16)
        Me.tabSPT.Controls.Add(Me.cmbTestType)
        Me.tabSPT.Controls.Add(Me.lblDU4)
        Me.tabSPT.Controls.Add(Me.Label12)
        resources.ApplyResources(Me.tabSPT, "tabSPT")
        Me.tabSPT.Name = "tabSPT"
        Me.tabSPT.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.rbSeparate)
        Me.GroupBox6.Controls.Add(Me.rbSame)
        Me.GroupBox6.Controls.Add(Me.lnkHelp1)
        Me.GroupBox6.Controls.Add(Me.lblSameFields_LABEL)
        Me.GroupBox6.Controls.Add(Me.txtSameField_Separator)
        Me.GroupBox6.Controls.Add(Me.lblPreviewSPT)
        Me.GroupBox6.Controls.Add(Me.lstBlows)
        Me.GroupBox6.Controls.Add(Me.lblBlowsFields_LABEL)
        Me.GroupBox6.Controls.Add(Me.lblPenetration_Label)
        Me.GroupBox6.Controls.Add(Me.lstPenetrations)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label28.Name = "Label28"
        '
        'rbSeparate
        '
        resources.ApplyResources(Me.rbSeparate, "rbSeparate")
        Me.rbSeparate.Checked = True
        Me.rbSeparate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbSeparate.Name = "rbSeparate"
        Me.rbSeparate.TabStop = True
        Me.rbSeparate.UseVisualStyleBackColor = True
        '
        'rbSame
        '
        resources.ApplyResources(Me.rbSame, "rbSame")
        Me.rbSame.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.rbSame.Name = "rbSame"
        Me.rbSame.UseVisualStyleBackColor = True
        '
        'lnkHelp1
        '
        resources.ApplyResources(Me.lnkHelp1, "lnkHelp1")
        Me.lnkHelp1.LinkColor = System.Drawing.Color.Teal
        Me.lnkHelp1.Name = "lnkHelp1"
        Me.lnkHelp1.TabStop = True
        '
        'lblSameFields_LABEL
        '
        resources.ApplyResources(Me.lblSameFields_LABEL, "lblSameFields_LABEL")
        Me.lblSameFields_LABEL.ForeColor = System.Drawing.Color.Black
        Me.lblSameFields_LABEL.Name = "lblSameFields_LABEL"
        '
        'txtSameField_Separator
        '
        Me.txtSameField_Separator.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.txtSameField_Separator, "txtSameField_Separator")
        Me.txtSameField_Separator.ForeColor = System.Drawing.Color.Teal
        Me.txtSameField_Separator.Name = "txtSameField_Separator"
        '
        'lblPreviewSPT
        '
        resources.ApplyResources(Me.lblPreviewSPT, "lblPreviewSPT")
        Me.lblPreviewSPT.Image = My.Resources.Resources.Refresh24
        Me.lblPreviewSPT.Name = "lblPreviewSPT"
        Me.lblPreviewSPT.TabStop = True
        '
        'lstBlows
        '
        resources.ApplyResources(Me.lstBlows, "lstBlows")
        Me.lstBlows.FormattingEnabled = True
        Me.lstBlows.Name = "lstBlows"
        '
        'lblBlowsFields_LABEL
        '
        resources.ApplyResources(Me.lblBlowsFields_LABEL, "lblBlowsFields_LABEL")
        Me.lblBlowsFields_LABEL.ForeColor = System.Drawing.Color.Black
        Me.lblBlowsFields_LABEL.Name = "lblBlowsFields_LABEL"
        '
        'lblPenetration_Label
        '
        resources.ApplyResources(Me.lblPenetration_Label, "lblPenetration_Label")
        Me.lblPenetration_Label.ForeColor = System.Drawing.Color.Black
        Me.lblPenetration_Label.Name = "lblPenetration_Label"
        '
        'lstPenetrations
        '
        resources.ApplyResources(Me.lstPenetrations, "lstPenetrations")
        Me.lstPenetrations.FormattingEnabled = True
        Me.lstPenetrations.Name = "lstPenetrations"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkRefusalPenetration)
        Me.GroupBox5.Controls.Add(Me.chkRemoveRefusals)
        Me.GroupBox5.Controls.Add(Me.chkRefusalBlows)
        Me.GroupBox5.Controls.Add(Me.txtRefusalBlows)
        Me.GroupBox5.Controls.Add(Me.txtRefusalPenetration)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'chkRefusalPenetration
        '
        resources.ApplyResources(Me.chkRefusalPenetration, "chkRefusalPenetration")
        Me.chkRefusalPenetration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chkRefusalPenetration.Name = "chkRefusalPenetration"
        Me.chkRefusalPenetration.UseVisualStyleBackColor = True
        '
        'chkRemoveRefusals
        '
        resources.ApplyResources(Me.chkRemoveRefusals, "chkRemoveRefusals")
        Me.chkRemoveRefusals.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chkRemoveRefusals.Name = "chkRemoveRefusals"
        Me.chkRemoveRefusals.UseVisualStyleBackColor = True
        '
        'chkRefusalBlows
        '
        resources.ApplyResources(Me.chkRefusalBlows, "chkRefusalBlows")
        Me.chkRefusalBlows.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chkRefusalBlows.Name = "chkRefusalBlows"
        Me.chkRefusalBlows.UseVisualStyleBackColor = True
        '
        'txtRefusalBlows
        '
        resources.ApplyResources(Me.txtRefusalBlows, "txtRefusalBlows")
        Me.txtRefusalBlows.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtRefusalBlows.Name = "txtRefusalBlows"
        '
        'txtRefusalPenetration
        '
        resources.ApplyResources(Me.txtRefusalPenetration, "txtRefusalPenetration")
        Me.txtRefusalPenetration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtRefusalPenetration.Name = "txtRefusalPenetration"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label12.Name = "Label12"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "data_configuration-24.png")
        Me.ImageList1.Images.SetKeyName(1, "bearish-24.png")
        '
        'tlbMain
        '
        Me.tlbMain.BackColor = System.Drawing.Color.White
        Me.tlbMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnImportGINT, Me.btnImportGAEA, Me.btnT_Access, Me.ToolStripSeparator4, Me.btnLoadMapping, Me.btnSaveMapping, Me.ToolStripSeparator2, Me.btnShowNames, Me.btnShowCaptions, Me.ToolStripSeparator3, Me.btnHelp})
        resources.ApplyResources(Me.tlbMain, "tlbMain")
        Me.tlbMain.Name = "tlbMain"
        Me.tlbMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnImportGINT
        '
        Me.btnImportGINT.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnImportGINT.Image = My.Resources.Resources.gINTimport
        resources.ApplyResources(Me.btnImportGINT, "btnImportGINT")
        Me.btnImportGINT.Name = "btnImportGINT"
        '
        'btnImportGAEA
        '
        Me.btnImportGAEA.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnImportGAEA.Image = My.Resources.Resources.GAEA_Import
        resources.ApplyResources(Me.btnImportGAEA, "btnImportGAEA")
        Me.btnImportGAEA.Name = "btnImportGAEA"
        '
        'btnT_Access
        '
        Me.btnT_Access.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnT_Access.Image = My.Resources.Resources.Access
        resources.ApplyResources(Me.btnT_Access, "btnT_Access")
        Me.btnT_Access.Name = "btnT_Access"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'btnLoadMapping
        '
        Me.btnLoadMapping.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLoadMapping.Image = My.Resources.Resources.open16
        resources.ApplyResources(Me.btnLoadMapping, "btnLoadMapping")
        Me.btnLoadMapping.Name = "btnLoadMapping"
        '
        'btnSaveMapping
        '
        Me.btnSaveMapping.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSaveMapping.Image = My.Resources.Resources.save16
        resources.ApplyResources(Me.btnSaveMapping, "btnSaveMapping")
        Me.btnSaveMapping.Name = "btnSaveMapping"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'btnShowNames
        '
        Me.btnShowNames.Checked = True
        Me.btnShowNames.CheckOnClick = True
        Me.btnShowNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnShowNames.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.btnShowNames, "btnShowNames")
        Me.btnShowNames.Name = "btnShowNames"
        '
        'btnShowCaptions
        '
        Me.btnShowCaptions.CheckOnClick = True
        Me.btnShowCaptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.btnShowCaptions, "btnShowCaptions")
        Me.btnShowCaptions.Name = "btnShowCaptions"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'btnHelp
        '
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHelp.ForeColor = System.Drawing.Color.Green
        Me.btnHelp.Image = My.Resources.Resources.help
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        '
        'tlbTest
        '
        resources.ApplyResources(Me.tlbTest, "tlbTest")
        Me.tlbTest.BackColor = System.Drawing.Color.Transparent
        Me.tlbTest.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbTest.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnT_SaveExcel, Me.btnT_SaveText, Me.btnT_SaveImage, Me.ToolStripSeparator1, Me.btnT_Refresh, Me.btnT_Print})
        Me.tlbTest.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.tlbTest.Name = "tlbTest"
        Me.tlbTest.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnT_SaveExcel
        '
        Me.btnT_SaveExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnT_SaveExcel.Image = My.Resources.Resources.Excel_16
        resources.ApplyResources(Me.btnT_SaveExcel, "btnT_SaveExcel")
        Me.btnT_SaveExcel.Name = "btnT_SaveExcel"
        '
        'btnT_SaveText
        '
        Me.btnT_SaveText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnT_SaveText.Image = My.Resources.Resources.SaveAsText24
        resources.ApplyResources(Me.btnT_SaveText, "btnT_SaveText")
        Me.btnT_SaveText.Name = "btnT_SaveText"
        '
        'btnT_SaveImage
        '
        Me.btnT_SaveImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnT_SaveImage.Image = My.Resources.Resources.SaveAsImage16
        resources.ApplyResources(Me.btnT_SaveImage, "btnT_SaveImage")
        Me.btnT_SaveImage.Name = "btnT_SaveImage"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'btnT_Refresh
        '
        Me.btnT_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnT_Refresh.Image = My.Resources.Resources.Refresh24
        resources.ApplyResources(Me.btnT_Refresh, "btnT_Refresh")
        Me.btnT_Refresh.Name = "btnT_Refresh"
        '
        'btnT_Print
        '
        Me.btnT_Print.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnT_Print.Image = My.Resources.Resources.print16
        resources.ApplyResources(Me.btnT_Print, "btnT_Print")
        Me.btnT_Print.Name = "btnT_Print"
        '
        'lblDepthOutputUnit
        '
        resources.ApplyResources(Me.lblDepthOutputUnit, "lblDepthOutputUnit")
        Me.lblDepthOutputUnit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDepthOutputUnit.Name = "lblDepthOutputUnit"
        '
        'lblCoords
        '
        resources.ApplyResources(Me.lblCoords, "lblCoords")
        Me.lblCoords.ForeColor = System.Drawing.Color.Green
        Me.lblCoords.Name = "lblCoords"
        '
        'lblProject
        '
        resources.ApplyResources(Me.lblProject, "lblProject")
        Me.lblProject.BackColor = System.Drawing.Color.Transparent
        Me.lblProject.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblProject.Name = "lblProject"
        '
        'picGround
        '
        resources.ApplyResources(Me.picGround, "picGround")
        Me.picGround.Name = "picGround"
        Me.picGround.TabStop = False
        Me.picGround.Tag = "xc"
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Image = My.Resources.Resources.Import16
        Me.btnImport.Name = "btnImport"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Image = My.Resources.Resources.return16
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'stBAR
        '
        Me.stBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilename, Me.prgImport})
        resources.ApplyResources(Me.stBAR, "stBAR")
        Me.stBAR.Name = "stBAR"
        '
        'lblFilename
        '
        resources.ApplyResources(Me.lblFilename, "lblFilename")
        Me.lblFilename.Name = "lblFilename"
        '
        'prgImport
        '
        resources.ApplyResources(Me.prgImport, "prgImport")
        Me.prgImport.AutoToolTip = True
        Me.prgImport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.prgImport.MarqueeAnimationSpeed = 50
        Me.prgImport.Maximum = 10
        Me.prgImport.Name = "prgImport"
        Me.prgImport.Step = 1
        Me.prgImport.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Name = "Label19"
        '
        'frmSmartSync
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.stBAR)
        Me.Controls.Add(Me.tabSmartSync)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.dgTests)
        Me.Controls.Add(Me.lblDepthOutputUnit)
        Me.Controls.Add(Me.tlbTest)
        Me.Controls.Add(Me.tlbMain)
        Me.Controls.Add(Me.picGround)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lstBoreholes)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblCoords)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSmartSync"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgTests, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSmartSync.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabGeneral.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.tabSPT.ResumeLayout(False)
        Me.tabSPT.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.tlbMain.ResumeLayout(False)
        Me.tlbMain.PerformLayout()
        Me.tlbTest.ResumeLayout(False)
        Me.tlbTest.PerformLayout()
        CType(Me.picGround, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stBAR.ResumeLayout(False)
        Me.stBAR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

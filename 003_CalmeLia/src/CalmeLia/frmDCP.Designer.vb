Namespace CalmeLia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDCP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDCP))
        Me.dgData = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbCn = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbLogDepth = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tlbSPT = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnJobInfo = New System.Windows.Forms.ToolStripButton()
        Me.btnDelRow = New System.Windows.Forms.ToolStripButton()
        Me.btnChartSetting = New System.Windows.Forms.ToolStripButton()
        Me.btnExport = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnHelp = New System.Windows.Forms.ToolStripButton()
        Me.chSPT = New C1.Win.C1Chart.C1Chart()
        Me.btnAcceptData = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lnkQ = New System.Windows.Forms.LinkLabel()
        CType(Me.dgData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.tlbSPT.SuspendLayout()
        CType(Me.chSPT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgData
        '
        Me.dgData.AllowAddNew = True
        Me.dgData.AllowDelete = True
        Me.dgData.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.dgData.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.RowsUniform
        Me.dgData.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        resources.ApplyResources(Me.dgData, "dgData")
        Me.dgData.AutoClipboard = True
        Me.dgData.BackColor = System.Drawing.Color.White
        Me.dgData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.dgData.CausesValidation = False
        Me.dgData.ExtendLastCol = True
        Me.dgData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgData.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
        Me.dgData.Name = "dgData"
        Me.dgData.Rows.Count = 2
        Me.dgData.Rows.DefaultSize = 17
        Me.dgData.Rows.MinSize = 30
        Me.dgData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgData.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.AlwaysVisible
        Me.dgData.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.dgData.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgData.StyleInfo = resources.GetString("dgData.StyleInfo")
        Me.dgData.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Name = "Label1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbCn)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbLogDepth)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cmbCn
        '
        Me.cmbCn.BackColor = System.Drawing.Color.White
        Me.cmbCn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCn.FormattingEnabled = True
        Me.cmbCn.Items.AddRange(New Object() {resources.GetString("cmbCn.Items"), resources.GetString("cmbCn.Items1"), resources.GetString("cmbCn.Items2"), resources.GetString("cmbCn.Items3"), resources.GetString("cmbCn.Items4"), resources.GetString("cmbCn.Items5"), resources.GetString("cmbCn.Items6"), resources.GetString("cmbCn.Items7"), resources.GetString("cmbCn.Items8"), resources.GetString("cmbCn.Items9")})
        resources.ApplyResources(Me.cmbCn, "cmbCn")
        Me.cmbCn.Name = "cmbCn"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Name = "Label3"
        '
        'cmbLogDepth
        '
        Me.cmbLogDepth.BackColor = System.Drawing.Color.White
        Me.cmbLogDepth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLogDepth.FormattingEnabled = True
        Me.cmbLogDepth.Items.AddRange(New Object() {resources.GetString("cmbLogDepth.Items"), resources.GetString("cmbLogDepth.Items1"), resources.GetString("cmbLogDepth.Items2"), resources.GetString("cmbLogDepth.Items3"), resources.GetString("cmbLogDepth.Items4"), resources.GetString("cmbLogDepth.Items5"), resources.GetString("cmbLogDepth.Items6"), resources.GetString("cmbLogDepth.Items7"), resources.GetString("cmbLogDepth.Items8"), resources.GetString("cmbLogDepth.Items9"), resources.GetString("cmbLogDepth.Items10"), resources.GetString("cmbLogDepth.Items11")})
        resources.ApplyResources(Me.cmbLogDepth, "cmbLogDepth")
        Me.cmbLogDepth.Name = "cmbLogDepth"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Name = "Label4"
        '
        'tlbSPT
        '
        Me.tlbSPT.BackColor = System.Drawing.Color.White
        Me.tlbSPT.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbSPT.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlbSPT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnOpen, Me.ToolStripSeparator7, Me.btnJobInfo, Me.btnDelRow, Me.btnChartSetting, Me.ToolStripSeparator2, Me.btnExport, Me.btnPrint, Me.btnHelp})
        resources.ApplyResources(Me.tlbSPT, "tlbSPT")
        Me.tlbSPT.Name = "tlbSPT"
        Me.tlbSPT.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = Global.My.Resources.Resources._New
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        '
        'btnOpen
        '
        Me.btnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpen.Image = Global.My.Resources.Resources.Open
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'btnJobInfo
        '
        Me.btnJobInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnJobInfo.Image = Global.My.Resources.Resources.ProjectInfo
        resources.ApplyResources(Me.btnJobInfo, "btnJobInfo")
        Me.btnJobInfo.Name = "btnJobInfo"
        '
        'btnDelRow
        '
        Me.btnDelRow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnDelRow, "btnDelRow")
        Me.btnDelRow.Name = "btnDelRow"
        '
        'btnChartSetting
        '
        Me.btnChartSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnChartSetting.Image = Global.My.Resources.Resources.Graph_3
        resources.ApplyResources(Me.btnChartSetting, "btnChartSetting")
        Me.btnChartSetting.Name = "btnChartSetting"
        '
        'btnExport
        '
        Me.btnExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExport.Image = Global.My.Resources.Resources.export
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = Global.My.Resources.Resources.Print
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        '
        'btnHelp
        '
        Me.btnHelp.ForeColor = System.Drawing.Color.Green
        Me.btnHelp.Image = Global.My.Resources.Resources.help
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        '
        'chSPT
        '
        resources.ApplyResources(Me.chSPT, "chSPT")
        Me.chSPT.BackColor = System.Drawing.Color.Transparent
        Me.chSPT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chSPT.Interaction.Enabled = True
        Me.chSPT.Interaction.RotateData = "AxesXY;Alt;Right"
        Me.chSPT.Interaction.ScaleData = "AxesXY;Control;Right"
        Me.chSPT.Interaction.TranslationData = "AxesXY;Shift;Left"
        Me.chSPT.Interaction.ZoomData = "AxesXY;Shift;Right"
        Me.chSPT.Name = "chSPT"
        Me.chSPT.PropBag = resources.GetString("chSPT.PropBag")
        Me.chSPT.Tag = Global.My.Resources.Resources.Max_ES
        '
        'btnAcceptData
        '
        resources.ApplyResources(Me.btnAcceptData, "btnAcceptData")
        Me.btnAcceptData.Image = Global.My.Resources.Resources.Sand
        Me.btnAcceptData.Name = "btnAcceptData"
        Me.btnAcceptData.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = Global.My.Resources.Resources.return16
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lnkQ
        '
        resources.ApplyResources(Me.lnkQ, "lnkQ")
        Me.lnkQ.Image = Global.My.Resources.Resources.Information
        Me.lnkQ.Name = "lnkQ"
        Me.lnkQ.TabStop = True
        Me.lnkQ.UseCompatibleTextRendering = False
        '
        'frmDCP
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.lnkQ)
        Me.Controls.Add(Me.dgData)
        Me.Controls.Add(Me.btnAcceptData)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tlbSPT)
        Me.Controls.Add(Me.chSPT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDCP"
        CType(Me.dgData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tlbSPT.ResumeLayout(False)
        Me.tlbSPT.PerformLayout()
        CType(Me.chSPT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgData As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnJobInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAcceptData As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCn As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbLogDepth As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tlbSPT As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelRow As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chSPT As C1.Win.C1Chart.C1Chart
    Friend WithEvents btnChartSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents lnkQ As System.Windows.Forms.LinkLabel
End Class
End Namespace

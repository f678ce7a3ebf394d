Namespace CalmeLia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBearing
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBearing))
        Me.grpFooting = New System.Windows.Forms.GroupBox()
        Me.txtFootingDf = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtL_B = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgParams = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtB2 = New System.Windows.Forms.TextBox()
        Me.txtB1 = New System.Windows.Forms.TextBox()
        Me.txtFootingDepth = New System.Windows.Forms.TextBox()
        Me.txtFS = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblB = New System.Windows.Forms.Label()
        Me.lblDf = New System.Windows.Forms.Label()
        Me.dgData = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.chQall = New C1.Win.C1Chart.C1Chart()
        Me.tlbSPT = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnCalculate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExcel = New System.Windows.Forms.ToolStripButton()
        Me.btnExport = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnHelp2 = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.grpFooting.SuspendLayout()
        CType(Me.dgParams, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chQall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlbSPT.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFooting
        '
        resources.ApplyResources(Me.grpFooting, "grpFooting")
        Me.grpFooting.Controls.Add(Me.txtFootingDf)
        Me.grpFooting.Controls.Add(Me.Label7)
        Me.grpFooting.Controls.Add(Me.Label5)
        Me.grpFooting.Controls.Add(Me.txtL_B)
        Me.grpFooting.Controls.Add(Me.Label6)
        Me.grpFooting.Controls.Add(Me.Label4)
        Me.grpFooting.Controls.Add(Me.Label3)
        Me.grpFooting.Controls.Add(Me.dgParams)
        Me.grpFooting.Controls.Add(Me.Label1)
        Me.grpFooting.Controls.Add(Me.txtB2)
        Me.grpFooting.Controls.Add(Me.txtB1)
        Me.grpFooting.Controls.Add(Me.txtFootingDepth)
        Me.grpFooting.Controls.Add(Me.txtFS)
        Me.grpFooting.Controls.Add(Me.Label2)
        Me.grpFooting.Controls.Add(Me.lblB)
        Me.grpFooting.Controls.Add(Me.lblDf)
        Me.grpFooting.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.grpFooting.Name = "grpFooting"
        Me.grpFooting.TabStop = False
        '
        'txtFootingDf
        '
        resources.ApplyResources(Me.txtFootingDf, "txtFootingDf")
        Me.txtFootingDf.Name = "txtFootingDf"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Name = "Label7"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Name = "Label5"
        '
        'txtL_B
        '
        resources.ApplyResources(Me.txtL_B, "txtL_B")
        Me.txtL_B.Name = "txtL_B"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Name = "Label3"
        '
        'dgParams
        '
        resources.ApplyResources(Me.dgParams, "dgParams")
        Me.dgParams.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.dgParams.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.dgParams.AutoClipboard = True
        Me.dgParams.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgParams.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.dgParams.CausesValidation = False
        Me.dgParams.ExtendLastCol = True
        Me.dgParams.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgParams.Name = "dgParams"
        Me.dgParams.Rows.Count = 6
        Me.dgParams.Rows.DefaultSize = 17
        Me.dgParams.Rows.Fixed = 0
        Me.dgParams.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgParams.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.dgParams.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgParams.StyleInfo = resources.GetString("dgParams.StyleInfo")
        Me.dgParams.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'txtB2
        '
        resources.ApplyResources(Me.txtB2, "txtB2")
        Me.txtB2.Name = "txtB2"
        '
        'txtB1
        '
        resources.ApplyResources(Me.txtB1, "txtB1")
        Me.txtB1.Name = "txtB1"
        '
        'txtFootingDepth
        '
        resources.ApplyResources(Me.txtFootingDepth, "txtFootingDepth")
        Me.txtFootingDepth.Name = "txtFootingDepth"
        '
        'txtFS
        '
        resources.ApplyResources(Me.txtFS, "txtFS")
        Me.txtFS.Name = "txtFS"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
        '
        'lblB
        '
        resources.ApplyResources(Me.lblB, "lblB")
        Me.lblB.ForeColor = System.Drawing.Color.Black
        Me.lblB.Name = "lblB"
        '
        'lblDf
        '
        resources.ApplyResources(Me.lblDf, "lblDf")
        Me.lblDf.ForeColor = System.Drawing.Color.Black
        Me.lblDf.Name = "lblDf"
        '
        'dgData
        '
        resources.ApplyResources(Me.dgData, "dgData")
        Me.dgData.AllowAddNew = True
        Me.dgData.AllowDelete = True
        Me.dgData.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
        Me.dgData.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.RowsUniform
        Me.dgData.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.dgData.AutoClipboard = True
        Me.dgData.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
        Me.dgData.CausesValidation = False
        Me.dgData.ExtendLastCol = True
        Me.dgData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgData.Name = "dgData"
        Me.dgData.Rows.Count = 1
        Me.dgData.Rows.DefaultSize = 17
        Me.dgData.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgData.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.AlwaysVisible
        Me.dgData.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.dgData.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgData.StyleInfo = resources.GetString("dgData.StyleInfo")
        '
        'chQall
        '
        resources.ApplyResources(Me.chQall, "chQall")
        Me.chQall.BackColor = System.Drawing.Color.Transparent
        Me.chQall.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chQall.Interaction.Enabled = True
        Me.chQall.Interaction.RotateData = "AxesXY;Alt;Right"
        Me.chQall.Interaction.ScaleData = "AxesXY;Control;Right"
        Me.chQall.Interaction.TranslationData = "AxesXY;Shift;Left"
        Me.chQall.Interaction.ZoomData = "AxesXY;Shift;Right"
        Me.chQall.Name = "chQall"
        Me.chQall.PropBag = resources.GetString("chQall.PropBag")
        Me.chQall.Tag = My.Resources.Resources.Validation2_ES
        '
        'tlbSPT
        '
        resources.ApplyResources(Me.tlbSPT, "tlbSPT")
        Me.tlbSPT.BackColor = System.Drawing.Color.White
        Me.tlbSPT.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbSPT.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlbSPT.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnCalculate, Me.ToolStripSeparator7, Me.btnExcel, Me.btnExport, Me.btnPrint, Me.btnHelp2})
        Me.tlbSPT.Name = "tlbSPT"
        Me.tlbSPT.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = My.Resources.Resources._New
        Me.btnNew.Name = "btnNew"
        '
        'btnCalculate
        '
        resources.ApplyResources(Me.btnCalculate, "btnCalculate")
        Me.btnCalculate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCalculate.Image = My.Resources.Resources.Calculate
        Me.btnCalculate.Name = "btnCalculate"
        '
        'ToolStripSeparator7
        '
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'btnExcel
        '
        resources.ApplyResources(Me.btnExcel, "btnExcel")
        Me.btnExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExcel.Name = "btnExcel"
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExport.Image = My.Resources.Resources.export
        Me.btnExport.Name = "btnExport"
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = My.Resources.Resources.Print
        Me.btnPrint.Name = "btnPrint"
        '
        'btnHelp2
        '
        resources.ApplyResources(Me.btnHelp2, "btnHelp2")
        Me.btnHelp2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHelp2.Name = "btnHelp2"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.dgData)
        Me.GroupBox1.Controls.Add(Me.chQall)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnCalc
        '
        resources.ApplyResources(Me.btnCalc, "btnCalc")
        Me.btnCalc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnCalc.Image = My.Resources.Resources.Calculator24
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Image = My.Resources.Resources.return16
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmBearing
        '
        Me.AcceptButton = Me.btnCalc
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tlbSPT)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.grpFooting)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBearing"
        Me.grpFooting.ResumeLayout(False)
        Me.grpFooting.PerformLayout()
        CType(Me.dgParams, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chQall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlbSPT.ResumeLayout(False)
        Me.tlbSPT.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpFooting As GroupBox
    Friend WithEvents txtB1 As TextBox
    Friend WithEvents txtFootingDepth As TextBox
    Friend WithEvents txtFS As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lblB As Label
    Friend WithEvents lblDf As Label
    Friend WithEvents txtB2 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnCalc As Button
    Friend WithEvents dgData As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chQall As C1.Win.C1Chart.C1Chart
    Friend WithEvents btnClose As Button
    Friend WithEvents tlbSPT As ToolStrip
    Friend WithEvents btnNew As ToolStripButton
    Friend WithEvents btnExcel As ToolStripButton
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents btnExport As ToolStripButton
    Friend WithEvents btnCalculate As ToolStripButton
    Friend WithEvents btnPrint As ToolStripButton
    Friend WithEvents dgParams As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents btnHelp2 As ToolStripButton
    Friend WithEvents txtL_B As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtFootingDf As TextBox
    Friend WithEvents Label7 As Label
End Class
End Namespace

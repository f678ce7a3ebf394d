<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeoSystem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeoSystem))
        Me.lblOutUnit = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lnkHelp2 = New System.Windows.Forms.LinkLabel
        Me.cmbDepthUnit = New System.Windows.Forms.ComboBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.lblFilename = New System.Windows.Forms.ToolStripStatusLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.dgSPT = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.dgLayers = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lstBoreholes = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblGWT = New System.Windows.Forms.Label
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.StatusStrip1.SuspendLayout()
        CType(Me.dgSPT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgLayers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblOutUnit
        '
        Me.lblOutUnit.AutoSize = True
        Me.lblOutUnit.Location = New System.Drawing.Point(519, 37)
        Me.lblOutUnit.Name = "lblOutUnit"
        Me.lblOutUnit.Size = New System.Drawing.Size(95, 13)
        Me.lblOutUnit.TabIndex = 37
        Me.lblOutUnit.Text = "Depth output unit: "
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.BackColor = System.Drawing.Color.LightGray
        Me.Label4.Location = New System.Drawing.Point(10, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(630, 2)
        Me.Label4.TabIndex = 36
        '
        'lnkHelp2
        '
        Me.lnkHelp2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lnkHelp2.AutoSize = True
        Me.lnkHelp2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lnkHelp2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lnkHelp2.LinkArea = New System.Windows.Forms.LinkArea(12, 4)
        Me.lnkHelp2.Location = New System.Drawing.Point(517, 11)
        Me.lnkHelp2.Name = "lnkHelp2"
        Me.lnkHelp2.Size = New System.Drawing.Size(62, 17)
        Me.lnkHelp2.TabIndex = 35
        Me.lnkHelp2.Text = "Depth unit :"
        Me.lnkHelp2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lnkHelp2.UseCompatibleTextRendering = False
        '
        'cmbDepthUnit
        '
        Me.cmbDepthUnit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbDepthUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDepthUnit.DropDownWidth = 200
        Me.cmbDepthUnit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.cmbDepthUnit.FormattingEnabled = True
        Me.cmbDepthUnit.Items.AddRange(New Object() {"m", "cm", "mm", "y", "ft", "in"})
        Me.cmbDepthUnit.Location = New System.Drawing.Point(585, 10)
        Me.cmbDepthUnit.Name = "cmbDepthUnit"
        Me.cmbDepthUnit.Size = New System.Drawing.Size(56, 21)
        Me.cmbDepthUnit.TabIndex = 2
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilename})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 437)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(651, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblFilename
        '
        Me.lblFilename.BackColor = System.Drawing.Color.Transparent
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(61, 17)
        Me.lblFilename.Text = "{open file}"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(480, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "SPT data:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(148, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(139, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Soil layers imported from file:"
        '
        'dgSPT
        '
        Me.dgSPT.AllowDelete = True
        Me.dgSPT.AllowEditing = False
        Me.dgSPT.AllowResizing = CType(C1.Win.C1FlexGrid.AllowResizingEnum.None, C1.Win.C1FlexGrid.AllowResizingEnum)
        Me.dgSPT.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.dgSPT.AutoClipboard = True
        Me.dgSPT.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgSPT.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.dgSPT.CausesValidation = False
        Me.dgSPT.ColumnInfo = resources.GetString("dgSPT.ColumnInfo")
        Me.dgSPT.ExtendLastCol = True
        Me.dgSPT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgSPT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgSPT.Location = New System.Drawing.Point(483, 81)
        Me.dgSPT.Name = "dgSPT"
        Me.dgSPT.Rows.Count = 1
        Me.dgSPT.Rows.DefaultSize = 17
        Me.dgSPT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgSPT.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.dgSPT.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.dgSPT.ShowCellLabels = True
        Me.dgSPT.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgSPT.Size = New System.Drawing.Size(156, 303)
        Me.dgSPT.StyleInfo = resources.GetString("dgSPT.StyleInfo")
        Me.dgSPT.TabIndex = 5
        Me.dgSPT.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'dgLayers
        '
        Me.dgLayers.AllowDelete = True
        Me.dgLayers.AllowResizing = CType(C1.Win.C1FlexGrid.AllowResizingEnum.None, C1.Win.C1FlexGrid.AllowResizingEnum)
        Me.dgLayers.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.dgLayers.AutoClipboard = True
        Me.dgLayers.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(246, Byte), Integer))
        Me.dgLayers.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.dgLayers.CausesValidation = False
        Me.dgLayers.ColumnInfo = resources.GetString("dgLayers.ColumnInfo")
        Me.dgLayers.ExtendLastCol = True
        Me.dgLayers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgLayers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgLayers.Location = New System.Drawing.Point(151, 81)
        Me.dgLayers.Name = "dgLayers"
        Me.dgLayers.Rows.Count = 1
        Me.dgLayers.Rows.DefaultSize = 17
        Me.dgLayers.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgLayers.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.dgLayers.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Me.dgLayers.ShowCellLabels = True
        Me.dgLayers.ShowSortPosition = C1.Win.C1FlexGrid.ShowSortPositionEnum.None
        Me.dgLayers.Size = New System.Drawing.Size(315, 303)
        Me.dgLayers.StyleInfo = resources.GetString("dgLayers.StyleInfo")
        Me.dgLayers.TabIndex = 4
        Me.dgLayers.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2007Blue
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(219, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select your GeoSystem project (*.pdt):"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Select borehole:"
        '
        'lstBoreholes
        '
        Me.lstBoreholes.FormattingEnabled = True
        Me.lstBoreholes.Location = New System.Drawing.Point(15, 81)
        Me.lstBoreholes.Name = "lstBoreholes"
        Me.lstBoreholes.Size = New System.Drawing.Size(120, 303)
        Me.lstBoreholes.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.DarkRed
        Me.Label6.Location = New System.Drawing.Point(6, 396)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(460, 35)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "* For depths entered as a range (e.g. 5-7') the average depth is calculated"
        '
        'lblGWT
        '
        Me.lblGWT.ForeColor = System.Drawing.Color.Blue
        Me.lblGWT.Location = New System.Drawing.Point(380, 65)
        Me.lblGWT.Name = "lblGWT"
        Me.lblGWT.Size = New System.Drawing.Size(86, 13)
        Me.lblGWT.TabIndex = 42
        Me.lblGWT.Text = "GWT"
        Me.lblGWT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnImport
        '
        Me.btnImport.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnImport.Image = My.Resources.Resources.Import16
        Me.btnImport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImport.Location = New System.Drawing.Point(483, 396)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(70, 27)
        Me.btnImport.TabIndex = 6
        Me.btnImport.Text = "Import"
        Me.btnImport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCancel.Image = My.Resources.Resources.return16
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(569, 396)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 27)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = My.Resources.Resources.open16
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBrowse.Location = New System.Drawing.Point(15, 25)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(103, 25)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "Browse ..."
        Me.btnBrowse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'frmGeoSystem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(651, 459)
        Me.Controls.Add(Me.lblGWT)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lstBoreholes)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblOutUnit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lnkHelp2)
        Me.Controls.Add(Me.cmbDepthUnit)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dgSPT)
        Me.Controls.Add(Me.dgLayers)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGeoSystem"
        Me.Text = "Import from GeoSystem projects"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.dgSPT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgLayers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblOutUnit As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lnkHelp2 As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbDepthUnit As System.Windows.Forms.ComboBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblFilename As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgSPT As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dgLayers As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lstBoreholes As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblGWT As System.Windows.Forms.Label
End Class

Namespace CalmeLia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabRanges = New System.Windows.Forms.TabPage()
        Me.cmbDr = New System.Windows.Forms.ComboBox()
        Me.chkAutoBPT = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkCSR = New System.Windows.Forms.CheckBox()
        Me.chkCn = New System.Windows.Forms.CheckBox()
        Me.chkFi = New System.Windows.Forms.CheckBox()
        Me.chkDr = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabUnits = New System.Windows.Forms.TabPage()
        Me.chkShowHelpButton = New System.Windows.Forms.CheckBox()
        Me.cmbLanguage = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.rbImperial = New System.Windows.Forms.RadioButton()
        Me.rbMetric = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.tabMain.SuspendLayout()
        Me.tabRanges.SuspendLayout()
        Me.tabUnits.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        resources.ApplyResources(Me.tabMain, "tabMain")
        Me.tabMain.Controls.Add(Me.tabRanges)
        Me.tabMain.Controls.Add(Me.tabUnits)
        Me.tabMain.ImageList = Me.ImageList1
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        '
        'tabRanges
        '
        resources.ApplyResources(Me.tabRanges, "tabRanges")
        Me.tabRanges.Controls.Add(Me.cmbDr)
        Me.tabRanges.Controls.Add(Me.chkAutoBPT)
        Me.tabRanges.Controls.Add(Me.Label5)
        Me.tabRanges.Controls.Add(Me.Label4)
        Me.tabRanges.Controls.Add(Me.Label8)
        Me.tabRanges.Controls.Add(Me.Label3)
        Me.tabRanges.Controls.Add(Me.Label2)
        Me.tabRanges.Controls.Add(Me.chkCSR)
        Me.tabRanges.Controls.Add(Me.chkCn)
        Me.tabRanges.Controls.Add(Me.chkFi)
        Me.tabRanges.Controls.Add(Me.chkDr)
        Me.tabRanges.Controls.Add(Me.Label1)
        Me.tabRanges.Name = "tabRanges"
        Me.tabRanges.UseVisualStyleBackColor = True
        '
        'cmbDr
        '
        resources.ApplyResources(Me.cmbDr, "cmbDr")
        Me.cmbDr.BackColor = System.Drawing.Color.White
        Me.cmbDr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDr.FormattingEnabled = True
        Me.cmbDr.Items.AddRange(New Object() {resources.GetString("cmbDr.Items"), resources.GetString("cmbDr.Items1"), resources.GetString("cmbDr.Items2"), resources.GetString("cmbDr.Items3"), resources.GetString("cmbDr.Items4"), resources.GetString("cmbDr.Items5"), resources.GetString("cmbDr.Items6"), resources.GetString("cmbDr.Items7"), resources.GetString("cmbDr.Items8")})
        Me.cmbDr.Name = "cmbDr"
        '
        'chkAutoBPT
        '
        resources.ApplyResources(Me.chkAutoBPT, "chkAutoBPT")
        Me.chkAutoBPT.Checked = True
        Me.chkAutoBPT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoBPT.Name = "chkAutoBPT"
        Me.chkAutoBPT.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label8.Name = "Label8"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'chkCSR
        '
        resources.ApplyResources(Me.chkCSR, "chkCSR")
        Me.chkCSR.Checked = True
        Me.chkCSR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCSR.Name = "chkCSR"
        Me.chkCSR.UseVisualStyleBackColor = True
        '
        'chkCn
        '
        resources.ApplyResources(Me.chkCn, "chkCn")
        Me.chkCn.Checked = True
        Me.chkCn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCn.Name = "chkCn"
        Me.chkCn.UseVisualStyleBackColor = True
        '
        'chkFi
        '
        resources.ApplyResources(Me.chkFi, "chkFi")
        Me.chkFi.Checked = True
        Me.chkFi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFi.Name = "chkFi"
        Me.chkFi.UseVisualStyleBackColor = True
        '
        'chkDr
        '
        resources.ApplyResources(Me.chkDr, "chkDr")
        Me.chkDr.Checked = True
        Me.chkDr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDr.Name = "chkDr"
        Me.chkDr.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tabUnits
        '
        resources.ApplyResources(Me.tabUnits, "tabUnits")
        Me.tabUnits.Controls.Add(Me.chkShowHelpButton)
        Me.tabUnits.Controls.Add(Me.cmbLanguage)
        Me.tabUnits.Controls.Add(Me.Label9)
        Me.tabUnits.Controls.Add(Me.rbImperial)
        Me.tabUnits.Controls.Add(Me.rbMetric)
        Me.tabUnits.Controls.Add(Me.Label6)
        Me.tabUnits.Name = "tabUnits"
        Me.tabUnits.UseVisualStyleBackColor = True
        '
        'chkShowHelpButton
        '
        resources.ApplyResources(Me.chkShowHelpButton, "chkShowHelpButton")
        Me.chkShowHelpButton.Checked = True
        Me.chkShowHelpButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowHelpButton.Name = "chkShowHelpButton"
        Me.chkShowHelpButton.UseVisualStyleBackColor = True
        '
        'cmbLanguage
        '
        resources.ApplyResources(Me.cmbLanguage, "cmbLanguage")
        Me.cmbLanguage.BackColor = System.Drawing.Color.White
        Me.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguage.FormattingEnabled = True
        Me.cmbLanguage.Items.AddRange(New Object() {resources.GetString("cmbLanguage.Items"), resources.GetString("cmbLanguage.Items1"), resources.GetString("cmbLanguage.Items2"), resources.GetString("cmbLanguage.Items3"), resources.GetString("cmbLanguage.Items4")})
        Me.cmbLanguage.Name = "cmbLanguage"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'rbImperial
        '
        resources.ApplyResources(Me.rbImperial, "rbImperial")
        Me.rbImperial.Name = "rbImperial"
        Me.rbImperial.UseVisualStyleBackColor = True
        '
        'rbMetric
        '
        resources.ApplyResources(Me.rbMetric, "rbMetric")
        Me.rbMetric.Checked = True
        Me.rbMetric.Name = "rbMetric"
        Me.rbMetric.TabStop = True
        Me.rbMetric.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Check.png")
        Me.ImageList1.Images.SetKeyName(1, "Preferences 2.png")
        Me.ImageList1.Images.SetKeyName(2, "Statistics.png")
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.return16
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Image = My.Resources.Resources.Sand
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.tabMain.ResumeLayout(False)
        Me.tabRanges.ResumeLayout(False)
        Me.tabRanges.PerformLayout()
        Me.tabUnits.ResumeLayout(False)
        Me.tabUnits.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabRanges As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkDr As System.Windows.Forms.CheckBox
    Friend WithEvents chkFi As System.Windows.Forms.CheckBox
    Friend WithEvents chkCn As System.Windows.Forms.CheckBox
    Friend WithEvents chkCSR As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkAutoBPT As System.Windows.Forms.CheckBox
    Friend WithEvents tabUnits As System.Windows.Forms.TabPage
    Friend WithEvents rbImperial As System.Windows.Forms.RadioButton
    Friend WithEvents rbMetric As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbDr As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkShowHelpButton As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList1 As ImageList
End Class
End Namespace

Namespace CalmeLia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintManager))
        Me.chkInput = New System.Windows.Forms.CheckBox()
        Me.lstSingleDepth = New System.Windows.Forms.CheckedListBox()
        Me.lstDepthCorrelations = New System.Windows.Forms.CheckedListBox()
        Me.chkSingleDepth = New System.Windows.Forms.CheckBox()
        Me.chkDepthCorrelation = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMethods = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chkInput
        '
        resources.ApplyResources(Me.chkInput, "chkInput")
        Me.chkInput.Checked = True
        Me.chkInput.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chkInput.Name = "chkInput"
        Me.chkInput.UseVisualStyleBackColor = True
        '
        'lstSingleDepth
        '
        resources.ApplyResources(Me.lstSingleDepth, "lstSingleDepth")
        Me.lstSingleDepth.FormattingEnabled = True
        Me.lstSingleDepth.Name = "lstSingleDepth"
        '
        'lstDepthCorrelations
        '
        resources.ApplyResources(Me.lstDepthCorrelations, "lstDepthCorrelations")
        Me.lstDepthCorrelations.FormattingEnabled = True
        Me.lstDepthCorrelations.Name = "lstDepthCorrelations"
        '
        'chkSingleDepth
        '
        resources.ApplyResources(Me.chkSingleDepth, "chkSingleDepth")
        Me.chkSingleDepth.Checked = True
        Me.chkSingleDepth.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSingleDepth.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chkSingleDepth.Name = "chkSingleDepth"
        Me.chkSingleDepth.UseVisualStyleBackColor = True
        '
        'chkDepthCorrelation
        '
        resources.ApplyResources(Me.chkDepthCorrelation, "chkDepthCorrelation")
        Me.chkDepthCorrelation.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.chkDepthCorrelation.Name = "chkDepthCorrelation"
        Me.chkDepthCorrelation.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.return16
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Image = My.Resources.Resources.print16
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblMethods
        '
        resources.ApplyResources(Me.lblMethods, "lblMethods")
        Me.lblMethods.Name = "lblMethods"
        '
        'frmPrintManager
        '
        Me.AcceptButton = Me.btnPrint
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.lblMethods)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.chkDepthCorrelation)
        Me.Controls.Add(Me.chkSingleDepth)
        Me.Controls.Add(Me.lstDepthCorrelations)
        Me.Controls.Add(Me.lstSingleDepth)
        Me.Controls.Add(Me.chkInput)
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintManager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkInput As System.Windows.Forms.CheckBox
    Friend WithEvents lstSingleDepth As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstDepthCorrelations As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkSingleDepth As System.Windows.Forms.CheckBox
    Friend WithEvents chkDepthCorrelation As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMethods As System.Windows.Forms.Label
End Class
End Namespace

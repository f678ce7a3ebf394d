Namespace CalmeLia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreview))
        Me.prnPreview = New System.Windows.Forms.PrintPreviewControl()
        Me.prnDoc1 = New System.Drawing.Printing.PrintDocument()
        Me.tlbPrint = New System.Windows.Forms.ToolStrip()
        Me.btnPrev = New System.Windows.Forms.ToolStripButton()
        Me.btnNext = New System.Windows.Forms.ToolStripButton()
        Me.btnZoom = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnZ50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnZ100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnZ200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn1Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn2page = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn4page = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.btnPDF = New System.Windows.Forms.ToolStripButton()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.lblPage = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExit = New System.Windows.Forms.ToolStripButton()
        Me.lblShortcuts = New System.Windows.Forms.ToolStripLabel()
        Me.prnPageSetupDialog = New System.Windows.Forms.PageSetupDialog()
        Me.prnPrintDialog = New System.Windows.Forms.PrintDialog()
        Me.tlbPrint.SuspendLayout
        Me.SuspendLayout
        '
        'prnPreview
        '
        Me.prnPreview.AutoZoom = false
        Me.prnPreview.BackColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.prnPreview, "prnPreview")
        Me.prnPreview.Document = Me.prnDoc1
        Me.prnPreview.Name = "prnPreview"
        Me.prnPreview.UseAntiAlias = true
        Me.prnPreview.Zoom = 0.5R
        '
        'prnDoc1
        '
        '
        'tlbPrint
        '
        Me.tlbPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tlbPrint.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbPrint.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tlbPrint.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPrev, Me.btnNext, Me.btnZoom, Me.ToolStripSeparator1, Me.btnPageSetup, Me.btnPDF, Me.btnPrint, Me.lblPage, Me.ToolStripSeparator2, Me.btnExit, Me.lblShortcuts})
        resources.ApplyResources(Me.tlbPrint, "tlbPrint")
        Me.tlbPrint.Name = "tlbPrint"
        Me.tlbPrint.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'btnPrev
        '
        Me.btnPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnPrev, "btnPrev")
        Me.btnPrev.Image = My.Resources.Resources.Previous
        Me.btnPrev.Name = "btnPrev"
        '
        'btnNext
        '
        Me.btnNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNext.Image = My.Resources.Resources.Next2
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        '
        'btnZoom
        '
        Me.btnZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnZ50, Me.btnZ100, Me.btnZ200, Me.ToolStripMenuItem1, Me.ZoomOutToolStripMenuItem, Me.ZoomInToolStripMenuItem, Me.ToolStripMenuItem2, Me.btn1Page, Me.btn2page, Me.btn4page})
        resources.ApplyResources(Me.btnZoom, "btnZoom")
        Me.btnZoom.Name = "btnZoom"
        '
        'btnZ50
        '
        Me.btnZ50.Image = My.Resources.Resources.ArrowBullet
        resources.ApplyResources(Me.btnZ50, "btnZ50")
        Me.btnZ50.Name = "btnZ50"
        '
        'btnZ100
        '
        Me.btnZ100.Image = My.Resources.Resources.ArrowBullet
        resources.ApplyResources(Me.btnZ100, "btnZ100")
        Me.btnZ100.Name = "btnZ100"
        '
        'btnZ200
        '
        Me.btnZ200.Image = My.Resources.Resources.ArrowBullet
        resources.ApplyResources(Me.btnZ200, "btnZ200")
        Me.btnZ200.Name = "btnZ200"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Image = My.Resources.Resources.zoom_out
        resources.ApplyResources(Me.ZoomOutToolStripMenuItem, "ZoomOutToolStripMenuItem")
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        '
        'ZoomInToolStripMenuItem
        '
        Me.ZoomInToolStripMenuItem.Image = My.Resources.Resources.zoom_in
        resources.ApplyResources(Me.ZoomInToolStripMenuItem, "ZoomInToolStripMenuItem")
        Me.ZoomInToolStripMenuItem.Name = "ZoomInToolStripMenuItem"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'btn1Page
        '
        Me.btn1Page.Name = "btn1Page"
        resources.ApplyResources(Me.btn1Page, "btn1Page")
        '
        'btn2page
        '
        Me.btn2page.Name = "btn2page"
        resources.ApplyResources(Me.btn2page, "btn2page")
        '
        'btn4page
        '
        Me.btn4page.Name = "btn4page"
        resources.ApplyResources(Me.btn4page, "btn4page")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'btnPageSetup
        '
        Me.btnPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnPageSetup, "btnPageSetup")
        Me.btnPageSetup.Name = "btnPageSetup"
        '
        'btnPDF
        '
        Me.btnPDF.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnPDF, "btnPDF")
        Me.btnPDF.Name = "btnPDF"
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        '
        'lblPage
        '
        Me.lblPage.Alignment =  System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.lblPage, "lblPage")
        Me.lblPage.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lblPage.Name = "lblPage"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'btnExit
        '
        Me.btnExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExit.Image = My.Resources.Resources.ExitSign
        resources.ApplyResources(Me.btnExit, "btnExit")
        Me.btnExit.Name = "btnExit"
        '
        'lblShortcuts
        '
        Me.lblShortcuts.ForeColor = System.Drawing.Color.Gray
        Me.lblShortcuts.Name = "lblShortcuts"
        resources.ApplyResources(Me.lblShortcuts, "lblShortcuts")
        '
        'prnPageSetupDialog
        '
        Me.prnPageSetupDialog.EnableMetric = true
        Me.prnPageSetupDialog.ShowHelp = true
        '
        'prnPrintDialog
        '
        Me.prnPrintDialog.Document = Me.prnDoc1
        Me.prnPrintDialog.UseEXDialog = true
        '
        'frmPreview
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlbPrint)
        Me.Controls.Add(Me.prnPreview)
        Me.HelpButton = true
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmPreview"
        Me.tlbPrint.ResumeLayout(false)
        Me.tlbPrint.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents prnPreview As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents prnDoc1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents tlbPrint As System.Windows.Forms.ToolStrip
    Friend WithEvents btnPrev As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoom As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnZ50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnZ100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnZ200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblPage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZoomOutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomInToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btn1Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn2page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn4page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents prnPageSetupDialog As System.Windows.Forms.PageSetupDialog
    Friend WithEvents btnPDF As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblShortcuts As System.Windows.Forms.ToolStripLabel
    Friend WithEvents prnPrintDialog As System.Windows.Forms.PrintDialog
End Class
End Namespace

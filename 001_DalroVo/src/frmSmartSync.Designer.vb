<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmSmartSync
    Inherits System.Windows.Forms.Form

    Public Boreholes As List(Of SmartSync.stData_Borehole)
    Private SoilLayers As List(Of SmartSync.stData_SoilLayer)
    Private SPT As List(Of SmartSync.stData_SPT)
    Private Coordinates As SmartSync.stCoordinates
    Public blnUserConfirmed As Boolean
    Public blnGIS As Boolean
    Public strProjectTitle As String
    Public strProjectNumber As String
    Public strProjectAddress As String
    Public ReturnAllBoreholes As Boolean
    Public DepthUnit As String
    Private MetricOutputUnits As Boolean
    Friend _Zscale As Single = 1

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cmbProj_Title As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbProj_Table As ComboBox
    Friend WithEvents cmbDepthUnit_Field As ComboBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbWaterLevel As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cmbBorehole_Title As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents cmbBoreholes_Table As ComboBox
    Friend WithEvents lblDU1 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label7 As Label
    Friend WithEvents cmbSoilLayers_To As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents cmbSoilLayers_From As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents cmbSoilLayers_Table As ComboBox
    Friend WithEvents lblDU3 As Label
    Friend WithEvents lblDU2 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents cmbSoilLayers_Descr As ComboBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnImport As Button
    Friend WithEvents dgTests As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lstBoreholes As ListBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents cmbTest_Depth As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents cmbTest_Table As ComboBox
    Friend WithEvents Label16 As Label
    Friend WithEvents cmbTestType As ComboBox
    Friend WithEvents lblDU4 As Label
    Friend WithEvents tabSmartSync As TabControl
    Friend WithEvents tabSPT As TabPage
    Friend WithEvents Label12 As Label
    Friend WithEvents rbSame As RadioButton
    Friend WithEvents rbSeparate As RadioButton
    Friend WithEvents chkRefusalPenetration As CheckBox
    Friend WithEvents chkRefusalBlows As CheckBox
    Friend WithEvents chkRemoveRefusals As CheckBox
    Friend WithEvents lblBlowsFields_LABEL As Label
    Friend WithEvents lblPenetration_Label As Label
    Friend WithEvents txtRefusalPenetration As TextBox
    Friend WithEvents txtRefusalBlows As TextBox
    Friend WithEvents lstBlows As CheckedListBox
    Friend WithEvents lstPenetrations As CheckedListBox
    Friend WithEvents chkSaveSettings As CheckBox
    Friend WithEvents picGround As PictureBox
    Friend WithEvents tlbMain As ToolStrip
    Friend WithEvents btnLoadMapping As ToolStripButton
    Friend WithEvents btnSaveMapping As ToolStripButton
    Friend WithEvents btnImportGINT As ToolStripButton
    Friend WithEvents btnHelp As ToolStripButton
    Friend WithEvents lblPreviewSPT As LinkLabel
    Friend WithEvents tlbTest As ToolStrip
    Friend WithEvents btnT_SaveExcel As ToolStripButton
    Friend WithEvents btnT_Print As ToolStripButton
    Friend WithEvents btnT_SaveImage As ToolStripButton
    Friend WithEvents lblSameFields_LABEL As Label
    Friend WithEvents txtSameField_Separator As TextBox
    Friend WithEvents btnT_SaveText As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnT_Access As ToolStripButton
    Friend WithEvents lblDepthOutputUnit As Label
    Friend WithEvents btnT_Refresh As ToolStripButton
    Friend WithEvents lnkHelp1 As LinkLabel
    Friend WithEvents cmbY As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cmbX As ComboBox
    Friend WithEvents Label13 As Label
    Friend WithEvents cmbCoordinatesTable As ComboBox
    Friend WithEvents Label18 As Label
    Friend WithEvents cmbZ As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents lblDU7 As Label
    Friend WithEvents lblDU6 As Label
    Friend WithEvents lblDU5 As Label
    Friend WithEvents lblCoords As Label
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents btnShowNames As ToolStripButton
    Friend WithEvents btnShowCaptions As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents lblProject As Label
    Friend WithEvents btnImportGAEA As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents stBAR As StatusStrip
    Friend WithEvents lblFilename As ToolStripStatusLabel
    Friend WithEvents Label19 As Label
    Friend WithEvents prgImport As ToolStripProgressBar
    Friend WithEvents Label20 As Label
    Friend WithEvents cmbProj_Number As ComboBox
    Friend WithEvents Label21 As Label
    Friend WithEvents cmbProj_Address As ComboBox
    Friend WithEvents Label24 As Label
    Friend WithEvents cmbGroundwater_Table As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents tabGeneral As TabPage
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label25 As Label
    Friend WithEvents cmbDepthUnit_Table As ComboBox
    Friend WithEvents Label26 As Label
    Friend WithEvents cmbDepthUnit_Type As ComboBox
    Friend WithEvents Label27 As Label
    Friend WithEvents lblMappingFile As Label
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents Label28 As Label
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
End Class

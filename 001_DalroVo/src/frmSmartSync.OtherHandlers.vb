Imports C1.Win.C1FlexGrid
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Xml.XPath
Partial Class frmSmartSync
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private Sub cmbGroundwater_Table_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGroundwater_Table.SelectedIndexChanged
        FillFieldsListCombo(cmbGroundwater_Table.Text, cmbWaterLevel, False)
        ' "(none)" is added after the field names so it is always the last item.
        cmbWaterLevel.Items.Add("(none)")
        ' Selecting the last item defaults to no water level field and raises SelectedIndexChanged
        ' when the index changes, redrawing the ground picture.
        cmbWaterLevel.SelectedIndex = cmbWaterLevel.Items.Count - 1
    End Sub

    Private Sub lblMappingFile_Click(sender As Object, e As EventArgs) Handles lblMappingFile.Click
        Try
            If MsgBox("Warning!" & vbNewLine & "Manually editing the mapping file can have an impact on how SmartSync loads project data from your databse files. " & _
                      "Please refer to the user's manual and read about the Mapping Files before editing this file.", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "Mapping File") = MsgBoxResult.Cancel Then Exit Sub
            ' The first 13 characters of the label text are skipped as a prefix before the path.
            ' Shorter text, or a path that cannot be opened, throws and the message is shown.
            Process.Start(lblMappingFile.Text.Substring(13))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Mapping File")
        End Try
    End Sub

    Private Sub cmbTestType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTestType.SelectedIndexChanged
        Label15.Text = cmbTestType.Text & " Source:"
    End Sub

    Private Sub cmbWaterLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbWaterLevel.SelectedIndexChanged
        picGround.Refresh()
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Import_Click()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class

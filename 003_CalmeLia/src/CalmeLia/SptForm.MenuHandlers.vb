' Handles the SPT form's menu, toolbar and grid events. Most menu items only switch to the second
' tab and select an entry in cmbSoilParameter. Others zoom charts, delete or import grid rows,
' export or print the focused grid, open the options and project-info dialogs, or save. The Enter
' and Leave events of the three grids turn the table menu on and off, and several handlers then
' act on ActiveControl cast to a C1FlexGrid. Edits to SptGrid are followed by DrawSPT_Chart, and
' saving runs DoCalculate before the grid contents are copied into _sptData.
Imports JaldetiaTools
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart
Imports DalroVo
Imports DalroVo.SmartSync

Namespace CalmeLia
Partial Public Class SptForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the chart as a late-bound Object, so legend, Location, Parent and Size are resolved at
    ''' run time and any chart with those members works. The state is captured first and restored in
    ''' Finally, so the chart gets back its legend, parent, visibility, size and position whether
    ''' ShowChart returns or throws.
    ''' </summary>
    Private Sub ZoomSPTgraph(ByVal sender As Object)
        'zooms SPT Logging and CN chart
        Dim pt As New Point
        Dim s As New Size
        Dim blnShowLegend As Boolean
        Dim oParent As New Object
        Try
            ' Read before the legend is hidden, so Finally can restore the user's setting rather
            ' than the hidden state.
            blnShowLegend = sender.legend.visible
            pt = sender.Location
            oParent = sender.parent
            s = sender.size
            Dim rep As New JaldetiaTools.Project(False)

            'hide legend in graph
            sender.legend.visible = False
            ' The mode argument is 0 only for chParam; SptChart and chCN both pass 1.
            rep.ShowChart(sender, If(sender Is chParam, 0, 1))
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            'return legend to graph
            sender.legend.visible = blnShowLegend
            sender.Parent = oParent
            sender.visible = True
            sender.size = s
            sender.location = pt
        End Try

    End Sub

    Private Sub LicenseAgreementToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseAgreementToolStripMenuItem.Click
        ' A failure to open the help topic is ignored silently instead of raising an error.
        On Error Resume Next
        Show_JaldetiaHelp(Me, "91")
    End Sub

    Private Sub chkCorrections_CheckedChanged(sender As Object, e As EventArgs) Handles chkCorrections.CheckedChanged
        ' The energy-ratio box and both combos are usable only while corrections are on, and the
        ' chart is redrawn at once to match the new setting.
        txtER.Enabled = chkCorrections.Checked
        BoreholeCombo.Enabled = chkCorrections.Checked
        SamplerCombo.Enabled = chkCorrections.Checked
        DrawSPT_Chart()
    End Sub

    ''' <summary>
    ''' Each soil-parameter menu handler moves to tab 1 and selects a fixed combo index, for example
    ''' mnuCn to 0 and mnuBearing to 13. These numbers depend on the item order in cmbSoilParameter,
    ''' so reordering that list breaks every mapping.
    ''' </summary>
    Private Sub DepthCorrectionFactorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuCn.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 0
    End Sub

    Private Sub mnuOtherCorrections_Click(sender As Object, e As EventArgs) Handles mnuOtherCorrections.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 1
    End Sub

    Private Sub YoungsModulusEsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuEs.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 3
    End Sub

    Private Sub InternalFrictionAngleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuFi.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 4
    End Sub

    Private Sub RelativeDensityDrToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuDr.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 5
    End Sub

    Private Sub ShearStrengthSuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuSu.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 6
    End Sub

    Private Sub ShearWaveVelocityVsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuVs.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 7
    End Sub

    Private Sub BearingCapacityqaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuBearing.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 13
    End Sub

    Private Sub ShearModulusGmaxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuGmax.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 8
    End Sub

    Private Sub SettlementSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuSettlement.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 14
    End Sub

    Private Sub ConsistencyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuConsistency.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 2
    End Sub

    Private Sub LiquefactionPotentialToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuLiq.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 9
    End Sub

    Private Sub BeckerPenetrationTestBPTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeckerPenetrationTestBPTToolStripMenuItem.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 10
    End Sub

    Private Sub MiscToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles mnuMisc.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 15
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' A throwaway Project supplies the About dialog. Its product details come from the
        ' assembly info, and HideTrialLinks turns off the trial links.
        With New Project(False)
            With .About
                .HideTrialLinks = True
                .CompanyName = "Jaldetia Tech Software Ltd."
                .CopyRight = My.Application.Info.Copyright
                .ProductName = "CalmeLia"
                .Version = My.Application.Info.Version.ToString

            End With
            .ShowAbout(.About.ProductName, .About.Version, My.Application.Info.Copyright)
        End With
    End Sub

    Private Sub frmSPT_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' The help topic depends on the active tab: tab 0 opens one topic and every other tab
        ' opens the general one.
        If tabMain.SelectedIndex = 0 Then
            'variable data
            Show_JaldetiaHelp(Me, "160")
        Else
            Show_JaldetiaHelp(Me, "90")

        End If

    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles tlbHelp.Click
        On Error Resume Next
        Show_JaldetiaHelp(Me, "160")
    End Sub

    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Imports only the first borehole of the dataset, using metres or feet to match UnitsSystem.
    ''' If there is no borehole, indexing Boreholes(0) throws and the message box reports it.
    ''' Project title and borehole are replaced as soon as the import is confirmed, before the user
    ''' is asked about the SPT and soil tables, so answering No to those prompts still leaves the
    ''' new project info.
    ''' </summary>
    Private Sub SmartSync_Click(smartFileType As enDatabaseType, Optional strFilename_3rdParty As String = "")
        Dim i As Integer
        Try
            tabMain.SelectedIndex = 0
            Dim smartSyncImport As New DalroVo.SmartSync
            With smartSyncImport
                .Initialize_SmartSync("YOUR-SMARTSYNC-APP-ID")
                .Import_SmartSync(IIf(UnitsSystem = enUnitsSystem.Metric, enDepthUnits.m, enDepthUnits.ft), "", False, False, False)
                If .UserConfirmed Then
                    myProject.JobTitle = .Data.ProjectTitle
                    myProject.Testhole = .Data.Boreholes(0).Title
                    myProject.Boreholes.Clear()
                    myProject.AddBorehole(.Data.Boreholes(0).Title, Val(.Data.Boreholes(0).TotalDepth), Val(.Data.Boreholes(0).Coordinates.X), Val(.Data.Boreholes(0).Coordinates.Y), Val(.Data.Boreholes(0).Coordinates.Z), -1)
                    If MsgBox("All existing SPT data will be replaced with new dataset. Proceed?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        ' Setting the count to 1 first drops every data row and keeps the header,
                        ' so no old values survive the resize.
                        SptGrid.Rows.Count = 1
                        ' Header plus one row per record plus one blank row. For example, 5 SPT
                        ' records give 7 rows: rows 1 to 5 filled and row 6 empty.
                        SptGrid.Rows.Count = .Data.Boreholes(0).SPT.Count + 2
                        For Each stSPT In .Data.Boreholes(0).SPT
                            i += 1
                            SptGrid.SetData(i, 0, Math.Round(stSPT.Depth, 2))
                            SptGrid.SetData(i, 1, stSPT.N60)
                        Next
                        If Me.SptGrid.Rows.Count > 1 Then Me.SptGrid.Select(1, 0)
                    End If
                    If MsgBox(getResourceString("DataRep"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        dgSoil.Rows.Count = 1
                        ' The counter is reset because the SPT loop may already have advanced it.
                        i = 0
                        dgSoil.Rows.Count = .Data.Boreholes(0).SoilLayers.Count + 2
                        For Each stSoilLayer In .Data.Boreholes(0).SoilLayers
                            i += 1
                            ' Layer thickness comes from the depth range and ignores direction. A
                            ' layer from 1.5 to 4.25 gives 2.75, and the same layer given from
                            ' 4.25 to 1.5 also gives 2.75.
                            dgSoil.SetData(i, 0, Math.Round(Math.Abs(stSoilLayer.ToDepth - stSoilLayer.FromDepth), 2))
                            ' The imported layers carry no unit weight, so every row gets 18 in
                            ' metric or 110 in US units, with the same fixed type and values in
                            ' the other columns.
                            dgSoil.SetData(i, 1, IIf(UnitsSystem = enUnitsSystem.Metric, 18, 110))

                            dgSoil.SetData(i, 2, "Sand")
                            dgSoil.SetData(i, 3, 1.03)
                            dgSoil.SetData(i, 4, 1)
                        Next
                    End If
                    With .Data.Boreholes(0)
                        'GWT
                        If .GWT.Exists Then
                            txtGWT.Text = Math.Round(.GWT.WaterDepth, 2)
                            GroundWaterCheck.Checked = True
                        Else
                            GroundWaterCheck.Checked = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnDelRowSoil_Click(sender As Object, e As EventArgs) Handles btnDelRowSoil.Click
        DeleteRow(dgSoil)
    End Sub

    ''' <summary>
    ''' Removes the selected block of rows, r1 through r2 inclusive, after the user confirms.
    ''' Selecting rows 3 to 5 removes 5 - 3 + 1 = 3 rows. An invalid selection does nothing and no
    ''' prompt is shown.
    ''' </summary>
    Private Sub DeleteRow(ByVal dg As C1.Win.C1FlexGrid.C1FlexGrid)
        Try
            With dg
                If .Selection.IsValid Then
                    If MsgBox(getResourceString("DelRow"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                    .Rows.RemoveRange(.Selection.r1, .Selection.r2 - .Selection.r1 + 1)
                    ' The current row moves back to the first data row, because the old row may no
                    ' longer exist. With every data row gone only the header is left.
                    If .Rows.Count > 1 Then .Row = 1
                    ' The SPT chart is redrawn whichever grid lost rows.
                    DrawSPT_Chart()
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnDelRowSPT_Click(sender As Object, e As EventArgs) Handles btnDelRowSPT.Click
        DeleteRow(SptGrid)
    End Sub

    Private Sub btnImportSoil_Click(sender As Object, e As EventArgs) Handles btnImportSoil.Click
        ' A soil import does not redraw the chart, unlike the SPT import below.
        ImportFromTextFile(dgSoil, "")

    End Sub

    Private Sub btnImportSPT_Click(sender As Object, e As EventArgs) Handles btnImportSPT.Click
        ImportFromTextFile(SptGrid, "")
        DrawSPT_Chart()
    End Sub

    Private Sub mnuPileBearing_Click(sender As Object, e As EventArgs) Handles mnuPileBearing.Click
        tabMain.SelectedIndex = 1
        cmbSoilParameter.SelectedIndex = 12
    End Sub

    Private Sub dgSPT_Enter(sender As Object, e As EventArgs) Handles SptGrid.Enter, dgSoil.Enter, dgCorrelations.Enter
        ' Clear, delete and import are offered only for SptGrid and dgSoil. While dgCorrelations
        ' has focus, only the other table commands remain available.
        mnuTables.Enabled = True
        mnuTclear.Enabled = (sender Is SptGrid) Or (sender Is dgSoil)
        mnuTdelete.Enabled = mnuTclear.Enabled
        mnuTimport.Enabled = mnuTclear.Enabled
    End Sub

    Private Sub dgSPT_Leave(sender As Object, e As EventArgs) Handles SptGrid.Leave, dgSoil.Leave, dgCorrelations.Leave
        ' Leaving any of the three grids disables the whole table menu.
        mnuTables.Enabled = False
        mnuTclear.Enabled = Not ((sender Is SptGrid) Or (sender Is dgSoil))
        mnuTdelete.Enabled = mnuTclear.Enabled
        mnuTimport.Enabled = mnuTclear.Enabled
    End Sub

    Private Sub mnuTimport_Click(sender As Object, e As EventArgs) Handles mnuTimport.Click
        ' These table commands act on whatever control has focus, so they rely on a grid being
        ' ActiveControl when the menu is used.
        ImportFromTextFile(ActiveControl, "")
    End Sub

    Private Sub mnuTdelete_Click(sender As Object, e As EventArgs) Handles mnuTdelete.Click
        DeleteRow(ActiveControl)
    End Sub

    Private Sub mnuTclear_Click(sender As Object, e As EventArgs) Handles mnuTclear.Click
        ClearTable(ActiveControl)
    End Sub

    Private Sub SaveAsMSExcelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsMSExcelToolStripMenuItem.Click
        'save grid to excel
        Try
            ' Exports the focused grid. Cancelling the dialog leaves without writing, and a cast
            ' failure for a non-grid control ends in the Critical message box.
            Dim dlg As New SaveFileDialog
            With dlg
                .Title = "Save to Microsoft Excel"
                .Filter = "Microsoft Excel files (*.xls)|*.xls|All files|*.*"
                .FileName = ""
                .FilterIndex = 0
                If .ShowDialog = DialogResult.Cancel Then Exit Sub
                CType(ActiveControl, C1.Win.C1FlexGrid.C1FlexGrid).SaveExcel(.FileName, "CalmeLia", CType(51, C1.Win.C1FlexGrid.FileFlags))
                MsgBox("Table saved as Microsoft Excel file: " & vbCrLf & vbCrLf & .FileName, MsgBoxStyle.Information)
                Try
                    ' Tries to open the saved file with its associated program. A failure is
                    ' ignored because the file has already been written.
                    Process.Start(.FileName)
                Catch ex As Exception
                End Try
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub PrintDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintDataToolStripMenuItem.Click
        Try
            ' Prints the focused grid. The cast throws if ActiveControl is not a C1FlexGrid, and
            ' the catch reports it.
            CType(ActiveControl, C1.Win.C1FlexGrid.C1FlexGrid).PrintGrid("CalmeLia")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub SPTGraphSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SPTGraphSettingToolStripMenuItem.Click, mnuSPT_Cn.Click
        ' One handler serves two menu items, and the sender picks the chart: the SPT graph item
        ' zooms SptChart and mnuSPT_Cn zooms chCN.
        If sender Is SPTGraphSettingToolStripMenuItem Then
            ZoomSPTgraph(SptChart)
        Else
            ZoomSPTgraph(chCN)
        End If

    End Sub

    Private Sub CorrelationGraphSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CorrelationGraphSettingToolStripMenuItem.Click
        ZoomSPTgraph(chParam)
    End Sub

    Private Sub lstParameter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstDepthParameter.SelectedIndexChanged
        ' The old series are cleared and the method grid hidden first. When the consistency entry
        ' is picked, the handler returns with nothing plotted and dgMethods stays hidden.
        chDepthCorrelation.ChartGroups(0).ChartData.SeriesList.Clear()
        dgMethods.Visible = False
        If lstDepthParameter.Text.ToLower.Contains("consistency") Then Return
        dgMethods.Rows.Count = 1
        ' Relies on lstDepthParameter and cmbSoilParameter listing parameters in the same order.
        ' dgCorrelations is read right after, so its rows must reflect the parameter just
        ' selected.
        cmbSoilParameter.SelectedIndex = lstDepthParameter.SelectedIndex
        ' dgMethods mirrors dgCorrelations row for row: each method starts unchecked, with its
        ' source and comment copied from the "src" and "com" columns.
        dgMethods.Rows.Count = dgCorrelations.Rows.Count
        For i As Integer = 1 To dgCorrelations.Rows.Count - 1
            dgMethods.Rows(i).Item(0) = False
            dgMethods.Rows(i).Item(1) = dgCorrelations.Rows(i).Item("src")
            dgMethods.Rows(i).Item(2) = dgCorrelations.Rows(i).Item("com")
        Next
        ' From here errors are skipped, so if dgMethods has only its header row, checking Rows(1)
        ' fails quietly and the chart is still drawn.
        On Error Resume Next
        dgMethods.Visible = True
        ' The first method is checked by default, so the depth chart always has something to plot
        ' when methods exist.
        dgMethods.Rows(1).Item(0) = True
        Draw_DepthCorrelationChart()

    End Sub

    Private Sub btnCrossCorr_Click(sender As Object, e As EventArgs) Handles btnDepthCorr.Click, btnDepthCorrelation.Click
        ' Both depth-correlation buttons recalculate first, so the plot uses current results.
        DoCalculate(True, False)
        ShowDepthCorrelationPlot()
    End Sub


    ''' <summary>
    ''' intTab selects the tab the options dialog opens on. After the modal dialog closes, the form
    ''' re-reads the shared settings the dialog may have changed.
    ''' </summary>
    Private Sub ShowOptions(Optional ByVal intTab As Byte = 0)
        'shows options screen
        Try
            Dim frmO As New frmOptions
            With frmO
                .tabMain.SelectedIndex = intTab
                .ShowDialog()
            End With
            Me.HelpButton = blnShowHelpButton
            ' Windows Forms shows the caption help button only when the minimize and maximize
            ' boxes are off, so MinimizeBox is the inverse of the help setting.
            Me.MinimizeBox = Not blnShowHelpButton
            If UnitsSystem = enUnitsSystem.Metric Then
                lblUnits.Text = getResourceString("Metric (kN, m)")
            Else
                lblUnits.Text = getResourceString("US Customary (lb, ft)")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnOptions_Click(sender As Object, e As EventArgs) Handles btnOptions.Click
        ShowOptions()
        ' Recalculates after the options close, so results reflect any change of units or defaults
        ' made in the dialog.
        DoCalculate(True, False)
    End Sub

    ''' <summary>
    ''' Adds a small grey version label on the chart's east side, rotated 270 degrees and attached
    ''' at offset 10, 20. Each call adds another label, so calling it twice on one chart draws the
    ''' text twice.
    ''' </summary>
    Public Sub AddAnnoToChart(ByVal ch As C1.Win.C1Chart.C1Chart)
        With ch.ChartLabels.LabelsCollection.AddNewLabel()
            .Text = "CalmeLia " & My.Application.Info.Version.ToString

            .Style.Autowrap = True
            .Style.Font = New Font("verdana", 7, FontStyle.Regular, GraphicsUnit.Point)
            .Style.ForeColor = Color.Gray
            .Style.Rotation = RotationEnum.Rotate270
            .Compass = LabelCompassEnum.East
            .AttachMethodData.X = 10
            .AttachMethodData.Y = 20
            .Visible = True
        End With

    End Sub

    Private Sub CrossCorrelationWithDepthToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles mnuCrossGraph.Click
        Dim pt As New Point
        Dim s As New Size

        ' Same save-show-restore pattern as ZoomSPTgraph for the depth-correlation chart, but the
        ' legend is left as it is.
        With chDepthCorrelation
            Dim oParent As Object
            Try
                oParent = .Parent
                pt = .Location
                s = .Size

                Dim rep As New Project(False)
                rep.ShowChart(chDepthCorrelation, True)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "mnuCrossGraph.Click")
            Finally
                .Parent = oParent
                .Visible = True
                .Size = s
                .Location = pt

            End Try
        End With
    End Sub

    Private Sub mnuProjectInfo_Click(sender As Object, e As EventArgs) Handles mnuProjectInfo.Click, btnProjectInfo.Click
        Try
            ' The edited project is copied into _sptData only when the dialog reports success. A
            ' cancelled edit leaves the saved data untouched.
            If myProject.EditProjectInfo(True, False, (UnitsSystem = enUnitsSystem.Metric), True, True) Then
                _sptData.Project = myProject
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click, mnuSave.Click, mnuSaveAs.Click
        Try
            Dim bOK As Boolean = True
            ' Saving needs a job title, so an empty one opens the project-info dialog first.
            ' Cancelling it aborts the save.
            If myProject.JobTitle = "" Then bOK = myProject.EditProjectInfo(True, False, (UnitsSystem = enUnitsSystem.Metric), False, True)
            If bOK = False Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            ' Grids are written only after a successful calculation. Otherwise a message box is
            ' shown and nothing is saved.
            If DoCalculate(False, False) Then
                _sptData.Soil_StringData = getStringFromGrid(dgSoil)
                _sptData.SPT_StringData = getStringFromGrid(SptGrid)
                _sptData.Project = myProject
                _sptData.Defaults.ShowApplicableCorrelationsOnly = chkApplySoilType.Checked
                ' Stored as the selected list index, a "|", then the checked method rows separated
                ' by commas. Index 2 with rows 1 and 3 checked gives "2|1,3,", which the
                ' trailing-comma trim turns into "2|1,3". With none checked it stays "2|".
                _sptData.DepthCorrelationOptions = lstDepthParameter.SelectedIndex & "|"
                For i As Int16 = 1 To dgMethods.Rows.Count - 1
                    If dgMethods.GetCellCheck(i, 0) = C1.Win.C1FlexGrid.CheckEnum.Checked Then _sptData.DepthCorrelationOptions &= i & ","
                Next
                If _sptData.DepthCorrelationOptions.EndsWith(",") Then _sptData.DepthCorrelationOptions = _sptData.DepthCorrelationOptions.Substring(0, _sptData.DepthCorrelationOptions.Length - 1)
                ' The label is used as a file name only when it holds a path with a directory
                ' separator.
                If lblFilename.Text.Contains(IO.Path.DirectorySeparatorChar) Then _sptData.FileName = lblFilename.Text
                If sender Is mnuSaveAs Then
                    ' Save As clears the file name, so the current path is not handed to Save.
                    _sptData.FileName = ""
                End If

                'save file - if cancel pressed, restore filename property
                If _sptData.Save(SptGrid.Row) = False Then If lblFilename.Text <> "" Then _sptData.FileName = lblFilename.Text
                'update project history
                myProject.AddToHistory(SoftwareName, _sptData.FileName)
                ' History, menus and the label are updated even when the save was cancelled. By
                ' then FileName has been restored from the label, so they keep the previous file.
                AddFileHistoryMenus()
                lblFilename.Text = _sptData.FileName
            Else
                MsgBox(getResourceString("SaveError1"), MsgBoxStyle.Exclamation)
            End If
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' The wait cursor is reset here too, because an exception skips the normal reset.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical)

        End Try

    End Sub

End Class
End Namespace

' Reads a saved SPT document into the form's controls and grids, and serializes grid rows back
' into delimited text. It also starts new calculations, imports test data into SptGrid, plots
' correlated parameters against depth, and handles licensing and small UI events. When a file is
' loaded, _sptData.Load gives back an active row. LoadFromSPTobject then copies _sptData into the
' text boxes, combos and grids, runs DoCalculate and records the file in myProject's history. Most
' handlers share the form-level _sptData, myProject, UnitsSystem and IsTrialVersion, and many of
' them end by calling DoCalculate or a chart-drawing routine so the results follow the inputs.
Imports JaldetiaTools
Imports JaldetiaTools.Project
Imports JaldetiaTools.GeneralDefinitions_Jaldetia
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Reflection

Namespace CalmeLia
Partial Public Class SptForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one string from data rows 1 onward, which skips the header row: cells in a row are
    ''' joined with "," and rows with "|". Rows [1.5, 10] and [3, 12] become "1.5,10|3,12". The
    ''' checks below look at the whole accumulated string, not only the current row. So a row that
    ''' stops at its first cell adds nothing, and it leaves no empty segment.
    ''' </summary>
    Private Function getStringFromGrid(dg As C1.Win.C1FlexGrid.C1FlexGrid) As String
        Dim blnExists As Boolean
        Dim strOneLine As String = ""
        For intRow As Integer = 1 To dg.Rows.Count - 1
            blnExists = False
            For intCol As Integer = 0 To dg.Cols.Count - 1
                If dg.GetData(intRow, intCol) IsNot Nothing Then
                    ' A cell holding only blanks stops reading this row; the cells read before it
                    ' are closed with "|" below.
                    If dg.GetData(intRow, intCol).ToString.Trim = "" Then
                        blnExists = True
                        Exit For
                    Else
                        strOneLine = strOneLine & dg.GetData(intRow, intCol).ToString.Trim & ","
                    End If
                Else
                    ' An empty (Nothing) cell in the last column is passed over, so the row still
                    ' closes normally. In any earlier column it ends the row, just like a blank
                    ' cell does.
                    If intCol <> dg.Cols.Count - 1 Then
                        blnExists = True
                        Exit For
                    End If
                End If
            Next
            ' A row is closed with "|" when every column was read, or when at least one of its
            ' cells was appended before it stopped.
            If Not blnExists Or strOneLine.EndsWith(",") Then
                If strOneLine.EndsWith(",") Then strOneLine = strOneLine.Substring(0, strOneLine.Length - 1)
                strOneLine = strOneLine & "|"
            End If
        Next
        ' Removes the separator left after the last row, so "1.5,10|3,12|" becomes "1.5,10|3,12".
        If strOneLine.EndsWith("|") Then strOneLine = strOneLine.Substring(0, strOneLine.Length - 1)
        Return strOneLine
    End Function

    ''' <summary>
    ''' In trial mode, loading is refused unless blnIsLoading is set, which is how the shipped
    ''' example gets through. A forced file name that no longer exists is removed from history. The
    ''' history entry is found through the ToolTipText of menu item _index, and then the history
    ''' menus are rebuilt.
    ''' </summary>
    Private Sub LoadingTheSPTfile(Optional ByVal strForcedFilename As String = "", Optional _index As Int16 = -1)
        If IsTrialVersion And Not blnIsLoading Then
            MsgBox("Loading CalmeLia projects is not allowed in TRIAL mode. To order the full version please visit our website:" & vbCrLf & "www.spt-analysis.example", MsgBoxStyle.Critical)
            Exit Sub
        End If

        If strForcedFilename <> "" Then
            If Not File.Exists(strForcedFilename) Then
                MsgBox("File does not exist!" & vbCrLf & vbCrLf & strForcedFilename, MsgBoxStyle.Critical)
                myProject.RemoveFromHistory(SoftwareName, mnuFileHistory.DropDownItems(_index).ToolTipText)
                AddFileHistoryMenus()
                Exit Sub
            End If
        End If

        ' With an empty name, choosing the file is left to Load. A negative result ends the load
        ' and leaves the form unchanged.
        Dim intActiveRow As Int16 = _sptData.Load(strForcedFilename)

        If intActiveRow < 0 Then Exit Sub

        LoadFromSPTobject(intActiveRow)
        DrawSPT_Chart()

    End Sub

    ''' <summary>
    ''' Trial mode opens the example shipped in "Sample Data" beside the program; the caller sets
    ''' blnIsLoading around it.
    ''' </summary>
    Private Sub LoadExampleFile()
        LoadingTheSPTfile(My.Application.Info.DirectoryPath & "\Sample Data\Example.spt")
    End Sub

    ''' <summary>
    ''' Copies every part of _sptData into the form and then recalculates. Both opening a file and
    ''' starting a new calculation pass through here, so new fields must be restored here for either
    ''' path to show them.
    ''' </summary>
    Private Sub LoadFromSPTobject(intActiveRow As Int32)
        Try

            Me.Cursor = Cursors.WaitCursor
            With _sptData
                ' A stored units value below 1 falls back to Metric. The choice is also written to
                ' the user's saved settings, so it carries over to later sessions.
                If .sptUnitsSystem < 1 Then .sptUnitsSystem = enUnitsSystem.Metric
                UnitsSystem = .sptUnitsSystem
                SaveSetting(SoftwareName, "Options", "Units", CInt(UnitsSystem))

                myProject = .Project

                ' Input data
                txtB.Text = IIf(.Footing.Width > 0, .Footing.Width, IIf(UnitsSystem = enUnitsSystem.Metric, "0.9", "3"))
                ' Like the width above it, any stored value of zero or less is replaced by a
                ' default for the unit system. For example, a length of 0 shows "0.9" in metric
                ' and "3" otherwise.
                txtL.Text = IIf(.Footing.Length > 0, .Footing.Length, IIf(UnitsSystem = enUnitsSystem.Metric, "0.9", "3"))
                txtDf.Text = IIf(.Footing.FoundationDepth > 0, .Footing.FoundationDepth, IIf(UnitsSystem = enUnitsSystem.Metric, "0.5", "2"))
                txtP.Text = IIf(.Footing.Load > 0, .Footing.Load, IIf(UnitsSystem = enUnitsSystem.Metric, "100", "2000"))
                txtFS.Text = IIf(.SafetyFactor > 0, .SafetyFactor, "3")
                txtPileDia.Text = IIf(.Footing.PileDiameter > 0, .Footing.PileDiameter, IIf(UnitsSystem = enUnitsSystem.Metric, "0.9", "3"))
                ' Corrections
                chkCorrections.Checked = True
                txtER.Text = .Corrections.ER
                ' The stored codes start at 1 and the combo indexes start at 0, so code 1 selects
                ' the first entry.
                BoreholeCombo.SelectedIndex = .Corrections.BoreholeDiameter - 1
                SamplerCombo.SelectedIndex = .Corrections.SamplingMethod - 1
                ' Defaults & Options
                OverburdenCombo.SelectedIndex = .Defaults.CN - 1
                chkApplySoilType.Checked = .Defaults.ShowApplicableCorrelationsOnly

                GroundWaterCheck.Checked = .Soil.GroundwaterTable.Exists
                chkWaterCorrection.Checked = .ApplyWaterCorrection
                txtGWT.Text = IIf(.Soil.GroundwaterTable.Exists, .Soil.GroundwaterTable.Level, "")
                ' Both grids are cut back to the header row before the refill. Each "|" segment
                ' becomes one row, split into cells at ",", which is the same layout
                ' getStringFromGrid produces.
                dgSoil.Rows.Count = 1
                SptGrid.Rows.Count = 1

                Dim values() As String = .Soil_StringData.Split("|"c)
                For i As Integer = 0 To values.Length - 1
                    FillGrid_FromLine(dgSoil, values(i), ",")
                Next
                values = .SPT_StringData.Split("|"c)
                For j As Integer = 0 To values.Length - 1
                    FillGrid_FromLine(SptGrid, values(j), ",")
                Next

                ' A negative row becomes 0. If setting the row fails, for example because the grid
                ' has fewer rows, the error is ignored and the load continues.
                Try
                    If intActiveRow < 0 Then intActiveRow = 0
                    SptGrid.Row = intActiveRow
                Catch ex As Exception
                End Try
                ' The depth list is rebuilt by the next calculation (ShowResults), at the active row.
                cmbSelectDepth.Items.Clear()

                ' Only the "index|rows" form is kept. It waits in the Tag until
                ' Draw_DepthCorrelationChart reads it and applies it to the parameter list and
                ' method checks.
                If _sptData.DepthCorrelationOptions.Contains("|") Then lstDepthParameter.Tag = _sptData.DepthCorrelationOptions

                myProject = .Project
                lblFilename.Text = _sptData.FileName

            End With

            ' DoEvents lets the refilled controls repaint before the calculation runs. The
            ' calculation runs only when the file name label is not empty.
            System.Windows.Forms.Application.DoEvents()
            If lblFilename.Text <> "" Then DoCalculate(False, False)

            myProject.AddToHistory(SoftwareName, lblFilename.Text)
            AddFileHistoryMenus()
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            ' The cursor is restored before the message appears. Controls filled before the
            ' failure keep their new values.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, a fresh SptDocument replaces _sptData and goes through the same load
    ''' path as a file. The row -1 becomes row 0 there.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click, mnuNew.Click
        If MsgBox(getResourceString("NewProjError1"), vbQuestion + vbOKCancel) = vbCancel Then Exit Sub
        Try
            _sptData = New SptDocument

            ' LoadFromSPTobject later sets this label to _sptData.FileName and refills txtFS and
            ' txtER from the new document, so these values are replaced.
            lblFilename.Text = "(new calculation)"
            txtFS.Text = 3
            txtER.Text = 60
            btnFilter.Checked = True

            LoadFromSPTobject(-1)
            DrawSPT_Chart()
            ' The results grid is cut back to its header, so correlations from the previous
            ' document do not stay on screen.
            dgCorrelations.Rows.Count = 1

            tabMain.SelectedIndex = 0
            ' Opens the project information editor for the new document, using the flags passed
            ' here.
            _sptData.Project.EditProjectInfo(True, False, True, False, True)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub PreferencesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem1.Click
        ShowOptions(MessageAt.Units)
    End Sub

    ''' <summary>
    ''' If the dialog flags an import, the data it left in a temporary file in the user's
    ''' application data folder is read into SptGrid. The user is then asked whether to switch off
    ''' corrections for those values.
    ''' </summary>
    Private Sub WildcatDynamicPenetrometerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWildcat.Click, btnWildcat.Click
        Try
            Dim newWildcat As New frmWildcat
            newWildcat.ShowDialog()
            If newWildcat.blnImportWildcat Then
                ImportFromTextFile(SptGrid, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\_tmpWildcat.tmp")
                If MsgBox("Since data came from Wildcat module is supposed to be N60, we recommend not applying any more corrections on these values." & vbCrLf & "Do you agree?", vbQuestion + vbYesNo) = vbYes Then chkCorrections.Checked = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnImportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportExcel.Click, mnuImportExcel.Click
        Try

            ' A failed or refused import exits here and leaves SptGrid untouched. The Boolean
            ' passed tells the import whether the unit system is metric.
            If Not myProject.ImportFromExcel(enTestType.sptTest, IIf(UnitsSystem = enUnitsSystem.Metric, True, False)) Then Exit Sub

            ' Setting the count to 1 first removes the old rows, so no earlier values stay below
            ' the imported ones. The grid then gets one row per record plus the header.
            SptGrid.Rows.Count = 1
            SptGrid.Rows.Count = myProject.ExcelData.SPT_BDT_Vs.Count + 1
            Dim I As Int32
            For Each _TestData As stTestData In myProject.ExcelData.SPT_BDT_Vs
                I += 1
                SptGrid.SetData(I, 0, _TestData.Depth)
                ' Depth goes to column 0 and the rounded test value to column 1. Math.Round rounds
                ' halves to even by default, so 12.5 is stored as 12.
                SptGrid.SetData(I, 1, Math.Round(_TestData.TestValue))
            Next

            If SptGrid.Rows.Count > 1 Then SptGrid.Select(1, 0)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' This import and the one below share SmartSync_Click and differ only in the database type
    ''' they pass.
    ''' </summary>
    Private Sub btnImport_gINT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport_gINT.Click, mnuImportgINT.Click
        SmartSync_Click(DalroVo.SmartSync.enDatabaseType.gINT_File, "")
    End Sub

    Private Sub btnImportAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportAccess.Click, mnuImportAccess.Click
        SmartSync_Click(DalroVo.SmartSync.enDatabaseType.MS_Access_File, "")
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click, btnOpen.Click
        LoadingTheSPTfile()
    End Sub

    Private Sub mnuBearingCapacity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearingCapacity.Click, btnBearingCapacity.Click
        Try
            ' The bearing dialog opens only after a successful calculation, because it uses
            ' Selected_Depth and the saved footing and safety factor.
            If Not DoCalculate(False, False) Then
                MsgBox("Please enter all required input data and try again!", vbOKOnly + vbInformation)
                Exit Sub
            End If

            With New frmBearing
                .LoadData(_sptData.Soil, Selected_Depth, _sptData.Footing.FoundationDepth, _sptData.SafetyFactor)
                .ShowDialog()
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Plots one series per checked row of dgMethods. For each depth in cmbSelectDepth, it selects
    ''' that depth, calls DoCalculate so dgCorrelations holds that depth's values, and reads each
    ''' method's value. Because of On Error Resume Next below, a failing step is skipped instead of
    ''' stopping the drawing.
    ''' </summary>
    Private Sub Draw_DepthCorrelationChart()

        Dim intActiveDepth As Int32 = cmbSelectDepth.SelectedIndex

        On Error Resume Next
        Dim indexMethod As Int32
        Dim z As Single, v As Single

        ' Fill in depth correlation parameter selections from usersettings
        If lstDepthParameter.Tag.ToString.Contains("|") Then
            ' The saved options have the form "index|rows". For "2|1,4", the third parameter is
            ' selected and only dgMethods rows 1 and 4 are checked. The Tag is then cleared, so
            ' this restore happens only once.
            _sptData.DepthCorrelationOptions = lstDepthParameter.Tag
            Dim selectedOptions As String() = _sptData.DepthCorrelationOptions.Split("|"c)(1).Split(","c)
            lstDepthParameter.SelectedIndex = Val(_sptData.DepthCorrelationOptions.Split("|"c)(0))
            For iRow As Int16 = 1 To dgMethods.Rows.Count - 1
                dgMethods.SetCellCheck(iRow, 0, C1.Win.C1FlexGrid.CheckEnum.Unchecked)
            Next
            For iIndex As Int16 = 0 To UBound(selectedOptions)
                dgMethods.SetCellCheck(CInt(selectedOptions(iIndex)), 0, C1.Win.C1FlexGrid.CheckEnum.Checked)
            Next
            lstDepthParameter.Tag = ""
        End If

        ' setting the chart options
        SetupCharts(chDepthCorrelation)
        Dim ch As C1.Win.C1Chart.ChartGroup = chDepthCorrelation.ChartGroups(0)

        ch.ChartData.SeriesList.Clear()
        chDepthCorrelation.ChartArea.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
        dgCorrelations.Visible = False
        prgProgress.Visible = True

        'Add series to the chart
        For iRow As Int32 = 1 To dgMethods.Rows.Count - 1
            ' The series Tag keeps the dgMethods row number, and the value is later read from the
            ' same row number in dgCorrelations. For that to work, the two grids need their
            ' methods in the same row order.
            If dgMethods.Rows(iRow)(0) = True Then
                indexMethod += 1

                ch.ChartData.SeriesList.AddNewSeries()

                With ch.ChartData.SeriesList(indexMethod - 1)
                    .Tag = iRow
                    .Label = dgMethods.Rows(iRow)(1).ToString & " (" & dgMethods.Rows(iRow)(2).ToString & ")"
                    ' When the third column is empty, the label would end in "()", so that pair is
                    ' removed.
                    .Label = .Label.Replace("()", "")
                    .LineStyle.Color = getNextColor(indexMethod)
                    .LineStyle.Thickness = 2
                    ' Line patterns repeat every four series.
                    .LineStyle.Pattern = (indexMethod - 1) Mod 4
                    With .SymbolStyle
                        .Color = getNextColor(indexMethod)
                        .OutlineWidth = 1
                        .OutlineColor = Color.Transparent
                        .Size = 5
                    End With
                End With
            End If
        Next

        prgProgress.Maximum = SptGrid.Rows.Count
        chDepthCorrelation.ChartArea.AxisX.Text = dgCorrelations.Rows(0)("val").ToString

        ' The loop starts at index 1, so the combo's first item is not plotted. The progress
        ' maximum is SptGrid's row count, not the number of depths.
        For indexDepth As Int32 = 1 To cmbSelectDepth.Items.Count - 1
            cmbSelectDepth.SelectedIndex = indexDepth
            z = Val(cmbSelectDepth.Text)

            DoCalculate(True, True)
            For indexSerie As Int32 = 0 To ch.ChartData.SeriesList.Count - 1
                indexMethod = Val(ch.ChartData.SeriesList(indexSerie).Tag)
                If dgCorrelations.Rows(indexMethod).Visible Then
                    ' A value starting with "~" is a range. "~ 10 - 20" trims to "10 - 20", and
                    ' its first and third space-separated tokens give (10 + 20) / 2 = 15.
                    If dgCorrelations.Rows(indexMethod)("val").ToString.StartsWith("~") Then
                        Dim tmpString As String = dgCorrelations.Rows(indexMethod)("val").ToString.Substring(1).Trim
                        v = (Val(tmpString.Split(" "c)(0)) + Val(tmpString.Split(" "c)(2))) / 2
                    Else
                        v = dgCorrelations.Rows(indexMethod)("val")
                    End If
                Else
                    ' A hidden method row still adds a point, at -99999, so every series keeps one
                    ' point per depth.
                    v = -99999
                End If
                ch.ChartData(indexSerie).X.Add(v)
                ch.ChartData(indexSerie).Y.Add(z)
            Next
            prgProgress.Value = indexDepth
            chDepthCorrelation.Legend.Compass = C1.Win.C1Chart.CompassEnum.South
        Next

        chDepthCorrelation.Legend.Visible = chkCrossLegend.Checked
        prgProgress.Visible = False
        dgCorrelations.Visible = True
        ' The saved depth is selected again. The results, like Selected_Depth and Selected_N60,
        ' are then calculated for that depth again.
        cmbSelectDepth.SelectedIndex = intActiveDepth
        ' DoCalculate runs once more so the results shown match the restored depth and not the
        ' last depth plotted.
        DoCalculate(True, False)
    End Sub

    Private Sub chkPolar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPolar.CheckedChanged
        Draw_StatisticsChart()
    End Sub

    ''' <summary>
    ''' A change to either correction combo or to the efficiency text redraws the SPT chart.
    ''' </summary>
    Private Sub cmbCB_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BoreholeCombo.SelectedIndexChanged, SamplerCombo.SelectedIndexChanged
        DrawSPT_Chart()
    End Sub

    Private Sub txtER_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtER.TextChanged
        DrawSPT_Chart()
    End Sub

    Private Sub chkLegend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLegend.CheckedChanged
        ' Errors are ignored, so a chart that is not ready does not interrupt the checkbox.
        On Error Resume Next
        chParam.Legend.Visible = Me.chkLegend.Checked
    End Sub

    ''' <summary>
    ''' Works the same as the import above, but reads its own temporary file.
    ''' </summary>
    Private Sub btnDCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDCP.Click, mnuDCP.Click

        Try
            Dim newDCP As New frmDCP
            newDCP.ShowDialog()

            If newDCP.blnImportDCP Then
                ImportFromTextFile(SptGrid, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\_tmpDCP.tmp")
                If MsgBox("Since data came from DCP module is supposed to be N60, we do not recommend applying any more corrections on these values." & vbCrLf & "Do you agree?", vbQuestion + vbYesNo) = vbYes Then chkCorrections.Checked = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' If opening the license manager throws an exception, the message is shown and End closes the
    ''' whole application.
    ''' </summary>
    Private Sub OpenLicenseManager()
        Try
            myProject.QLM_OpenLicenseManager(False)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "OpenLicenseManager")
            End
        End Try
    End Sub

    Private Sub InitiateLicense()
        ' Trial mode is the starting state until the startup check returns. Only a licensed result
        ' updates the status bar with the customer name.
        IsTrialVersion = True

        IsTrialVersion = myProject.QLM_CheckLicenseStartUp(SoftwareName, My.Application.Info.Version.ToString, My.Application.Info.Description, Nothing)

        ' Failures while updating the status bar are ignored, and the license result already set
        ' is kept.
        Try
            If Not IsTrialVersion Then
                rbLicenseHolder.Text = "Licensed to:" & vbCrLf & myProject.getCustomer
                rbLicenseHolder.SmallImage = My.Resources.Check
                sptStatusBar.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuLicenseManager_Click(sender As Object, e As EventArgs) Handles mnuLicenseManager.Click
        OpenLicenseManager()
    End Sub

    Private Sub mnuUserManual_Click(sender As Object, e As EventArgs) Handles mnuUserManual.Click
        On Error Resume Next
        ' Opens the manuals folder under the startup path. Errors are ignored, for example when
        ' the folder does not exist.
        System.Diagnostics.Process.Start(System.Windows.Forms.Application.StartupPath & "\user manuals\")
    End Sub

    ''' <summary>
    ''' A mouse-down on any of the five charts sends that chart to ZoomSPTgraph.
    ''' </summary>
    Private Sub ch_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chParam.MouseDown, SptChart.MouseDown, chDepthCorrelation.MouseDown, chHist.MouseDown, chCN.MouseDown
        ZoomSPTgraph(sender)
    End Sub

    Private Sub cmbSoilParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSoilParameter.SelectedIndexChanged
        ' Parameter indexes 1, 2 and 15 disable the statistics button. The recalculation below
        ' runs for every index.
        Select Case cmbSoilParameter.SelectedIndex
            Case 1, 2, 15
                btnStatistics.Enabled = False
            Case Else
                btnStatistics.Enabled = True
        End Select
        DoCalculate(True, False)
    End Sub

    ''' <summary>
    ''' Sets the "shw" column of every data row and then redraws. dgCorrelations redraws the
    ''' statistics chart, and any other grid redraws the depth correlation chart. Errors are
    ''' ignored.
    ''' </summary>
    Private Sub ChangeSelection(ByVal dg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal _SelcetIt As Boolean)
        Try
            For intRow As Int32 = 1 To dg.Rows.Count - 1
                dg.Rows(intRow)("shw") = _SelcetIt
            Next
            If dg Is dgCorrelations Then
                Draw_StatisticsChart()
            Else
                Draw_DepthCorrelationChart()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNone.Click
        ChangeSelection(dgCorrelations, False)
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ChangeSelection(dgCorrelations, True)
    End Sub

    Private Sub picSoil_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picSoil.Paint
        ' Soil layers are drawn on every repaint, so they follow the current layer data.
        DrawSoilLayers(e.Graphics)
    End Sub

End Class
End Namespace

Imports System.IO
Imports System.ComponentModel

Namespace CalmeLia
Public Class frmWildcat

    Public blnImportWildcat As Boolean

    Private Sub dgData_AfterAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgData.AfterAddRow
        On Error Resume Next
        ' A new row's depth is the previous row's depth plus 0.1, so 2.3 becomes 2.4. Row 1 is the
        ' second fixed header row and is never numbered. Errors are ignored, so a blank or
        ' non-numeric previous depth just yields 0.1.
        If e.Row > 1 Then dgData.Rows(e.Row).Item("z") = (0.1 + Val(CStr(dgData.Rows(e.Row - 1).Item("z"))))
    End Sub

    Private Sub frmWildcat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Windows only shows the caption Help button when the minimize and maximize boxes are
            ' off, so the two settings are kept opposite.
            Me.HelpButton = blnShowHelpButton 'disable Help button!
            Me.MinimizeBox = Not (blnShowHelpButton)

            JaldetiaTools.Project.DecorateFlexGrid(Me.dgData, "en-CA")
            Me.chQd.ChartArea.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
            Me.chSPT.ChartArea.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis

            ' Setting SelectedIndex fires cmbCn_SelectedIndexChanged. That recalculates any rows
            ' and redraws both charts at load.
            Me.cmbCn.SelectedIndex = 2
            Me.cmbLogDepth.SelectedIndex = 4

            dgData.Rows(0).Height = 30
            For c As Integer = 0 To dgData.Cols.Count - 1
                ' Row 1 copies row 0's captions. With merging limited to fixed rows, equal
                ' neighbouring captions merge into one header cell.
                dgData.Rows(1).Item(c) = dgData.Rows(0).Item(c).ToString
                dgData.Cols(c).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                dgData.Cols(c).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                dgData.Cols(c).AllowMerging = True
            Next
            ' These two cells break the merge so the consistency columns get separate sub-headers
            ' under a shared caption.
            dgData.Rows(1).Item("cons_fine") = getResourceString("FineGrained")
            dgData.Rows(1).Item("cons_coarse") = getResourceString("CoarseGrained")
            dgData.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            dgData.Rows(0).AllowMerging = True

            'show chart header annotations
            frmSPT.AddAnnoToChart(Me.chSPT)
            frmSPT.AddAnnoToChart(Me.chQd)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub dgData_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgData.AfterEdit

        Try

            Cursor = Cursors.WaitCursor
            ' Only column 1 triggers a recalculation and both charts are redrawn. The other
            ' columns hold computed results.
            If e.Col = 1 Then
                CalculateRow(e.Row)
                DrawSPT_Chart()
                DrawQd_Chart()
            End If

            Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub CalculateRow(ByVal e_Row As Integer)
        Try

            Dim fDepth As Single = Val(dgData.Rows(e_Row).Item("z").ToString)
            Dim fqd As Single
            Dim N As Single, fAlpha As Single
            Dim fNd As Single = Val(dgData.Rows(e_Row).Item("nd").ToString)
            ' N is the whole-metre depth band plus one, so a depth of 2.7 gives N = 3.
            N = Fix(fDepth) + 1

            ' Alpha is a quartic in N. For N = 1: 5.17 - 0.83227 + 0.10266 - 0.0076913 +
            ' 0.000246212 = 4.43.
            fAlpha = 5.17 - 0.83227 * N + 0.10266 * N ^ 2 - 0.0076913 * N ^ 3 + 0.000246212 * N ^ 4
            fqd = fAlpha * fNd
            ' With alpha 4.43 and Nd 10, qd = 44.3 and N60 = Round(12.67) = 13.
            Dim fN_60 As Single = Math.Round(0.286 * fqd)

            ' The enum value is the combo index plus one, so the combo items must stay in enum
            ' order. The stress passed is depth times 18, so a depth of 3 gives 54.
            Dim fCn As Single = AllSPT_Corrections.getCN(CType(cmbCn.SelectedIndex + 1, AllSPT_Corrections.enSPT_CN), fDepth * 18.0F, fN_60)
            Dim fN1_60 As Single = fCn * fN_60

            ' Consistency is rated from N60, not from the overburden-corrected N1(60).
            Dim ConsistencyFine As String = Consistency.getConsistency(True, fN_60, False)
            Dim ConsistencyCoarse As String = Consistency.getConsistency(False, fN_60, False)

            With dgData
                .Rows(e_Row).Item("alpha") = Math.Round(fAlpha, 2)
                ' qd is scaled by 98.07 / 1000 before display, so 44.3 becomes 4.34. The Qd chart
                ' labels this column in MPa.
                .Rows(e_Row).Item("qd") = Math.Round(fqd * 98.07 / 1000, 2)
                .Rows(e_Row).Item("n60") = Math.Round(fN_60)
                .Rows(e_Row).Item("cn") = Math.Round(fCn, 2)
                .Rows(e_Row).Item("n160") = Math.Round(fN1_60)
                .Rows(e_Row).Item("cons_fine") = ConsistencyFine
                .Rows(e_Row).Item("cons_coarse") = ConsistencyCoarse
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub DrawSPT_Chart()
        Try
            Dim cg As C1.Win.C1Chart.ChartGroup = Me.chSPT.ChartGroups(0)

            ' All series are cleared and rebuilt on each redraw, so points never pile up across
            ' calls.
            cg.ChartData.SeriesList.Clear()
            cg.ChartData.SeriesList.AddNewSeries()
            cg.ChartData.SeriesList.AddNewSeries()
            cg.ChartData.SeriesList.AddNewSeries()

            ' SERIES #1:
            With cg.ChartData.SeriesList(0)
                .Label = "Wildcat Blows Nd"
                .LineStyle.Color = System.Drawing.Color.Blue
                .LineStyle.Thickness = 2
                .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                .SymbolStyle.Color = System.Drawing.Color.DarkBlue
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Diamond
                .SymbolStyle.Size = 3
            End With
            ' SERIES #2:
            With cg.ChartData.SeriesList(1)
                .Label = "Eq. SPT Blows N60"
                .LineStyle.Color = System.Drawing.Color.Orange
                .LineStyle.Thickness = 2
                .SymbolStyle.Color = System.Drawing.Color.DarkOrange
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.InvertedTri
                .SymbolStyle.Size = 3
            End With
            ' SERIES #3:
            With cg.ChartData.SeriesList(2)
                .Label = "Corrected SPT Blows N1(60)"
                .LineStyle.Color = System.Drawing.Color.Green
                .LineStyle.Thickness = 2
                .SymbolStyle.Color = System.Drawing.Color.DarkGreen
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Circle
                .SymbolStyle.Size = 3
            End With

            ' Data starts at row 2, after the two fixed header rows. Rows with a blank depth are
            ' left off the chart.
            For c As Integer = 2 To Me.dgData.Rows.Count - 1
                If Me.dgData.Rows(c).Item("z") IsNot Nothing Then
                    If Me.dgData.Rows(c).Item("z").ToString.Trim <> "" Then
                        cg.ChartData(0).Y.Add(Val(Me.dgData.Rows(c).Item("z")))
                        cg.ChartData(0).X.Add(Val(Me.dgData.Rows(c).Item("nd")))
                        cg.ChartData(1).Y.Add(Val(Me.dgData.Rows(c).Item("z")))
                        cg.ChartData(1).X.Add(Val(Me.dgData.Rows(c).Item("n60")))

                        cg.ChartData(2).Y.Add(Val(Me.dgData.Rows(c).Item("z")))
                        cg.ChartData(2).X.Add(Val(Me.dgData.Rows(c).Item("n160")))
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub DrawQd_Chart()
        Try

            Dim cg As C1.Win.C1Chart.ChartGroup = Me.chQd.ChartGroups(0)

            cg.ChartData.SeriesList.Clear()
            cg.ChartData.SeriesList.AddNewSeries()

            ' SERIES #1:
            With cg.ChartData.SeriesList(0)
                .Label = "Qd (MPa)"
                .LineStyle.Color = System.Drawing.Color.Purple
                .LineStyle.Thickness = 2
                .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Dash
                .SymbolStyle.Color = System.Drawing.Color.Purple
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.OpenDiamond
                .SymbolStyle.Size = 3
            End With

            For c As Integer = 2 To Me.dgData.Rows.Count - 1
                If Me.dgData.Rows(c).Item("z") IsNot Nothing Then
                    If Me.dgData.Rows(c).Item("z").ToString.Trim <> "" Then
                        cg.ChartData(0).Y.Add(Val(Me.dgData.Rows(c).Item("z")))
                        cg.ChartData(0).X.Add(Val(Me.dgData.Rows(c).Item("qd")))
                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub cmbCn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCn.SelectedIndexChanged
        ' The loop stops one short of Rows.Count - 1. That last row is the grid's add-new row and
        ' holds no data.
        For r As Integer = 2 To Me.dgData.Rows.Count - 2
            CalculateRow(r)
        Next

        DrawSPT_Chart()
        DrawQd_Chart()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        ImportFromTextFile(Me.dgData, "")

        For r As Integer = 2 To Me.dgData.Rows.Count - 2
            CalculateRow(r)
        Next

        DrawSPT_Chart()
        DrawQd_Chart()
    End Sub

    Private Sub btnDelRow_Click(sender As Object, e As EventArgs) Handles btnDelRow.Click

        Try
            With dgData
                If Not (.Selection.IsValid) Then Exit Sub
                If MsgBox(getResourceString("DelRow"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
                ' This removes the whole contiguous selected block, from r1 to r2 inclusive.
                .Rows.RemoveRange(.Selection.r1, .Selection.r2 - .Selection.r1 + 1)
                .Rows(1).Selected = True
                DrawSPT_Chart()
                DrawQd_Chart()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If MsgBox("Clear all data from table?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' A count of 2 keeps only the two fixed header rows; the charts are drawn again without
        ' the rows.
        Me.dgData.Rows.Count = 2
        DrawSPT_Chart()
        DrawQd_Chart()
    End Sub
    Private Sub btnAcceptData_Click(sender As Object, e As EventArgs) Handles btnAcceptData.Click
        Try
            ' The file is written before the user confirms, so it is replaced even if they answer
            ' No. Each line is "depth , N60".
            Dim ioFile As New StreamWriter(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\_tmpWildcat.tmp")
            For r As Integer = 2 To (dgData.Rows.Count - 1)
                ' Depth is converted from metres to feet for US customary units, so 2.5 becomes
                ' 8.2. Rows without a depth are left out, as on the charts.
                If Me.dgData.Rows(r).Item("z") IsNot Nothing AndAlso Me.dgData.Rows(r).Item("z").ToString.Trim <> "" Then ioFile.WriteLine(Math.Round(Val(Me.dgData.Rows(r).Item("z")) * IIf(mdlGeneral.UnitsSystem = enUnitsSystem.US_Customary, 3.280839895013123, 1), 2) & " , " & Val(Me.dgData.Rows(r).Item("n60")))
            Next
            ioFile.Close()

            If MsgBox("All inferred Wildcat N60 values will be replaced with your CalmeLia input data; Proceed?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' The flag is set before Close so FormClosing skips the exit prompt. It also tells
                ' the caller that the data was accepted.
                blnImportWildcat = True
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frmWildcat_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The exit prompt appears only when the data was not accepted.
        If Me.blnImportWildcat = False Then
            If MsgBox("Do you want to exit Wildcat analysis page?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then e.Cancel = True
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmWildcat_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        On Error Resume Next
        mdlGeneral.Show_JaldetiaHelp(Me, "120")
    End Sub

    Private Sub btnJobInfo_Click(sender As Object, e As EventArgs) Handles btnJobInfo.Click
        Try
            myProject.EditProjectInfo(True, False, True, False, True)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        With New frmPreview
            .IsWildcat = True
            .Wildcat_QdChartMax = Me.chQd.ChartArea.AxisX.Max
            .Wildcat_NChartMax = Me.chSPT.ChartArea.AxisX.Max
            .WildcatInfo = Me.lblWildcatInfo.Text
            ' Val takes the leading number of the combo text.
            .WildcatLogDepth = CShort(Val(Me.cmbLogDepth.Text))
            ' The preview receives this grid itself and reads its current rows.
            .dgWildcat = dgData
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        With myProject.Export
            .Clear()
            .AddExportOption(Me.dgData, "Wildcat data table", JaldetiaTools.Project.enExportObject.DataGrid)
            .AddExportOption(Me.chSPT, "SPT graph", JaldetiaTools.Project.enExportObject.Chart)
            .AddExportOption(Me.chQd, "Cone resistance graph", JaldetiaTools.Project.enExportObject.Chart)
            .ShowExportDialog(Me.BackColor, False)
        End With

    End Sub

    Private Sub btnImport_gINT_Click(sender As Object, e As EventArgs) Handles btnImport_gINT.Click
        SmartSync_Click(DalroVo.SmartSync.enDatabaseType.gINT_File, "")
    End Sub

    Private Sub btnImportAccess_Click(sender As Object, e As EventArgs) Handles btnImportAccess.Click
        SmartSync_Click(DalroVo.SmartSync.enDatabaseType.MS_Access_File, "")
    End Sub

    Private Sub SmartSync_Click(smartFileType As DalroVo.SmartSync.enDatabaseType, Optional strFilename_3rdParty As String = "")
        Try

            Dim SynchedData As New DalroVo.SmartSync
            With SynchedData
                .Initialize_SmartSync("<SMARTSYNC-LICENSE-KEY>")
                .Import_SmartSync(DalroVo.SmartSync.enDepthUnits.m, "", False, CBool(smartFileType), False)
                ' If the user cancels the import, nothing in the project or grid changes.
                If Not (.UserConfirmed) Then Return

                myProject.JobTitle = .Data.ProjectTitle
                myProject.Testhole = .Data.Boreholes(0).Title
                ' The project title and borehole are replaced before the grid prompt. Answering No
                ' still keeps the imported borehole. Only the first imported borehole is used.
                myProject.Boreholes.Clear()
                myProject.AddBorehole(.Data.Boreholes(0).Title, .Data.Boreholes(0).TotalDepth, .Data.Boreholes(0).Coordinates.X, .Data.Boreholes(0).Coordinates.Y, .Data.Boreholes(0).Coordinates.Z, -1)

                If MsgBox("All SPT data will be replaced with imported Wildcat data. Proceed?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                    ' Setting Count to 2 first drops every existing row below the two header rows
                    ' before the grid is resized to the import size: the records from row 2, then
                    ' the add-new row, as an import from a text file leaves them.
                    Me.dgData.Rows.Count = 2
                    Me.dgData.Rows.Count = .Data.Boreholes(0).SPT.Count + 3

                    Dim r As Integer = 1
                    For Each SPT_Test As DalroVo.SmartSync.stData_SPT In .Data.Boreholes(0).SPT
                        r += 1
                        dgData.SetData(r, 0, Math.Round(SPT_Test.Depth, 2))
                        dgData.SetData(r, 1, SPT_Test.N60)

                        Me.CalculateRow(r)
                    Next
                    If dgData.Rows.Count > 2 Then dgData.Select(2, 0)

                    DrawSPT_Chart()
                    DrawQd_Chart()
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        On Error Resume Next
        mdlGeneral.Show_JaldetiaHelp(Me, "120")
    End Sub

    Private Sub btnChartSetting_Click(sender As Object, e As EventArgs) Handles btnChartSetting.Click

        Dim ChartLocation As New Point
        Dim ChartSize As New Size
        ' The SPT chart's position and size are saved so that the Finally block can restore them.
        Try
            With Me.chSPT
                ChartLocation = .Location
                ChartSize = .Size
            End With

            Dim nProject As New JaldetiaTools.Project(False)
            nProject.ShowChart(Me.chSPT, True)

        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            ' The chart is put back on this form at its saved size and position, whatever
            ' ShowChart did with it.
            With Me.chSPT
                .Parent = Me
                .Visible = True
                .Size = ChartSize
                .Location = ChartLocation
            End With
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both charts. Sender is used late-bound, so any chart routed here needs
    ''' Location, Size, Parent and Visible.
    ''' </summary>
    Private Sub chQd_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles chQd.MouseDown, chSPT.MouseDown
        Dim ChartLocation As New Point
        Dim ChartSize As New Size
        With sender
            Try
                ChartLocation = .Location
                ChartSize = .Size
                Dim nProject As New JaldetiaTools.Project(False)
                nProject.ShowChart(sender, True)

            Catch ex As Exception
                MsgBox(ex.Message)

            Finally
                .Parent = Me
                .Visible = True
                .Size = ChartSize
                .Location = ChartLocation
            End Try
        End With
    End Sub

End Class
End Namespace

' Turns DCP blow counts typed into a grid into equivalent SPT N60 values, scales them by a factor
' picked in cmbCn to get N1(60), and plots all three against depth. Editing depth, blows or soil
' class in a row fires dgData_CellChanged. That handler sets the soil class to its full label and
' calls CalculateRow. CalculateRow passes the blows through the curve for that class in getEqSPT,
' fills columns 3 to 6 and redraws the whole chart from the grid. Accepting the data writes depth
' and N60 pairs to a temporary file and sets blnImportDCP before the form closes.
Imports System.ComponentModel

Namespace CalmeLia
Public Class frmDCP

    ''' <summary>
    ''' Set to True only when the user confirms in btnAcceptData_Click; it is public so it can still
    ''' be read after the form has closed.
    ''' </summary>
    Public blnImportDCP As Boolean


    Private Sub dgData_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgData.CellChanged
        ' With On Error Resume Next, any failing step, such as a row with no DCP value, is skipped
        ' and the rest of the handler still runs.
        On Error Resume Next
        ' Only depth, DCP and soil class are inputs. CalculateRow writes columns 3 to 6, which
        ' fires this event again, and this early exit stops that from recursing. A row with no
        ' class gets class A.
        If e.Col >= 3 Then Exit Sub

        'Soil Class
        If dgData.Rows(e.Row).Item(2) Is Nothing Then dgData.Rows(e.Row).Item(2) = "A- Virgin Piedmont soil"

        If e.Col = 2 Then
            ' A single letter typed by the user becomes its full label. A full label matches no
            ' case and is left as it is, including when the assignment here fires this handler
            ' again.
            Select Case dgData.Rows(e.Row).Item(2)
                Case "A"
                    dgData.Rows(e.Row).Item(2) = "A- Virgin Piedmont soil"
                Case "B"
                    dgData.Rows(e.Row).Item(2) = "B- 95% compacted soil"
                Case "C"
                    dgData.Rows(e.Row).Item(2) = "C- 90% compacted soil"
                Case "D"
                    dgData.Rows(e.Row).Item(2) = "D- 85% compacted soil"
                Case "E"
                    dgData.Rows(e.Row).Item(2) = "E- Coastal plain soil"
                Case "F"
                    dgData.Rows(e.Row).Item(2) = "F- Piedmont alluvium"
            End Select
            ' Each later row that has no class takes the class just set, so a class typed once
            ' applies to every empty row below it.
            For r As Short = e.Row To dgData.Rows.Count - 1
                If dgData.Rows(r).Item(2) Is Nothing Then dgData.Rows(r).Item(2) = dgData.Rows(e.Row).Item(2)
            Next

        End If

        CalculateRow(e.Row)
    End Sub

    Private Sub CalculateRow(ByVal e_row As Short)
        ' Val gives 0 for text that is not a number, so a blank DCP cell leads to the equivalent
        ' SPT of the clamped lower bound.
        Dim sngDCP As Single = Val(dgData.Rows(e_row).Item(1).ToString)
        ' The class letter is the text before the first "-" of the label, so "C- 90% compacted
        ' soil" gives "C".
        Dim strSoilType As String = dgData.GetDataDisplay(e_row, 2).Split("-")(0).Trim
        Dim sngDepth As Single = Val(dgData.Rows(e_row).Item(0).ToString)
        Dim sngEqSPT As Single = getEqSPT(sngDCP, strSoilType) 'n 60, eq spt blows
        Dim sngCN As Single

        ' The last cmbCn item means no correction, so the factor is 1. Every other index plus one
        ' is cast to enSPT_CN, so the list order must match that enum starting at 1. The depth
        ' times 18 is passed along with N60.
        If cmbCn.SelectedIndex = cmbCn.Items.Count - 1 Then
            sngCN = 1
        Else
            sngCN = AllSPT_Corrections.getCN(CType(cmbCn.SelectedIndex + 1, AllSPT_Corrections.enSPT_CN), sngDepth * 18, sngEqSPT)
        End If

        ' N60 and N1(60) are rounded to whole blows and the factor to two decimals. For example,
        ' N60 8.775 with a factor of 1.2 shows 9, 1.2 and 11, because N1(60) is rounded from the
        ' unrounded 10.53.
        dgData.Rows(e_row).Item(3) = Math.Round(sngEqSPT)
        dgData.Rows(e_row).Item(4) = Math.Round(sngCN, 2)
        dgData.Rows(e_row).Item(5) = Math.Round(sngCN * sngEqSPT)

        ' Both consistency terms come from the unrounded N60, joined as "first / second".
        dgData.Rows(e_row).Item(6) = getConsistency(True, sngEqSPT, False) & " / " & getConsistency(False, sngEqSPT, False)
        DrawSPT_Chart()
    End Sub

    ''' <summary>
    ''' Each class first clamps the DCP value into its own range and then applies a linear or
    ''' polynomial fit. Values outside the range give the end value of the curve. For example, class
    ''' A with DCP 12 gives 0.3875*12+4.125 = 8.775, and DCP 3 is raised to 5.5 and gives about 5.5.
    ''' An unknown class matches no case and returns 0.
    ''' </summary>
    Private Function getEqSPT(ByVal sngDCP As Single, ByVal strSoilType As String) As Single

        Select Case strSoilType
            Case "A"
                sngDCP = Math.Min(sngDCP, 30)
                sngDCP = Math.Max(sngDCP, 5.5)
                If sngDCP < 10 Then
                    getEqSPT = 0.555555 * sngDCP + 2.4444444
                Else
                    getEqSPT = 0.3875 * sngDCP + 4.125
                End If

            Case "B"
                sngDCP = Math.Min(sngDCP, 12.5)
                sngDCP = Math.Max(sngDCP, 3)
                If sngDCP < 11 Then
                    getEqSPT = 0.006746031746 * sngDCP ^ 2 + 0.8180555556 * sngDCP + 0.4851190476
                Else
                    getEqSPT = 0.466667 * sngDCP + 5.166667
                End If

            Case "C"
                ' For class C, DCP 10 is capped at 8 and gives 9.
                sngDCP = Math.Min(sngDCP, 8)
                sngDCP = Math.Max(sngDCP, 2)
                getEqSPT = sngDCP + 1

            Case "D"
                sngDCP = Math.Min(sngDCP, 8)
                sngDCP = Math.Max(sngDCP, 2.5)
                getEqSPT = 0.01753484192 * sngDCP ^ 4 - 0.3666637412 * sngDCP ^ 3 + _
                           2.631060405 * sngDCP ^ 2 - 6.241142936 * sngDCP + 7.702896003

            Case "E"
                sngDCP = Math.Min(sngDCP, 30)
                sngDCP = Math.Max(sngDCP, 3)
                If sngDCP < 8 Then
                    getEqSPT = (0.8 * sngDCP) - 0.4
                Else
                    getEqSPT = 5.214958705 * 10 ^ -7 * sngDCP ^ 7 -
                           6.347813087 * 10 ^ -5 * sngDCP ^ 6 +
                           0.003235439013 * sngDCP ^ 5 -
                           0.08955759369 * sngDCP ^ 4 +
                           1.454022422 * sngDCP ^ 3 -
                           13.85695696 * sngDCP ^ 2 +
                           72.36360073 * sngDCP -
                           154.1715927
                End If
            Case "F"
                sngDCP = Math.Min(sngDCP, 16)
                sngDCP = Math.Max(sngDCP, 3)
                ' Class F uses three pieces. At DCP 10 the middle quadratic gives about 10.2.
                If sngDCP < 9.5 Then
                    getEqSPT = sngDCP + 0.5
                ElseIf sngDCP < 10.5 Then
                    getEqSPT = 0.5333 * sngDCP ^ 2 - 9.3333 * sngDCP + 50.2
                Else
                    getEqSPT = -0.08 * sngDCP ^ 2 + (2.08 * sngDCP) - 2.02
                End If
        End Select
    End Function


    Private Sub frmDCP_HelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        On Error Resume Next
        Show_JaldetiaHelp(Me, "10")
    End Sub

    Private Sub frmDCP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        ' Setting the index fires cmbCn_SelectedIndexChanged, which recalculates any rows already
        ' in the grid.
        cmbCn.SelectedIndex = 0
        cmbLogDepth.SelectedIndex = 9
        Me.HelpButton = blnShowHelpButton
        Me.MinimizeBox = Not blnShowHelpButton

        JaldetiaTools.Project.DecorateFlexGrid(dgData, "en-CA")
        chSPT.ChartArea.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
        DrawSPT_Chart()
        frmSPT.AddAnnoToChart(chSPT)

        ' The form is shown before the trial message so that the message appears over a visible
        ' form.
        Me.Show()

        If IsTrialVersion Then
            MsgBox("Trial Mode: sample data will be loaded. You can change depth and soil class for each record, but DCP blows /increment cannot be edited in trial version.", MsgBoxStyle.Information)
            ImportFromTextFile(dgData, Application.StartupPath & "\Sample Data\DCP_Data.txt")
            ' In trial mode the sample file is loaded and the DCP column is locked; depth and
            ' class stay editable.
            dgData.Cols(1).AllowEditing = False
        End If

    End Sub

    Private Sub cmbCn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCn.SelectedIndexChanged
        On Error Resume Next
        ' Row 0 is the header, so rows start at 1.
        For i As Integer = 1 To dgData.Rows.Count - 1
            CalculateRow(i)
        Next
    End Sub


    Private Sub DrawSPT_Chart()

        Try
            With chSPT.ChartGroups(0)
                ' The series are cleared and rebuilt on each call, so repeated redraws do not pile
                ' up old points.
                .ChartData.SeriesList.Clear()
                .ChartData.SeriesList.AddNewSeries()
                .ChartData.SeriesList.AddNewSeries()
                .ChartData.SeriesList.AddNewSeries()

                With .ChartData.SeriesList(0)
                    .Label = "DCP Blows N"
                    .LineStyle.Color = Color.Blue
                    .LineStyle.Thickness = 2
                    .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                    .SymbolStyle.Color = Color.DarkBlue
                    .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Diamond
                    .SymbolStyle.Size = 3
                End With


                With .ChartData.SeriesList(1)
                    .Label = "Eq. SPT Blows N60"
                    .LineStyle.Color = Color.Orange
                    .LineStyle.Thickness = 2
                    .SymbolStyle.Color = Color.DarkOrange
                    .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.InvertedTri
                    .SymbolStyle.Size = 3
                End With

                With .ChartData.SeriesList(2)
                    .Label = "Corrected SPT Blows N1(60)"
                    .LineStyle.Color = Color.Green
                    .LineStyle.Thickness = 2
                    .SymbolStyle.Color = Color.DarkGreen
                    .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Circle
                    .SymbolStyle.Size = 3
                End With

                'draw data
                For row As Integer = 1 To dgData.Rows.Count - 1
                    ' Rows with a blank depth are left off the chart. Every other row adds one
                    ' point to each of the three series, so the series keep the same length. These
                    ' column names must refer to the columns that CalculateRow fills by index.
                    If dgData.Rows(row).Item("z") Is Nothing Then Continue For
                    If dgData.Rows(row).Item("z").ToString.Trim = "" Then Continue For
                    .ChartData(0).Y.Add(Val(dgData.Rows(row).Item("z")))
                    .ChartData(0).X.Add(Val(dgData.Rows(row).Item("dcp")))

                    .ChartData(1).Y.Add(Val(dgData.Rows(row).Item("z")))
                    .ChartData(1).X.Add(Val(dgData.Rows(row).Item("n60")))

                    .ChartData(2).Y.Add(Val(dgData.Rows(row).Item("z")))
                    .ChartData(2).X.Add(Val(dgData.Rows(row).Item("n160")))

                Next row
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub


    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        ImportFromTextFile(dgData, "")
    End Sub

    Private Sub btnDelRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelRow.Click
        Try
            With dgData
                If .Selection.IsValid Then
                    If MsgBox("Delete data rows?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub

                    ' The selection can span several rows, and it removes r2 - r1 + 1 of them; r1
                    ' = 2 and r2 = 4 removes three rows.
                    .Rows.RemoveRange(.Selection.r1, .Selection.r2 - .Selection.r1 + 1)
                    .Rows(1).Selected = True
                    DrawSPT_Chart()
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        If MsgBox("Clear all data from table?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
        ' Only the header row is kept, and the chart is drawn again without the rows.
        dgData.Rows.Count = 1
        DrawSPT_Chart()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        'call project export procedure
        With myProject.Export
            ' The earlier options are cleared so only this form's table and chart are offered.
            .Clear()
            .AddExportOption(dgData, "DCP data table", JaldetiaTools.Project.enExportObject.FlexGrid)
            .AddExportOption(chSPT, "SPT graph", JaldetiaTools.Project.enExportObject.C1Chart)
            .ShowExportDialog(Me.BackColor, False)
        End With
    End Sub

    Private Sub btnJobInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJobInfo.Click
        Try
            myProject.EditProjectInfo(True, False, True, False, True)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnAcceptData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptData.Click
        'ConvertToSPT
        Try
            ' The file is written before the user is asked to confirm, so it is replaced even if
            ' they answer No.
            Dim strmWriter As New IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\_tmpDCP.tmp")
            For row As Integer = 1 To dgData.Rows.Count - 1
                If dgData.Rows(row).Item("z") Is Nothing Then Continue For
                ' A row whose depth was cleared is left out, as on the chart.
                If dgData.Rows(row).Item("z").ToString.Trim = "" Then Continue For
                ' Each line is "depth , N60". In US customary units the depth is multiplied by
                ' 3.2808 and rounded to two places, so 1.5 becomes 4.92. N60 is written as stored
                ' in the grid.
                strmWriter.WriteLine(Math.Round(Val(dgData.Rows(row).Item("z")) * IIf(UnitsSystem = enUnitsSystem.US_Customary, 3.280839895013123, 1), 2) & " , " & Val(dgData.Rows(row).Item("n60")))
            Next
            strmWriter.Close()
            ' Only a Yes sets blnImportDCP and closes the form; a No leaves the form open with the
            ' flag unchanged.
            If MsgBox("All equivalent DCP to N60 blow counts will be replaced with your CalmeLia input data; Proceed?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                blnImportDCP = True
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim f As New frmPreview
        With f
            .IsDCP = True
            ' The preview gets the current x-axis maximum of the chart, the log depth read from
            ' the combo text, and the grid itself rather than a copy.
            .DCP_NChartMax = chSPT.ChartArea.AxisX.Max
            .DCPLogDepth = Val(cmbLogDepth.Text)
            .dgDCP = dgData
            ' The preview is modal and is disposed as soon as it closes.
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub btnChartSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChartSetting.Click
        ZoomChart_DCP()
    End Sub
    ''' <summary>
    ''' Location and size are saved first, and Finally puts the chart back on this form, visible and
    ''' with its old size and place, whatever ShowChart did to it and even if it failed.
    ''' </summary>
    Private Sub ZoomChart_DCP()
        Dim pt As New Point
        Dim sz As New Size
        With chSPT
            Try
                pt = .Location
                sz = .Size
                Dim p As New JaldetiaTools.Project(False)
                p.ShowChart(chSPT, True)
            Catch ex As Exception
                MsgBox(ex.Message)
            Finally
                .Parent = Me
                .Visible = True
                .Size = sz
                .Location = pt
            End Try
        End With

    End Sub

    Private Sub lnkQ_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkQ.LinkClicked
        On Error Resume Next
        Process.Start("http://www.durhamgeo.com/testing/soils/field-testing-dynconepen.html")
    End Sub

    Private Sub chSPT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chSPT.MouseDown
        ' Any mouse press on the chart opens the larger chart view.
        ZoomChart_DCP()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        CalmeLia.Show_JaldetiaHelp(Me, 9)
    End Sub
End Class
End Namespace

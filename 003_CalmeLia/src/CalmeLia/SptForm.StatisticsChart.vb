' Turns the correlation grid into a chart, a histogram and a summary table. Draw_StatisticsChart
' reads the dgCorrelations rows that are visible, marked "shw" and whose "val" is not "-", and
' first collects their values and the overall min and max. It then adds one high-low series per
' plottable row to chParam, bins the collected values into chHist and writes the summary figures
' to dgStatistics. getVisibleRows must filter rows exactly as Draw_StatisticsChart does, because
' its count sizes the value array. The file also maps a depth to its soil layer and handles the
' form's tooltip, groundwater, navigation, export and close events.
Imports C1.Win.C1Chart

Namespace CalmeLia
    Partial Public Class SptForm
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Walks the layers in order, adding each thickness to get that layer's bottom z1 and
        ''' keeping the previous bottom in Z0. It returns the first layer whose band [Z0, z1) holds
        ''' _Z. With thicknesses 2 and 3, _Z = 2 falls in the second layer. A negative depth matches
        ''' no band and the function returns the default enSoilType.
        ''' </summary>
        Private Function getLayerSoilType(_Z As Single) As enSoilType
            Dim Z0 As Single, z1 As Single

            For Each sl As clsSoilLayer In _sptData.Soil.Layers
                z1 = z1 + sl.Thickness
                ' The band is half-open, so a depth exactly on a boundary belongs to the lower
                ' layer.
                If _Z >= Z0 And _Z < z1 Then
                    Return sl.SoilType
                End If
                Z0 = z1
            Next
            ' A depth at or below the total thickness takes the last layer's type.
            If _Z >= z1 Then Return _sptData.Soil.Layers(_sptData.Soil.Layers.Count - 1).SoilType
        End Function

        Private Function getVisibleRows() As Short
            Dim cnt As Short = 0

            ' An error raised while reading a row does not stop the count.
            On Error Resume Next

            ' Row 0 is skipped because it holds the title that Draw_StatisticsChart uses for the Y
            ' axis.
            For i As Short = 1 To dgCorrelations.Rows.Count - 1
                If dgCorrelations.Rows(i).Visible = True And dgCorrelations.Rows(i)("shw") = True _
                 And dgCorrelations.Rows(i)("val").ToString <> "-" Then cnt = cnt + 1
            Next
            Return cnt
        End Function

        ''' <summary>
        ''' Makes three passes over the grid. The first fills dStatValues and dMinVal/dMaxVal. The
        ''' second builds one chart series per row and needs the min and max to size the numeric
        ''' bars. The third bins the values into a histogram and computes statistics from them.
        ''' </summary>
        Private Sub Draw_StatisticsChart()
            Dim i As Integer, k As Integer
            Dim j As Integer = -1
            Dim bPolar As Boolean
            Dim r As ChartDataSeries
            Dim dMinVal As Single
            Dim dMaxVal As Single
            ' The array is sized by getVisibleRows, which counts the same visible, shown, non-"-"
            ' rows that the loop below reads; it is then cut to the values read.
            Dim dStatValues(getVisibleRows() - 1) As Double

            bPolar = chkPolar.Checked

            dgCorrelations.Cols("com").Width = 200
            SetupCharts(chParam)
            With chParam
                .ChartGroups(0).ChartData.SeriesList.Clear()
                ' The bounds start at opposite extremes, so the first value read replaces both.
                dMaxVal = -Single.MaxValue : dMinVal = Single.MaxValue
                For i = 1 To dgCorrelations.Rows.Count - 1
                    If dgCorrelations.Rows(i).Visible = True And dgCorrelations.Rows(i)("shw") = True _
                    And dgCorrelations.Rows(i)("val").ToString <> "-" Then
                        If IsNumeric(dgCorrelations.Rows(i)("val")) Then
                            k = k + 1
                            If Val(dgCorrelations.Rows(i)("val")) > dMaxVal Then dMaxVal = Val(dgCorrelations.Rows(i)("val"))
                            If Val(dgCorrelations.Rows(i)("val")) < dMinVal Then dMinVal = Val(dgCorrelations.Rows(i)("val"))
                            dStatValues(k - 1) = Val(dgCorrelations.Rows(i)("val"))
                        Else
                            ' A range adds its midpoint to dStatValues but widens min and max by
                            ' its ends. For "~ 10 to 20" the stored value is 15, while dMinVal can
                            ' drop to 10 and dMaxVal can rise to 20.
                            If dgCorrelations.Rows(i)("val").ToString.Trim.StartsWith("~") And dgCorrelations.Rows(i)("val").ToString.Contains("E") = False Then
                                ' Range text is read by dropping its first two characters and
                                ' splitting at "t"; the second part loses its first character too.
                                ' For "~ 10 to 20" this gives dFromV = 10 and dToV = 20.
                                Dim dFromV As Single = Val(dgCorrelations.Rows(i)("val").ToString.Substring(2).Split("t"c)(0))
                                Dim dToV As Single = Val(dgCorrelations.Rows(i)("val").ToString.Substring(2).Split("t"c)(1).Substring(1))
                                If Val(dToV) > dMaxVal Then dMaxVal = dToV
                                If Val(dFromV) < dMinVal Then dMinVal = dFromV
                                k = k + 1
                                dStatValues(k - 1) = (dFromV + dToV) / 2
                            End If
                        End If
                    End If
                Next
                ' A value that is neither a number nor a usable range takes no slot.
                ReDim Preserve dStatValues(k - 1)
                ' This pass adds a series for every row that passes the filter. A row that turns
                ' out to be neither a number nor a range has its series removed again.
                For i = 1 To dgCorrelations.Rows.Count - 1
                    If dgCorrelations.Rows(i).Visible = True And dgCorrelations.Rows(i)("shw") = True _
                        And dgCorrelations.Rows(i)("val").ToString <> "-" Then
                        .ChartGroups(0).ChartData.SeriesList.AddNewSeries()
                        ' j stays equal to the index of the last series in SeriesList, so r always
                        ' refers to the series just added.
                        j = j + 1
                        r = .ChartGroups(0).ChartData.SeriesList(j)
                        r.Label = dgCorrelations.Rows(i)("src").ToString
                        ' Tag keeps the raw cell text so the highlight tooltip can show it.
                        r.Tag = dgCorrelations.Rows(i)("val").ToString
                        r.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                        r.LineStyle.Thickness = 10
                        ' Colours follow the series index, so the same row order always gives the
                        ' same colours.
                        r.LineStyle.Color = getNextColor(j)
                        r.SymbolStyle.Size = 7
                        r.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Diamond
                        r.SymbolStyle.OutlineColor = Color.Black
                        If IsNumeric(dgCorrelations.Rows(i)("val")) Then
                            If bPolar = True Then
                                ' In polar mode the row position is scaled to degrees. Row 5 of a
                                ' 20-row grid is placed at 90.
                                r.X.Add(i / dgCorrelations.Rows.Count * 360)
                            Else
                                r.X.Add(i)
                            End If
                            ' A single number is drawn as a thin bar spanning 1.6% of the value
                            ' spread. With min 10 and max 60, a value of 30 runs from 29.6 to
                            ' 30.4.
                            r.Y.Add(Val(dgCorrelations.Rows(i)("val")) - 0.008 * (dMaxVal - dMinVal))
                            r.Y1.Add(Val(dgCorrelations.Rows(i)("val")) + 0.008 * (dMaxVal - dMinVal))
                        Else
                            If dgCorrelations.Rows(i)("val").ToString.Trim.StartsWith("~") And dgCorrelations.Rows(i)("val").ToString.Contains("E") = False Then
                                Dim dFromV As Single = Val(dgCorrelations.Rows(i)("val").ToString.Substring(2).Split("t"c)(0))
                                Dim dToV As Single = Val(dgCorrelations.Rows(i)("val").ToString.Substring(2).Split("t"c)(1).Substring(1))
                                ' A range is drawn from its low end to its high end.
                                r.X.Add(IIf(bPolar, i / dgCorrelations.Rows.Count * 360, i))
                                r.Y.Add(dFromV)
                                r.Y1.Add(dToV)
                            Else
                                ' Drops the series added above for this unusable value and steps j
                                ' back to match.
                                .ChartGroups(0).ChartData.SeriesList.RemoveAt(.ChartGroups(0).ChartData.SeriesList.Count - 1)
                                j = Math.Max(-1, j - 1) 'keeps the j pointer correct!
                            End If
                        End If
                        r = Nothing
                    End If
                Next

                ' The Y axis title comes from the "val" cell of row 0.
                .ChartArea.AxisY.Text = dgCorrelations.Rows(0)("val")
                With chParam
                    .ChartArea.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
                    .ChartArea.PlotArea.Boxed = True
                    .ChartArea.AxisX.Min = 0
                    ' The polar layout uses a fixed 0 to 360 X range, which matches the degree
                    ' positions set above.
                    If bPolar Then
                        .ChartGroups(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Polar
                        .ChartArea.AxisX.Max = 360
                        .ChartArea.AxisY.GridMajor.Spacing = .ChartArea.AxisY.UnitMajor
                        .ChartArea.AxisY.GridMinor.Visible = False
                        .ChartArea.AxisY.Rotation = C1.Win.C1Chart.RotationEnum.Rotate90
                        .ChartArea.AxisY.AnnoVerticalText = True
                    Else
                        .ChartGroups(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
                        .ChartArea.AxisX.AutoMin = True
                        .ChartArea.AxisX.AutoMax = True
                        .ChartGroups(0).HiLoData.FillFalling = True
                        .ChartGroups(0).HiLoData.ShowOpen = True
                        .ChartGroups(0).HiLoData.ShowClose = True
                        .ChartGroups(0).ChartData.TrendsList.Clear()
                    End If
                End With

                ' From here on, a failing step in the histogram or table code is skipped and the
                ' steps after it still run.
                On Error Resume Next
                With chHist
                    .ChartGroups(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
                    .ChartGroups(0).ChartData(0).LineStyle.Color = Color.Orange
                    .ChartArea.AxisY.GridMajor.Visible = True
                    .ChartGroups(0).Bar.BarLines = False
                    .ChartGroups(0).Bar.ClusterWidth = 100

                    Dim dLimitMIN As Double = dMinVal
                    Dim dLimitMAX As Double = dMaxVal
                    Dim nIntervals As Integer = 40

                    Dim histX() As Double = Nothing
                    Dim histY() As Double = Nothing
                    Dim histXMean() As Double = Nothing

                    ' The histogram starts at the minimum and uses 40 equal bins of width
                    ' spread/40. A spread of 10 to 60 gives a bin width of 1.25.
                    C1.Win.C1Chart.C1Chart.GenerateHistogramData(dStatValues, dLimitMIN, (dLimitMAX - dLimitMIN) / nIntervals, nIntervals, -1, histX, histY, histXMean)
                    ReDim histXMean(nIntervals - 1)
                    ' The X values are rebuilt as bin centres from consecutive histX entries,
                    ' which needs nIntervals + 1 of them. With 10 to 60 the first centre is
                    ' 10.625.
                    For i = 0 To nIntervals - 1 : histXMean(i) = (histX(i) + histX(i + 1)) / 2 : Next
                    .ChartGroups(0).ChartData(0).X.Clear()
                    .ChartGroups(0).ChartData(0).Y.Clear()
                    .ChartGroups(0).ChartData(0).X.CopyDataIn(histXMean)
                    .ChartGroups(0).ChartData(0).Y.CopyDataIn(histY)
                End With
                ' A separate series holds the collected values so that the library's statistics
                ' can be read from it.
                Dim xs As New ChartDataSeries(chHist.ChartGroups(0).ChartData)
                xs.Y.CopyDataIn(dStatValues)
                Dim m As Double = xs.Y.Statistics.Mean
                Dim u As Double = xs.Y.Statistics.StdDev
                Dim n As Double = xs.Y.Statistics.N
                Dim mdn As Double = xs.Y.Statistics.Median
                Dim vr As Double = xs.Y.Statistics.Variance

                With dgStatistics
                    ' Row 0 is the header row, and the seven rows after it hold the statistics.
                    .Rows.Count = 8
                    .SetData(1, 0, getResourceString("nCorr"))
                    .SetData(2, 0, getResourceString("Min"))
                    .SetData(3, 0, getResourceString("Max"))
                    .SetData(4, 0, getResourceString("Mean"))
                    .SetData(5, 0, getResourceString("Median"))
                    .SetData(6, 0, getResourceString("Variance"))
                    .SetData(7, 0, getResourceString("StdDev"))
                    ' The count is the number of values read, which equals the number of series
                    ' left in chParam.
                    .SetData(1, 1, dStatValues.Length)
                    ' Min and max come from range ends, not midpoints, so they can lie outside the
                    ' values behind the mean and median.
                    .SetData(2, 1, Math.Round(CDbl(dMinVal), 2))
                    .SetData(3, 1, Math.Round(CDbl(dMaxVal), 2))
                    .SetData(4, 1, Math.Round(m, 2))
                    .SetData(5, 1, Math.Round(mdn, 2))
                    .SetData(6, 1, Math.Round(vr, 2))
                    .SetData(7, 1, Math.Round(u, 2))
                End With

                xs = Nothing
                .Legend.Visible = chkLegend.Checked
            End With
        End Sub

        ''' <summary>
        ''' Cycles a 15-colour palette by index, so index 15 gives black again. A negative index
        ''' leaves Mod negative, matches no case and returns an empty Color.
        ''' </summary>
        Private Function getNextColor(i As Integer) As Color
            i = i Mod 15
            Dim c As Color
            Select Case i
                Case 0 : c = Color.Black
                Case 1 : c = Color.Blue
                Case 2 : c = Color.Green
                Case 3 : c = Color.Red
                Case 4 : c = Color.Orange
                Case 5 : c = Color.Olive
                Case 6 : c = Color.Gray
                Case 7 : c = Color.DarkBlue
                Case 8 : c = Color.DarkMagenta
                Case 9 : c = Color.DarkRed
                Case 10 : c = Color.DarkOrange
                Case 11 : c = Color.Khaki
                Case 12 : c = Color.Cyan
                Case 13 : c = Color.DodgerBlue
                Case 14 : c = Color.Gold
            End Select
            Return c
        End Function

        ''' <summary>
        ''' The tip shows the series label together with the raw value text stored in Tag.
        ''' </summary>
        Private Sub chParam_HighlightChanged(ByVal sender As Object, ByVal e As C1.Win.C1Chart.HighlightChangedEventArgs) Handles chParam.HighlightChanged
            If e.Series IsNot Nothing Then
                lblTip.Text = e.Series.Label & "  ::  value " & e.Series.Tag
                lblTip.Visible = True
            Else
                lblTip.Visible = False
            End If
        End Sub

        ''' <summary>
        ''' The groundwater depth box and the water correction option are enabled only while
        ''' groundwater is checked. Unchecking also clears the correction so that it cannot stay on
        ''' without a groundwater level.
        ''' </summary>
        Private Sub chkGWT_CheckedChanged(sender As Object, e As EventArgs) Handles GroundWaterCheck.CheckedChanged
            chkWaterCorrection.Enabled = GroundWaterCheck.Checked
            txtGWT.Enabled = GroundWaterCheck.Checked
            If GroundWaterCheck.Checked Then
                txtGWT.Focus()
            Else
                chkWaterCorrection.Checked = False
            End If
        End Sub

        Private Sub btnInput_Click(sender As Object, e As EventArgs) Handles btnInput.Click
            tabMain.SelectedIndex = 0
        End Sub

        Private Sub btnCalculate_Click(sender As Object, e As EventArgs) Handles btnCalculate.Click
            DoCalculate(True, False)
        End Sub

        ''' <summary>
        ''' Clearing first stops options from piling up on repeated clicks. Three grids and three
        ''' charts are registered before the dialog opens.
        ''' </summary>
        Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click, ExportToolStripMenuItem.Click
            With myProject.Export
                .Clear()
                .AddExportOption(dgSoil, "Soil layers table", JaldetiaTools.Project.enExportObject.RIDataGrid)
                .AddExportOption(SptGrid, "SPT blows table", JaldetiaTools.Project.enExportObject.RIDataGrid)
                .AddExportOption(dgCorrelations, cmbSoilParameter.Text & " correlations table", JaldetiaTools.Project.enExportObject.RIDataGrid)
                .AddExportOption(SptChart, "SPT graph", JaldetiaTools.Project.enExportObject.Chart)
                .AddExportOption(chParam, "Inferred parameter graph", JaldetiaTools.Project.enExportObject.Chart)
                .AddExportOption(chDepthCorrelation, "Depth correlation graph", JaldetiaTools.Project.enExportObject.Chart)
                .ShowExportDialog(Me.BackColor, IsTrialVersion)
            End With
        End Sub

        ''' <summary>
        ''' Unless blnForceExit is set, the user is asked to confirm. "No" cancels the close, and
        ''' "Yes" runs End, which stops the whole application rather than just this form.
        ''' </summary>
        Private Sub frmSPT_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            On Error Resume Next
            If blnForceExit Then Exit Sub
            If MsgBox(getResourceString("Close"), MsgBoxStyle.Question + vbYesNo) = MsgBoxResult.No Then
                e.Cancel = True
            Else
                End
            End If
        End Sub

    End Class
End Namespace

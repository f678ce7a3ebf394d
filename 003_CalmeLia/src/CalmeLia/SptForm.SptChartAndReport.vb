' Builds the SPT correction charts, keeps them in step with the SPT grid, and exports the form's
' tables and charts for printing. DrawSPT_Chart reads the soil and SPT grids into a new
' SptDocument, writes the corrected values back into the SPT grid and plots them. Edits to that
' grid and clearing either table call it again, followed by ShowResults. The blnIsLoading flag is
' shared so the drawing's own grid writes do not start another redraw. The print handler asks
' frmPrintManager what to include, writes text tables and images into a print folder under the
' user's application data, then fills frmPreview with copies of each parameter's correlation table
' and chart images.
Namespace CalmeLia
Partial Public Class SptForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes every correction from the current grids on each call, so nothing from an earlier
    ''' calculation is carried over apart from what already sits in the SPT grid cells.
    ''' </summary>
    Private Sub DrawSPT_Chart()
        SetupCharts(chCN)
        SetupCharts(SptChart)

        ' The series are cleared and re-added on every call, so points from the previous draw
        ' never pile up. The loop below refers to the series by index (0 is Cn, 1 is C), so their
        ' order here matters.
        With chCN.ChartGroups(0)
            .ChartData.SeriesList.Clear()
            .ChartData.SeriesList.AddNewSeries()
            .ChartData.SeriesList.AddNewSeries()
            chCN.ChartArea.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
            With .ChartData.SeriesList(0)
                .Label = "Cn"
                .LineStyle.Color = Color.Purple
                .LineStyle.Thickness = 2
                .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Dash
                .SymbolStyle.Color = Color.Purple
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.VerticalLine
                .SymbolStyle.Size = 3
            End With
            With .ChartData.SeriesList(1)
                .Label = "C=Cr.Cs.Cb.Ce"
                .LineStyle.Color = Color.Goldenrod
                .LineStyle.Thickness = 2
                .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Dot
                .SymbolStyle.Color = Color.DarkGoldenrod
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Tri
                .SymbolStyle.Size = 3
            End With
        End With

        ' On SptChart, series 0 holds raw N, series 1 holds N60 and series 2 holds N1(60). The
        ' loop feeds them by these indexes.
        With SptChart.ChartGroups(0)
            .ChartData.SeriesList.Clear()
            .ChartData.SeriesList.AddNewSeries()
            .ChartData.SeriesList.AddNewSeries()
            .ChartData.SeriesList.AddNewSeries()
            SptChart.ChartArea.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
            SptChart.ChartArea.Style.BackColor = Color.White
            With .ChartData.SeriesList(0)
                .Label = "SPT N"
                .LineStyle.Color = Color.Green
                .LineStyle.Thickness = 2
                .LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                .SymbolStyle.Color = Color.DarkGreen
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.Diamond
                .SymbolStyle.Size = 3
            End With
            With .ChartData.SeriesList(1)
                .Label = "SPT N60=N.Ce.Cs.Cr.Cb"
                .LineStyle.Color = Color.Red
                .LineStyle.Thickness = 2
                .SymbolStyle.Color = Color.DarkRed
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.InvertedTri
                .SymbolStyle.Size = 3
            End With
            With .ChartData.SeriesList(2)
                .Label = "SPT N1(60)=N60.Cn"
                .LineStyle.Color = Color.Orange
                .LineStyle.Thickness = 2
                .SymbolStyle.Color = Color.DarkOrange
                .SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.InvertedTri
                .SymbolStyle.Size = 3
            End With
        End With

        ' Set while the loop writes into SptGrid, so dgSPT_CellChanged ignores those writes
        ' instead of calling this method again.
        blnIsLoading = True
        Dim newSPT As New SptDocument
        ' In non-metric units, cdf turns feet into metres for depths and levels, and sdf scales
        ' the second soil column by a fixed factor. Both are 1 in metric, so the SptDocument
        ' always gets the same units whatever the display uses.
        Dim cdf As Single = IIf(UnitsSystem = enUnitsSystem.Metric, 1, 0.3048)
        Dim sdf As Single = IIf(UnitsSystem = enUnitsSystem.Metric, 1, 0.16025641025641027)
        With newSPT
            With .Soil
                ' Starts at row 1 because row 0 is the header row.
                For i As Integer = 1 To dgSoil.Rows.Count - 1
                    .AddLayer(Val(dgSoil.Rows(i)(0)) * cdf, Val(dgSoil.Rows(i)(1)) * sdf, CStr(dgSoil.Rows(i)(2)), CSng(dgSoil.Rows(i)(3)), CSng(dgSoil.Rows(i)(4)))
                Next
                .GroundwaterTable.Exists = GroundWaterCheck.Checked
                .GroundwaterTable.Level = Val(txtGWT.Text) * cdf
            End With
            ' The combo indexes are zero-based and the document settings one-based, so the first
            ' entry maps to 1.
            .Defaults.CN = OverburdenCombo.SelectedIndex + 1
            With .Corrections
                .BoreholeDiameter = BoreholeCombo.SelectedIndex + 1
                .SamplingMethod = SamplerCombo.SelectedIndex + 1
                .ER = Val(txtER.Text)
                For i As Integer = 1 To SptGrid.Rows.Count - 1
                    ' A row whose depth cell is empty or blank is skipped entirely: it is neither
                    ' corrected nor plotted.
                    If Not SptGrid.Rows(i)(0) Is Nothing Then
                        If Not SptGrid.Rows(i)(0).ToString.Trim = "" Then
                            ' For example, 10 ft becomes 3.048 m. The rod length is taken as the
                            ' sample depth, so the factors are recalculated for each row.
                            Dim Depth As Single = Val(SptGrid.Rows(i)(0)) * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 0.3048)
                            newSPT.Corrections.RodLength = Depth
                            newSPT.Corrections.CalculateAllFactors()
                            If chkCorrections.Checked Then
                                ' With corrections on, C = 0.85 and N = 20 give 17. With them off,
                                ' N is copied unchanged.
                                SptGrid.Rows(i)(2) = Math.Round(newSPT.Corrections.C * Val(SptGrid.Rows(i)(1)))
                            Else
                                SptGrid.Rows(i)(2) = SptGrid.Rows(i)(1)
                            End If
                            ' CN comes from the chosen overburden method, the vertical stress at
                            ' the depth in metres taken from the soil layers, and the value in the
                            ' column named n60.
                            SptGrid.Rows(i)(3) = Math.Round(AllSPT_Corrections.getCN(OverburdenCombo.SelectedIndex + 1, newSPT.Soil.getSigmaV(Depth, True), CSng(SptGrid.Rows(i).Item("n60"))), 2)
                            SptGrid.Rows(i)(4) = Math.Round(newSPT.Corrections.C, 2)
                            ' For example, cn 1.2 and n60 17 give 20.4, which rounds to 20.
                            SptGrid.Rows(i).Item("n1") = Math.Round(Val(SptGrid.Rows(i).Item("cn")) * SptGrid.Rows(i).Item("n60"))

                            ' Y is the depth as typed in the grid, not converted, so the charts
                            ' stay in display units while the calculation uses metres.
                            SptChart.ChartGroups(0).ChartData(0).Y.Add(Val(SptGrid.Rows(i)(0)))
                            SptChart.ChartGroups(0).ChartData(0).X.Add(Val(SptGrid.Rows(i)(1)))

                            chCN.ChartGroups(0).ChartData(0).Y.Add(Val(SptGrid.Rows(i)(0)))
                            chCN.ChartGroups(0).ChartData(0).X.Add(Val(SptGrid.Rows(i)(3)))

                            chCN.ChartGroups(0).ChartData(1).Y.Add(Val(SptGrid.Rows(i)(0)))
                            chCN.ChartGroups(0).ChartData(1).X.Add(Val(SptGrid.Rows(i)(4)))

                            SptChart.ChartGroups(0).ChartData(2).Y.Add(Val(SptGrid.Rows(i)(0)))
                            SptChart.ChartGroups(0).ChartData(2).X.Add(Val(SptGrid.Rows(i).Item("n1")))

                            SptChart.ChartGroups(0).ChartData(1).Y.Add(Val(SptGrid.Rows(i)(0)))
                            SptChart.ChartGroups(0).ChartData(1).X.Add(Val(SptGrid.Rows(i)(2)))

                        End If
                    End If
                Next
            End With
        End With
        blnIsLoading = False
    End Sub
    Private Sub dgSPT_CellChanged(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles SptGrid.CellChanged
        ' Skips edits made while DrawSPT_Chart itself is filling the grid.
        If blnIsLoading = True Then Exit Sub
        DrawSPT_Chart()
        ShowResults()
    End Sub
    Private Sub ClearTable(ByVal dg As C1.Win.C1FlexGrid.C1FlexGrid)
        If MsgBox(getResourceString("ClearData"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        ' Keeps only row 0, the header, so the redraw below runs with no data rows and leaves the
        ' series empty.
        dg.Rows.Count = 1
        DrawSPT_Chart()
        ShowResults()
    End Sub

    Private Sub btnClear1_Click(sender As Object, e As EventArgs) Handles btnClear1.Click
        ClearTable(dgSoil)
    End Sub
    Private Sub btnClear2_Click(sender As Object, e As EventArgs) Handles btnClear2.Click
        ClearTable(SptGrid)
    End Sub

    ''' <summary>
    ''' Saves a grid as text and then prefixes it with a title line, a column-width line and a data
    ''' marker. btnPrint_Click later hands these files to the preview.
    ''' </summary>
    Private Sub WriteTableToFile(ByVal dg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal dgFileName As String, ByVal dgTitle As String)
        Dim Path As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "/print/"
        Try
            ' In btnPrint_Click the print folder was removed first, so the first call here creates
            ' it, unless the stratigraphy picture was saved there before. Later calls find it
            ' holding files, the non-recursive Delete throws and is ignored, and the earlier files
            ' stay.
            If System.IO.Directory.Exists(Path) Then
                System.IO.Directory.Delete(Path)
            Else
                System.IO.Directory.CreateDirectory(Path)
            End If
        Catch ex As Exception

        End Try

        ' For the correlations grid, the selector column 0 is hidden so VisibleOnly leaves it out.
        ' The last column gets the header "Equation" and each row's UserData, which overwrites
        ' that column in the live grid.
        If dg Is dgCorrelations Then
            dg.Cols(0).Visible = False
            dg.SetData(0, dg.Cols.Count - 1, "Equation")
            For i As Integer = 1 To dg.Rows.Count - 1
                dg.SetData(i, dg.Cols.Count - 1, dg.Rows(i).UserData)
            Next
        End If

        ' In the C1FlexGrid separators, the first character splits columns and the second splits
        ' rows.
        dg.ClipSeparators = "|\"

        dg.SaveGrid(Path & dgFileName, C1.Win.C1FlexGrid.FileFormatEnum.TextCustom, C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells Or C1.Win.C1FlexGrid.FileFlags.VisibleOnly, System.Text.Encoding.UTF8)

        If dg Is dgCorrelations Then dg.Cols(0).Visible = True

        ' The text is copied to tmp.txt because the StreamWriter below truncates the original file
        ' before it is rewritten.
        System.IO.File.Copy(Path & dgFileName, Path & "tmp.txt", True)

        Dim sr As New System.IO.StreamReader(Path & "tmp.txt")
        Dim sw As New System.IO.StreamWriter(Path & dgFileName, False)

        Dim Widths As String = ""
        ' Takes every column, hidden ones included. Widths 60, 80 and 100 give ",60,80,100", and
        ' the leading comma is cut off below.
        For j As Short = 0 To dg.Cols.Count - 1
            Widths &= "," & dg.Cols(j).Width
        Next
        If Widths.StartsWith(",") Then Widths = Widths.Substring(1)

        ' The title goes after ">>>", the widths after "<<<", and the saved grid text after "~~~".
        sw.WriteLine(">>>" & dgTitle)
        sw.WriteLine("<<<" & Widths)
        sw.WriteLine("~~~" & sr.ReadToEnd)
        sr.Close()
        sw.Close()

    End Sub
    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click, ReportToolStripMenuItem.Click
        ' Invalid input sends the user back to the first tab and prints nothing.
        If Not IsValidInputData() Then Me.tabMain.SelectedIndex = 0 : Exit Sub

        Dim prnManager As New frmPrintManager
        With prnManager
            .lblMethods.Text &= cmbSoilParameter.Text & ":"
            ' The current parameter index is kept in the Tag so the depth-correlation step below
            ' can select it again after the single-depth loop has changed the combo.
            .lblMethods.Tag = cmbSoilParameter.SelectedIndex
            .chkSingleDepth.Text &= CStr(Selected_Depth) & " , N60=" & CStr(Selected_N60)

            For i As Integer = 0 To cmbSoilParameter.Items.Count - 1
                .lstSingleDepth.Items.Add(cmbSoilParameter.Items(i))
            Next
            Me.lstDepthParameter.SelectedIndex = Me.cmbSoilParameter.SelectedIndex
            For i As Integer = 1 To dgMethods.Rows.Count - 1
                ' Each entry is the source, followed by the comment in parentheses when the
                ' comment is not empty.
                .lstDepthCorrelations.Items.Add(dgMethods.Rows(i).Item("src").ToString() & IIf(dgMethods.Rows(i).Item("com").ToString = "", "", "(" & dgMethods.Rows(i).Item("com").ToString & ")"))
            Next
            .ShowDialog()
            ' Nothing is written if the dialog is closed without confirming.
            If Not .blnConfirmed Then Exit Sub

            Dim Path As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "/print/"

            Try
                If System.IO.Directory.Exists(Path) Then
                    ' The recursive delete removes the previous run's files, so the preview only
                    ' sees this run's output.
                    System.IO.Directory.Delete(Path, True)
                End If
            Catch ex As Exception

            End Try

            If ._blnPrintInputData Then
                WriteTableToFile(dgSoil, "_layers.txt", getResourceString("Table"))
                WriteTableToFile(SptGrid, "_spt.txt", getResourceString("SPT_Table"))
            End If

            ' The folder was removed above; WriteTableToFile makes it again only when the input
            ' tables are printed, and the picture goes there in any case.
            System.IO.Directory.CreateDirectory(Path)
            SaveStratigraphyToFile(Path & "_stratigraphy.bmp")

            If ._blnPrintSingleDepth Then
                ' SingleChoices is a dash-separated list of parameter indexes. For example, "0-3"
                ' gives two passes, writing _corr_0/_corr_1 and their images, and sets the Tag to
                ' 1.
                Dim choices() = .SingleChoices.Split("-")
                btnPrint.Tag = choices.Length - 1
                tabMain.SelectedIndex = 0
                For i As Short = 0 To CShort(choices.Length - 1)
                    ' The table and charts saved next are whatever the form shows after this
                    ' selection changes.
                    cmbSoilParameter.SelectedIndex = CInt(Val(choices(i)))

                    WriteTableToFile(dgCorrelations, "_corr_" & CStr(i) & ".txt", ".: " & "List of SPT Correlations For " & cmbSoilParameter.Text & " :.")
                    chParam.SaveImage(Path & "_param_" & CStr(i) & ".png", Imaging.ImageFormat.Png, chParam.Size)

                    chHist.SaveImage(Path & "_stat_" & CStr(i) & ".png", Imaging.ImageFormat.Png, chParam.Size)
                Next
            End If

            If ._blnDepthCorrelation Then
                cmbSoilParameter.SelectedIndex = CInt(Val(.lblMethods.Tag))
                lstDepthParameter.SelectedIndex = CInt(Val(.lblMethods.Tag))
                For i As Short = 0 To CShort(.lstDepthCorrelations.Items.Count - 1)
                    ' Row i+1 because row 0 of dgMethods is the header. Column 0 takes the checked
                    ' state chosen in the dialog.
                    dgMethods.SetData(i + 1, 0, .lstDepthCorrelations.GetItemChecked(i))
                Next
                Draw_DepthCorrelationChart()
                ' Lets pending window messages run so the depth chart is repainted before it is
                ' captured for the preview.
                System.Windows.Forms.Application.DoEvents()
                cmbSoilParameter.SelectedIndex = CInt(Val(.lblMethods.Tag))
            End If
        End With

        Dim prnPreview As New frmPreview
        Dim tableCorr As New C1.Win.C1FlexGrid.C1FlexGrid

        tabMain.SelectedIndex = 0

        chParam.Legend.Visible = True
        ' Taken from the Tag set in the single-depth step, which holds the last choice index
        ' rather than the count.
        prnPreview._CorrFiles = CShort(btnPrint.Tag)
        prnPreview._HasCorrCharts = prnManager.chkSingleDepth.Checked
        prnPreview._HasDepthCorrChart = prnManager.chkDepthCorrelation.Checked
        ' Builds a 10-row, 2-column table of the footing, pile and groundwater inputs, with a
        ' caption kept in its Tag.
        With tableCorr
            .Rows.Count = 0
            .Cols.Count = 0
            .Rows.Add(10)
            .Cols.Add(2)
            .Rows(0).Item(0) = "Input Parameter"
            .Rows(0).Item(1) = "Value"
            .Rows(1).Item(0) = "Footing " & Me.FootingWidthLabel.Text
            .Rows(1).Item(1) = Me.txtB.Text
            .Rows(2).Item(0) = "Footing " & Me.FootingLengthLabel.Text
            .Rows(2).Item(1) = Me.txtL.Text
            .Rows(3).Item(0) = "Footing " & Me.FootingDepthLabel.Text
            .Rows(3).Item(1) = Me.txtDf.Text
            .Rows(4).Item(0) = "Footing " & Me.LoadLabel.Text
            .Rows(4).Item(1) = Me.txtP.Text
            .Rows(5).Item(0) = "Safety Factor FoS"
            .Rows(5).Item(1) = txtFS.Text
            .Rows(6).Item(0) = "Apply Groundwater Correction"
            .Rows(6).Item(1) = IIf(chkWaterCorrection.Checked, "Yes", "No")
            .Rows(7).Item(0) = GroundWaterCheck.Text
            .Rows(7).Item(1) = IIf(GroundWaterCheck.Checked, txtGWT.Text, "-")

            .Rows(8).Item(0) = "Pile Length"
            .Rows(8).Item(1) = Me.Selected_Depth

            .Rows(9).Item(0) = "Pile " & Me.lblPileD.Text
            .Rows(9).Item(1) = Me.txtPileDia.Text
            .Tag = getResourceString("CalculatedFor") & " N60=" & Selected_N60 & " @ " & Selected_Depth & IIf(UnitsSystem = enUnitsSystem.Metric, " m", " ft") & "; Corrected SPT N1(60)~" & Math.Round(Me._sptData.N1_60) & " after " & Me.OverburdenCombo.Text
        End With
        Dim mySPTsize As New Drawing.Size
        mySPTsize = chParam.Size
        ' The chart is captured at a fixed 1000×400 size. The original size is saved first and
        ' restored after the preview closes.
        chParam.Size = New Drawing.Size(1000, 400)
        If chkPolar.Checked Then chParam.Legend.Compass = C1.Win.C1Chart.CompassEnum.East
        With prnPreview
            ' The tabs are hidden while each parameter is selected in turn, and DoEvents lets that
            ' change take effect first.
            tabMain.Visible = False
            System.Windows.Forms.Application.DoEvents()
            For i As Integer = 0 To cmbSoilParameter.Items.Count - 1
                cmbSoilParameter.SelectedIndex = i
                ' Each parameter gets a copy of the table, because the grid is refilled for the next.
                Dim tbl As New C1.Win.C1FlexGrid.C1FlexGrid
                tbl.Rows.Count = dgCorrelations.Rows.Count : tbl.Cols.Count = dgCorrelations.Cols.Count
                For r As Integer = 0 To dgCorrelations.Rows.Count - 1
                    For c As Integer = 0 To dgCorrelations.Cols.Count - 1 : tbl.SetData(r, c, dgCorrelations.GetData(r, c)) : Next
                Next
                .Tables.Add(tbl)
                ' The image is captured right after the selection, so it shows that parameter's
                ' chart.
                .Images.Add(mdlGeneral.myProject.GenerateImageFromChart(chParam, 1.0F, False))
                .Titles.Add("Table : " & cmbSoilParameter.Text)
            Next
            tabMain.Visible = True

            .Assumptions.Add(tableCorr)
            ' The live dgSoil and SptGrid are passed, not copies, unlike the correlation tables
            ' above.
            .Assumptions.Add(dgSoil)
            .Assumptions.Add(SptGrid)

            .SPTimage = New JaldetiaTools.Project(False).GenerateImageFromChart(Me.SptChart, 1.0F, False)
            .CNimage = New JaldetiaTools.Project(False).GenerateImageFromChart(Me.chCN, 1.0F, False)
            .DepthCorrelationImage = New JaldetiaTools.Project(False).GenerateImageFromChart(Me.chDepthCorrelation, 1.0F, False)
            .prnPreview.Show()
            .ShowDialog()
        End With
        ' Puts back the size, legend visibility and polar legend position changed for the capture.
        chParam.Size = mySPTsize
        chParam.Legend.Visible = False
        If chkPolar.Checked Then chParam.Legend.Compass = C1.Win.C1Chart.CompassEnum.North
    End Sub
End Class
End Namespace

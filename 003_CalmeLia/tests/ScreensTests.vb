Imports System.Drawing
Imports System.Drawing.Printing
Imports CalmeLia

' The screens share module state with the main window (Settlement.SPTdata, the options), so the
' test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The bearing capacity, DCP, Wildcat, options, print manager, statistics and report preview screens,
' each driven through its own code without a message box.
Public Class ScreensTests

    Private Shared ReadOnly SampleDCP As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample Data", "DCP_Data.txt")

    ' The SPT points the main window hands on (N60 = 10 + z, N1(60) = 12 + z at z = 1 to 10 m) and
    ' 20 m of sand.
    Private Shared Function SandWithBlowsEveryMetre() As clsSoilMedia
        Settlement.SPTdata.Clear()
        For z As Integer = 1 To 10
            Settlement.SPTdata.Add(New mdlGeneral.SPT_PointF(10 + z, 12 + z, z))
        Next
        Dim soil As New clsSoilMedia
        soil.AddLayer(20, 19, "Sand", 0.5, 1)
        Return soil
    End Function

    <Fact>
    Public Sub Bearing_FillsQaTableForFiveWidths()
        Dim soil As clsSoilMedia = SandWithBlowsEveryMetre()
        Using f As New frmBearing
            ' B1 = 1, B2 = 3 and L/B = 1 come with the screen; D = 1.5 m, Df = 1 m, FS = 3
            f.LoadData(soil, 1.5, 1, 3)
            Assert.Equal("B=1 m" & vbCrLf & "L=1 m", f.dgData.GetData(0, 1))
            Assert.Equal("B=3 m" & vbCrLf & "L=3 m", f.dgData.GetData(0, 5))
            Assert.Equal("Peck et al., 1974", f.dgData.GetData(5, 0))
            ' N1(60) from 1.5 to 2.5 m is 14; Peck: 10.6 * 14 = 148
            Assert.Equal(14.0, CDbl(f.dgData.GetData(7, 1)))
            Assert.Equal(148.0, CDbl(f.dgData.GetData(5, 1)))
            ' Parry does not apply while D > B: a blank cell for B = 1, a value from B = 1.5
            Assert.Equal("", f.dgData.GetData(4, 1))
            Assert.True(CDbl(f.dgData.GetData(4, 2)) > 0)
            Assert.Equal(5, f.chQall.ChartGroups(0).ChartData.SeriesList(0).X.Length)

            ' equal widths give a single column instead of a loop that never moves
            f.Show()
            f.txtB1.Text = "2" : f.txtB2.Text = "2"
            f.dgData.Rows.Count = 1
            f.btnCalc.PerformClick()
            Assert.Equal("B=2 m" & vbCrLf & "L=2 m", f.dgData.GetData(0, 1))
            Assert.NotNull(f.dgData.GetData(1, 1))
            Assert.Null(f.dgData.GetData(1, 2))
            f.Close()
        End Using
    End Sub

    ' B1 = 1 and B2 = 1.2 m step by 0.05 m: five widths, the last one B2, and no message.
    <Fact>
    Public Sub Bearing_NarrowWidthRangeFillsFiveColumns()
        Dim soil As clsSoilMedia = SandWithBlowsEveryMetre()
        Dim closed As New List(Of String)
        Using f As New frmBearing, t As New Windows.Forms.Timer With {.Interval = 500}
            AddHandler t.Tick, Sub()
                                   For Each w As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
                                       If w IsNot f Then closed.Add(w.GetType.Name) : w.Close()
                                   Next
                               End Sub
            t.Start()
            f.txtB1.Text = "1" : f.txtB2.Text = "1.2"
            f.LoadData(soil, 1.5, 1, 3)
            Assert.Empty(closed)
            Assert.Equal("B=1 m" & vbCrLf & "L=1 m", f.dgData.GetData(0, 1))
            Assert.Equal("B=1.2 m" & vbCrLf & "L=1.2 m", f.dgData.GetData(0, 5))
            Assert.Equal(5, f.chQall.ChartGroups(0).ChartData.SeriesList(0).X.Length)
        End Using
    End Sub

    <Fact>
    Public Sub DCP_BlowsGiveN60AndCorrectedN160()
        Using f As New frmDCP
            f.cmbCn.SelectedIndex = 0
            ImportFromTextFile(f.dgData, SampleDCP)
            Assert.Equal(12, f.dgData.Rows.Count)
            ' 1.8 m, 14 blows, class A: N60 = 0.3875 * 14 + 4.125 = 9.55; CN = sqrt(100 / 32.4) = 1.76
            Assert.Equal("A- Virgin Piedmont soil", f.dgData.GetData(6, 2))
            Assert.Equal(10.0, CDbl(f.dgData.GetData(6, "n60")))
            Assert.Equal(1.76, CDbl(f.dgData.GetData(6, "cn")))
            Assert.Equal(17.0, CDbl(f.dgData.GetData(6, "n160")))
            Assert.Contains(" / ", CStr(f.dgData.GetData(6, "cons")))
            Assert.Equal(10, f.chSPT.ChartGroups(0).ChartData.SeriesList(1).X.Length)
            ' the last method is no correction: CN = 1 and N1(60) = N60 on every row
            f.cmbCn.SelectedIndex = f.cmbCn.Items.Count - 1
            Assert.Equal(1.0, CDbl(f.dgData.GetData(6, "cn")))
            Assert.Equal(10.0, CDbl(f.dgData.GetData(6, "n160")))
            ' a class letter typed in is written out in full
            f.dgData.SetData(7, 2, "B")
            Assert.Equal("B- 95% compacted soil", f.dgData.GetData(7, 2))
        End Using
    End Sub

    <Fact>
    Public Sub Wildcat_BlowsGiveQdN60AndN160()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "Depth, Nd" & vbLf & "0.5,10" & vbLf & "1.5,20" & vbLf)
        Try
            Using f As New frmWildcat
                ImportFromTextFile(f.dgData, file)
                f.cmbCn.SelectedIndex = 0
                ' 0.5 m: alpha 4.433, qd = 44.33 shown as 4.35 MPa, N60 = 0.286 * 44.33 = 13, CN held at 2
                Assert.Equal(4.43, CDbl(f.dgData.GetData(2, "alpha")))
                Assert.Equal(4.35, CDbl(f.dgData.GetData(2, "qd")))
                Assert.Equal(13.0, CDbl(f.dgData.GetData(2, "n60")))
                Assert.Equal(26.0, CDbl(f.dgData.GetData(2, "n160")))
                ' the last reading, just above the add-new row, is worked out too
                Assert.Equal(3.86, CDbl(f.dgData.GetData(3, "alpha")))
                Assert.Equal(22.0, CDbl(f.dgData.GetData(3, "n60")))
                Assert.Equal(1.92, CDbl(f.dgData.GetData(3, "cn")))
                Assert.Equal(42.0, CDbl(f.dgData.GetData(3, "n160")))
                Assert.Equal(2, f.chSPT.ChartGroups(0).ChartData.SeriesList(1).X.Length)
                Assert.Equal(2, f.chQd.ChartGroups(0).ChartData.SeriesList(0).X.Length)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ' Accept writes "depth , N60" lines for the main window to import: only data rows that hold a
    ' depth, not the header rows and not a row whose depth was cleared. The question that follows
    ' (and the DCP trial notice) is closed unanswered.
    <Fact>
    Public Sub Accept_WritesOnlyDataRowsWithADepth()
        Dim folder As String = Microsoft.VisualBasic.FileIO.SpecialDirectories.CurrentUserApplicationData
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "0.5,10" & vbLf & "1.5,20" & vbLf & "2.5,30" & vbLf)
        Try
            Using d As New frmDCP, w As New frmWildcat, t As New Windows.Forms.Timer With {.Interval = 300}
                AddHandler t.Tick, Sub()
                                       For Each m As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
                                           If m IsNot d AndAlso m IsNot w Then m.Close()
                                       Next
                                   End Sub
                t.Start()
                d.Show()
                ImportFromTextFile(d.dgData, SampleDCP)
                d.dgData.SetData(3, 0, "")
                d.btnAcceptData.PerformClick()
                Dim lines As String() = IO.File.ReadAllLines(IO.Path.Combine(folder, "_tmpDCP.tmp"))
                Assert.Equal(9, lines.Length)
                Assert.Equal("0.3 , 6", lines(0))
                Assert.Equal("1.2 , 8", lines(2))

                w.Show()
                ImportFromTextFile(w.dgData, file)
                w.cmbCn.SelectedIndex = 0
                w.dgData.SetData(3, 0, "")
                w.btnAcceptData.PerformClick()
                Assert.Equal({"0.5 , 13", "2.5 , 29"}, IO.File.ReadAllLines(IO.Path.Combine(folder, "_tmpWildcat.tmp")))
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub Options_SavedAndReadBack()
        Dim keys() As String = {"AutoValid_Dr", "Duncan_Dr", "UIculture", "AutoValid_Fi", "AutoValid_Cn", "AutoValid_CSR", "AutoRound_BPT", "ShowHelpButton", "Units"}
        Dim before As String() = keys.Select(Function(k) GetSetting(SoftwareName, "Options", k, "-")).ToArray
        Try
            Using f As New frmOptions
                f.Show()
                f.chkDr.Checked = False
                f.cmbDr.SelectedIndex = 1
                f.btnSave.PerformClick()
            End Using
            Assert.Equal("False", GetSetting(SoftwareName, "Options", "AutoValid_Dr"))
            Assert.False(blnOpt_AutoDr)
            Assert.Equal(RelativeDensity.RelativeDensityMethod.Meyerhof1957, Duncan_DrMethod)
            Using f As New frmOptions
                f.Show()
                Assert.False(f.chkDr.Checked)
                Assert.Equal(1, f.cmbDr.SelectedIndex)
                Assert.True(f.rbMetric.Checked)
                f.Close()
            End Using
        Finally
            For i As Integer = 0 To keys.Length - 1
                If before(i) = "-" Then
                    Try : DeleteSetting(SoftwareName, "Options", keys(i)) : Catch : End Try
                Else
                    SaveSetting(SoftwareName, "Options", keys(i), before(i))
                End If
            Next
            LoadPreferences()
        End Try
    End Sub

    <Fact>
    Public Sub PrintManager_CollectsCheckedPages()
        Using f As New frmPrintManager
            f.lstSingleDepth.Items.AddRange({"Relative density", "Friction angle", "Undrained shear strength"})
            f.lstSingleDepth.SetItemChecked(0, True)
            f.lstSingleDepth.SetItemChecked(2, True)
            f.lstDepthCorrelations.Items.AddRange({"Method A", "Method B"})
            f.lstDepthCorrelations.SetItemChecked(1, True)
            f.Show()
            f.btnPrint.PerformClick()
            Assert.True(f.blnConfirmed)
            Assert.True(f._blnPrintInputData)
            Assert.Equal("0-2", f.SingleChoices)
            Assert.Equal("1", f.DepthChoices)
        End Using
        ' nothing checked for the single depth: that part is switched off
        Using f As New frmPrintManager
            f.lstSingleDepth.Items.Add("Relative density")
            f.Show()
            f.btnPrint.PerformClick()
            Assert.Equal("", f.SingleChoices)
            Assert.False(f._blnPrintSingleDepth)
            Assert.False(f.chkSingleDepth.Checked)
            Assert.False(f.lstSingleDepth.Enabled)
        End Using
    End Sub

    ' Mono renders print pages only for an installed printer, so the page is drawn by raising the
    ' document's PrintPage with a bitmap's graphics, as a print controller does.
    <Fact>
    Public Sub Preview_DrawsDCPLogPages()
        Using dcp As New frmDCP, f As New frmPreview
            dcp.cmbCn.SelectedIndex = 0
            ImportFromTextFile(dcp.dgData, SampleDCP)
            f.IsDCP = True
            f.dgDCP = dcp.dgData
            f.DCPLogDepth = 1
            f.DCP_NChartMax = 30
            Dim more As New List(Of Boolean)
            Dim inked As Integer
            ' readings reach 3 m, so 1 m pages give three pages
            For p As Integer = 1 To 3
                Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    Dim e As New PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), New PageSettings())
                    GetType(PrintDocument).GetMethod("OnPrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.prnDoc1, {e})
                    more.Add(e.HasMorePages)
                    If p = 1 Then
                        For x As Integer = 0 To bmp.Width - 1 Step 5
                            For y As Integer = 0 To bmp.Height - 1 Step 5
                                If bmp.GetPixel(x, y).ToArgb <> Color.White.ToArgb Then inked += 1
                            Next
                        Next
                    End If
                End Using
            Next
            Assert.Equal({True, True, False}, more.ToArray)
            Assert.True(inked > 500)
        End Using
    End Sub

    ' A Wildcat log for a project that holds only its test hole, as the example and a new project
    ' do: two readings 6 m apart on 5 m pages give two pages.
    <Fact>
    Public Sub Preview_DrawsWildcatLogWithoutBorehole()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "0.5,10" & vbLf & "6.5,20" & vbLf)
        myProject.Boreholes.Clear()
        Try
            Using w As New frmWildcat, f As New frmPreview
                ImportFromTextFile(w.dgData, file)
                w.cmbCn.SelectedIndex = 0
                f.IsWildcat = True : f.dgWildcat = w.dgData
                f.Wildcat_QdChartMax = w.chQd.ChartArea.AxisX.Max : f.Wildcat_NChartMax = w.chSPT.ChartArea.AxisX.Max
                Dim more As New List(Of Boolean)
                For p As Integer = 1 To 2
                    Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
                        Dim e As New PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), New PageSettings())
                        GetType(PrintDocument).GetMethod("OnPrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.prnDoc1, {e})
                        more.Add(e.HasMorePages)
                    End Using
                Next
                Assert.Equal({True, False}, more.ToArray)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ' The report for six single-depth parameters, with and without a depth correlation chart: the
    ' cover, one correlation table page per parameter, the chart pairs four to a page (pairs 5 and
    ' 6, drawn red here, on the second chart page), then the depth correlation chart if chosen.
    <Fact>
    Public Sub Preview_PrintsEveryCorrelationChartPair()
        Dim folder As String = IO.Path.Combine(Microsoft.VisualBasic.FileIO.SpecialDirectories.CurrentUserApplicationData, "print")
        IO.Directory.CreateDirectory(folder)
        Try
            Using b As New Bitmap(40, 40), g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Gray) : b.Save(IO.Path.Combine(folder, "_stratigraphy.bmp"))
                For i As Integer = 0 To 5
                    g.Clear(If(i < 4, Color.Blue, Color.Red))
                    b.Save(IO.Path.Combine(folder, "_param_" & i & ".png"), Imaging.ImageFormat.Png)
                    b.Save(IO.Path.Combine(folder, "_stat_" & i & ".png"), Imaging.ImageFormat.Png)
                    IO.File.WriteAllLines(IO.Path.Combine(folder, "_corr_" & i & ".txt"), {">>>Parameter " & i, "<<<50,140,150,100", "~~~Method|Value|Unit|Note", "A|1|kPa|-", "B|2|kPa|-"})
                Next
            End Using
            For Each depthChart As Boolean In {True, False}
                Using f As New frmPreview, pic As New Bitmap(10, 10)
                    For i As Integer = 0 To 2
                        Dim t As New C1.Win.C1FlexGrid.C1FlexGrid With {.Tag = "Following N60=10"}
                        t.Rows.Count = 2 : t.Cols.Count = 2
                        f.Assumptions.Add(t)
                    Next
                    f.SPTimage = pic : f.CNimage = pic : f.DepthCorrelationImage = pic
                    f._CorrFiles = 5 : f._HasCorrCharts = True : f._HasDepthCorrChart = depthChart
                    Dim pages As Integer = 0, redPages As New List(Of Integer)
                    Dim more As Boolean = True
                    While more And pages < 20
                        pages += 1
                        Using bmp As New Bitmap(1100, 850), g As Graphics = Graphics.FromImage(bmp)
                            g.Clear(Color.White)
                            Dim e As New PrintPageEventArgs(g, New Rectangle(50, 50, 1000, 750), New Rectangle(0, 0, 1100, 850), New PageSettings())
                            GetType(PrintDocument).GetMethod("OnPrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.prnDoc1, {e})
                            more = e.HasMorePages
                            If bmp.GetPixel(60, 60).ToArgb = Color.Red.ToArgb Then redPages.Add(pages)
                        End Using
                    End While
                    Assert.Equal(If(depthChart, 10, 9), pages)
                    Assert.Equal({9}, redPages.ToArray)
                End Using
            Next
        Finally
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ' A file without separators gives the program's message (closed here) and leaves the table.
    <Fact>
    Public Sub Import_WithoutSeparatorsKeepsTheTable()
        Dim file As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "12" & vbLf & "34" & vbLf)
        Dim closed As New List(Of String)
        Try
            Using f As New frmDCP, t As New Windows.Forms.Timer With {.Interval = 500}
                ImportFromTextFile(f.dgData, SampleDCP)
                AddHandler t.Tick, Sub()
                                       For Each w As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
                                           closed.Add(w.GetType.Name) : w.Close()
                                       Next
                                   End Sub
                t.Start()
                ImportFromTextFile(f.dgData, file)
                Assert.Equal({"MessageBoxForm"}, closed)
                Assert.Equal(12, f.dgData.Rows.Count)
                Assert.Equal("0.6", CStr(f.dgData.GetData(2, 0)))
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

End Class

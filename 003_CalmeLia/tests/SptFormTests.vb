Imports CalmeLia
Imports System.Windows.Forms

Public Class SptFormTests
    Implements IDisposable

    ' Windows other than the main one (message boxes, file dialogs) that came up during a test. A
    ' timer closes them, so that the test fails on them instead of waiting for a click.
    Private ReadOnly otherWindows As New List(Of String)
    Private watchdog As Timer

    ' Creates the main window as My.MyApplication does, with the units chosen beforehand so that
    ' the first-run question does not come up, and shows it (its Load runs).
    Private Function StartMainWindow() As SptForm
        SaveSetting("CalmeLia", "Options", "Units", "1")
        watchdog = New Timer With {.Interval = 3000}
        AddHandler watchdog.Tick, Sub()
                                      For Each w As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) TypeOf f IsNot SptForm).ToList()
                                          otherWindows.Add(w.GetType().Name)
                                          w.Close()
                                      Next
                                  End Sub
        watchdog.Start()
        Dim frm As New SptForm()
        frm.Show()
        Return frm
    End Function

    ' The value the results grid shows for the method named src.
    Private Shared Function ResultOf(frm As SptForm, src As String) As Double
        Return CDbl(frm.dgCorrelations.GetData(Enumerable.Range(1, frm.dgCorrelations.Rows.Count - 1).First(Function(r) CStr(frm.dgCorrelations.GetData(r, "src")) = src), "val"))
    End Function

    ' The licence stand-in refuses, so the window runs in trial mode, loads the shipped example
    ' and calculates the correlations of its first depth.
    <Fact>
    Public Sub Start_OpensTrialModeWithTheExampleCalculated()
        Using frm As SptForm = StartMainWindow()
            Assert.Empty(otherWindows)
            Assert.True(IsTrialVersion)
            Assert.Same(frm, frmSPT)
            Assert.EndsWith("Example.spt", frm.lblFilename.Text)
            Assert.True(frm.SptGrid.Rows.Count > 2)
            Assert.NotNull(frm.SptGrid.GetData(1, "n60"))
            Assert.True(frm.dgCorrelations.Rows.Count > 1)
            Assert.False(String.IsNullOrEmpty(CStr(frm.dgCorrelations.GetData(1, "val"))))
        End Using
    End Sub

    ' File > Open in trial mode shows the program's refusal (a message box, no file dialog) and
    ' keeps the example.
    <Fact>
    Public Sub Open_IsRefusedInTrialMode()
        Using frm As SptForm = StartMainWindow()
            Dim loaded As String = frm.lblFilename.Text
            frm.mnuOpen.PerformClick()
            Assert.Equal({"MessageBoxForm"}, otherWindows)
            Assert.Equal(loaded, frm.lblFilename.Text)
        End Using
    End Sub

    ' The statistics that frmStatistics shows: count, min, max and mean of the correlation results
    ' shown for the selected depth, as SptForm fills them. A range ("~ a to b") counts as its
    ' midpoint and widens min and max to its bounds.
    <Fact>
    Public Sub Statistics_SummariseTheShownCorrelations()
        Using frm As SptForm = StartMainWindow()
            Dim vals As New List(Of Double), bounds As New List(Of Double)
            For i As Integer = 1 To frm.dgCorrelations.Rows.Count - 1
                Dim v As String = CStr(frm.dgCorrelations.GetData(i, "val"))
                If Not CBool(frm.dgCorrelations.GetData(i, "shw")) OrElse v = "-" Then Continue For
                Dim ab As Double() = Text.RegularExpressions.Regex.Matches(v, "[\d.]+").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) Val(m.Value)).ToArray()
                vals.Add(ab.Average) : bounds.AddRange(ab)
            Next
            GetType(SptForm).GetMethod("Draw_StatisticsChart", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
            Assert.True(vals.Count > 1)
            Assert.Equal(vals.Count, CInt(frm.dgStatistics.GetData(1, 1)))
            Assert.Equal(bounds.Min, CDbl(frm.dgStatistics.GetData(2, 1)), 1)
            Assert.Equal(bounds.Max, CDbl(frm.dgStatistics.GetData(3, 1)), 1)
            Assert.Equal(vals.Average, CDbl(frm.dgStatistics.GetData(4, 1)), 1)
        End Using
    End Sub

    ' Select All with the soil-type filter on marks the hidden rows shown too; the statistics
    ' and the chart take the rows the grid shows (clay at 1.5 m hides some Vs correlations).
    <Fact>
    Public Sub Statistics_SkipRowsHiddenByTheSoilFilter()
        Using frm As SptForm = StartMainWindow()
            frm.cmbSelectDepth.SelectedIndex = 1
            frm.chkApplySoilType.Checked = True
            frm.btnCalculate.PerformClick()
            Dim shown As Integer = Enumerable.Range(1, frm.dgCorrelations.Rows.Count - 1).Count(Function(i) frm.dgCorrelations.Rows(i).Visible And CStr(frm.dgCorrelations.GetData(i, "val")) <> "-")
            Assert.True(shown < frm.dgCorrelations.Rows.Count - 1)
            frm.btnSelectNone.PerformClick()
            frm.btnSelectAll.PerformClick()
            Assert.Empty(otherWindows)
            Assert.Equal(shown, CInt(frm.dgStatistics.GetData(1, 1)))
            Assert.Equal(shown, frm.chParam.ChartGroups(0).ChartData.SeriesList.Count)
        End Using
    End Sub

    ' A value that is neither a number nor a range ("~ 85.39 E-6" among the miscellaneous
    ' parameters, all shown by Select All) takes no part in the count and the mean.
    <Fact>
    Public Sub Statistics_LeaveOutValuesThatAreNoNumberNorRange()
        Using frm As SptForm = StartMainWindow()
            frm.cmbSoilParameter.SelectedIndex = 15
            frm.btnSelectAll.PerformClick()
            Dim vals As New List(Of Double), other As Integer
            For i As Integer = 1 To frm.dgCorrelations.Rows.Count - 1
                Dim v As String = CStr(frm.dgCorrelations.GetData(i, "val"))
                If IsNumeric(v) Then
                    vals.Add(CDbl(v))
                ElseIf v.StartsWith("~") And Not v.Contains("E") Then
                    vals.Add(Text.RegularExpressions.Regex.Matches(v, "[\d.]+").Cast(Of Text.RegularExpressions.Match)().Average(Function(m) Val(m.Value)))
                Else
                    other += 1
                End If
            Next
            Assert.True(other > 0)
            Assert.Equal(vals.Count, CInt(frm.dgStatistics.GetData(1, 1)))
            Assert.Equal(vals.Average, CDbl(frm.dgStatistics.GetData(4, 1)), 1)
        End Using
    End Sub

    ' A range ("~ a to b") is drawn at its grid row like the single values, in the XY plot and, as
    ' an angle, in the polar plot.
    <Fact>
    Public Sub ParameterChart_DrawsRangesAtTheirRow()
        Using frm As SptForm = StartMainWindow()
            frm.cmbSoilParameter.SelectedIndex = 3
            For Each polar As Boolean In {False, True}
                frm.chkPolar.Checked = polar
                Dim ranges = Enumerable.Range(1, frm.dgCorrelations.Rows.Count - 1).Where(Function(i) CStr(frm.dgCorrelations.GetData(i, "val")).StartsWith("~")).ToList()
                Assert.NotEmpty(ranges)
                For Each i As Integer In ranges
                    Dim series = frm.chParam.ChartGroups(0).ChartData.SeriesList.Cast(Of C1.Win.C1Chart.ChartDataSeries)().Single(Function(r) r.Label = CStr(frm.dgCorrelations.GetData(i, "src")))
                    Assert.Equal(If(polar, i / frm.dgCorrelations.Rows.Count * 360, i), CDbl(series.X(0)), 3)
                Next
            Next
        End Using
    End Sub

    ' With "Apply corrections to N" off, the correlations take N as the N60, as SptGrid shows it:
    ' at 1.5 m (N = 6, C = 0.75) N1(60) is CN × 6.
    <Fact>
    Public Sub CorrectionsOff_CorrelationsUseN()
        Using frm As SptForm = StartMainWindow()
            frm.chkCorrections.Checked = False
            frm.cmbSelectDepth.SelectedIndex = 1
            frm.cmbSoilParameter.SelectedIndex = 1
            Assert.Equal(ResultOf(frm, "Overburden CN") * 6, ResultOf(frm, "N1(60) = CN.N60"), 1)
        End Using
    End Sub

    ' With Spanish chosen in Options (a language whose culture writes 1,5) the program keeps "." for
    ' decimals, as Val and the grid rows of a .spt file need, so the example loads and calculates as
    ' in English: no message, a first depth of 1.5 m, the Overburden CN with its fraction, and the
    ' depth plot at 1.5, 3 and 4.5 m.
    <Fact>
    Public Sub Spanish_KeepsTheDecimalPoint()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim uiCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        SaveSetting("CalmeLia", "Options", "UIculture", "Spanish")
        Try
            Using frm As SptForm = StartMainWindow()
                Assert.Empty(otherWindows)
                Assert.Equal("es", Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName)
                Assert.Equal(1.5, CDbl(frm.SptGrid.GetData(1, "z")), 3)
                frm.cmbSelectDepth.SelectedIndex = 1
                frm.cmbSoilParameter.SelectedIndex = 1
                Dim cn = ResultOf(frm, "Overburden CN")
                Assert.Equal(CDbl(frm.SptGrid.GetData(1, "cn")), cn, 2)
                Assert.NotEqual(Math.Truncate(cn), cn)
                frm.lstDepthParameter.SelectedIndex = 7
                Assert.Equal({1.5, 3.0, 4.5}, Enumerable.Range(0, 3).Select(Function(i) CDbl(frm.chDepthCorrelation.ChartGroups(0).ChartData(0).Y(i))))
            End Using
        Finally
            DeleteSetting("CalmeLia", "Options", "UIculture")
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = uiCulture
        End Try
    End Sub

    ' The depth list follows the SPT grid: after the rows are replaced it holds the new depths only
    ' (not the empty add-new row), so the depth plot and the averaged N get one point a depth, none
    ' at 0, and the results are those of the selected depth again afterwards.
    <Fact>
    Public Sub DepthList_FollowsTheGridRows()
        Using frm As SptForm = StartMainWindow()
            Dim rows = {({1.0, 5.0}), ({2.5, 9.0}), ({4.0, 12.0})}
            frm.SptGrid.Rows.Count = 1
            frm.SptGrid.Rows.Count = rows.Length + 2
            For i As Integer = 0 To rows.Length - 1
                frm.SptGrid.SetData(i + 1, "z", rows(i)(0)) : frm.SptGrid.SetData(i + 1, "n", rows(i)(1))
            Next
            frm.cmbSelectDepth.SelectedIndex = 2
            frm.lstDepthParameter.SelectedIndex = 7
            Assert.Empty(otherWindows)
            Assert.Equal({"1", "2.5", "4"}, frm.cmbSelectDepth.Items.Cast(Of Object).Skip(1).Select(Function(o) o.ToString))
            Assert.Equal({1.0, 2.5, 4.0}, Enumerable.Range(0, 3).Select(Function(i) CDbl(frm.chDepthCorrelation.ChartGroups(0).ChartData(0).Y(i))))
            Assert.Equal(2, frm.cmbSelectDepth.SelectedIndex)
            Assert.StartsWith("Z=2.5 m", frm.lblDepthUnit.Text)
            Assert.Equal({1.0F, 2.5F, 4.0F}, Settlement.SPTdata.Select(Function(p) p.Depth))
        End Using
    End Sub

    ' The depth pass (Depth Plot, and Print through lstDepthParameter) gives back the depth that was
    ' selected before it, wherever the SPT grid's cursor is.
    <Fact>
    Public Sub DepthPass_GivesBackTheSelectedDepth()
        Using frm As SptForm = StartMainWindow()
            frm.SptGrid.Row = 1
            frm.cmbSelectDepth.SelectedIndex = 6
            frm.lstDepthParameter.SelectedIndex = 7
            Assert.Equal(6, frm.cmbSelectDepth.SelectedIndex)
            Assert.Equal(9.0F, CSng(GetType(SptForm).GetField("Selected_Depth", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)))
        End Using
    End Sub

    ' SPT rows typed before any soil layer are taken and drawn; once a layer is there, Calculate
    ' gives their CN from its overburden stress (the example's CN method and water table at 2 m).
    <Fact>
    Public Sub SptRowsBeforeSoilLayers_AreTakenAndCorrectedLater()
        Using frm As SptForm = StartMainWindow()
            frm.dgSoil.Rows.Count = 1
            frm.SptGrid.Rows.Count = 1
            frm.SptGrid.Rows.Count = 4
            For i As Integer = 1 To 2
                frm.SptGrid.SetData(i, "z", 1.5F * i) : frm.SptGrid.SetData(i, "n", 10.0F)
            Next
            Assert.Equal(2, frm.SptChart.ChartGroups(0).ChartData(0).X.Length)
            frm.dgSoil.Rows.Count = 3
            frm.dgSoil.SetData(1, 0, 10.0F) : frm.dgSoil.SetData(1, 1, 20.0F) : frm.dgSoil.SetData(1, 2, "Sand") : frm.dgSoil.SetData(1, 3, 0.3F)
            frm.btnCalculate.PerformClick()
            Assert.Empty(otherWindows)
            Dim n60 As Single = CSng(frm.SptGrid.GetData(2, "n60"))
            Assert.Equal(Math.Round(AllSPT_Corrections.getCN(frm.OverburdenCombo.SelectedIndex + 1, 3 * 20 - 9.807F, n60), 2), CDbl(frm.SptGrid.GetData(2, "cn")), 2)
        End Using
    End Sub

    ' Clear under each grid, answered Yes, leaves it without data: only its empty add-new row, and
    ' the SPT chart without points.
    <Fact>
    Public Sub Clear_LeavesEmptyGrids()
        Using frm As SptForm = StartMainWindow(), yes As New Timer With {.Interval = 300}
            AddHandler yes.Tick, Sub()
                                     For Each w As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) TypeOf f IsNot SptForm).ToList()
                                         w.DialogResult = DialogResult.Yes
                                     Next
                                 End Sub
            yes.Start()
            frm.btnClear1.PerformClick()
            frm.btnClear2.PerformClick()
            Assert.Equal(0, frm.SptChart.ChartGroups(0).ChartData(0).X.Length)
            For Each g As C1.Win.C1FlexGrid.C1FlexGrid In {frm.dgSoil, frm.SptGrid}
                Assert.Equal(2, g.Rows.Count)
                Assert.All(Enumerable.Range(0, g.Cols.Count), Sub(c) Assert.Null(g.GetData(1, c)))
            Next
        End Using
    End Sub


    ' The text a project is saved with keeps a soil row whose type was cleared as a row of its
    ' own, so the next layer keeps its place.
    <Fact>
    Public Sub SavedGridText_KeepsRowsApartWhenACellIsBlank()
        Using frm As SptForm = StartMainWindow()
            frm.dgSoil.SetData(1, 2, "")
            Dim text As String = CStr(GetType(SptForm).GetMethod("getStringFromGrid", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {frm.dgSoil}))
            Assert.Equal({"1.5,18", "3.5,19,Sand,0.3,1", "6,20,Sand,0.6,1"}, text.Split("|"c))
        End Using
    End Sub

    ' The soil picture fits the layers between the 50 px top offset and its bottom edge: with 2 m
    ' of clay over 2 m of sand, the sand starts halfway down that span.
    <Fact>
    Public Sub SoilPicture_FitsTheLayersBelowTheTopOffset()
        Using frm As SptForm = StartMainWindow()
            frm.GroundWaterCheck.Checked = False
            frm.dgSoil.Rows.Count = 1
            frm.dgSoil.Rows.Count = 4
            frm.dgSoil.SetData(1, 0, 2.0F) : frm.dgSoil.SetData(1, 1, 18.0F) : frm.dgSoil.SetData(1, 2, "Clay")
            frm.dgSoil.SetData(2, 0, 2.0F) : frm.dgSoil.SetData(2, 1, 19.0F) : frm.dgSoil.SetData(2, 2, "Sand")
            Using bmp As New Drawing.Bitmap(frm.picSoil.Width, frm.picSoil.Height)
                frm.picSoil.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, bmp.Width, bmp.Height))
                Dim x As Integer = bmp.Width - 10, mid As Integer = 50 + (bmp.Height - 50) \ 2
                Dim sand = Function(y As Integer) bmp.GetPixel(x, y).G > bmp.GetPixel(x, y).B
                Assert.False(sand(mid - 5))
                Assert.True(sand(mid + 5))
                Assert.True(sand(bmp.Height - 3))
            End Using
        End Using
    End Sub

    ' With US units the pile note gives the selected depth in feet, as the grid shows it.
    <Fact>
    Public Sub PileNote_GivesTheDepthInTheUnitsShown()
        Using frm As SptForm = StartMainWindow()
            Try
                SaveSetting("CalmeLia", "Options", "Units", "2")
                frm.btnCalculate.PerformClick()
                frm.cmbSelectDepth.SelectedIndex = 6
                frm.cmbSoilParameter.SelectedIndex = 12
                Assert.Equal(enUnitsSystem.US_Customary, UnitsSystem)
                Assert.Contains("(ft)=9 ", frm.lblInfo.Text)
            Finally
                SaveSetting("CalmeLia", "Options", "Units", "1")
                UnitsSystem = enUnitsSystem.Metric
            End Try
        End Using
    End Sub

    ' A file on the command line that does not load (here one that is not there) leaves the
    ' window set up as without it: the input tab in front, the example loaded.
    <Fact>
    Public Sub CommandLineFileThatDoesNotLoad_LeavesTheWindowSetUp()
        Dim app As Object = GetType(SptForm).Assembly.GetType("My.MyProject").GetProperty("Application", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim args = GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        args.SetValue(app, New Collections.ObjectModel.ReadOnlyCollection(Of String)({IO.Path.Combine(IO.Path.GetTempPath(), "no such project.spt")}))
        Try
            Using frm As SptForm = StartMainWindow()
                Assert.Empty(otherWindows)
                Assert.Equal(0, frm.tabMain.SelectedIndex)
                Assert.EndsWith("Example.spt", frm.lblFilename.Text)
            End Using
        Finally
            args.SetValue(app, Nothing)
        End Try
    End Sub

    ' Saving the soil picture into a folder that is not there reports the failure to the caller
    ' (which then opens no folder) and shows the save link again.
    <Fact>
    Public Sub SoilPictureSave_ReportsAFailedSave()
        Using frm As SptForm = StartMainWindow()
            Dim save = GetType(SptForm).GetMethod("SaveStratigraphyToFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim target As String = IO.Path.Combine(IO.Path.GetTempPath(), "no such folder " & Guid.NewGuid.ToString, "layers.bmp")
            Assert.Throws(Of Reflection.TargetInvocationException)(Sub() save.Invoke(frm, {target}))
            Assert.True(frm.lnkSaveLayering.Visible)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If watchdog IsNot Nothing Then watchdog.Dispose()
    End Sub

End Class

' Fills a bearing-capacity table and chart for five footing widths. LoadData stores the soil
' profile and footing inputs and then runs DoCalculate. DoCalculate also runs on form load and
' from the calculate buttons. For each width, DoCalculate averages SPT values over one width below
' the base, derives a friction angle, calls Footing.Calculate and writes one grid column. It then
' calls DrawChart, which plots grid rows 1 to 5 against the widths, so the grid must be filled
' first. Calculations use metres, and values are converted back to feet for display in US units.
Imports JaldetiaTools


Namespace CalmeLia
Friend Class frmBearing

    ''' <summary>
    ''' Soil profile set by LoadData and passed to each footing calculation and to the effective
    ''' stress lookup.
    ''' </summary>
    Dim mySoil As clsSoilMedia
    ''' <summary>
    ''' Hold the averages from the latest pass of the width loop; each pass overwrites them and
    ''' writes them to rows 6 and 7.
    ''' </summary>
    Dim sngN60 As Single, sngN1_60 As Single

    Public Sub LoadData(ByVal _Soil As clsSoilMedia, ByVal _Depth As Single, _
                         ByVal _FootingDf As Single, ByVal _FS As Single)
        ' A failure while filling the text boxes is skipped, so DoCalculate still runs with
        ' whatever values were set.
        On Error Resume Next
        mySoil = _Soil
        txtFootingDepth.Text = _Depth
        txtFootingDf.Text = _FootingDf
        txtFS.Text = _FS
        DoCalculate()
    End Sub

    Private Sub DoCalculate()
        Dim Fto2m As Single

        Dim mySPT As SptDocument
        Dim icol As Integer

        Try
            ' Inputs are in display units, and multiplying by this factor gives metres. In US
            ' units 3 ft becomes 0.9144 m, and dividing by the factor on output turns 0.9144 back
            ' into 3.
            Fto2m = IIf(UnitsSystem = enUnitsSystem.Metric, 1.0, 0.3048)

            ' Val returns 0 for non-numeric text, so a blank, zero or negative entry in any of
            ' these five boxes stops the run before the grids are touched.
            If Val(Me.txtB1.Text) <= 0 Or Val(Me.txtB2.Text) <= 0 Or _
                Val(Me.txtFootingDepth.Text) <= 0 Or Val(Me.txtFS.Text) <= 0 Or Val(Me.txtL_B.Text) <= 0 Then
                MsgBox("Please check your input data and try again!", MsgBoxStyle.Critical, "")
                Exit Sub
            End If

            ' A new document is made for each run, so no footing state carries over from an
            ' earlier calculation.
            mySPT = New SptDocument

            ' Nine rows hold the width header, the five method rows, N60, N1(60) and the friction
            ' angle.
            Me.dgData.Rows.Count = 9
            Me.dgData.AllowAddNew = False
            Me.dgParams.Rows.Count = 4
            Me.dgParams.AllowAddNew = False
            System.Windows.Forms.Application.DoEvents()

            Dim sngBMin As Single, sngBMax As Single, sngBStp As Single
            sngBMin = Val(Me.txtB1.Text) * Fto2m
            sngBMax = Val(Me.txtB2.Text) * Fto2m

            ' A zero step would never advance the loop. When B1 equals B2, a step of 2 jumps past
            ' sngBMax + 1 after one pass, so only column 1 is filled.
            sngBStp = (sngBMax - sngBMin) / 4
            If sngBStp = 0 Then
                sngBStp = 2
            End If

            With mySPT
                ' Step is a quarter of the range, so this gives five widths in columns 1 to 5. The
                ' extra half step keeps rounding from dropping the last width. For example, B1 = 1,
                ' B2 = 3 gives step 0.5 and B = 1, 1.5, 2, 2.5, 3.
                For B As Single = sngBMin To sngBMax + sngBStp / 2 Step sngBStp
                    icol += 1

                    .Footing.Width = B
                    ' Length follows the fixed L/B ratio: L/B = 1.5 with B = 2 gives L = 3.
                    .Footing.Length = B * Val(Me.txtL_B.Text)

                    .Footing.Depth = Val(Me.txtFootingDepth.Text) * Fto2m
                    .Footing.FoundationDepth = Val(Me.txtFootingDf.Text) * Fto2m

                    ' Both averages run from the footing base down one width, so they change with
                    ' B; the Boolean picks N60 or N1(60), matching the row labels.
                    sngN60 = Settlement.getAverageSPT(.Footing.Depth, .Footing.Depth + .Footing.Width, False)
                    sngN1_60 = Settlement.getAverageSPT(.Footing.Depth, .Footing.Depth + .Footing.Width, True)
                    .Footing.FrictionAngle = FrictionAngle.getPhi(FrictionAngle.FrictionAngleMethod.HatanakaUchida1996, sngN60, sngN1_60, 0, 0)

                    .Footing.Load = 0

                    .Footing.Calculate(Me.mySoil, .Footing.Depth, .Footing.FoundationDepth, Val(Me.txtFS.Text))


                    Me.dgData.Rows(0)(icol) = "B=" & Math.Round(B / Fto2m, 1) & IIf(UnitsSystem = enUnitsSystem.Metric, " m", " ft")
                    Me.dgData.Rows(0)(icol) &= vbCrLf & "L=" & Math.Round(.Footing.Length / Fto2m, 1) & IIf(UnitsSystem = enUnitsSystem.Metric, " m", " ft")
                    ' The five allowable results fill rows 1 to 5 in the order of the method
                    ' labels written after the loop.
                    Me.dgData.Rows(1)(icol) = Math.Round(Val(.Footing.AllowableBearingResults(0).Value), 2)
                    Me.dgData.Rows(2)(icol) = Math.Round(Val(.Footing.AllowableBearingResults(1).Value), 2)
                    Me.dgData.Rows(3)(icol) = Math.Round(Val(.Footing.AllowableBearingResults(2).Value), 2)
                    Me.dgData.Rows(4)(icol) = Math.Round(Val(.Footing.AllowableBearingResults(3).Value), 2)
                    Me.dgData.Rows(5)(icol) = Math.Round(Val(.Footing.AllowableBearingResults(4).Value), 2)

                    Me.dgData.Rows(6)(icol) = Math.Round(sngN60, 1)

                    Me.dgData.Rows(7)(icol) = Math.Round(sngN1_60, 1)
                    Me.dgData.Rows.Count = 9
                    Me.dgData.Rows(8)(icol) = Math.Round(.Footing.FrictionAngle, 1)

                Next
                ' Columns past the last width (B1 = B2 fills only column 1) keep nothing from an
                ' earlier run.
                For c As Integer = icol + 1 To Me.dgData.Cols.Count - 1
                    For r As Integer = 0 To 8 : Me.dgData.Rows(r)(c) = Nothing : Next
                Next


                Me.dgData.Rows(1).Item(0) = "Burland and Burbidge, 1985"
                Me.dgData.Rows(2).Item(0) = "Terzaghi"
                Me.dgData.Rows(3).Item(0) = "Bowles/Meyerhof, 1976"
                Me.dgData.Rows(4).Item(0) = "Parry, 1977"
                Me.dgData.Rows(5).Item(0) = "Peck et al., 1974"
                Me.dgData.Rows(6).Item(0) = "Ave. N60 for 1B Below Footing"
                Me.dgData.Rows(7).Item(0) = "Ave. N1(60) for 1B Below Footing"
                Me.dgData.Rows(8).Item(0) = "Ave. Phi (Hatanaka & Uchida, 1996)"

                ' After the loop the With block still holds the footing from the last pass, so Nq
                ' and Ng reflect the widest footing's friction angle.
                Me.dgParams.Rows(0).Item(0) = "Nc"
                Me.dgParams.Rows(0).Item(1) = "-"


                Me.dgParams.Rows(1).Item(0) = "Nq (Bowles, 1996)"
                Me.dgParams.Rows(1).Item(1) = Math.Round(.Footing.BearingFactorQ, 1)

                Me.dgParams.Rows(2).Item(0) = "Ng (Brinch & Hansen, 1970)"
                Me.dgParams.Rows(2).Item(1) = Math.Round(.Footing.N_gamma, 1)


                If UnitsSystem = enUnitsSystem.US_Customary Then
                    Me.dgParams.Rows(3).Item(0) = "Effective Stress at D (psf)"
                    ' The other branch shows getSigmaV in kPa; here 20.89 scales that same value
                    ' to the psf label.
                    Me.dgParams.Rows(3).Item(1) = Math.Round(Me.mySoil.getSigmaV(.Footing.Depth, True) * 20.89, 1)
                Else
                    Me.dgParams.Rows(3).Item(0) = "Effective Stress at D (kPa)"
                    Me.dgParams.Rows(3).Item(1) = Math.Round(Me.mySoil.getSigmaV(.Footing.Depth, True), 1)
                End If
                ' Runs only after every grid row is filled, because DrawChart reads its values
                ' from the grid.
                Call DrawChart()
            End With

        Catch ex As Exception
            ' The method name is used as the message title so the failing step can be seen.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "DoCalculate")
        End Try
    End Sub

    Private Sub DrawChart()
        Dim nMethod As Integer
        Dim i As Integer
        Dim sngB2 As Single
        Dim sngB1 As Single = Val(txtB1.Text)
        sngB2 = Val(txtB2.Text)
        ' Widths are rebuilt from the text boxes in display units to match the grid: B1 = 3, B2 =
        ' 6 gives 3, 3.75, 4.5, 5.25 and 6.
        Dim sngBStp As Single = (sngB2 - sngB1) / 4
        Dim sLabel As String

        With Me.chQall
            ' Points equal to -99999 are treated as gaps in the plotted lines rather than as
            ' values.
            .ChartGroups(0).ChartData.Hole = -99999
            .UseAntiAliasedGraphics = True
            For nMethod = 1 To 5
                With .ChartGroups(0).ChartData.SeriesList(nMethod - 1)
                    .X.Clear()
                    .Y.Clear()

                    ' Series 0 to 4 take their legend text from method rows 1 to 5, cut off before
                    ' any parenthesis.
                    sLabel = Me.dgData.Rows(nMethod).Item(0).ToString.Trim
                    If sLabel.Contains("(") Then
                        .Label = sLabel.Substring(0, sLabel.IndexOf("("))
                    Else
                        .Label = sLabel
                    End If
                    Select Case nMethod
                        Case 1
                            .LineStyle.Color = Color.Black
                        Case 2
                            .LineStyle.Color = Color.DarkOrange
                        Case 3
                            .LineStyle.Color = Color.Green
                        Case 4
                            .LineStyle.Color = Color.Blue
                        Case 5
                            .LineStyle.Color = Color.Red
                    End Select

                    .SymbolStyle.Size = 4
                    .SymbolStyle.Color = .LineStyle.Color
                    .LineStyle.Thickness = 3
                    ' The pattern index follows the method number, so each line differs in pattern
                    ' as well as in colour.
                    .LineStyle.Pattern = nMethod - 1
                End With

                With .ChartGroups(0).ChartData(nMethod - 1)
                    For i = 1 To 5

                        .X.Add(sngB1 + (i - 1) * sngBStp)
                        ' Each series reads grid columns 1 to 5 of its method row, one value per
                        ' width.
                        .Y.Add(Val(Me.dgData.Rows(nMethod).Item(i)))

                        ' After a -99999 result is plotted, its grid cell is shown blank instead
                        ' of showing the number.
                        If Val(Me.dgData.Rows(nMethod).Item(i)) = -99999 Then
                            Me.dgData.Rows(nMethod).Item(i) = ""

                        End If
                    Next i
                End With
            Next nMethod
            .Legend.Compass = C1.Win.C1Chart.CompassEnum.North
        End With


    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmBearing_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        On Error Resume Next
        Call Show_JaldetiaHelp(Me, "12")
    End Sub

    Private Sub frmBearing_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next

        Me.chQall.ChartArea.AxisY.TickLabels = C1.Win.C1Chart.TickLabelsEnum.NextToAxis
        ' The help button and the minimize box are shown one at a time, never together.
        Me.HelpButton = blnShowHelpButton
        Me.MinimizeBox = Not blnShowHelpButton

        Call Project.DecorateFlexGrid(Me.dgData, "en-CA")
        Call Project.DecorateFlexGrid(Me.dgParams, "en-CA")
        dgData.SetData(0, 0, "Bearing Capacity (kPa)")
        Me.dgData.ScrollBars = ScrollBars.None
        Me.dgParams.ScrollBars = ScrollBars.None

        ' US defaults are set before the first calculation so that DoCalculate reads them, and the
        ' metric labels are rewritten in place.
        If UnitsSystem = enUnitsSystem.US_Customary Then
            Me.txtFootingDf.Text = 1.5
            Me.txtB1.Text = 3
            Me.txtB2.Text = 6
            Me.lblB.Text = "B (ft):"
            Me.lblDf.Text = "Footing Depth D (ft):"

            dgData.SetData(0, 0, "Bearing Capacity (ksf)")
            Me.chQall.ChartArea.AxisX.Text = Me.chQall.ChartArea.AxisX.Text.Replace("(m)", "(ft)")
            Me.chQall.ChartArea.AxisY.Text = Me.chQall.ChartArea.AxisY.Text.Replace("kPa", "ksf")

        End If

        DoCalculate()
    End Sub

    ''' <summary>
    ''' Both calculate buttons rerun the full table and chart.
    ''' </summary>
    Private Sub btnCalc_Click(sender As Object, e As EventArgs) Handles btnCalc.Click, btnCalculate.Click
        DoCalculate()
    End Sub


    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim myExport As Project.clsExport
        myExport = myProject.Export
        ' The shared export list is cleared first, so only this form's two grids and its chart are
        ' offered.
        myExport.Clear()
        myExport.AddExportOption(Me.dgData, "Tabular Results", Project.enExportObject.FlexGrid)
        myExport.AddExportOption(Me.dgParams, "Calculated Parameters", Project.enExportObject.FlexGrid)
        myExport.AddExportOption(Me.chQall, "Allowable Bearing Capacity Plots", Project.enExportObject.Chart)

        myExport.ShowExportDialog(Me.BackColor, False)
        myExport = Nothing
    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        Try
            Dim xlsFile As SaveFileDialog
            xlsFile = New SaveFileDialog
            xlsFile.Title = "Save as Excel ..."
            xlsFile.Filter = "Microsoft Excel files|*.xls"

            If xlsFile.ShowDialog = DialogResult.Cancel Then Exit Sub

            ' Fixed header cells are included and values are saved as displayed, so the method
            ' names and rounded numbers reach the sheet.
            Me.dgData.SaveExcel(xlsFile.FileName, "Bearing", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells Or C1.Win.C1FlexGrid.FileFlags.AsDisplayed)

            MsgBox("Tabular data saved as:" & vbCrLf & xlsFile.FileName, _
                    MsgBoxStyle.Information)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' The inputs are cleared without recalculating, so the next run stops at the input check
        ' until they are filled again.
        txtB1.Text = ""
        txtB2.Text = ""
        txtFootingDepth.Text = ""
    End Sub

    Private Sub btnHelp2_Click(sender As Object, e As EventArgs) Handles btnHelp2.Click
        Call Show_JaldetiaHelp(Me, 12)
    End Sub

    Private Sub chQall_MouseDown(sender As Object, e As MouseEventArgs) Handles chQall.MouseDown
        Dim location As New Point
        Dim sz As New Size
        Dim myC1ChartX As C1.Win.C1Chart.C1Chart
        myC1ChartX = chQall
        Try


            ' Position and size are saved so the chart can be put back on this form after
            ' ShowChart.
            location = myC1ChartX.Location
            sz = myC1ChartX.Size

            Dim myProject As New Project(False)

            myProject.ShowChart(chQall, True)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Runs even if ShowChart fails, returning the chart to GroupBox1 with its saved size
            ' and position.
            myC1ChartX.Parent = GroupBox1
            myC1ChartX.Visible = True
            myC1ChartX.Size = sz
            myC1ChartX.Location = location

        End Try
        myC1ChartX = Nothing

    End Sub
End Class
End Namespace

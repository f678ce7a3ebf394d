' Validates the form's inputs, builds a fresh SptDocument from the SPT grid, soil grid and footing
' fields, runs it at the depth chosen in cmbSelectDepth, and lists the chosen parameter's
' correlations in dgCorrelations. DoCalculate drives the flow: it fills the depth list through
' ShowResults if it is empty, checks inputs with IsValidInputData, converts US input to metric,
' calls Calculate, then passes the selected TextResults string to FillGrid. The form fields
' _sptData, Selected_Depth, Selected_N60, int_TotalCorrelations and Settlement.SPTdata are
' rewritten on each run and shared with the charting and label code.
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports CalmeLia.mdlGeneral

Namespace CalmeLia
Partial Public Class SptForm
    Inherits Form

    ''' <summary>
    ''' Checks the inputs in a fixed order and stops at the first failure with a message. Some
    ''' checks also write a default into the field, but still return False, so the caller stops and
    ''' the default is only used on the next run.
    ''' </summary>
    Private Function IsValidInputData() As Boolean
        'validating diameter input data
        If Val(txtPileDia.Text) <= 0 Then
            MsgBox(getResourceString("Validation2") & vbCrLf &
                   "The default value of 0.3m (1 ft) will be considered for pile diamater; you can edit this number.",
                   MsgBoxStyle.Exclamation)

            ' The default pile diameter follows the current units system, 1 ft or 0.3 m.
            If UnitsSystem = enUnitsSystem.US_Customary Then
                txtPileDia.Text = "1"
            Else
                txtPileDia.Text = "0.3"
            End If

            Return False
        End If
        'validating SPT input data
        If SptGrid.Rows.Count = 2 Or SptGrid.Rows(1)(0) Is Nothing Then
            MsgBox(getResourceString("Validation1"), MsgBoxStyle.Exclamation)
            SptGrid.Select()
            Return False
        End If
        'validating Soil input data
        If dgSoil.Rows.Count = 2 Or dgSoil.Rows(1)(0) Is Nothing Then
            MsgBox(getResourceString("Validation3"), MsgBoxStyle.Exclamation) : dgSoil.Select() : Return False
        End If
        'validating footing input data
        If Val(txtB.Text) <= 0 Or Val(txtL.Text) <= 0 Or Val(txtP.Text) <= 0 Or Val(txtDf.Text) <= 0 Then
            MsgBox("Please check input data for footing!", MsgBoxStyle.Exclamation)
            txtB.Focus()
            Return False
        End If
        ' A non-positive energy ratio is replaced by 60 before returning.
        If Val(txtER.Text) <= 0 Then
            MsgBox("Energy level input value is not valid! A 60% energy level will be used.", MsgBoxStyle.Exclamation)
            txtER.Text = 60
            txtER.Focus()
            Return False
        End If
        ' The safety factor must exceed 1; for example, 1 fails and is replaced by 3.
        If Val(txtFS.Text) <= 1 Then
            MsgBox("Factor Safety should be greater than one!", MsgBoxStyle.Exclamation)
            txtFS.Text = 3
            txtFS.Focus()
            Return False
        End If
        'validating soil layers input data
        For r As Short = 0 To dgSoil.Rows.Count - 2
            If dgSoil.Rows(r)(0) IsNot Nothing And dgSoil.Rows(r)(1) IsNot Nothing Then
                If dgSoil.Rows(r)(0).ToString.Trim = "" Or dgSoil.Rows(r)(1).ToString.Trim = "" Then
                    MsgBox(getResourceString("Validation3"), MsgBoxStyle.Exclamation) : dgSoil.Select() : Return False
                End If
            Else
                MsgBox(getResourceString("Validation3"), MsgBoxStyle.Exclamation) : dgSoil.Select() : Return False
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Returns True only when results were filled; every early Exit Function and the Catch return
    ''' the default False. CalledFromDepthCorr only skips the statistics chart at the end.
    ''' </summary>
    Private Function DoCalculate(Optional ShowOutput As Boolean = True, Optional CalledFromDepthCorr As Boolean = False) As Boolean
        Try
            lblDepthUnit.Text = IIf(UnitsSystem = enUnitsSystem.Metric, "(m)", "(ft)")
            ' With only two rows in either grid there is no data to use, so the input tab is shown
            ' and nothing is calculated.
            If (SptGrid.Rows.Count = 2 Or dgSoil.Rows.Count = 2) Then tabMain.SelectedIndex = 0 : Exit Function
            int_TotalCorrelations = 0
            blnIsLoading = False
            Dim Z As Single
            Dim N As Single
            Dim sptDepth As Single
            Dim N60 As Single
            Dim N1_60 As Single
            Dim Input_Units As Single
            Dim UnitConvPressure As Single
            Dim UnitConvWeightDensity As Single
            ' These factors convert US input to metric. Lengths use 0.3048 m per ft and pressures
            ' 47.8803 Pa per psf.
            Input_Units = IIf(UnitsSystem = enUnitsSystem.Metric, 1, 0.3048)
            UnitConvPressure = IIf(UnitsSystem = enUnitsSystem.Metric, 1, 47.8803)
            ' Weight densities are scaled by their own factor so that US input reaches the
            ' document in its metric units.
            UnitConvWeightDensity = IIf(UnitsSystem = enUnitsSystem.Metric, 1, 0.16025641025641027)

            ' Combo item i matches SptGrid row i (see ShowResults), so the list must exist before
            ' the selected index can be used as a grid row.
            If cmbSelectDepth.Items.Count = 0 Then ShowResults()
            ' Z is converted to metres for the calculation, while Selected_Depth keeps the value
            ' as typed for labels and pile length.
            Z = Val(SptGrid.GetData(cmbSelectDepth.SelectedIndex, "z")) * Input_Units
            N = Val(SptGrid.GetData(cmbSelectDepth.SelectedIndex, "n"))
            Selected_Depth = Val(SptGrid.GetData(cmbSelectDepth.SelectedIndex, "z")) : Selected_N60 = Val(SptGrid.GetData(cmbSelectDepth.SelectedIndex, "n60"))
            ' A zero blow count stops the run. A message is shown only for a real depth below the
            ' header; when the header item with Z = 0 is selected, the selection moves to the
            ' first data row if there is one.
            If N = 0 Then
                If cmbSelectDepth.SelectedIndex > 0 And Z > 0 Then MsgBox("SPT blow count at depth Z=" & Z & " is zero!", MsgBoxStyle.Exclamation)
                If Z = 0 Then If cmbSelectDepth.Items.Count > 1 Then cmbSelectDepth.SelectedIndex = 1
                Exit Function
            End If
            ' Validation runs only after a non-zero N is found, and failure sends the user back to
            ' the input tab.
            If Not IsValidInputData() Then tabMain.SelectedIndex = 0 : Exit Function

            ' A new document on each run discards the previous run's results before any values are
            ' set.
            _sptData = New SptDocument
            DrawSPT_Chart()

            With _sptData
                .N60 = N
                .sptUnitsSystem = UnitsSystem
                'use value of Chk Water Correction
                .ApplyWaterCorrection = chkWaterCorrection.Checked
                ' The combo indexes start at 0 while the document's options are numbered from 1,
                ' hence the + 1 on each.
                .Defaults.CN = OverburdenCombo.SelectedIndex + 1
                .Defaults.CN_SandType = SptDocument.en_CN_SandType.DenseCoarseSands_NormallyConsolidated
                .SafetyFactor = Val(txtFS.Text)
                .Defaults.ShowApplicableCorrelationsOnly = chkApplySoilType.Checked
                LoadPreferences()
                With .Corrections
                    .ER = Val(txtER.Text)
                    ' The rod length used by the corrections is the selected depth in metres.
                    .RodLength = Z
                    .SamplingMethod = SamplerCombo.SelectedIndex + 1
                    .BoreholeDiameter = BoreholeCombo.SelectedIndex + 1
                    .CalculateAllFactors()
                End With
                If chkWaterCorrection.Checked And sptDepth >= Val(txtGWT.Text) And N60 > 15 Then
                    N60 = 15 + 0.5 * (N60 - 15)
                End If
                ' .N60 was set to the raw N above. CalculateAllFactors must run first so that C
                ' holds the combined correction. With corrections off, N is the N60, as in SptGrid.
                If chkCorrections.Checked Then .N60 = .N60 * .Corrections.C
                With .Soil
                    ' Each soil grid row from 1 on becomes a layer: column 0 is scaled as a
                    ' length, column 1 as a weight density, and columns 2 to 4 are passed as
                    ' stored.
                    For r As Int32 = 1 To dgSoil.Rows.Count - 1
                        .AddLayer(Val(dgSoil.Rows(r)(0)) * Input_Units, _
                                  Val(dgSoil.Rows(r)(1)) * UnitConvWeightDensity, _
                                  CStr(dgSoil.Rows(r)(2)), _
                                  dgSoil.Rows(r)(3), _
                                  dgSoil.Rows(r)(4))
                    Next
                    .GroundwaterTable.Exists = GroundWaterCheck.Checked
                    .GroundwaterTable.Level = Val(txtGWT.Text) * Input_Units
                End With
                ' The settlement point list is cleared and rebuilt from the grid on each run, so
                ' it always mirrors the current SPT rows.
                Settlement.SPTdata.Clear()
                For r As Int32 = 1 To SptGrid.Rows.Count - 1
                    sptDepth = Val(SptGrid.Rows(r)(0)) * Input_Units
                    ' Columns 2 and 5 of the grid hold N60 and N1(60) as already computed in the
                    ' grid.
                    N60 = Val(SptGrid.Rows(r)(2))
                    N1_60 = Val(SptGrid.Rows(r)(5))
                    ' Below the water table, counts above 15 keep only half of the excess: a depth
                    ' under the GWT with N60 = 25 gives 15 + 0.5 × 10 = 20. Both depths are
                    ' compared in metres.
                    If chkWaterCorrection.Checked And sptDepth >= Val(txtGWT.Text) * Input_Units And N60 > 15 Then
                        N60 = 15 + 0.5 * (N60 - 15)
                    End If

                    ' A row without a depth (the add-new row) is no reading, as on the charts.
                    If SptGrid.Rows(r)(0) IsNot Nothing Then Settlement.SPTdata.Add(New mdlGeneral.SPT_PointF(N60, N1_60, sptDepth))
                Next
                With .Footing
                    .Width = Val(txtB.Text) * Input_Units
                    .Length = Val(txtL.Text) * Input_Units
                    ' After the loop, sptDepth holds the depth of the last SPT grid row, or 0 if
                    ' there are no rows.
                    .Depth = sptDepth
                    .FoundationDepth = Val(txtDf.Text) * Input_Units
                    ' The footing load is scaled with the pressure factor, and the pile length
                    ' comes from the selected depth converted to metres.
                    .Load = Val(txtP.Text) * UnitConvPressure
                    .PileLength = Selected_Depth * Input_Units
                    .PileDiameter = Val(txtPileDia.Text) * Input_Units
                End With

                ' All correlations are evaluated at the selected depth Z in metres.
                .Calculate(Z)
                int_TotalCorrelations = 0
                lblN_Corr.Text = "325 " & getResourceString("Corr")
            End With
            If ShowOutput Then tabMain.SelectedIndex = 1

            SetInterfaceUnits()
            DrawSPT_Chart()
            ' SigmaVeff is shown in kPa for metric; for US units it is multiplied by 1000 and
            ' divided by the psf factor, so 100 kPa shows as about 2088.54 psf.
            lblDepthUnit.Text = "Z=" & Selected_Depth & IIf(UnitsSystem = enUnitsSystem.Metric, " m", " ft") & vbTab & ",  Effective Stress = " & IIf(UnitsSystem = enUnitsSystem.Metric, Math.Round(_sptData.SigmaVeff, 1) & " kPa", Math.Round(_sptData.SigmaVeff * 1000 / UnitConvPressure, 2) & " psf")
            ' N60 is the value read from the grid at the selected row, and N1(60) is the
            ' document's value rounded to a whole number.
            lblDepthUnit.Text &= ",  N60=" & Selected_N60 & vbTab & ",  N1(60)~" & Math.Round(_sptData.N1_60) & " after " & OverburdenCombo.Text
            lblInfo.Text = ""

            Dim s As String
            ' With no parameter chosen, the calculation is kept but no correlations are listed,
            ' and the function returns False.
            If cmbSoilParameter.SelectedIndex = -1 Then Exit Function
            ' Each combo index selects one TextResults string. An index outside 0 to 16 leaves s
            ' as Nothing, which VB compares equal to "", so FillGrid then leaves the grid
            ' unchanged.
            Select Case cmbSoilParameter.SelectedIndex
                Case Is = 0
                    s = _sptData.TextResults.CN
                Case Is = 1
                    s = _sptData.TextResults.Corr
                Case Is = 2
                    s = _sptData.TextResults.Consistency
                Case Is = 3
                    s = _sptData.TextResults.Es
                Case Is = 4
                    s = _sptData.TextResults.Phi
                Case Is = 5
                    s = _sptData.TextResults.Dr
                Case Is = 6
                    s = _sptData.TextResults.Su
                Case Is = 7
                    s = _sptData.TextResults.Vs
                Case Is = 8
                    s = _sptData.TextResults.Gmax
                Case Is = 9
                    s = _sptData.TextResults.CSR
                Case Is = 10
                    s = _sptData.TextResults.BPT
                Case Is = 11
                    s = _sptData.TextResults.PMT
                Case Is = 12
                    s = _sptData.TextResults.Pile
                    ' For piles and bearing capacity, lblInfo echoes the geometry inputs that the
                    ' listed values depend on.
                    lblInfo.Text = getResourceString("Pile1") & ": " & getResourceString("PileL") & _
                        IIf(UnitsSystem = enUnitsSystem.Metric, "(m)=", "(ft)=") & Selected_Depth & _
                        "   ,   " & lblPileD.Text & "=" & txtPileDia.Text & _
                        " for SPT blow counts as per user input data"
                Case Is = 13
                    s = _sptData.TextResults.qa
                    lblInfo.Text = getResourceString("Bearing") & ": " & _
                        FootingWidthLabel.Text & "=" & txtB.Text & "   ,   " & FootingLengthLabel.Text & "=" & txtL.Text & _
                        "   ,   Safety Factor=" & txtFS.Text & " for SPT blow counts as per user input data; " & _
                        "Footing is assumed to be situated at depth =" & Selected_Depth
                Case Is = 14
                    s = _sptData.TextResults.Settlement
                Case Is = 15
                    s = _sptData.TextResults.Misc
                Case Is = 16
                    s = _sptData.TextResults.CBR
            End Select
            ' The same caption is written to the src, val and flag header cells so that the merged
            ' fixed row shows it once across those columns.
            dgCorrelations.SetData(0, "val", cmbSoilParameter.Text & " " & getColumnHeaderMetricUnit)
            dgCorrelations.SetData(0, "src", dgCorrelations.GetData(0, "val"))
            dgCorrelations.SetData(0, "flag", dgCorrelations.GetData(0, "val"))
            FillGrid(s)
            SetInterfaceUnits()
            ' The statistics chart is skipped when the run was started from the depth-correlation
            ' path.
            If Not CalledFromDepthCorr Then
                Draw_StatisticsChart()
            End If
            Return True
        Catch ex As Exception
            ' Any exception is reported in a message titled DoCalculate, and the function then
            ' returns False.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "DoCalculate")
        End Try
    End Function
    ''' <summary>
    ''' Lists the depths of SptGrid in cmbSelectDepth, item i for grid row i (item 0 is the
    ''' header), up to the first row with no depth (the add-new row). It is rebuilt when the SPT
    ''' rows change; the selected row stays selected, and a new list selects the grid's current
    ''' row, or the first data row.
    ''' </summary>
    Private Sub ShowResults()
        ' An existing data-row selection is kept; otherwise the grid's current row is used, so a
        ' new list follows the cursor in SptGrid.
        Dim selected As Integer = If(cmbSelectDepth.SelectedIndex > 0, cmbSelectDepth.SelectedIndex, SptGrid.Row)
        cmbSelectDepth.Items.Clear()
        For r As Integer = 0 To SptGrid.Rows.Count - 1
            ' The header row 0 is always added, so combo indexes stay aligned with grid rows.
            If r > 0 And SptGrid.GetData(r, "z") & "" = "" Then Exit For
            cmbSelectDepth.Items.Add(SptGrid.GetData(r, "z") & "")
        Next
        ' The index is clamped to the data rows: a remembered 7 with 5 items becomes 4, and 0
        ' becomes 1.
        If cmbSelectDepth.Items.Count > 1 Then cmbSelectDepth.SelectedIndex = Max(1, Min(selected, cmbSelectDepth.Items.Count - 1))
    End Sub
    ''' <summary>
    ''' Gives the unit suffix for the value column header by parameter index. The units are always
    ''' metric; indexes not listed return Nothing, which adds no text to the caption.
    ''' </summary>
    Private Function getColumnHeaderMetricUnit() As String
        Select Case cmbSoilParameter.SelectedIndex
            Case 3 : Return "MPa"
            Case 4 : Return "deg"
            Case 5 : Return "%"
            Case 6 : Return "kPa"
            Case 7 : Return "m/s"
            Case 8 : Return "MPa"
            Case 11 : Return "MPa"
            Case 12, 13 : Return "kPa"
            Case 14 : Return "cm"
        End Select
    End Function
    ''' <summary>
    ''' Takes records separated by "|", each with tab-separated fields in this order: source, value,
    ''' comment, reference, variables, flag name, soil-type code and user data. It writes one grid
    ''' row per record and updates the correlation count.
    ''' </summary>
    Private Sub FillGrid(arr As String, Optional ShowAll As Boolean = False)
        Me.Cursor = Cursors.WaitCursor
        Try
            ' An empty string leaves the grid as it was; the Finally block still restores the
            ' cursor.
            If arr = "" Then Exit Sub
            Dim a() As String
            a = arr.Split(New Char() {"|"})
            Dim str As String
            Dim n_Corr As Integer = a.Length
            Dim intCorrType As Int16
            dgCorrelations.Styles.EmptyArea.Border.Style = BorderStyleEnum.None
            dgCorrelations.AllowResizing = AllowResizingEnum.Columns
            dgCorrelations.Rows(0).AllowMerging = True
            dgCorrelations.AllowMergingFixed = AllowMergingEnum.FixedOnly
            dgCorrelations.AllowEditing = True
            ' Setting the count to 1 first drops all old data rows but keeps the header, then one
            ' row is made for each record.
            dgCorrelations.Rows.Count = 1
            dgCorrelations.Rows.Count = n_Corr + 1
            dgCorrelations.Rows(0).Height = 30
            dgCorrelations.Styles.Highlight.BackColor = Color.Linen
            For r As Integer = 1 To n_Corr
                With dgCorrelations.Rows(r)
                    'show only applicable correlations
                    ' (statistics are on for this parameter: see cmbSoilParameter_SelectedIndexChanged;
                    ' btnStatistics.Enabled reads False under Mono while a dialog is modal)
                    If Not {1, 2, 15}.Contains(cmbSoilParameter.SelectedIndex) Then .Item("shw") = True
                    .Item("src") = a(r - 1).ToString.Split(New Char() {Chr(9)})(0)
                    str = a(r - 1).ToString.Split(New Char() {Chr(9)})(1)
                    .Item("val") = str
                    ' -99999 marks a missing value and is shown as "-". Other numbers above 0.01
                    ' are rounded to 2 decimals and smaller ones to 4, so 12.3456 shows as 12.35
                    ' and 0.00456 as 0.0046.
                    If IsNumeric(str) Then
                        If str = "-99999" Then
                            .Item("val") = "-"
                        Else
                            If Val(a(r - 1).ToString.Split(New Char() {Chr(9)})(1)) > 0.01 Then
                                .Item("val") = Math.Round(Val(a(r - 1).ToString.Split(New Char() {Chr(9)})(1)), 2)
                            Else
                                .Item("val") = Math.Round(Val(a(r - 1).ToString.Split(New Char() {Chr(9)})(1)), 4)
                            End If
                        End If
                    End If
                    .Item("com") = a(r - 1).ToString.Split(New Char() {Chr(9)})(2)
                    .Item("ref") = a(r - 1).ToString.Split(New Char() {Chr(9)})(3)
                    .Item("var") = a(r - 1).ToString.Split(New Char() {Chr(9)})(4)
                    If a(r - 1).ToString.Split(New Char() {Chr(9)})(5).Trim <> "" Then
                        Try
                            ' The flag image is loaded from worldflags\<name>.png beside the
                            ' program (the picture reader takes no "\" on Linux, hence the
                            ' Replace). A load failure shows a message for that row, and filling
                            ' continues.
                            dgCorrelations.SetCellImage(r, 2, Image.FromFile((My.Application.Info.DirectoryPath & "\worldflags\" & a(r - 1).ToString.Split(New Char() {Chr(9)})(5).Trim & ".png").Replace("\"c, IO.Path.DirectorySeparatorChar)))
                            Debug.Print("flag: " & a(r - 1).ToString.Split(New Char() {Chr(9)})(5))
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Flag")
                        End Try
                    End If
                    ' Soil-type code 0 shows the dimmed soil image in all four soil columns. Any
                    ' other code marks each soil whose enSoilType value divides it with no
                    ' remainder.
                    intCorrType = Val(a(r - 1).ToString.Split(New Char() {Chr(9)})(6))
                    Select Case intCorrType
                        Case Is = 0
                            dgCorrelations.SetCellImage(r, 4, My.Resources.SoilDim)
                            dgCorrelations.SetCellImage(r, 5, My.Resources.SoilDim)
                            dgCorrelations.SetCellImage(r, 6, My.Resources.SoilDim)
                            dgCorrelations.SetCellImage(r, 7, My.Resources.SoilDim)
                            dgCorrelations.SetData(r, 4, " ")
                            dgCorrelations.SetData(r, 5, " ")
                            dgCorrelations.SetData(r, 6, " ")
                            dgCorrelations.SetData(r, 7, " ")
                        Case Else
                            If intCorrType Mod enSoilType.Clay = 0 Then
                                dgCorrelations.SetCellImage(r, 4, My.Resources.Clay)
                                dgCorrelations.SetData(r, 4, Chr(9))
                            End If
                            If intCorrType Mod enSoilType.Silt = 0 Then
                                dgCorrelations.SetCellImage(r, 5, My.Resources.Silt)
                                dgCorrelations.SetData(r, 5, Chr(9))
                            End If
                            If intCorrType Mod enSoilType.Sand = 0 Then
                                dgCorrelations.SetCellImage(r, 6, My.Resources.Sand)
                                dgCorrelations.SetData(r, 6, Chr(9))
                            End If
                            If intCorrType Mod enSoilType.Gravel = 0 Then
                                dgCorrelations.SetCellImage(r, 7, My.Resources.Gravel)
                                dgCorrelations.SetData(r, 7, Chr(9))
                            End If

                    End Select

                    ' The eighth field, when present, is kept as the row's UserData; a failure to
                    ' store it is ignored.
                    If a(r - 1).ToString.Split(New Char() {Chr(9)})(7) <> "" Then
                        Try
                            .UserData = a(r - 1).ToString.Split(New Char() {Chr(9)})(7).Trim
                        Catch ex As Exception

                        End Try
                    End If
                    ' The count is raised for each row and lowered again for each row the soil
                    ' filter hides, so the label shows only the visible correlations.
                    int_TotalCorrelations += 1
                    'show applicable soil correlations only if defined according to soil type
                    If chkApplySoilType.Checked Then

                        ' Selected_Depth is in input units, so it is converted to metres before
                        ' the soil layers are looked up.
                        Dim zCorr As Single = Selected_Depth * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 0.3048)
                        'checking the soil type of current depth by checking define layers values
                        If getLayerSoilType(zCorr) = enSoilType.Undefined Then
                            int_TotalCorrelations = 0
                            MsgBox(getResourceString("ChooseSoilType") & vbCrLf &
                                   "This helps CalmeLia to filter the applicable correlations to each soil layer." & vbCrLf & vbCrLf &
                                   "We have temporarily removed 'Soil Type Filter'; please choose the appropriate soil type for all the layers and try again!",
                                       MsgBoxStyle.Information)
                            btnFilter.PerformClick()
                            Exit Sub
                        End If
                        ' A row is hidden when its code is not divisible by the layer's soil-type
                        ' value; "shw" is cleared as well, so the row is recorded as not shown.
                        If intCorrType Mod getLayerSoilType(zCorr) <> 0 Then
                            dgCorrelations.Rows(r).Item("shw") = False
                            dgCorrelations.Rows(r).Visible = False

                            int_TotalCorrelations -= 1

                        End If
                    End If
                End With
            Next
            dgCorrelations.AutoResize = True
            dgCorrelations.Cols("src").AllowMerging = True
            dgCorrelations.Cols("ref").AllowMerging = False
            dgCorrelations.Cols("val").AllowMerging = False

            SetInterfaceUnits()
            lblPartialCorrNo.Text = "(" & int_TotalCorrelations & " correlations found)"
            ' Rows are sorted by column 1 after filling, so the grid order can differ from the
            ' record order.
            dgCorrelations.Sort(SortFlags.Ascending, 1)

        Catch ex As Exception
            ' Errors while filling are reported in a message titled FillGrid; rows already written
            ' stay in the grid.
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, "FillGrid")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
End Namespace

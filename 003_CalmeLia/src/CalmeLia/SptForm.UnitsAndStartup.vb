' Adapts the form's visible unit text, builds the recent-files menu and runs the form's start-up
' sequence. Unit switching only rewrites label, axis, grid-header and correlation text by
' replacing unit substrings; no numeric value is converted here. Because each replacement targets
' only the other system's text, running it again in the same system changes nothing further. On
' load, LoadPreferences runs before SetInterfaceUnits and before UnitsSystem is copied into
' _sptData. Each history menu item stores its list index in Tag, and HandleMenuClick uses that
' index to fetch the matching history entry to load.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports JaldetiaTools.Project

Namespace CalmeLia
Partial Public Class SptForm
	Inherits System.Windows.Forms.Form

    Private Sub SetInterfaceUnits()
        ' Any failing statement, such as a missing grid row or a null cell whose ToString fails,
        ' is skipped and the rest of the replacements still run.
        On Error Resume Next
        ' Every colon is removed from lblInfo each time this runs, whichever units system is
        ' active.
        lblInfo.Text = lblInfo.Text.Replace(":", "")
        ' Any value other than US_Customary takes the metric branch.
        If UnitsSystem = enUnitsSystem.US_Customary Then
            lblUnits.Text = getResourceString("US Customary (lb, ft)")
            FootingWidthLabel.Text = FootingWidthLabel.Text.Replace("(m)", "(ft)")
            FootingLengthLabel.Text = FootingLengthLabel.Text.Replace("(m)", "(ft)")
            FootingDepthLabel.Text = FootingDepthLabel.Text.Replace("(m)", "(ft)")
            lblPileD.Text = lblPileD.Text.Replace("(m)", "(ft)")
            LoadLabel.Text = LoadLabel.Text.Replace("(kPa)", "(ksf)")
            GroundWaterCheck.Text = GroundWaterCheck.Text.Replace("(m)", "(ft)")
            chParam.ChartArea.AxisY.Text = chParam.ChartArea.AxisY.Text.Replace("(m)", "(ft)")
            SptChart.ChartArea.AxisY.Text = SptChart.ChartArea.AxisY.Text.Replace("(m)", "(ft)")
            chDepthCorrelation.ChartArea.AxisY.Text = chDepthCorrelation.ChartArea.AxisY.Text.Replace("(m)", "(ft)")

            ' Row 0 of dgSoil and SptGrid is the caption row, so only header text changes here,
            ' never the data rows.
            dgSoil.Rows(0).Item(0) = dgSoil.Rows(0).Item(0).ToString.Replace("(m)", "(ft)")
            dgSoil.Rows(0).Item(1) = dgSoil.Rows(0).Item(1).ToString.Replace("(kN/m3)", "(lb/ft3)")
            SptGrid.Rows(0).Item(0) = SptGrid.Rows(0).Item(0).ToString.Replace("(m)", "(ft)")

            ' Only the correlation text for the currently selected soil parameter is rewritten:
            ' indices 3, 8 and 11 swap MPa, 6, 12 and 13 swap kPa, 7 swaps m/s, 14 swaps cm, and
            ' 15 rewrites the "com" column of many rows. With no selection (index -1) none of
            ' these blocks run.
            If cmbSoilParameter.SelectedIndex = 3 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" MPa", " ksf")
            End If

            If cmbSoilParameter.SelectedIndex = 11 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" MPa", " ksf")
            End If

            If cmbSoilParameter.SelectedIndex = 12 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" kPa", " ksf")
            End If

            If cmbSoilParameter.SelectedIndex = 8 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" MPa", " ksf")
            End If

            If cmbSoilParameter.SelectedIndex = 13 Then
                ' Index 13 also changes the comment in row 1, for example "25 mm" becomes "1
                ' inch", alongside the unit in row 0's "val" cell.
                dgCorrelations.Rows(1).Item("com") = dgCorrelations.Rows(1).Item("com").ToString.Replace("25 mm", "1 inch")
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" kPa", " ksf")
            End If

            If cmbSoilParameter.SelectedIndex = 6 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" kPa", " ksf")
            End If

            If cmbSoilParameter.SelectedIndex = 7 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" m/s", " ft/s")
            End If

            If cmbSoilParameter.SelectedIndex = 14 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" cm", " inch")
            End If

            If cmbSoilParameter.SelectedIndex = 15 Then
                ' For index 15 the unit text sits in the "com" column of rows 1–13 and 16–20; rows
                ' 14 and 15 are left unchanged.
                dgCorrelations.Rows(1).Item("com") = dgCorrelations.Rows(1).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(2).Item("com") = dgCorrelations.Rows(2).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(3).Item("com") = dgCorrelations.Rows(3).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(4).Item("com") = dgCorrelations.Rows(4).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(5).Item("com") = dgCorrelations.Rows(5).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(6).Item("com") = dgCorrelations.Rows(6).Item("com").ToString.Replace("MPa", "ksf")
                ' The per-length blow count text changes together with its length, so "/10cm"
                ' becomes "/4inch" rather than just the unit.
                dgCorrelations.Rows(7).Item("com") = dgCorrelations.Rows(7).Item("com").ToString.Replace("/10cm", "/4inch")
                dgCorrelations.Rows(8).Item("com") = dgCorrelations.Rows(8).Item("com").ToString.Replace("1/kPa", "1/ksf")
                dgCorrelations.Rows(9).Item("com") = dgCorrelations.Rows(9).Item("com").ToString.Replace("1/kPa", "1/ksf")
                dgCorrelations.Rows(10).Item("com") = dgCorrelations.Rows(10).Item("com").ToString.Replace("kN/m3", "lb/ft3")
                dgCorrelations.Rows(11).Item("com") = dgCorrelations.Rows(11).Item("com").ToString.Replace("kN/m3", "lb/ft3")
                dgCorrelations.Rows(12).Item("com") = dgCorrelations.Rows(12).Item("com").ToString.Replace("kN/m3", "lb/ft3")
                dgCorrelations.Rows(13).Item("com") = dgCorrelations.Rows(13).Item("com").ToString.Replace("MN/m3", "kips/ft3")

                dgCorrelations.Rows(16).Item("com") = dgCorrelations.Rows(16).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(17).Item("com") = dgCorrelations.Rows(17).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(18).Item("com") = dgCorrelations.Rows(18).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(19).Item("com") = dgCorrelations.Rows(19).Item("com").ToString.Replace("MPa", "ksf")
                dgCorrelations.Rows(20).Item("com") = dgCorrelations.Rows(20).Item("com").ToString.Replace("MPa", "ksf")

            End If

        Else
            ' Mirrors the US branch with each pair reversed, so switching back restores the
            ' original metric text exactly.
            lblUnits.Text = getResourceString("Metric (kN, m)")
            FootingWidthLabel.Text = FootingWidthLabel.Text.Replace("(ft)", "(m)")
            FootingLengthLabel.Text = FootingLengthLabel.Text.Replace("(ft)", "(m)")
            FootingDepthLabel.Text = FootingDepthLabel.Text.Replace("(ft)", "(m)")
            lblPileD.Text = lblPileD.Text.Replace("(ft)", "(m)")
            LoadLabel.Text = LoadLabel.Text.Replace("(ksf)", "(kPa)")
            GroundWaterCheck.Text = GroundWaterCheck.Text.Replace("(ft)", "(m)")
            chParam.ChartArea.AxisY.Text = chParam.ChartArea.AxisY.Text.Replace("(ft)", "(m)")
            SptChart.ChartArea.AxisY.Text = SptChart.ChartArea.AxisY.Text.Replace("(ft)", "(m)")
            chDepthCorrelation.ChartArea.AxisY.Text = chDepthCorrelation.ChartArea.AxisY.Text.Replace("(ft)", "(m)")

            dgSoil.Rows(0).Item(0) = dgSoil.Rows(0).Item(0).ToString.Replace("(ft)", "(m)")
            dgSoil.Rows(0).Item(1) = dgSoil.Rows(0).Item(1).ToString.Replace("(lb/ft3)", "(kN/m3)")

            SptGrid.Rows(0).Item(0) = SptGrid.Rows(0).Item(0).ToString.Replace("(ft)", "(m)")

            If cmbSoilParameter.SelectedIndex = 3 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" ksf", " MPa")
            End If

            If cmbSoilParameter.SelectedIndex = 11 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" ksf", " MPa")
            End If

            If cmbSoilParameter.SelectedIndex = 12 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" ksf", " kPa")
            End If

            If cmbSoilParameter.SelectedIndex = 8 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" ksf", " MPa")
            End If

            If cmbSoilParameter.SelectedIndex = 13 Then
                ' Row 1's comment is reverted before row 0's value, the reverse of the US-branch
                ' order; the two cells are independent, so the order has no effect.
                dgCorrelations.Rows(1).Item("com") = dgCorrelations.Rows(1).Item("com").ToString.Replace("1 inch", "25 mm")
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" ksf", " kPa")
            End If

            If cmbSoilParameter.SelectedIndex = 6 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" ksf", " kPa")
            End If

            If cmbSoilParameter.SelectedIndex = 7 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" ft/s", " m/s")
            End If

            If cmbSoilParameter.SelectedIndex = 14 Then
                dgCorrelations.Rows(0).Item("val") = dgCorrelations.Rows(0).Item("val").ToString.Replace(" inch", " cm")
            End If
            If cmbSoilParameter.SelectedIndex = 15 Then

                dgCorrelations.Rows(1).Item("com") = dgCorrelations.Rows(1).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(2).Item("com") = dgCorrelations.Rows(2).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(3).Item("com") = dgCorrelations.Rows(3).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(4).Item("com") = dgCorrelations.Rows(4).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(5).Item("com") = dgCorrelations.Rows(5).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(6).Item("com") = dgCorrelations.Rows(6).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(7).Item("com") = dgCorrelations.Rows(7).Item("com").ToString.Replace("/4inch", "/10cm")
                dgCorrelations.Rows(8).Item("com") = dgCorrelations.Rows(8).Item("com").ToString.Replace("1/ksf", "1/kPa")
                dgCorrelations.Rows(9).Item("com") = dgCorrelations.Rows(9).Item("com").ToString.Replace("1/ksf", "1/kPa")
                dgCorrelations.Rows(10).Item("com") = dgCorrelations.Rows(10).Item("com").ToString.Replace("lb/ft3", "kN/m3")
                dgCorrelations.Rows(11).Item("com") = dgCorrelations.Rows(11).Item("com").ToString.Replace("lb/ft3", "kN/m3")
                dgCorrelations.Rows(12).Item("com") = dgCorrelations.Rows(12).Item("com").ToString.Replace("lb/ft3", "kN/m3")
                dgCorrelations.Rows(13).Item("com") = dgCorrelations.Rows(13).Item("com").ToString.Replace("kips/ft3", "MN/m3")

                dgCorrelations.Rows(16).Item("com") = dgCorrelations.Rows(16).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(17).Item("com") = dgCorrelations.Rows(17).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(18).Item("com") = dgCorrelations.Rows(18).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(19).Item("com") = dgCorrelations.Rows(19).Item("com").ToString.Replace("ksf", "MPa")
                dgCorrelations.Rows(20).Item("com") = dgCorrelations.Rows(20).Item("com").ToString.Replace("ksf", "MPa")

            End If

        End If

        ' After either branch, columns 1 and 2 of row 0 are overwritten with column 3's content,
        ' so all three hold the same value and anything they held before is lost.
        dgCorrelations.Rows(0).Item(1) = dgCorrelations.Rows(0).Item(3)
        dgCorrelations.Rows(0).Item(2) = dgCorrelations.Rows(0).Item(3)

        ' The "val" column borrows lblUnits' font and is centred; this runs on every call,
        ' whatever the units system.
        dgCorrelations.Cols("val").StyleDisplay.Font = lblUnits.Font
        dgCorrelations.Cols("val").TextAlign = TextAlignEnum.CenterCenter

    End Sub

    ''' <summary>
    ''' With Option Strict Off, sender.tag is resolved late; it holds the index set in
    ''' AddFileHistoryMenus, and both the history entry at that index and the index itself are
    ''' passed to LoadingTheSPTfile.
    ''' </summary>
    Private Sub HandleMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Call LoadingTheSPTfile(myProject.GetHistory(SoftwareName).Item(sender.tag), sender.tag)

    End Sub
    Private Sub AddFileHistoryMenus()

        ' A failure while adding any item skips just that statement, so the rest of the menu is
        ' still built.
        On Error Resume Next

        ' The menu is rebuilt from scratch, so indices restart at 0 and the items and handlers
        ' from earlier calls are gone.
        mnuFileHistory.DropDownItems.Clear()

        ' Starting at -1 keeps i equal to the index of the item just added; after the loop it
        ' still reads -1 only when no captions were returned.
        Dim i As Short = -1

        ' Captions and full history entries are treated as parallel lists: the caption at position
        ' i is shown, and the entry at i becomes its tooltip and, through Tag, the file to load.
        For Each strPath As String In myProject.GetHistoryCaptions(SoftwareName)
            i = i + 1
            mnuFileHistory.DropDownItems.Add(strPath)
            mnuFileHistory.DropDownItems(i).Visible = True
            mnuFileHistory.DropDownItems(i).Tag = i
            mnuFileHistory.DropDownItems(i).ForeColor = Color.Black
            mnuFileHistory.DropDownItems(i).ToolTipText = myProject.GetHistory(SoftwareName).Item(i)
            AddHandler mnuFileHistory.DropDownItems(i).Click, AddressOf HandleMenuClick
        Next strPath

        ' The placeholder gets no Tag and no Click handler and is disabled, so it can never start
        ' a load.
        If i = -1 Then
            mnuFileHistory.DropDownItems.Add("{empty}")
            mnuFileHistory.DropDownItems(0).Visible = True
            mnuFileHistory.DropDownItems(0).Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Start-up order matters: layout, then preferences and units text, grid styling, history menu,
    ''' defaults, an optional example file, a first calculation, profile-plot lists, and finally any
    ''' .spt files named on the command line.
    ''' </summary>
    Private Sub SptForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        Try
            ' Stores the running executable's path in the application's settings under
            ' SoftwareName, section "Installation".
            Call SaveSetting(SoftwareName, "Installation", "ExePath", Application.ExecutablePath)

            dgMethods.Rows(0).AllowMerging = True

            ' Cuts dgCorrelations down to a single row (row 0) before any correlation text is
            ' filled in.
            dgCorrelations.Rows.Count = 1

            ' btnStep2 is given btnStep1's exact bounds, so the two occupy the same spot on the
            ' form.
            btnStep2.Location = btnStep1.Location
            btnStep2.Size = btnStep1.Size
            tabMain.Alignment = System.Windows.Forms.TabAlignment.Top
            ' The tab control is pulled up 25 pixels into the toolbar's area, and lblInfo sits
            ' directly below it.
            tabMain.Top = SptToolStrip.Top + SptToolStrip.Height - 25
            lblInfo.Top = tabMain.Top + tabMain.Height
            Me.Height = 748

            ' Preferences are read first so that SetInterfaceUnits and the copy into _sptData at
            ' start-up see the loaded units system.
            LoadPreferences()
            SetInterfaceUnits()
            DecorateFlexGrid(dgCorrelations, "en-CA")
            DecorateFlexGrid(dgMethods, "en-CA")
            DecorateFlexGrid(dgSoil, "en-CA")
            DecorateFlexGrid(SptGrid, "en-CA")

            AddFileHistoryMenus()

            Text = " " & SoftwareName & " " & My.Application.Info.Version.ToString


            ' Windows Forms only shows the help button when the minimize and maximize boxes are
            ' hidden, so the minimize box is hidden whenever the help button is wanted.
            HelpButton = blnShowHelpButton
            MinimizeBox = Not blnShowHelpButton


            Call myProject.ReadCompanyName(SoftwareName)

            dgSoil.Rows(0).Height = 30
            SptGrid.Rows(0).Height = 30

            SptChart.ChartGroups(0).ChartData.SeriesList.Clear()

            BoreholeCombo.SelectedIndex = 0
            SamplerCombo.SelectedIndex = 0
            ' Default choices; the overburden combo starts at its sixth entry (index 5).
            OverburdenCombo.SelectedIndex = 5

            ' The n1, n60, cn and c columns are shaded with ReadOnlyBackcolor to mark them as
            ' output columns.
            SptGrid.Cols("n1").StyleDisplay.BackColor = ReadOnlyBackcolor
            SptGrid.Cols("n60").StyleDisplay.BackColor = ReadOnlyBackcolor
            SptGrid.Cols("cn").StyleDisplay.BackColor = ReadOnlyBackcolor
            SptGrid.Cols("c").StyleDisplay.BackColor = ReadOnlyBackcolor

            ' The data object gets the form's units system before any file is loaded into it.
            _sptData.sptUnitsSystem = UnitsSystem

            If IsTrialVersion Then
                ' blnIsLoading is true only for the duration of the example load, so code that
                ' checks it can tell a load is under way.
                blnIsLoading = True
                LoadExampleFile()
                blnIsLoading = False
            End If

            Call DrawSPT_Chart()

            ' Row 1 is the first data row below the caption row, so it is selected before the
            ' first calculation.
            SptGrid.Row = 1

            Call DoCalculate(True, False)


            '/ PROFILE PLOT
            Try

                ' The depth-profile list is rebuilt to mirror every item of cmbSoilParameter, in
                ' the same order.
                chDepthCorrelation.ChartGroups(0).ChartData.SeriesList.Clear()
                lstDepthParameter.Items.Clear()


                For i = 0 To cmbSoilParameter.Items.Count - 1

                    lstDepthParameter.Items.Add(cmbSoilParameter.Items.Item(i))

                Next i

                ' Selecting index 7 comes after the list is filled; changing SelectedIndex raises
                ' the combo's SelectedIndexChanged event. A failure in this block is shown but
                ' does not stop the rest of start-up.
                cmbSoilParameter.SelectedIndex = 7

            Catch ex As Exception

                MsgBox(ex.Message, MsgBoxStyle.Information)

            End Try


            AddAnnoToChart(SptChart)
            AddAnnoToChart(chParam)
            AddAnnoToChart(chHist)
            AddAnnoToChart(chDepthCorrelation)


            ' Only arguments ending in ".spt" are loaded, and the match is case-sensitive, so
            ' ".SPT" is ignored.
            For Each fileName As String In My.Application.CommandLineArgs

                If fileName.EndsWith(".spt") Then

                    ' A load result of -1 ends the loading of files; any files that come later on
                    ' the command line are skipped, and the set-up below still runs.
                    If _sptData.Load(fileName.Trim) = -1 Then
                        Exit For
                    End If

                    ' Each loaded file goes into the shared _sptData and is then copied into the
                    ' form, with argument 1 used when SptGrid has more than three rows and 0
                    ' otherwise.
                    If SptGrid.Rows.Count > 3 Then
                        LoadFromSPTobject(1)
                    Else
                        LoadFromSPTobject(0)
                    End If

                End If

            Next


            ' The SPT chart is redrawn after the command-line files so it reflects the last file
            ' loaded.
            Call DrawSPT_Chart()

            chParam.ChartGroups(0).ChartData.SeriesList.Clear()

            SetupCharts(chParam)

            tabMain.SelectedIndex = 0

            btnDepthCorrelation.Image = My.Resources.chart_lineV
            btnStatistics.Image = My.Resources.graph

            Exit Sub


        Catch ex As Exception

            ' An exception anywhere in the outer block skips all later start-up steps; the message
            ' is shown and the form still opens.
            MsgBox(ex.Message, MsgBoxStyle.Information)

        End Try


    End Sub

End Class
End Namespace

Imports C1.Win.C1FlexGrid
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Partial Friend Class frmSmartSync
    Inherits System.Windows.Forms.Form

    'SAVE MAPPING, LOAD MAPPING
    Private Sub btnLoadMapping_Click(sender As Object, e As EventArgs) Handles btnLoadMapping.Click
        Try
            Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog
            With OpenFileDialog1
                .Title = "Open Mapping File"
                .Filter = "SmartSync Mapping Files (*.ini)|*.ini|All files|*.*"
                .FileName = ""
                .FilterIndex = 0
                ' Cancel leaves the current mapping as it is.
                If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
                ' Any failure while loading is shown as a message, and the form stays open.
                LoadMySettings(.FileName)
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub btnSaveMapping_Click(sender As Object, e As EventArgs) Handles btnSaveMapping.Click
        Try
            Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
            With SaveFileDialog1
                .Title = "Save Mapping File"
                .Filter = "SmartSync Mapping Files (*.ini)|*.ini|All files|*.*"
                .FileName = ""
                .FilterIndex = 0
                ' Cancel writes nothing.
                If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
                SaveMySettings(.FileName)

            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#Region "Stratigraphy"

    Private Sub cmbSoilLayers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSoilLayers_To.SelectedIndexChanged, cmbSoilLayers_From.SelectedIndexChanged, cmbSoilLayers_Descr.SelectedIndexChanged
        ' Each step runs even if the one before it fails.
        On Error Resume Next
        Make_SoilLayers()
        RefreshCoordinates()
        picGround.Refresh()
    End Sub

    Private Sub RefreshCoordinates()
        On Error Resume Next
        Coordinates = General.getCoordinates(lstBoreholes.Text, cmbBorehole_Title.Text, cmbCoordinatesTable.Text, cmbX.Text, cmbY.Text, cmbZ.Text)
        lblCoords.Text = lstBoreholes.SelectedItem.ToString & " Coordinates:" & vbCrLf & "X = " & Coordinates.X & vbCrLf & "Y = " & Coordinates.Y & vbCrLf & "Z = " & Coordinates.Z
    End Sub

    Private Sub Make_SoilLayers()
        On Error Resume Next
        SoilLayers = General.getSoilLayers(lstBoreholes.Text, cmbBorehole_Title.Text, cmbSoilLayers_Table.Text, cmbSoilLayers_From.Text, cmbSoilLayers_To.Text, cmbSoilLayers_Descr.Text, _Zscale)
    End Sub

    Private Sub DrawSoilLayers(g As Graphics)
        On Error Resume Next
        ' Nothing is drawn while the list is tagged IMPORT.
        If lstBoreholes.Tag = "IMPORT" Then Exit Sub

        Dim X, Y, cm, gmin, gmax As Single, myColor As Color
        myColor = New Color
        ' Seeded at the opposite extremes, so the first layer always replaces both bounds.
        gmin = Single.MaxValue : gmax = Single.MinValue
        Dim pastN60 As Single = -1

        For Each layer As SmartSync.stData_SoilLayer In SoilLayers
            If layer.ToDepth > gmax Then gmax = layer.ToDepth
            If layer.FromDepth < gmin Then gmin = layer.FromDepth
        Next

        ' Pixels per depth unit, taken from the span between the shallowest and deepest layer. For
        ' example, a 430 px box with layers from 0 to 20 gives (430 - 30) / 20 = 20 px per unit,
        ' leaving a 15 px margin at each edge.
        Y = (picGround.Height - 30) / (gmax - gmin)
        ' Pixels per blow: the inner width spans 0 to 100 blows. A 430 px wide box gives (430 -
        ' 30) / 100 = 4 px per blow.
        X = (picGround.Width - 30) / 100

        g.Clear(Color.White)

        g.SmoothingMode = SmoothingMode.AntiAlias

        Dim myPen As New Pen(Color.LightGray, 1), myFont As New Font("Tahoma", 9, FontStyle.Regular, GraphicsUnit.Pixel), myFontBold As New Font("Tahoma", 9, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim myPen2 As New Pen(Color.Gray, 1)
        myPen2.DashStyle = DashStyle.Dot
        myPen.DashStyle = DashStyle.Dash

        ' Half the inner width, so cm/2, cm and 3cm/2 fall at N = 25, 50 and 75 on the X scale. At
        ' 430 px, cm = 200 and 25 blows * 4 px = 100 = cm/2.
        cm = (picGround.Width - 30) / 2
        g.DrawLine(myPen, (cm / 2) + 15, 15, (cm / 2) + 15, picGround.Height - 15)
        g.DrawLine(myPen, cm + 15, 15, cm + 15, picGround.Height - 15)
        g.DrawLine(myPen, (cm * 3 / 2) + 15, 15, (cm * 3 / 2) + 15, picGround.Height - 15)

        g.DrawString("N=25", myFont, Brushes.Black, (cm / 2) - 6, picGround.Height - 14)
        g.DrawString("50", myFont, Brushes.Black, cm + 10, picGround.Height - 14)
        g.DrawString("75", myFont, Brushes.Black, (cm * 3 / 2) + 10, picGround.Height - 14)

        Dim strSymbol As String
        If SoilLayers IsNot Nothing Then
            g.DrawString("Stratigraphy at " & lstBoreholes.SelectedItem.ToString, myFontBold, Brushes.Black, picGround.Width / 2 - 50, 2)
            For Each layer As SmartSync.stData_SoilLayer In SoilLayers
                myColor = getColorFromLayer(layer.Symbol)
                strSymbol = layer.Symbol & ": " & layer.LithologyDescr
                ' Keeps the label at no more than 43 characters: 40 plus "...".
                If strSymbol.Length > 43 Then strSymbol = strSymbol.Substring(0, 40) & "..."
                g.FillRectangle(New SolidBrush(myColor), 15, 15 + (layer.FromDepth * Y), picGround.Width - 30, (layer.ToDepth - layer.FromDepth) * Y)
                g.DrawLine(myPen2, 15, 15 + (layer.FromDepth * Y), picGround.Width - 15, 15 + (layer.FromDepth * Y))
                ' Labels are drawn only when the layer band is taller than 11 px, so the 9 px text
                ' fits inside it.
                If ((layer.ToDepth - layer.FromDepth) * Y) > 11 Then
                    ' The -5 lifts the 9 px text so it sits roughly centred on the middle of the
                    ' layer.
                    g.DrawString(strSymbol, myFontBold, Brushes.White, 15, ((layer.FromDepth + layer.ToDepth) / 2 * Y) + 15 - 5)
                    g.DrawString(Math.Round(layer.FromDepth, 2), myFont, Brushes.Black, -1, 10 + (layer.FromDepth * Y))
                End If
            Next
        End If
        ' The bottom label shows the last layer's ToDepth, rounded to 2 decimals, with the depth
        ' unit under it.
        g.DrawString(Math.Round(SoilLayers(SoilLayers.Count - 1).ToDepth, 2) & vbCrLf & lblDU1.Text, myFont, Brushes.Black, -1, picGround.Height - 20)

        Dim pastD As Single

        If SPT IsNot Nothing Then
            For Each t As SmartSync.stData_SPT In SPT
                ' A value of -1 means there is no previous point yet. The first test only seeds
                ' pastD and pastN60, and each later test draws its marker and a segment back to
                ' the one before.
                If Not pastN60 = -1 Then
                    ' The 13 offset is the 15 px margin minus half the 4 px circle, which centres
                    ' the marker on the point.
                    g.DrawArc(New Pen(Color.Black, 2), 13 + (X * t.N60), 13 + (t.Depth * Y), 4, 4, 0, 360)
                    g.DrawLine(New Pen(Color.Black, 2), 15 + (X * t.N60), 15 + (t.Depth * Y), 15 + (X * pastN60), 15 + (pastD * Y))
                End If
                pastD = t.Depth
                pastN60 = t.N60
            Next
        End If

        Dim strWaterLevel As String = General.getGWT(cmbBoreholes_Table.Text, cmbBorehole_Title.Text, lstBoreholes.Text, cmbWaterLevel.Text)

        If strWaterLevel IsNot Nothing Then
            Dim gwtDepth As Single
            ' If the text does not parse, gwtDepth stays 0 and the water line is drawn at the top
            ' of the box.
            Single.TryParse(strWaterLevel, gwtDepth)
            g.DrawLine(New Pen(Color.Cyan, 2), 15, 15 + (gwtDepth * Y), picGround.Width - 15, 15 + (gwtDepth * Y))
            ' These three short lines, widening upward, form the water-level marker near the right
            ' edge.
            g.DrawLine(New Pen(Color.Cyan, 2), picGround.Width - 38, 12 + (gwtDepth * Y), picGround.Width - 36, 12 + (gwtDepth * Y))
            g.DrawLine(New Pen(Color.Cyan, 2), picGround.Width - 40, 9 + (gwtDepth * Y), picGround.Width - 34, 9 + (gwtDepth * Y))
            g.DrawLine(New Pen(Color.Cyan, 2), picGround.Width - 45, 6 + (gwtDepth * Y), picGround.Width - 29, 6 + (gwtDepth * Y))
        End If

        g.DrawRectangle(New Pen(Color.Black, 1), 15, 15, picGround.Width - 30, picGround.Height - 30)
        myPen.Dispose() : myPen2.Dispose() : myFont.Dispose() : myFontBold.Dispose()
    End Sub

    Private Sub picGround_Paint(sender As Object, e As PaintEventArgs) Handles picGround.Paint
        DrawSoilLayers(e.Graphics)
    End Sub

    Private Function getColorFromLayer(strSymbol As String) As Color
        On Error Resume Next
        If strSymbol = "" Then
            Return Color.DarkBlue
        End If
        Dim r, g, b As Long, reverseString As String

        ' The colour comes from the symbol's hash, so within one run the same symbol always gets
        ' the same fill.
        reverseString = getReverseString(strSymbol.GetHashCode.ToString)

        ' Three 3-digit groups of the reversed hash, each taken mod 180, give channels from 0 to
        ' 179. For example, "987654321" gives 87, 114 and 141.
        r = Val(reverseString.Substring(0, 3)) Mod 180
        g = Val(reverseString.Substring(3, 3)) Mod 180
        b = Val(reverseString.Substring(6, 3)) Mod 180

        ' Alpha 180 keeps the fill partly transparent.
        Return Color.FromArgb(180, r, g, b)
    End Function

    Private Function getReverseString(_s As String) As String
        For i As Int16 = _s.Length - 1 To 0 Step -1
            getReverseString += _s.Substring(i, 1)
        Next
    End Function
#End Region

#Region "SPTs"

    Private Sub lstBoreholes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstBoreholes.SelectedIndexChanged
        On Error Resume Next
        Make_SoilLayers()
        RefreshCoordinates()
        CalculateAllSPT()
        picGround.Refresh()
    End Sub

    Private Sub CalculateAllSPT(Optional ShowMessage As Boolean = True)

        ' The grid goes back to the header row alone before any early exit, so stale rows never
        ' remain.
        dgTests.Rows.Count = 1
        If lstBlows.CheckedItems.Count = 0 Then
            SPT = New List(Of SmartSync.stData_SPT)
            Exit Sub
        End If

        SPT = New List(Of SmartSync.stData_SPT)
        SPT.Clear()

        Dim myTestDepths As List(Of Single) = General.getAllDepth_Tests(lstBoreholes.Text, cmbTest_Table.Text, cmbTest_Depth.Text, cmbBorehole_Title.Text)
        If myTestDepths Is Nothing Then
            Exit Sub
        End If
        Dim iBlows As Integer, dRef_pen As Single
        For Each t In myTestDepths
            ' Counters start again for each test depth.
            iBlows = 0 : dRef_pen = 0
            If rbSeparate.Checked = True Then 'the values are in two tables
                'we are working the regular way, we have two tables: N and N60
                If lstPenetrations.CheckedItems.Count = 0 Then
                    Dim allBlows As New List(Of String)
                    ' All selected blow columns at this depth are summed, and empty cells are
                    ' skipped. For example, 12 and 15 give 27.
                    allBlows = General.getAllSPTblows_AtDepth(cmbTest_Table.Text, cmbTest_Depth.Text, t, getSelectedItemsAsString(lstBlows), lstBoreholes.Text, cmbBorehole_Title.Text)
                    If allBlows IsNot Nothing Then
                        For Each i In allBlows
                            If Not i = "" Then
                                iBlows += Val(i)
                            End If
                        Next
                    End If
                Else 'The user is using the penetration column. check it
                    Dim allPenetrations As New List(Of String), allBlows As New List(Of String)
                    Dim refusalPen As Single = Val(txtRefusalPenetration.Text)
                    allBlows = General.getAllSPTblows_AtDepth(cmbTest_Table.Text, cmbTest_Depth.Text, t, getSelectedItemsAsString(lstBlows), lstBoreholes.Text, cmbBorehole_Title.Text)
                    allPenetrations = General.getAllSPTblows_AtDepth(cmbTest_Table.Text, cmbTest_Depth.Text, t, getSelectedItemsAsString(lstPenetrations), lstBoreholes.Text, cmbBorehole_Title.Text)
                    'add all penetrations and check with the control. o sum in all counts after 
                    For Each i In allPenetrations
                        If Not i = "" Then
                            dRef_pen += Val(i)
                        End If
                    Next
                    'we add all blowcounts
                    For Each i In allBlows
                        If Not i = "" Then
                            iBlows += Val(i)
                        End If
                    Next

                    ' With the check enabled, when the summed penetration falls short of the
                    ' refusal penetration, the count becomes the refusal blow count. For example,
                    ' 150 + 100 = 250 < 300 gives N = refusal blows.
                    If chkRefusalPenetration.Checked = True And dRef_pen < refusalPen Then iBlows = Val(txtRefusalBlows.Text)
                End If
            Else
                'we need to check if the blow counts are in the same field
                Dim strSeparator As String = txtSameField_Separator.Text
                Dim allBlows As New List(Of String)
                allBlows = General.getAllSPTblows_AtDepth(cmbTest_Table.Text, cmbTest_Depth.Text, t, getSelectedItemsAsString(lstBlows), lstBoreholes.Text, cmbBorehole_Title.Text)
                For Each i In allBlows
                    If Not i = "" And Not strSeparator = "" Then
                        If i.Contains(strSeparator) Then
                            ' The text before the separator is the blows and the text after it is
                            ' the penetration. Val reads a missing or non-numeric part as 0.
                            Dim iLastPenetration As Integer = Val(i.Split(strSeparator)(0))
                            dRef_pen = Val(i.Split(strSeparator)(1))
                            ' A short penetration with the check enabled fixes N at the refusal
                            ' blows and stops adding further columns. The depth is still recorded.
                            If chkRefusalPenetration.Checked = True And dRef_pen < Val(txtRefusalPenetration.Text) Then iBlows = Val(txtRefusalBlows.Text) : Exit For 'we need to set the refusal blowcount and exit the loop
                            ' Val reads only the leading number, so "12/150" with "/" as separator
                            ' adds 12.
                            iBlows += Val(i) 'we add the partial countings
                        Else
                            iBlows += Val(i)
                        End If
                    End If
                Next
            End If

            ' This caps N at the refusal blow count. For example, 63 becomes 50 when the limit is
            ' 50.
            If chkRefusalBlows.Checked = True Then
                If iBlows > Val(txtRefusalBlows.Text) Then
                    iBlows = Val(txtRefusalBlows.Text)
                End If
            End If

            Dim SPT_Result As New SmartSync.stData_SPT
            ' Depth is scaled by _Zscale and rounded to 2 decimals, the same scale used for the
            ' soil layers.
            SPT_Result.Depth = Math.Round(t * _Zscale, 2)
            SPT_Result.N60 = iBlows
            SPT.Add(SPT_Result)
        Next

        FillSPTgrid()
    End Sub

    Private Sub FillSPTgrid()
        ' Row 0 is the header, so there is one extra row beyond the test count.
        dgTests.Rows.Count = SPT.Count + 1
        Dim rowNum As Integer

        For Each s As SmartSync.stData_SPT In SPT
            rowNum += 1
            dgTests.SetData(rowNum, 0, Math.Round(s.Depth, 2))
            dgTests.SetData(rowNum, 1, s.N60)
        Next
        picGround.Refresh()
    End Sub

    Private Function getSelectedItemsAsString(lst As CheckedListBox) As String
        Dim myStr As String = ""
        For i As Integer = 0 To lst.CheckedItems.Count - 1
            ' Checked column names are joined with "|", for example "N1|N2". With nothing checked
            ' the result is "".
            myStr &= lst.CheckedItems.Item(i).ToString & "|"
        Next
        If myStr.EndsWith("|") = True Then
            myStr = myStr.Substring(0, myStr.Length - 1)
        End If
        Return myStr
    End Function

    Private Sub lblPreviewSPT_LinkClicked(sender As Object, e As Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblPreviewSPT.LinkClicked
        CalculateAllSPT()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnT_SaveExcel_Click(sender As Object, e As EventArgs) Handles btnT_SaveExcel.Click
        Try
            Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
            SaveFileDialog1.Title = "Export to Microsoft Excel file"
            SaveFileDialog1.Filter = "Microsoft Excel files|*.xls|All Files|*.*"
            If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            ' IncludeFixedCells writes the header row too, and VisibleOnly leaves out hidden rows
            ' and columns.
            Me.dgTests.SaveExcel(SaveFileDialog1.FileName, "Data", FileFlags.IncludeFixedCells + FileFlags.VisibleOnly)
            MsgBox("Data saved to:" & vbCrLf & SaveFileDialog1.FileName, MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnT_Print_Click(sender As Object, e As EventArgs) Handles btnT_Print.Click
        Try
            Me.dgTests.PrintGrid("Example Vendor Inc.", PrintGridFlags.FitToPageWidth + PrintGridFlags.ShowPreviewDialog + PrintGridFlags.ShowPrintDialog)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub chkRefusalBlows_CheckedChanged(sender As Object, e As EventArgs) Handles chkRefusalBlows.CheckedChanged
        txtRefusalBlows.Enabled = chkRefusalBlows.Checked
        CalculateAllSPT(False)
    End Sub

    Private Sub chkRefusalPenetration_CheckedChanged(sender As Object, e As EventArgs) Handles chkRefusalPenetration.CheckedChanged
        txtRefusalPenetration.Enabled = chkRefusalPenetration.Checked
        CalculateAllSPT(False)
    End Sub

    Private Sub btnT_SaveText_Click(sender As Object, e As EventArgs) Handles btnT_SaveText.Click
        Try
            Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
            SaveFileDialog1.Title = "Export to Text file"
            SaveFileDialog1.Filter = "Text files (comma delimited)|*.txt|All Files|*.*"
            If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Me.dgTests.SaveGrid(SaveFileDialog1.FileName, FileFormatEnum.TextComma, FileFlags.IncludeFixedCells + FileFlags.VisibleOnly)
            MsgBox("Table saved to:" & vbCrLf & SaveFileDialog1.FileName, MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub btnT_SaveImage_Click(sender As Object, e As EventArgs) Handles btnT_SaveImage.Click
        Try
            Dim SaveFileDialog1 As New System.Windows.Forms.SaveFileDialog
            SaveFileDialog1.Title = "Save Stratigraphy"
            SaveFileDialog1.Filter = "PNG Files|*.png|All Files|*.*"
            If SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' Lets the closing dialog and pending repaints finish before the pixels are read.
            Application.DoEvents()
            Dim screenSize As Rectangle = Screen.PrimaryScreen.Bounds
            Dim bitmap As New Bitmap(picGround.Bounds.Width, picGround.Bounds.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim graphic As Graphics = Graphics.FromImage(bitmap)
            ' Pixels are read from the screen at picGround's own screen position, so anything
            ' covering picGround at that moment ends up in the image.
            graphic.CopyFromScreen(picGround.Parent.PointToScreen(picGround.Location), Point.Empty, picGround.Bounds.Size, CopyPixelOperation.SourceCopy)
            bitmap.Save(SaveFileDialog1.FileName, System.Drawing.Imaging.ImageFormat.Png)
            graphic.Dispose() : bitmap.Dispose()
            MsgBox("Schematic Stragraphy Saved:" & vbCrLf & SaveFileDialog1.FileName, MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub btnT_Access_Click(sender As Object, e As EventArgs) Handles btnT_Access.Click
        Try
            Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog
            With OpenFileDialog1
                .Title = "Open Microsoft Access database file"
                .Filter = "Microsoft Access database files (*.mdb)|*.mdb|All files|*.*"
                .FileName = ""
                .FilterIndex = 0
                If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

                General.dataFilename = .FileName
                LoadDatabaseFile(MetricOutputUnits)

            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub frmSmartSync_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        On Error Resume Next
        Help.ShowHelp(Me, Application.StartupPath & "\Help\NovoTools_EN.chm", HelpNavigator.TopicId, IIf(tabSmartSync.SelectedIndex = 0, "80", "100"))
    End Sub

    Private Sub Help_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        On Error Resume Next
        Help.ShowHelp(Me, Application.StartupPath & "\Help\NovoTools_EN.chm", HelpNavigator.TopicId, "90")
    End Sub

    Private Sub lst_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstBlows.ItemCheck, lstPenetrations.ItemCheck
        ' ItemCheck comes before the item's state changes, so the calculation is posted to run once
        ' it has changed. Before the window exists LoadMySettings calculates after its checks.
        If Not IsHandleCreated Then Exit Sub
        BeginInvoke(New MethodInvoker(Sub()
                                          If IsDisposed Then Exit Sub
                                          CalculateAllSPT(False)
                                          picGround.Refresh()
                                      End Sub))
    End Sub

    Private Sub txtRefusal_TextChanged(sender As Object, e As EventArgs) Handles txtRefusalPenetration.TextChanged, txtRefusalBlows.TextChanged, txtSameField_Separator.TextChanged
        CalculateAllSPT(False)
    End Sub

    Private Sub cmbTest_Depth_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTest_Depth.SelectedIndexChanged
        CalculateAllSPT(False)
    End Sub

    Private Sub btnT_Refresh_Click(sender As Object, e As EventArgs) Handles btnT_Refresh.Click
        CalculateAllSPT()
    End Sub

    Private Sub lstBlows_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstBlows.SelectedIndexChanged, lstPenetrations.SelectedIndexChanged
        CalculateAllSPT(False)
    End Sub

    Private Sub lnkHelp1_LinkClicked(sender As Object, e As Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelp1.LinkClicked
        On Error Resume Next
        Help.ShowHelp(Me, Application.StartupPath & "\Help\NovoTools_EN.chm", HelpNavigator.TopicId, "100")
    End Sub

#End Region

#Region "Coordinates"

    Private Sub cmbCoordinatesTable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCoordinatesTable.SelectedIndexChanged
        Try
            cmbX.Items.Clear() : cmbY.Items.Clear() : cmbZ.Items.Clear()
            ' With "(none)" each axis gets a single disabled "(none)" entry.
            If cmbCoordinatesTable.Text = "(none)" Then
                cmbX.Items.Add("(none)") : cmbX.SelectedIndex = cmbX.Items.Count - 1 : cmbX.Enabled = False
                cmbY.Items.Add("(none)") : cmbY.SelectedIndex = cmbY.Items.Count - 1 : cmbY.Enabled = False
                cmbZ.Items.Add("(none)") : cmbZ.SelectedIndex = cmbZ.Items.Count - 1 : cmbZ.Enabled = False
            Else
                FillFieldsListCombo(cmbCoordinatesTable.Text, cmbX, False) : cmbX.Enabled = True
                cmbX.Text = "X" : cmbX.Text = "East" : cmbX.Text = "Easting"

                FillFieldsListCombo(cmbCoordinatesTable.Text, cmbY, False) : cmbY.Enabled = True
                cmbY.Text = "Y" : cmbY.Text = "North" : cmbY.Text = "Northing"

                FillFieldsListCombo(cmbCoordinatesTable.Text, cmbZ, False) : cmbZ.Enabled = True
                cmbZ.Text = "Z" : cmbZ.Text = "Elevation" : cmbZ.Text = "Collar"
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub cmbXYZ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbY.SelectedIndexChanged, cmbX.SelectedIndexChanged, cmbZ.SelectedIndexChanged
        RefreshCoordinates()
    End Sub

#End Region

#Region "Import Interface"
    Private Sub btnShowCaptions_Click(sender As Object, e As EventArgs) Handles btnShowCaptions.Click
        On Error Resume Next
        ' Keeps the two view buttons mutually exclusive, then reloads so the lists use the chosen
        ' naming.
        btnShowNames.Checked = Not btnShowCaptions.Checked
        If General.dataFilename.Trim <> "" Then LoadDatabaseFile(MetricOutputUnits)
    End Sub

    Private Sub btnShowNames_Click(sender As Object, e As EventArgs) Handles btnShowNames.Click
        On Error Resume Next
        btnShowCaptions.Checked = Not btnShowNames.Checked
        If General.dataFilename.Trim <> "" Then LoadDatabaseFile(MetricOutputUnits)
    End Sub

    Private Sub btnGallaRa_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        System.Diagnostics.Process.Start("http://www.vendor.example")
    End Sub

#End Region

#Region "Depth Unit"
    Private Sub cmbDepthUnit_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDepthUnit_Type.SelectedIndexChanged
        Try
            Dim isEnabled As Boolean
            Select Case cmbDepthUnit_Type.SelectedIndex
                ' Only case 0 reads the unit from a table. For cases 1 and 2 isEnabled stays
                ' False, which disables the table and field pickers.
                Case 0
                    cmbDepthUnit_Table.Text = "PROJECT" : isEnabled = True
                Case 1
                    DepthUnit = "m"
                Case 2
                    DepthUnit = "ft"
            End Select
            Label25.Enabled = isEnabled
            Label27.Enabled = isEnabled
            cmbDepthUnit_Table.Enabled = isEnabled
            cmbDepthUnit_Field.Enabled = isEnabled
            refreshDepthUnitLabels()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "cmbDepthUnit_Type_SelectedIndexChanged")
        End Try
    End Sub

    Private Sub cmbDepthUnit_Table_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDepthUnit_Table.SelectedIndexChanged
        FillFieldsListCombo(cmbDepthUnit_Table.Text, cmbDepthUnit_Field, False)
        If cmbDepthUnit_Field.Items.Contains("Input_Unit") Then cmbDepthUnit_Field.Text = "Input_Unit"
        ' When both spellings exist, "Input Unit" wins because it is set last.
        If cmbDepthUnit_Field.Items.Contains("Input Unit") Then cmbDepthUnit_Field.Text = "Input Unit"
    End Sub

#End Region

End Class

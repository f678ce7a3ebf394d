' Draws the soil profile picture and sets up the charts and dialogs of the SPT form, and also
' handles grid edits and several buttons. DrawSoilLayers reads thicknesses and soil types from
' dgSoil, and depth, N and N60 from SptGrid. It scales depth to pixels from the summed layer
' thickness, so the layers, the water table and both blow-count curves share one vertical scale.
' The statistics and depth-correlation dialogs borrow tab controls from this form by adding them
' to a new frmStatistics after their charts are drawn. Saving the stratigraphy renders picSoil to
' a bitmap, and the Delete key on either grid clears a cell or, with Shift, removes a confirmed
' row.
Option Explicit On

Imports C1.Win.C1Chart
Imports JaldetiaTools.General
Imports System.Drawing.Imaging
Imports System.IO

Namespace CalmeLia
Partial Public Class SptForm
    Inherits System.Windows.Forms.Form

    'sub to draw soil layers
    Private Sub DrawSoilLayers(ByVal g As Graphics)

        ' Any exception from here on, such as a non-numeric SptGrid cell, ends drawing with no
        ' message and leaves whatever was already drawn.
        Try
            'checks..
            If g Is Nothing Or blnIsLoading = True Then
                Exit Sub
            Else
                g.Clear(Color.WhiteSmoke)
                ' Every loop below runs from row 1 to Count - 2, so a grid with two rows or fewer
                ' has no layers and only the cleared background remains.
                If dgSoil.Rows.Count <= 2 Then
                    Exit Sub
                End If
            End If

            ' y starts as the picture width and later becomes the water-table pixel row. h sums
            ' the thicknesses, ym holds the depth of the current layer top, and xend is the right
            ' edge.
            Dim y, h, top, ym, xend, ylast As Single
            Dim c As Color = Nothing

            'get the total thickness
            For i = 1 To dgSoil.Rows.Count - 2
                If Not dgSoil.Rows(i)(0) Is Nothing Then
                    ' Val reads only a leading number and returns 0 for text, so a non-numeric
                    ' thickness adds nothing to the total.
                    h += Val(dgSoil.Rows(i)(0).ToString)
                End If
            Next

            y = picSoil.Width
            top = 50
            ' Pixels per unit of depth over the picture height below the top offset. For example,
            ' a height of 550 px with a total thickness of 20 gives 25 px per m. If every thickness
            ' is empty, h stays 0 and the scale is not finite.
            ylast = (picSoil.Height - top) / h

            ' The guides at a quarter, half and three quarters of the width are labelled 25, 50
            ' and 75 because the curves below place a blow count N at N * width / 100. For
            ' example, a width of 400 puts 25 blows at x = 100.
            Dim x As Single = Val(picSoil.Width) / 4
            With g
                .DrawLine(New Pen(Color.LightGray), x, top, x, picSoil.Height - 1)
                .DrawString("25", picSoil.Font, Brushes.DarkGray, x - 8, top - 13)
                x = Val(picSoil.Width) / 2
                .DrawLine(New Pen(Color.LightGray), x, top, x, picSoil.Height - 1)
                .DrawString("50", picSoil.Font, Brushes.DarkGray, x - 8, top - 13)
                x = Val(picSoil.Width) * 0.75
                .DrawLine(New Pen(Color.LightGray), x, top, x, picSoil.Height - 1)
                .DrawString("75", picSoil.Font, Brushes.DarkGray, x - 8, top - 13)
                ' These are legend keys at y = 15: a dark red stroke for N60 on the left and a
                ' dark green stroke for N from the middle, matching the curve colours.
                .DrawLine(New Pen(Color.DarkRed, 2), 20, 15, 50, 15)
                .DrawString("N60", picSoil.Font, Brushes.DarkGray, 52, 8)
                x = Val(picSoil.Width) / 2
                .DrawLine(New Pen(Color.DarkGreen, 2), x, 15, x + 30, 15)
                .DrawString("N", picSoil.Font, Brushes.DarkGray, x + 32, 8)
            End With

            'draw gwt
            '---------------------------------------------------------------------------------
            x = 0
            ' y still holds picSoil.Width at this point, so fills and lines span the full picture
            ' width.
            xend = y
            Dim brn As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Wave, Color.FromArgb(255, 0, 0, 250), Color.Transparent)
            If GroundWaterCheck.Checked = True Then
                ' Example: a height of 550, a total thickness of 20 and a GWT of 4 give ylast = 25
                ' and y = 150. The hatch height is then (20 - 4) * 25 = 400, so it ends at 550,
                ' the bottom of the profile.
                y = top + (Val(txtGWT.Text) * ylast)
                Dim pen As New Pen(Color.Blue)
                pen.Width = 2.0F
                ' Setting Brush replaces the pen colour, so the water-table line is drawn light
                ' blue at width 2, not blue.
                pen.Brush = Brushes.LightBlue
                ' Rectangle takes integers, so the Single coordinates are rounded when they are
                ' passed in.
                g.FillRectangle(brn, _
                   New Rectangle(x, top + (Val(txtGWT.Text) * ylast), xend, (h - Val(txtGWT.Text)) * ylast))
                g.DrawLine(pen, x, y, xend, y)
            End If

            'draw layering
            '---------------------------------------------------------------------------------
            Dim w As Single
            For i = 1 To dgSoil.Rows.Count - 2
                If Not dgSoil.Rows(i)(0) Is Nothing Then

                    'thickness and soil type
                    w = Val(dgSoil.Rows(i)(0).ToString)
                    If Not dgSoil.Rows(i)(2) Is Nothing Then
                        Select Case dgSoil.Rows(i)(2).ToString.ToLower
                            ' c is not reset for each row. A missing or unrecognised soil type
                            ' keeps the previous layer's colour, and before any match c is
                            ' Color.Empty, whose alpha is 0, so the fill is invisible. Alpha 200
                            ' lets the water hatch, drawn earlier, show through faintly.
                            Case "clay" : c = Color.FromArgb(200, 90, 157, 219) 'clay : cobalt blue
                            Case "silt" : c = Color.FromArgb(200, 146, 83, 205) 'silt : purple
                            Case "sand" : c = Color.FromArgb(200, 56, 202, 56) 'green
                            Case "gravel" : c = Color.FromArgb(200, 212, 137, 75) 'orange
                        End Select
                    End If

                    ' ym is the summed thickness of the layers above, so each layer starts where
                    ' the previous one ended. For example, with layers of 3 and 5 at ylast = 25,
                    ' they start at pixels 50 and 125.
                    g.FillRectangle(New SolidBrush(c), New Rectangle(x, top + (ym * ylast), xend, (w * ylast)))
                    ym += w
                End If
            Next
            ' Two adjacent green lines form a 2 px ground-surface line. They are drawn after the
            ' fills so the fills do not cover them.
            g.DrawLine(Pens.Green, x, top, xend, top)
            g.DrawLine(Pens.Green, x, top + 1, xend, top + 1)

            'add soil texts
            '---------------------------------------------------------------------------------
            ym = 0
            For i = 1 To dgSoil.Rows.Count - 2
                If Not dgSoil.Rows(i)(0) Is Nothing Then
                    w = Val(dgSoil.Rows(i)(0).ToString)
                    If Not dgSoil.Rows(i)(2) Is Nothing Then
                        ' Each label, such as "CLAY (3 m)", is drawn at its layer's top edge, 70
                        ' px from the left, and the unit follows UnitsSystem.
                        g.DrawString(dgSoil.Rows(i)(2).ToString.ToUpper & " (" & w & " " & _
                              IIf(UnitsSystem = enUnitsSystem.Metric, "m", "ft") & ")", _
                    New Font("Tahoma", 11, FontStyle.Bold, GraphicsUnit.Pixel), _
                     Brushes.Black, x + 70, top + (ym * ylast))
                    End If
                    ym += w
                End If
            Next

            ' xlast is pixels per blow: half the width over 50, so 100 blows span the full width.
            Dim xlast As Single = ((picSoil.Width / 2) / 50)
            ' Each pass joins row i to row i + 1, so stopping at Count - 3 makes the last segment
            ' end on row Count - 2. With fewer than two such rows, no curve is drawn.
            For i = 1 To SptGrid.Rows.Count - 3
                g.DrawLine(New Pen(Color.DarkRed, 2), xlast * SptGrid.GetData(i, "n60"), top + (ylast * SptGrid.GetData(i, "z")), xlast * _
                           SptGrid.GetData(i + 1, "n60"), top + (ylast * SptGrid.GetData(i + 1, "z")))
                g.DrawLine(New Pen(Color.Green, 2), xlast * SptGrid.GetData(i, "n"), top + (ylast * SptGrid.GetData(i, "z")), xlast * _
                           SptGrid.GetData(i + 1, "n"), top + (ylast * SptGrid.GetData(i + 1, "z")))
                ' The N60 value is placed 15 px left of its point and the N value 8 px right of
                ' its point, so nearby values do not overlap.
                g.DrawString(SptGrid.GetData(i, "n60"), New Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Pixel), Brushes.DarkRed, _
                             (xlast * SptGrid.GetData(i, "n60")) - 15, top + (ylast * SptGrid.GetData(i, "z")) - 5)
                g.DrawString(SptGrid.GetData(i, "n"), New Font("Tahoma", 8, FontStyle.Bold, GraphicsUnit.Pixel), Brushes.DarkGreen, _
                             (xlast * SptGrid.GetData(i, "n")) + 8, top + (ylast * SptGrid.GetData(i, "z")) - 5)
            Next

            g.DrawRectangle(Pens.LightGray, 0, 0, picSoil.Width - 1, picSoil.Height - 1)

            ' This only clears the local reference; the Graphics object is not disposed here.
            g = Nothing
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnStatistics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStatistics.Click, btnShowStatistics.Click, mnuCorrStats.Click
        Try
            Dim frm As New frmStatistics

            ' The tab control is sized to fill the dialog less small margins and anchored on all
            ' four sides, so it resizes with the dialog.
            With tabParameters
                .Visible = True
                .Top = 5
                .Height = frm.Height - .Top - 68
                .Left = 5
                .Width = frm.Width - .Left - 15
                .Anchor = AnchorStyles.Left + AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Right
            End With
            Draw_StatisticsChart()

            ' Adding a control to another container removes it from its current parent, so
            ' tabParameters leaves this form while it is shown in the dialog.
            frm.Controls.Add(tabParameters)
            ' The help button and the minimize box switch together on blnShowHelpButton: when one
            ' is shown, the other is hidden.
            frm.HelpButton = blnShowHelpButton
            frm.MinimizeBox = Not blnShowHelpButton
            ' The depth shown is the one the results were last calculated for.
            frm.strDepth = "Depth (" & IIf(UnitsSystem = enUnitsSystem.Metric, "m)=", "ft)=") & Selected_Depth

            frm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ShowDepthCorrelationPlot()
        Try
            Draw_DepthCorrelationChart()

            Dim frm As New frmStatistics

            ' The dialog opens at this form's size and cannot be shrunk below it.
            frm.Size = Me.Size
            frm.MinimumSize = Me.Size
            frm.StartPosition = FormStartPosition.CenterScreen

            With tabDepthCorr
                .Visible = True
                .Top = 5
                .Height = frm.Height - .Top - 68
                .Left = 5
                .Width = frm.Width - .Left - 15
                .Anchor = AnchorStyles.Left + AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Right
            End With

            ' btnCompare's Click handler redraws the depth-correlation chart.
            Me.btnCompare.Visible = True

            frm.Controls.Add(tabDepthCorr)
            frm.HelpButton = blnShowHelpButton
            frm.MinimizeBox = Not blnShowHelpButton
            frm.IsDepthCorr = True

            frm.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub btnCompare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompare.Click
        Draw_DepthCorrelationChart()
    End Sub

    'setup all chart properties..
    '=================================================================================================
    Private Sub SetupCharts(ByVal ch As C1Chart)
        ' The settings shared by every chart are applied first, and the per-chart overrides
        ' follow, so the overrides win.
        With ch
            ' The dgMethods scroll bars are set on every call, whichever chart is passed in.
            Me.dgMethods.ScrollBars = ScrollBars.Vertical
            .ChartArea.PlotArea.Boxed = False

            .ChartArea.AxisX.Compass = CompassEnum.South
            .ChartArea.AxisX.Thickness = 1
            .ChartArea.AxisX.GridMajor.AutoSpace = True
            .ChartArea.AxisX.GridMajor.Visible = True
            .ChartArea.AxisX.GridMinor.AutoSpace = True
            .ChartArea.AxisX.GridMajor.Pattern = LinePatternEnum.Dot
            .ChartArea.AxisX.GridMajor.Color = Color.LightGray
            .ChartArea.AxisX.ForeColor = Color.FromKnownColor(KnownColor.Black)

            .ChartArea.AxisY.Compass = CompassEnum.East
            .ChartArea.AxisY.Thickness = 1
            ' The X axis sits at the bottom and the Y axis on the right, reversed so depth grows
            ' downward.
            .ChartArea.AxisY.Reversed = True
            .ChartArea.AxisY.GridMajor.AutoSpace = True
            .ChartArea.AxisY.GridMajor.Visible = True
            .ChartArea.AxisY.GridMinor.AutoSpace = True
            .ChartArea.AxisY.GridMajor.Pattern = LinePatternEnum.Dot
            .ChartArea.AxisY.GridMajor.Color = Color.LightGray
            .ChartArea.AxisY.ForeColor = Color.FromKnownColor(KnownColor.Black)

            .ChartArea.AxisY.Text = "Depth (" & IIf(UnitsSystem = enUnitsSystem.Metric, "m)", "ft)")

            .UseAntiAliasedGraphics = True
            .UseAntiAliasedText = True
            .BorderStyle = BorderStyle.None
            .ChartArea.PlotArea.Boxed = False

            .ChartArea.Style.Border.Rounding.All = 0
            .ChartArea.Style.Border.BorderStyle = BorderStyleEnum.None

            .ChartArea.Margins.Top = 0
            .ChartArea.Margins.Bottom = 0
            .ChartArea.Margins.Left = 0
            .ChartArea.Margins.Right = 0

            .Style.Border.BorderStyle = BorderStyleEnum.None
            .Style.Border.Rounding.All = 0

            .ChartGroups(0).ChartType = Chart2DTypeEnum.XYPlot

            .Legend.Style.ForeColor = Color.Black
            ' chParam drops the X axis and turns off the Y reversal set above. SptChart and chCN
            ' take their X titles from resources and show the legend at the top.
            If ch Is Me.chParam Then
                ch.ChartArea.AxisX.Visible = False
                ch.ChartArea.AxisY.Reversed = False
            ElseIf ch Is Me.SptChart Then
                ch.ChartArea.AxisX.Text = getResourceString("SPTblows")
                ch.Legend.Compass = CompassEnum.North
                ch.Legend.Visible = True
            ElseIf ch Is Me.chCN Then
                ch.ChartArea.AxisX.Text = getResourceString("SPTcorrs")
                ch.Legend.Compass = CompassEnum.North
                ch.Legend.Visible = True
            ElseIf ch Is Me.chDepthCorrelation Then
                ch.Legend.Visible = True
                ch.Legend.Compass = CompassEnum.North
            End If
            If ch Is Me.chCN Then
                ' chCN alone moves its Y axis back to the left.
                ch.ChartArea.AxisY.Compass = CompassEnum.West
            End If
        End With

    End Sub

    Private Sub chkApplySoilType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkApplySoilType.CheckedChanged
        ' Any failing line, such as a missing resource, is skipped and the rest still run.
        On Error Resume Next
        Me.btnFilter.Checked = chkApplySoilType.Checked
        If chkApplySoilType.Checked = True Then
            lblLabelFlag.Image = My.Resources.Filter24
            lblLabelFlag.ImageAlign = ContentAlignment.MiddleLeft
            lblDepthCorrelateLabel.Image = My.Resources.Filter
            btnFilter.ToolTipText = "Correlations Not Developed for Specific Soil Type at This Depth Are Excluded"
            btnFilter.Image = My.Resources.Filter
        Else
            lblLabelFlag.Image = Nothing
            lblDepthCorrelateLabel.Image = Nothing
            btnFilter.ToolTipText = "Correlations Not Developed for Specific Soil Type at This Depth Are NOT Excluded"
            btnFilter.Image = My.Resources.FilterOFF
        End If
    End Sub

    Private Sub chkCrossLegend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCrossLegend.CheckedChanged
        On Error Resume Next
        chDepthCorrelation.Legend.Visible = chkCrossLegend.Checked
    End Sub

    Private Sub CrossCorrelationWithDepthToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrossCorrelationWithDepthToolStripMenuItem.Click
        ShowDepthCorrelationPlot()
    End Sub

    Private Sub btnFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        On Error Resume Next
        ' The checkbox takes the opposite of the button's Checked state as read here. If that
        ' changes it, its CheckedChanged handler copies the value back to the button and swaps the
        ' icon and tooltip. The results are then recalculated.
        chkApplySoilType.Checked = Not btnFilter.Checked
        DoCalculate(True, False)
    End Sub

    Private Sub lnkSaveLayering_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSaveLayering.LinkClicked
        Try
            Dim sfg As New SaveFileDialog
            sfg.Title = "Save as image ..."
            sfg.Filter = "Bitmap files (*.bmp)|*.bmp"
            ' On Cancel nothing is saved. Otherwise FileName holds the chosen path.
            If sfg.ShowDialog = DialogResult.Cancel Then
                Exit Sub
            End If

            SaveStratigraphyToFile(sfg.FileName)

            ' Opens the folder of the saved file. A name with no folder separator makes Substring throw,
            ' and the Catch below reports it.
            Process.Start(sfg.FileName.Substring(0, sfg.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar)))
        Catch ex As Exception
            ' A failure in the dialog, the save or the folder opening is shown as a critical
            ' message, with the link made visible again.
            lnkSaveLayering.Visible = True
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    'save to file
    '=========================================================================================
    Private Sub SaveStratigraphyToFile(ByVal strFileName As String)
        ' The link is hidden and pending window messages are processed so the form repaints before
        ' the image is taken. The Finally block below shows it again.
        Me.lnkSaveLayering.Visible = False
        Application.DoEvents()

        ' If this returns Nothing, the Save or the Dispose in the Try block throws, and the
        ' exception reaches the caller.
        Dim bmp As Bitmap = GetDecoratedFormImage()
        ' A failed save reaches the caller; the link is restored either way.
        Try
            bmp.Save(strFileName, ImageFormat.Bmp)
        Finally
            Me.lnkSaveLayering.Visible = True
            bmp.Dispose()
        End Try

    End Sub

    'Here some magic to copy the image of the chart (=decorated form) to a bitmap
    '=========================================================================================
    Private Function GetDecoratedFormImage() As Bitmap
        ' With Resume Next, failing lines are skipped. If the Bitmap constructor fails, bmp stays
        ' Nothing and Nothing is returned.
        On Error Resume Next
        ' NOTE: 6 is the size of the form borders, 20 is the title bar height.
        Dim g As Graphics = Me.CreateGraphics()

        ' The bitmap takes its resolution from the form's Graphics and is 7 px wider and 20 px
        ' taller than picSoil.
        Dim bmp As New Bitmap(Me.picSoil.Width + 7, Me.picSoil.Height + 20, g)

        ' Draws picSoil, as it is painted, into the bmp object. (A copy of the screen through
        ' gdi32's BitBlt needs Windows and fails elsewhere.)
        Me.picSoil.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
        ' g was needed only for the bitmap's resolution, so it is disposed once the bitmap exists.
        g.Dispose()

        Return bmp
    End Function

    Private Sub btn_crossNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_crossNone.Click
        ChangeSelection(Me.dgMethods, False)
    End Sub

    Private Sub btn_crossAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_crossAll.Click
        ChangeSelection(Me.dgMethods, True)
    End Sub

    Private Sub dgSoil_CellChanged(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles dgSoil.CellChanged
        Try
            ' Any edit to a row gives an empty ocr cell the value 1. SetData raises CellChanged
            ' again, but ocr then holds 1, so the nested call changes nothing.
            If dgSoil.GetData(e.Row, "ocr") Is Nothing Then
                dgSoil.SetData(e.Row, "ocr", 1)
            ElseIf dgSoil.GetData(e.Row, "ocr").ToString = "" Then
                dgSoil.SetData(e.Row, "ocr", 1)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "dgSoil_CellChanged")
        End Try
    End Sub

    Private Sub dgSoil_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgSoil.KeyDown
        If e.KeyCode = Keys.Delete Then
            If e.Shift = True Then
                ' Suppressing the key press keeps the grid from also handling Delete.
                e.SuppressKeyPress = True
                Dim s As String = ""
                For i As Integer = 0 To Me.dgSoil.Cols.Count - 1
                    ' The confirmation shows the row's cells separated by tabs; a cell holding
                    ' Nothing adds empty text.
                    s = s & Me.dgSoil.GetData(dgSoil.Row, i) & vbTab
                Next

                If MsgBox(getResourceString("DelRow") + vbNewLine & vbNewLine + s, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If

                dgSoil.Rows.Remove(Me.dgSoil.Row)
            Else
                ' A plain Delete empties only the current cell. If that cell is ocr,
                ' dgSoil_CellChanged puts 1 back.
                dgSoil.SetData(Me.dgSoil.Row, Me.dgSoil.Col, "")
            End If
        End If
    End Sub

    Private Sub dgSPT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SptGrid.KeyDown
        If e.KeyCode = Keys.Delete Then
            If e.Shift = True Then
                e.SuppressKeyPress = True
                Dim s As String = ""
                For i As Integer = 0 To Me.SptGrid.Cols.Count - 1
                    s = s & Me.SptGrid.GetData(SptGrid.Row, i) & vbTab
                Next

                If MsgBox(getResourceString("DelRow") + vbNewLine & vbNewLine + s, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If

                SptGrid.Rows.Remove(Me.SptGrid.Row)
                ' Only a row removal refreshes the results; clearing a single cell does not call
                ' ShowResults.
                ShowResults()
            Else
                SptGrid.SetData(Me.SptGrid.Row, Me.SptGrid.Col, "")
            End If
        End If
    End Sub

    Private Sub mnuChangeUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeUnits.Click
        ShowOptions(JaldetiaTools.GeneralDefinitions_Jaldetia.MessageAt.Units)
    End Sub


    Private Sub chParam_ShowTooltip(ByVal sender As System.Object, ByVal e As C1.Win.C1Chart.ShowTooltipEventArgs) Handles chParam.ShowTooltip
        Try
            ' Despite their names, x and y are the point's Y and Y1 values. Each is read as text
            ' through Val and rounded to 2 places, and the tooltip shows their midpoint: for
            ' example, 10.5 and 12.5 show 11.5.
            Dim x As Single = Math.Round(Val(Me.chParam.ChartGroups(0).ChartData(e.SeriesIndex).Y(e.PointIndex).ToString), 2)
            Dim y As Single = Math.Round(Val(Me.chParam.ChartGroups(0).ChartData(e.SeriesIndex).Y1(e.PointIndex).ToString), 2)

            ' The tip reads as the series label, then the Y axis title with that midpoint.
            Me.lblTip.Text = Me.chParam.ChartGroups(0).ChartData.SeriesList(e.SeriesIndex).Label + vbNewLine + _
                             Me.chParam.ChartArea.AxisY.Text + " = " + CStr((x + y) / 2)

            e.TooltipText = lblTip.Text
            lblTip.Visible = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub mnuGettingStarted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGettingStarted.Click
        Show_JaldetiaHelp(Me, "160")

    End Sub

End Class
End Namespace

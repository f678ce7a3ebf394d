' Imports a single borehole from a tab-delimited LogPlot file into soil layer and SPT lists that
' the caller reads after the form closes. Browsing loads the file, and LoadLogPlot fills the layer
' grid and lists the CURVE blocks. Selecting a block re-reads the file to fill the test grid. On
' import, CalculateXfactor is run first so that every grid depth is scaled from the chosen grid
' unit into metres or feet before the rows are copied into tmpLY and tmpSPT. blnConfirmed tells
' the caller whether Import or Cancel closed the form.
Imports SmartSync

Public Class frmLogPlot

    ''' <summary>
    ''' Set True by Import and False by Cancel; the caller checks it after the form closes.
    ''' </summary>
    Public blnConfirmed As Boolean
    ''' <summary>
    ''' Multiplier from the grid depth unit to the output unit. It is set only by CalculateXfactor.
    ''' </summary>
    Private xFactor As Single
    Public MetricOutputUnits As Boolean  '// output is metric (true=metric, false=imperial)

    ''' <summary>
    ''' Import appends to these public lists and does not clear them. The borehole added here refers
    ''' to the same tmpSPT and tmpLY list objects.
    ''' </summary>
    Public tmpBoreholes As New List(Of SmartSync.stData_Borehole)
    Public tmpSPT As New List(Of SmartSync.stData_SPT)
    Public tmpLY As New List(Of SmartSync.stData_SoilLayer)
#Region " -- Basic Form operations -- "

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim fDialog As OpenFileDialog
        Dim ex As Exception
        Try
            fDialog = New OpenFileDialog
            With fDialog
                .Title = "Open LogPlot file"
                .Filter = "LogPlot files (*.dat)|*.dat|All files|*.*"
                .FileName = ""
                .FilterIndex = 1
                If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
                ' The path is kept in General so that selecting a curve block later can reopen the
                ' same file.
                General.dataFilename = .FileName
                General.DatabaseType = enDatabaseType.LogPlot
                lblFilename.Text = General.dataFilename
                Call LoadLogPlot()
            End With
        Catch ex
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub


#End Region

#Region " -- Opening the LogPlot file-- "

    Private Sub LoadLogPlot()

        ' Row 0 holds the column headers. Resetting to two rows drops the rows from any earlier
        ' load before new ones are added.
        dgLayers.Rows.Count = 2 ' reset grid
        dgTests.Rows.Count = 2
        cmbCurveBlocks.Items.Clear()

        Dim rRows As Integer
        Dim firstRow As Boolean
        Dim sr As New IO.StreamReader(General.dataFilename)
        Dim sLine As String
        '
        firstRow = True
        ' The file is closed also when a line cannot be read; the caller reports the error.
        Try
            With sr
                ' First pass: lines are skipped up to the LITH: marker, and the layer block starts
                ' on the next line.
                Do Until .EndOfStream
                    sLine = .ReadLine
                    '
                    If sLine.StartsWith("LITH:") Then Exit Do
                Loop
                '
                Do Until .EndOfStream
                    sLine = .ReadLine
                    '
                    If sLine.EndsWith("END-DATA:") Then Exit Do
                    '
                    If firstRow Then
                        firstRow = False ' here there should be a row ...
                        rRows += 1 ' next row for the new record
                        dgLayers.Rows.Count += 1
                        'now buld the datagrid row from the file's row (tab delimited)
                        dgLayers.Rows(rRows)(0) = sLine.Split(vbTab)(0)
                        dgLayers.Rows(rRows)(1) = sLine.Split(vbTab)(1)
                        ' Thickness is the absolute gap between From and To, so
                        ' "2.5<tab>4.0<tab>Clay" gives 1.5 whether depths rise or fall.
                        dgLayers.Rows(rRows)(2) = Math.Abs(Val(dgLayers.Rows(rRows)(0)) - Val(dgLayers.Rows(rRows)(1)))
                        dgLayers.Rows(rRows)(3) = sLine.Split(vbTab)(2)
                    End If
                    If sLine.EndsWith("^") Then
                        firstRow = True
                    End If
                Loop
                '
                Do Until .EndOfStream
                    sLine = .ReadLine
                    '
                    'also fill in the combo box
                    If sLine.StartsWith("CURVE:") Then
                        cmbCurveBlocks.Items.Add(sLine.Split(":")(1).Trim)
                    End If
                Loop

                .Close()
            End With
        Finally
            sr.Close()
        End Try
        '
        If cmbCurveBlocks.Items.Count > 0 Then cmbCurveBlocks.SelectedIndex = 0
    End Sub

#End Region

#Region " -- Import handling -- "

    Private Sub frmLogPlot_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        dgLayers.Rows(0).Height = 35
        dgTests.Rows(0).Height = 35
        ' Setting the index raises cmbDepthUnit_SelectedIndexChanged, which writes the unit into
        ' the column headers.
        cmbDepthUnit.SelectedIndex = 0
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        blnConfirmed = True
        Call CalculateXfactor()
        'ok. now move data from the grids to the borehole data
        Dim bzLY As New stData_SoilLayer
        Dim bzSPT As New stData_SPT
        Dim tmpBh As stData_Borehole
        'layers
        For L As Integer = 1 To dgLayers.Rows.Count - 1
            ' Copying stops at the first row whose first cell is empty, so rows after a gap are
            ' not imported.
            If dgLayers.Rows(L)(0) Is Nothing Then Exit For
            bzLY = New stData_SoilLayer
            ' Thickness in column 2 is not copied; only From and To are scaled into the output
            ' unit.
            bzLY.FromDepth = Val(dgLayers.Rows(L)(0)) * xFactor
            bzLY.ToDepth = Val(dgLayers.Rows(L)(1)) * xFactor
            bzLY.LithologyDescr = dgLayers.Rows(L)(3)
            tmpLY.Add(bzLY)
        Next
        'SPT data
        For L As Integer = 1 To dgTests.Rows.Count - 1
            If dgTests.Rows(L)(0) Is Nothing Then Exit For
            bzSPT = New stData_SPT
            ' Column 1, the depth measured from the block's first reading, is used as the SPT
            ' depth, not the raw depth in column 0.
            bzSPT.Depth = Val(dgTests.Rows(L)(1)) * xFactor
            bzSPT.N60 = Val(dgTests.Rows(L)(2))
            tmpSPT.Add(bzSPT)
        Next
        'Boreholes with SPT and soil layer data are added to the list
        '
        tmpBh = New stData_Borehole
        tmpBh.SPT = tmpSPT
        tmpBh.SoilLayers = tmpLY
        tmpBoreholes.Add(tmpBh)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        blnConfirmed = False
        Me.Close()
    End Sub

#End Region

    Private Sub cmbCurveBlocks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCurveBlocks.SelectedIndexChanged
        Dim rRows As Integer
        Dim firstRow As Boolean
        ' The file is reopened on every selection, so it must still exist at the path stored by
        ' the browse handler.
        Dim sr As New IO.StreamReader(General.dataFilename)
        Dim sLine As String
        '
        dgTests.Rows.Count = 2 ' reset grid
        firstRow = True
        ' A line the block cannot be read from is reported here, and the file is closed either way.
        Try
            With sr
                'skip to the right place
                Do Until .EndOfStream
                    sLine = .ReadLine
                    '
                    If sLine.StartsWith("CURVE:") AndAlso sLine.Split(":")(1).Trim = cmbCurveBlocks.Text.Trim Then Exit Do
                Loop
                '
                Do Until .EndOfStream
                    sLine = .ReadLine
                    '
                    If sLine.EndsWith("END-DATA:") Then Exit Do  ' by default there are always 2 of blocks like this.
                    '
                    rRows += 1 ' next row for the new record
                    dgTests.Rows.Count += 1
                    dgTests.Rows(rRows)(0) = sLine.Split(vbTab)(0)
                    ' Each depth is made relative to row 1. For example, with a first depth of 10
                    ' and a current depth of 12.5, column 1 gets 2.5.
                    dgTests.Rows(rRows)(1) = Math.Abs(Val(dgTests.Rows(rRows)(0)) - Val(dgTests.Rows(1)(0)))
                    ' The second tab field is shown as the blow count that Import later stores as
                    ' N60.
                    dgTests.Rows(rRows)(2) = sLine.Split(vbTab)(1)
                Loop

                .Close()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            sr.Close()
        End Try
    End Sub

    Private Sub cmbDepthUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDepthUnit.SelectedIndexChanged
        ' Errors are ignored, for example when the grids do not yet have a header row.
        On Error Resume Next
        dgLayers.Rows(0)(0) = "From (" & cmbDepthUnit.Text & ")"
        dgLayers.Rows(0)(1) = "To (" & cmbDepthUnit.Text & ")"
        dgLayers.Rows(0)(2) = "Thickness (" & cmbDepthUnit.Text & ")"
        dgTests.Rows(0)(0) = "Depth (" & cmbDepthUnit.Text & ")"
        dgTests.Rows(0)(1) = "Absolute Depth (" & cmbDepthUnit.Text & ")"
    End Sub

    ''' <summary>
    ''' Picks the factor from the grid unit and from MetricOutputUnits. Metric output converts to
    ''' metres and imperial output converts to feet, so "cm" with imperial output gives 1/30.48,
    ''' turning 304.8 cm into 10 ft. If the unit text matches no case, xFactor keeps its earlier
    ''' value.
    ''' </summary>
    Private Sub CalculateXfactor()
        With Me.cmbDepthUnit
            Select Case .Text
                Case "mm"
                    If MetricOutputUnits Then
                        xFactor = 1 / 1000
                    Else
                        xFactor = 1 / 304.8
                    End If
                Case "cm"
                    If MetricOutputUnits Then
                        xFactor = 1 / 100
                    Else
                        xFactor = 1 / 30.48
                    End If
                Case "m"
                    If MetricOutputUnits Then
                        xFactor = 1
                    Else
                        xFactor = 1 / 0.3048
                    End If
                Case "in"
                    If MetricOutputUnits Then
                        xFactor = 0.0254
                    Else
                        xFactor = 1 / 12
                    End If
                Case "ft"
                    If MetricOutputUnits Then
                        xFactor = 1 / 3.28084
                    Else
                        xFactor = 1
                    End If
                Case "y"
                    If MetricOutputUnits Then
                        xFactor = 0.9144
                    Else
                        ' Yards to feet is a factor of 3.
                        xFactor = 3
                    End If
            End Select
        End With
    End Sub

    Private Sub frmLogPlot_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ' Errors from opening the help file are ignored, so a missing help file does not stop the
        ' form.
        On Error Resume Next
        Windows.Forms.Help.ShowHelp(Me, Application.StartupPath & "\SmartSync.chm", HelpNavigator.TopicId, "30")
    End Sub

End Class

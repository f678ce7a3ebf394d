Public Class frmGeoSystem

    Public PDT_Filename As String = ""
    Public blnConfirmed As Boolean
    Public MetricOutputUnits As Boolean

    Private xFactor As Single      'unit conversion factor
    Public tmpBoreholes As New List(Of stData_Borehole)
    Public tmpSPT As New List(Of stData_SPT)
    Public tmpLY As New List(Of stData_SoilLayer)

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Try
            Dim ofg As New OpenFileDialog
            With ofg
                .Title = "Open GeoSystem project"
                .Filter = "LogPlot files (*.pdt)|*.pdt|All files|*.*"
                .FileName = ""                  'delete filename
                .FilterIndex = 1                'show logplot files only
                If .ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

                dataFilename = .FileName                                'global
                DatabaseType = enDatabaseType.LogPlot                   'global
                lblFilename.Text = dataFilename

                LoadBoreholes()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub LoadBoreholes()
        Try

            Dim OsObject = CreateObject("VES.SymbolTable.EXEServer")
            Dim db As Object

            'debug and import information to logfile
            Dim strLogFile As String = Application.StartupPath & "\SYMSRVR.LOG"
            OsObject.DebugOn(strLogFile)

            'get the two necessary parameters based on user input
            Dim LocalFilePath As String = lblFilename.Text.Substring(0, lblFilename.Text.LastIndexOf("\") + 1)
            Dim ProjectName As String = lblFilename.Text.Substring(lblFilename.Text.LastIndexOf("\") + 1)
            Try
                db = OsObject.ProjectBind(ProjectName, LocalFilePath, 0, 0, False)

                'set depth unit based on db.Units
                If db.Units <> 0 Then
                    cmbDepthUnit.SelectedIndex = 0      'metric
                Else
                    cmbDepthUnit.SelectedIndex = 4      'imperial
                End If

                Dim obj As Object
                'read the borehole names
                lstBoreholes.Items.Clear()
                With db
                    obj = .BeginSequentialList
                    Try
                        While obj.IsNull = 0
                            lstBoreholes.Items.Add(lstBoreholes.Items.Count + 1 & ") " & obj.GroupName)
                            .NextGroup(obj)
                        End While
                    Finally
                        obj = Nothing
                        ' The sequential list is ended even if NextGroup fails.
                        .EndSequentialList()
                    End Try
                End With
                ' This raises SelectedIndexChanged, which loads the borehole through a second
                ' server object while this one is still bound.
                If lstBoreholes.Items.Count > 0 Then lstBoreholes.SelectedIndex = 0

            Finally
                'clean up
                If db IsNot Nothing Then OsObject.Release(db)
                db = Nothing

                ' The server is released and shut down even when binding or reading fails.
                OsObject.Quit()
                OsObject = Nothing
            End Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "LoadBoreholes")
        End Try
    End Sub

    Private Sub LoadBorehole_Data(ByVal strBH As String)
        Dim OsObject = CreateObject("VES.SymbolTable.EXEServer")
        Dim db As Object

        'debug and import information to logfile
        Dim strLogFile As String = Application.StartupPath & "\SYMSRVR.LOG"
        OsObject.DebugOn(strLogFile)

        'get the two necessary parameters based on user input
        Dim LocalFilePath As String = lblFilename.Text.Substring(0, lblFilename.Text.LastIndexOf("\") + 1)
        Dim ProjectName As String = lblFilename.Text.Substring(lblFilename.Text.LastIndexOf("\") + 1)
        db = OsObject.ProjectBind(ProjectName, LocalFilePath, 0, 0, False)

        Try
            With db

                'list of groups (boreholes)
                Dim lstGroup As New List(Of Integer)
                Dim strNValue As String
                Dim objG As Object
                objG = .BeginSequentialList

                Try
                    While objG.IsNull = 0
                        lstGroup.Add(objG.GroupNumber)
                        .NextGroup(objG)
                    End While
                Finally
                    objG = Nothing
                    .EndSequentialList()
                End Try

                'get current borehole: strBH is its place in the list, which gives its group number
                objG = .ReferenceGroupReadOnly(lstGroup(CInt(strBH)))

                'clear datagrids
                dgSPT.Rows.Count = 1
                ' A count of 1 keeps only the header row.
                dgLayers.Rows.Count = 1

                'so, let's import SPT data from GeoSystem project
                Dim strTemp As String

                'read GWT (water table)
                strTemp = objG.SymbolValue("WDEPTH", 0)
                'if GeoSystem uses WDEPTH1 instead of WDEPTH, try to read it
                If strTemp = "" Then strTemp = objG.SymbolValue("WDEPTH1", 0)

                If strTemp = "" Then
                    lblGWT.Text = "GWT=N/A"
                    ' btnImport reads an empty Tag as "no water table". Without this line the
                    ' previous borehole's level would stay in Tag and be imported.
                    lblGWT.Tag = "" 'do not erase this line!
                Else
                    ' The value is shown as read, with the current unit text added. It is not
                    ' converted.
                    lblGWT.Text = "GWT=" & strTemp & cmbDepthUnit.Text
                    lblGWT.Tag = strTemp
                End If

                Try
                    'read SPT data
                    Try

                        Dim id As Integer
                        ' IDs run from 1 to IDMax. IDs with an empty NVALUE are skipped.
                        For id = 1 To objG.IDMax
                            strNValue = objG.SymbolValue("NVALUE", id)
                            If strNValue <> "" Then
                                Dim strDEPTH As String = objG.SymbolValue("DEPTH", id)
                                dgSPT.Rows.Add()
                                With dgSPT
                                    Dim r1 As C1.Win.C1FlexGrid.Row = .Rows(.Rows.Count - 1)
                                    r1(0) = getAverageDEPTH(strDEPTH)
                                    r1(1) = strNValue
                                End With
                            End If
                        Next

                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    'read soil layering
                    Dim lstLY As New List(Of Double)

                    Dim t As Integer
                    For t = 1 To objG.IDMax
                        ' Any ID that has STRATA or TRANSITION counts as a layer boundary.
                        If objG.SymbolValue("STRATA", t) <> "" Or objG.SymbolValue("TRANSITION", t) <> "" Then
                            Try
                                ' An empty result fails conversion to Double with
                                ' InvalidCastException, so that ID is skipped.
                                lstLY.Add(ToNumber(objG.SymbolValue("DEPTH", t)))
                            Catch ex As InvalidCastException

                            End Try
                        End If
                    Next

                    'sort soil layering and import it to the datagrid
                    lstLY.Sort()
                    Dim x As Integer
                    For x = 0 To lstLY.Count - 1
                        dgLayers.Rows.Add()
                        dgLayers.Rows(dgLayers.Rows.Count - 1).Item(0) = CStr(lstLY(x))
                        ' Each boundary closes the row above, so each layer's To is the next
                        ' layer's From. For depths 0, 2.5 and 6 the rows are 0–2.5, 2.5–6 and 6
                        ' with an empty To.
                        If x > 0 Then dgLayers.Rows(dgLayers.Rows.Count - 2).Item(1) = CStr(lstLY(x))
                    Next

                Finally
                    objG.Release()
                    objG = Nothing
                End Try

            End With

        Finally
            'clean up
            OsObject.Release(db)
            db = Nothing

            OsObject.Quit()
            OsObject = Nothing
        End Try


        ' Rows are added in ID order, so they are sorted by depth here.
        dgSPT.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)

    End Sub

    ''' <summary>
    ''' Keeps leading digits and the first point, and stops at any other character. "12.5ft" gives
    ''' "12.5", "5-7" gives "5", and text with no leading digit gives "".
    ''' </summary>
    Private Function ToNumber(ByVal instr As String) As String
        Dim strTemp As String = ""
        Dim bPointMarked As Boolean = False

        For i As Integer = 0 To Len(instr) - 1
            If instr(i) = "." And Not (bPointMarked) Then
                strTemp = strTemp & instr(i)
                bPointMarked = True
            ElseIf Char.IsDigit(instr(i)) Then
                strTemp = strTemp & instr(i)
            Else
                Return strTemp
            End If
        Next
        Return strTemp
    End Function

    Private Sub lstBoreholes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstBoreholes.SelectedIndexChanged
        ' The list text starts with the 1-based position added in LoadBoreholes, so "3) BH-A"
        ' passes "2". A name shown here can't be used to find the group.
        LoadBorehole_Data(CDbl(lstBoreholes.Text.Split(")")(0)) - 1)
    End Sub

    Private Function getAverageDEPTH(ByVal strDEPTH As String) As Single
        strDEPTH = strDEPTH.Replace("'", "")

        If strDEPTH.Contains("-") Then
            ' Quote marks are removed first, so "5-7'" gives (5+7)/2 = 6. Only the first two parts
            ' of the split are used.
            Return (CSng(strDEPTH.Split("-")(0)) + CSng(strDEPTH.Split("-")(1))) / 2
        Else
            ' Val gives 0 for text with no leading number.
            Return Val(strDEPTH)
        End If
    End Function


    Private Sub frmGeoSystem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selecting an index also sets the grid headers through SelectedIndexChanged.
        cmbDepthUnit.SelectedIndex = 0                  'metric

        ' A preset file name lets the caller skip Browse.
        If Not PDT_Filename = "" Then
            lblFilename.Text = PDT_Filename
            LoadBoreholes()
        End If
    End Sub

    Private Sub CalculateXfactor()
        'calculate units factor based on output unit and metric output setting
        Select Case cmbDepthUnit.Text
            ' This converts from the chosen depth unit to metres when MetricOutputUnits is set,
            ' otherwise to feet. For example, 300 cm becomes 3 m or about 9.84 ft. Every item in
            ' the drop-down list has a case.
            Case "mm" : If MetricOutputUnits Then xFactor = 0.001 Else xFactor = 0.003280839895
            Case "cm" : If MetricOutputUnits Then xFactor = 0.01 Else xFactor = 0.0328084
            Case "m" : If MetricOutputUnits Then xFactor = 1 Else xFactor = 3.28084
            Case "in" : If MetricOutputUnits Then xFactor = 0.0254 Else xFactor = 0.083333336
            Case "ft" : If MetricOutputUnits Then xFactor = 0.3048 Else xFactor = 1
            Case "y" : If MetricOutputUnits Then xFactor = 0.9144 Else xFactor = 3
        End Select
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        blnConfirmed = False
        Me.Close()
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        'import user-filtered to memory
        blnConfirmed = True
        ' This must run before any depth is scaled, because xFactor is only set here.
        CalculateXfactor()

        Dim tmpBH As New stData_Borehole
        Dim tmpLayer As New stData_SoilLayer
        Dim tmpSptItem As New stData_SPT

        '1. import soil layers
        For tmpI = 1 To dgLayers.Rows.Count - 1
            ' Reading stops at the first row whose From cell is empty.
            If dgLayers.Rows(tmpI)(0) Is Nothing Then Exit For
            tmpLayer = New stData_SoilLayer
            tmpLayer.FromDepth = Val(dgLayers.Rows(tmpI)(0)) * xFactor
            ' For the last layer the To cell is empty, so Val gives 0.
            tmpLayer.ToDepth = Val(dgLayers.Rows(tmpI)(1)) * xFactor
            tmpLayer.LithologyDescr = dgLayers.Rows(tmpI)(2)
            tmpLY.Add(tmpLayer)
        Next

        'import SPT values
        For tmpI = 1 To dgSPT.Rows.Count - 1
            If dgSPT.Rows(tmpI)(0) Is Nothing Then Exit For
            tmpSptItem = New stData_SPT
            tmpSptItem.Depth = Val(dgSPT.Rows(tmpI)(0)) * xFactor
            ' Blow counts are not depths, so they are not scaled.
            tmpSptItem.N60 = Val(dgSPT.Rows(tmpI)(1))
            tmpSPT.Add(tmpSptItem)
        Next

        'import GWT for each borehole
        tmpBH = New stData_Borehole
        If lblGWT.Tag = "" Then
            tmpBH.GWT.Exists = False
        Else
            tmpBH.GWT.Exists = True
            tmpBH.GWT.WaterDepth = Val(lblGWT.Tag) * xFactor
        End If

        'import borehole
        tmpBH.SPT = tmpSPT
        tmpBH.SoilLayers = tmpLY
        tmpBoreholes.Add(tmpBH)

        Me.Close()
    End Sub

    Private Sub frmGeoSystem_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        On Error Resume Next
        Help.ShowHelp(Me, Application.StartupPath & "\SmartSync.chm", HelpNavigator.TopicId, 30)
    End Sub


    Private Sub cmbDepthUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDepthUnit.SelectedIndexChanged
        On Error Resume Next
        'change header column according to unit
        dgSPT.SetData(0, 0, "Depth (" & cmbDepthUnit.Text & ")")
        dgLayers.SetData(0, 0, "From (" & cmbDepthUnit.Text & ")")
        dgLayers.SetData(0, 1, "To (" & cmbDepthUnit.Text & ")")
    End Sub

End Class

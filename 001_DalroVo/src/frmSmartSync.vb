Imports System.Data.OleDb
Imports System.IO

Partial Friend Class frmSmartSync
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The defaults are set before LoadMySettings so that saved values can override them. Any error
    ''' during loading is ignored.
    ''' </summary>
    Private Sub frmSmartSync_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            cmbDepthUnit_Field.SelectedIndex = 0
            cmbTestType.SelectedIndex = 0
            cmbDepthUnit_Type.SelectedIndex = 0
            rbSeparate.Checked = True
            LoadMySettings("")

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the database, fills every table list and applies default or saved mappings. It returns
    ''' True on success and False when the connection or setup fails.
    ''' </summary>
    Function LoadDatabaseFile(ByVal blnMetricOutputUnits As Boolean) As Boolean
        Try
            MetricOutputUnits = blnMetricOutputUnits
            lblFilename.Text = dataFilename

            Dim strTable As String

            ' open connection to gINT database
            Try
                ' The Jet 4.0 provider is tried first. Any failure to open makes the code retry
                ' with the ACE 12.0 provider, and only a second failure gives up with False.
                If gINTcnn.State = ConnectionState.Open Then gINTcnn.Close()
                gINTcnn = New OleDbConnection
                gINTcnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dataFilename
                gINTcnn.Open()
            Catch ex As Exception
                Try
                    If gINTcnn.State = ConnectionState.Open Then gINTcnn.Close()
                    gINTcnn = New OleDbConnection
                    gINTcnn.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & dataFilename
                    gINTcnn.Open()
                Catch exd As Exception
                    MsgBox("Cannot connect to database: " & exd.Message, MsgBoxStyle.Exclamation, "LoadDatabaseFile")
                    gINTcnn.Close()
                    Return False
                End Try
            End Try

            ' reset the combo fields
            cmbProj_Table.Items.Clear()
            cmbProj_Title.Items.Clear()
            cmbProj_Number.Items.Clear()
            cmbProj_Address.Items.Clear()
            cmbBoreholes_Table.Items.Clear()
            cmbSoilLayers_Table.Items.Clear()
            cmbTest_Table.Items.Clear()
            cmbCoordinatesTable.Items.Clear()
            cmbCoordinatesTable.Items.Add("(none)")
            cmbDepthUnit_Table.Items.Clear()
            cmbGroundwater_Table.Items.Clear()

            ' get list of tables into combo boxes
            For Each strTable In getTablesList()
                cmbProj_Table.Items.Add(strTable)
                cmbBoreholes_Table.Items.Add(strTable)
                cmbSoilLayers_Table.Items.Add(strTable)
                cmbTest_Table.Items.Add(strTable)
                cmbCoordinatesTable.Items.Add(strTable)
                cmbDepthUnit_Table.Items.Add(strTable)
                cmbGroundwater_Table.Items.Add(strTable)
            Next

            ' check if project table name exists on combo box
            If cmbProj_Table.Items.Contains("PROJECT") Then
                ' Setting Text to an existing item selects it and fires SelectedIndexChanged,
                ' which refills the dependent field lists. So each table must be chosen before its
                ' field defaults are checked.
                cmbProj_Table.Text = "PROJECT"
            Else
                ' If the list is empty, SelectedIndex = 0 throws. The outer Catch then shows the
                ' message and the function returns False.
                cmbProj_Table.SelectedIndex = 0
            End If
            If cmbProj_Title.Items.Contains("Name") Then
                cmbProj_Title.Text = "Name"
            Else
                cmbProj_Title.SelectedIndex = 0
            End If
            If cmbProj_Number.Items.Contains("Number") Then
                cmbProj_Number.Text = "Number"
            Else
                cmbProj_Number.SelectedIndex = 0
            End If
            If cmbProj_Address.Items.Contains("Address") Then
                cmbProj_Address.Text = "Address"
            Else
                cmbProj_Address.SelectedIndex = 0
            End If

            ' check if boreholes table name exists on combo box
            If cmbBoreholes_Table.Items.Contains("POINT") Then
                cmbBoreholes_Table.Text = "POINT"
            Else
                cmbBoreholes_Table.SelectedIndex = 0
            End If
            If cmbBorehole_Title.Items.Contains("POINTID") Then
                cmbBorehole_Title.Text = "POINTID"
            Else
                cmbBorehole_Title.SelectedIndex = 0
            End If
            If cmbSoilLayers_Table.Items.Contains("LITHOLOGY") Then
                cmbSoilLayers_Table.Text = "LITHOLOGY"
            Else
                cmbSoilLayers_Table.SelectedIndex = 0
            End If
            If cmbSoilLayers_Descr.Items.Contains("GRAPHIC") Then
                cmbSoilLayers_Descr.Text = "GRAPHIC"
            Else
                cmbSoilLayers_Descr.SelectedIndex = 0
            End If
            If cmbSoilLayers_From.Items.Contains("DEPTH") Then
                cmbSoilLayers_From.Text = "DEPTH"
            Else
                cmbSoilLayers_From.SelectedIndex = 0
            End If
            If cmbSoilLayers_To.Items.Contains("BOTTOM") Then
                cmbSoilLayers_To.Text = "BOTTOM"
            Else
                cmbSoilLayers_To.SelectedIndex = 0
            End If
            If cmbTest_Table.Items.Contains("BLOWS") Then
                cmbTest_Table.Text = "BLOWS"
            Else
                cmbTest_Table.SelectedIndex = 0
            End If
            If cmbTest_Depth.Items.Contains("DEPTH") Then
                cmbTest_Depth.Text = "DEPTH"
            Else
                cmbTest_Depth.SelectedIndex = 0
            End If

            If cmbCoordinatesTable.Items.Count > 0 Then cmbCoordinatesTable.SelectedIndex = 0

            ' Saved mapping values are applied after the defaults, so they win wherever the names
            ' still exist in this database.
            LoadMySettings("")

            Return True
        Catch exs As Exception
            MsgBox(exs.Message, MsgBoxStyle.Exclamation, "LoadDatabaseFile")
            ' Exit Function here returns the default value, False.
            Exit Function
        End Try
    End Function

    Private Sub cmbDepthUnit_Field_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDepthUnit_Field.SelectedIndexChanged
        Try

            DepthUnit = ReadFromTable(cmbDepthUnit_Table.Text, cmbDepthUnit_Field.Text)

            If DepthUnit IsNot Nothing Then

                DepthUnit = DepthUnit.ToLower()

                ' The unit text is normalised to "ft" or "m", so that refreshDepthUnitLabels and
                ' Import_Click can compare it exactly. A value of "i" is treated as feet.
                If DepthUnit = "i" Then DepthUnit = "ft"
                If DepthUnit.Contains("meter") Or DepthUnit.Contains("metre") Then DepthUnit = "m"

                ' In VB an empty string equals vbNullString, so a field with an empty value shows
                ' this message.
                If DepthUnit = vbNullString Then
                    MsgBox("The selected field '" & cmbDepthUnit_Field.Text & "' does not carry depth unit information!" & vbCrLf & "Please select another option from the Type dropdown.", MsgBoxStyle.Information, "")
                End If

                refreshDepthUnitLabels()

            Else

                DepthUnit = Nothing

            End If

        Catch eX As Exception
            MsgBox(eX.Message, MsgBoxStyle.Exclamation, "cmbProj_DepthUnit_SelectedIndexChanged")
        End Try

    End Sub

    Private Sub refreshDepthUnitLabels()

        ' Each label assignment is attempted even if an earlier one fails.
        On Error Resume Next

        lblDU1.Text = "(" & DepthUnit & ")"
        lblDU2.Text = lblDU1.Text
        lblDU3.Text = lblDU1.Text
        lblDU4.Text = lblDU1.Text
        lblDU5.Text = lblDU1.Text
        lblDU6.Text = lblDU1.Text
        lblDU7.Text = lblDU1.Text
        dgTests.SetData(0, 0, "Depth " & lblDU1.Text)

        Select Case DepthUnit
            ' The default refusal penetration is 0.3 when the unit is metres and 1 when it is
            ' feet. Other units leave the text unchanged.
            Case "m" : txtRefusalPenetration.Text = "0.3"
            Case "ft" : txtRefusalPenetration.Text = "1"
        End Select

    End Sub

    Private Sub cmbProj_Table_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbProj_Table.SelectedIndexChanged

        FillFieldsListCombo(cmbProj_Table.Text, cmbProj_Title)
        FillFieldsListCombo(cmbProj_Table.Text, cmbProj_Number)
        FillFieldsListCombo(cmbProj_Table.Text, cmbProj_Address)

        If cmbProj_Title.Items.Contains("NAME") Then cmbProj_Title.Text = "NAME"
        ' This check comes second, so PROJ_NAME is chosen over NAME when a table has both.
        If cmbProj_Title.Items.Contains("PROJ_NAME") Then cmbProj_Title.Text = "PROJ_NAME"

        If cmbProj_Number.Items.Contains("Number") Then cmbProj_Number.Text = "Number"
        If cmbProj_Address.Items.Contains("Address") Then cmbProj_Address.Text = "Address"

    End Sub

    ''' <summary>
    ''' cmb is late bound so the same routine fills both ComboBox and CheckedListBox controls. The
    ''' list is cleared before the Nothing check, so a table without fields leaves the control
    ''' empty.
    ''' </summary>
    Private Sub FillFieldsListCombo(ByVal strTableName As String, ByVal cmb As Object, Optional ByVal IsBlowsPenetrationsList As Boolean = False)
        Try
            Dim lstFields As New List(Of String)

            lstFields = getFieldsList(strTableName, btnShowNames.Checked)

            cmb.Items.Clear()

            If lstFields Is Nothing Then
                Exit Sub
            End If

            For Each strMember As String In lstFields
                If IsBlowsPenetrationsList Then
                    ' For blow and penetration lists the record id, point id and depth columns are
                    ' left out, compared without regard to case.
                    If strMember.ToUpper <> "GINTRECID" And strMember.ToUpper <> "POINTID" And strMember.ToUpper <> "DEPTH" Then
                        cmb.Items.Add(strMember)
                    End If
                Else
                    cmb.Items.Add(strMember)
                End If
            Next

            If cmb.Items.Count > 0 Then

                cmb.SelectedIndex = 0

            End If

        Catch Ex As Exception
            MsgBox(Ex.Message, MsgBoxStyle.Exclamation, "FillFieldsListCombo_" & strTableName)
        End Try
    End Sub

    Private Sub cmbBoreholes_Table_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBoreholes_Table.SelectedIndexChanged
        Try
            FillFieldsListCombo(cmbBoreholes_Table.Text, cmbBorehole_Title)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub cmbSoilLayers_Table_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSoilLayers_Table.SelectedIndexChanged

        FillFieldsListCombo(cmbSoilLayers_Table.Text, cmbSoilLayers_From)
        Application.DoEvents()
        FillFieldsListCombo(cmbSoilLayers_Table.Text, cmbSoilLayers_To)
        FillFieldsListCombo(cmbSoilLayers_Table.Text, cmbSoilLayers_Descr)
        If cmbSoilLayers_Descr.Items.Contains("Graphic") Then cmbSoilLayers_Descr.Text = "Graphic"

    End Sub


    Private Sub cmbTest_Table_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTest_Table.SelectedIndexChanged

        FillFieldsListCombo(cmbTest_Table.Text, cmbTest_Depth)
        Application.DoEvents()
        If cmbTest_Depth.Items.Contains("Depth") Then cmbTest_Depth.Text = "Depth"
        FillFieldsListCombo(cmbTest_Table.Text, lstBlows, True)
        FillFieldsListCombo(cmbTest_Table.Text, lstPenetrations, True)

    End Sub

    Private Sub rbSeparate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbSeparate.CheckedChanged
        lstBlows.Visible = True
        ' rbSeparate and rbSame both handle the change, so switching options runs both handlers.
        lstPenetrations.Visible = rbSeparate.Checked
        lblPenetration_Label.Visible = rbSeparate.Checked
        lblSameFields_LABEL.Visible = Not rbSeparate.Checked
        txtSameField_Separator.Visible = Not rbSeparate.Checked
        If rbSeparate.Checked Then
            lblBlowsFields_LABEL.Text = "Blow count fields :"
        Else
            lblBlowsFields_LABEL.Text = "Blows count & penetration fields :"
        End If
    End Sub

    Private Sub rbSame_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rbSame.CheckedChanged
        lstBlows.Visible = rbSame.Checked
        lstPenetrations.Visible = Not rbSame.Checked
    End Sub

    Private Sub cmbProj_Title_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbProj_Title.SelectedIndexChanged, cmbProj_Number.SelectedIndexChanged, cmbProj_Address.SelectedIndexChanged
        lblProject.Text = ReadFromTable(cmbProj_Table.Text, cmbProj_Title.Text)
        lblProject.Tag = ReadFromTable(cmbProj_Table.Text, cmbProj_Number.Text)
        ' Number and address are packed into the Tag as "number|address" for Import_Click to
        ' split.
        lblProject.Tag &= "|" & ReadFromTable(cmbProj_Table.Text, cmbProj_Address.Text)
    End Sub

    Private Sub cmbBorehole_Title_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBorehole_Title.SelectedIndexChanged
        Dim lstBoreholes_List As New List(Of String)
        ' look up table
        lstBoreholes.Items.Clear()

        ' The list is rebuilt from scratch and the first borehole is selected, so there is always
        ' a current borehole when any exist.
        lstBoreholes_List = getBoreholesList(cmbBoreholes_Table.Text, cmbBorehole_Title.Text)

        For Each strMember As String In lstBoreholes_List
            lstBoreholes.Items.Add(strMember)
        Next

        If lstBoreholes.Items.Count > 0 Then
            lstBoreholes.SelectedIndex = 0
        End If
    End Sub

    Public Sub Import_Click()
        ' update boreholes list
        Try

            ' The scale turns source depths into output units: metres to feet is 3.28084 and feet
            ' to metres is 0.3048, so a 10 m layer bottom becomes 32.81 ft. When source and output
            ' units already match, or no unit was read, neither branch runs and _Zscale stays 1.
            ' blnGIS is checked last so that it overrides both conversions with 1.
            _Zscale = 1
            If DepthUnit = "m" And MetricOutputUnits = False Then _Zscale = 3.28084
            If Trim(DepthUnit) = "ft" And MetricOutputUnits = True Then _Zscale = 0.3048
            If blnGIS Then _Zscale = 1

            ' The selection is remembered before the loop moves it, because the loop below changes
            ' SelectedIndex for every borehole.
            Dim selected As Short = lstBoreholes.SelectedIndex
            If chkSaveSettings.Checked = True Then
                SaveMySettings()
            End If

            Boreholes = New List(Of stData_Borehole)
            Boreholes.Clear()
            prgImport.Minimum = 0
            prgImport.Maximum = lstBoreholes.Items.Count
            prgImport.Step = 1
            prgImport.Style = ProgressBarStyle.Continuous
            prgImport.Value = 0
            prgImport.Visible = True
            For i As Integer = 0 To lstBoreholes.Items.Count - 1
                prgImport.Value = i + 1
                ' Moving the selection makes lstBoreholes.Text the current borehole. getGWT below
                ' reads that text, so the selection has to move before the per-borehole reads.
                lstBoreholes.SelectedIndex = i
                ' Each borehole gets a new SPT list, so bh.SPT from earlier iterations keeps its
                ' own data.
                SPT = New List(Of stData_SPT)
                CalculateAllSPT(True)
                Make_SoilLayers()
                Dim strGWT As String
                strGWT = ""

                strGWT = getGWT(cmbBoreholes_Table.Text, cmbBorehole_Title.Text, lstBoreholes.Text, cmbWaterLevel.Text)

                Dim bh As stData_Borehole
                bh = New stData_Borehole
                bh.Title = lstBoreholes.Items(i).ToString

                If strGWT Is Nothing Then
                    bh.GWT.Exists = False
                ElseIf strGWT = "" Then
                    bh.GWT.Exists = False
                Else
                    bh.GWT.Exists = True
                    ' Val reads the leading number of the text and gives 0 when there is none.
                    bh.GWT.WaterDepth = Val(strGWT) * _Zscale
                End If

                bh.SPT = SPT
                bh.SoilLayers = SoilLayers
                bh.Coordinates = Coordinates
                ' The total depth is the bottom of the last soil layer, already scaled. For example,
                ' a 12 ft bottom with metric output gives 3.66 m.
                If bh.SoilLayers.Count > 0 Then bh.TotalDepth = bh.SoilLayers(bh.SoilLayers.Count - 1).ToDepth
                ' By now SelectedIndex equals i, so without ReturnAllBoreholes only the borehole
                ' selected before the loop is kept. Boreholes whose TotalDepth is not above zero
                ' are never added, and that includes any with no soil layers.
                If ReturnAllBoreholes Or selected = lstBoreholes.SelectedIndex Then
                    If CDbl(bh.TotalDepth) > 0 Then
                        Boreholes.Add(bh)
                    End If
                End If

            Next

            strProjectTitle = lblProject.Text
            ' The Tag holds "number|address", written when the project title, number or address
            ' changes. Index (1) needs that pipe to be there, otherwise Split throws.
            strProjectNumber = lblProject.Tag.ToString.Split("|")(0)
            strProjectAddress = lblProject.Tag.ToString.Split("|")(1)
            ' The flag is set before Close so the caller can tell a completed import from a
            ' dismissed dialog.
            blnUserConfirmed = True
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' The file is nine pipe-separated lines in a fixed order that LoadMySettings reads back by
    ''' position. A value that contains "|" would shift every later field on its line.
    ''' </summary>
    Private Sub SaveMySettings(Optional ByVal strMappingFileName As String = "")
        Dim w As StreamWriter
        Dim strLine As String

        Try
            If strMappingFileName = "" Then
                strMappingFileName = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\gINT_Typical.ini"
            End If

            w = New StreamWriter(strMappingFileName)
            With w
                ' project data
                strLine = ""
                strLine = strLine & cmbProj_Table.Text & "|"
                strLine = strLine & cmbProj_Title.Text & "|"
                strLine = strLine & cmbProj_Address.Text & "|"
                strLine = strLine & cmbProj_Number.Text
                .WriteLine(strLine)

                ' depth units info
                strLine = ""
                strLine = strLine & cmbDepthUnit_Type.SelectedIndex & "|"
                strLine = strLine & cmbDepthUnit_Table.Text & "|"
                strLine = strLine & cmbDepthUnit_Field.Text
                .WriteLine(strLine)

                ' boreholes titles fields
                strLine = ""
                strLine = strLine & cmbBoreholes_Table.Text & "|"
                strLine = strLine & cmbBorehole_Title.Text & "|"
                strLine = strLine & cmbGroundwater_Table.Text & "|"
                strLine = strLine & cmbWaterLevel.Text
                .WriteLine(strLine)

                ' coordinates
                strLine = ""
                strLine = strLine & cmbCoordinatesTable.Text & "|"
                strLine = strLine & cmbX.Text & "|"
                strLine = strLine & cmbY.Text & "|"
                strLine = strLine & cmbZ.Text
                .WriteLine(strLine)

                ' soil layers
                strLine = ""
                strLine = strLine & cmbSoilLayers_Table.Text & "|"
                strLine = strLine & cmbSoilLayers_From.Text & "|"
                strLine = strLine & cmbSoilLayers_To.Text & "|"
                strLine = strLine & cmbSoilLayers_Descr.Text
                .WriteLine(strLine)

                ' test data
                strLine = ""
                strLine = strLine & cmbTest_Table.Text & "|"
                strLine = strLine & cmbTest_Depth.Text & "|"
                ' Val(True) writes -1 and Val(False) writes 0. On load the string converts back to
                ' Boolean because any nonzero number means True.
                strLine = strLine & Val(rbSeparate.Checked) & "|"
                strLine = strLine & chkRefusalBlows.Checked & "|"
                strLine = strLine & chkRefusalPenetration.Checked & "|"
                strLine = strLine & chkRemoveRefusals.Checked
                .WriteLine(strLine)
                strLine = ""
                strLine = strLine & txtRefusalBlows.Text & "|"
                strLine = strLine & txtRefusalPenetration.Text
                .WriteLine(strLine)
                ' Checked items are written as one line; their order must stay after the refusal
                ' values line.
                .WriteLine(getSelectedItemsAsString(lstBlows))
                .WriteLine(getSelectedItemsAsString(lstPenetrations))

                .Close()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "SaveMySettings")
        End Try
    End Sub

    ''' <summary>
    ''' Without a file name the user's mapping in the application data folder is read, made on first
    ''' use from the typical mapping of the startup folder. Lines are read by position and must
    ''' match the order in SaveMySettings.
    ''' </summary>
    Private Sub LoadMySettings(Optional ByVal strMappingFile As String = "")
        Dim r As StreamReader
        Dim c As String
        Dim i As Short
        Dim j As Short
        Dim strMappingFileCurrent As String

        Try
            If strMappingFile = "" Then
                strMappingFile = System.Windows.Forms.Application.StartupPath & "\gINT_Typical.ini"
                ' SaveMySettings writes here, so the user's saved mapping wins. With neither file
                ' (a first run without the typical mapping) the defaults stay.
                strMappingFileCurrent = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\gINT_Typical.ini"
                If Not System.IO.File.Exists(strMappingFileCurrent) Then
                    If Not System.IO.File.Exists(strMappingFile) Then Exit Sub
                    System.IO.File.Copy(strMappingFile, strMappingFileCurrent, True)
                End If
                strMappingFile = strMappingFileCurrent
            End If
            lblMappingFile.Text = "Mapping File " & strMappingFileCurrent
            r = New StreamReader(strMappingFile)
            With r
                ' project data
                c = .ReadLine()
                ' A line with fewer fields than expected throws here. The Catch reports it, and
                ' the settings from the remaining lines are not applied.
                cmbProj_Table.Text = c.Split("|")(0)
                ' The table is set first so its handler has refilled the field lists before the
                ' saved field names are matched against them.
                Application.DoEvents()
                cmbProj_Title.Text = c.Split("|")(1)
                cmbProj_Address.Text = c.Split("|")(2)
                cmbProj_Number.Text = c.Split("|")(3)

                ' depth units info
                c = .ReadLine()
                cmbDepthUnit_Type.SelectedIndex = Val(c.Split("|")(0))
                Application.DoEvents()
                cmbDepthUnit_Table.Text = c.Split("|")(1)
                cmbDepthUnit_Field.Text = c.Split("|")(2)

                ' boreholes tables and fields 
                c = .ReadLine()
                cmbBoreholes_Table.Text = c.Split("|")(0)
                Application.DoEvents()
                cmbBorehole_Title.Text = c.Split("|")(1)
                cmbGroundwater_Table.Text = c.Split("|")(2)
                cmbWaterLevel.Text = c.Split("|")(3)

                ' coordinates
                c = .ReadLine()
                cmbCoordinatesTable.Text = c.Split("|")(0)
                Application.DoEvents()
                cmbX.Text = c.Split("|")(1)
                cmbY.Text = c.Split("|")(2)
                cmbZ.Text = c.Split("|")(3)

                ' soil layers colums
                c = .ReadLine()
                cmbSoilLayers_Table.Text = c.Split("|")(0)
                Application.DoEvents()
                cmbSoilLayers_From.Text = c.Split("|")(1)
                cmbSoilLayers_To.Text = c.Split("|")(2)
                cmbSoilLayers_Descr.Text = c.Split("|")(3)

                ' test colums
                c = .ReadLine()
                cmbTest_Table.Text = c.Split("|")(0)
                Application.DoEvents()
                cmbTest_Depth.Text = c.Split("|")(1)
                rbSeparate.Checked = c.Split("|")(2)
                chkRefusalBlows.Checked = c.Split("|")(3)
                chkRefusalPenetration.Checked = c.Split("|")(4)
                chkRemoveRefusals.Checked = c.Split("|")(5)
                c = .ReadLine()
                txtRefusalBlows.Text = c.Split("|")(0)
                txtRefusalPenetration.Text = c.Split("|")(1)
                c = .ReadLine.ToString
                ' Saved names are checked only if they still exist in the list; names missing from
                ' the current table are ignored.
                For i = 0 To c.Split("|").Length - 1
                    If lstBlows.Items.Contains(c.Split("|")(i)) Then
                        lstBlows.Text = c.Split("|")(i)
                        lstBlows.SetItemChecked(lstBlows.SelectedIndex, True)
                    End If
                Next
                c = .ReadLine.ToString
                For j = 0 To c.Split("|").Length - 1
                    If lstPenetrations.Items.Contains(c.Split("|")(j)) Then
                        lstPenetrations.Text = c.Split("|")(j)
                        lstPenetrations.SetItemChecked(lstPenetrations.SelectedIndex, True)
                    End If
                Next

                .Close()
                ' The SPT calculation runs after the blow and penetration checks are restored, so
                ' it sees the saved selection.
                CalculateAllSPT(False)
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "LoadMySettings")
        End Try
    End Sub

    Private Sub btnImportGINT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnImportGINT.Click
        Try

            Dim dlg As New OpenFileDialog

            With dlg
                .Title = "Open gINT database file"
                .Filter = "gINT database files (*.gpj)|*.gpj|All files|*.*"
                .FileName = ""
                .FilterIndex = 0
                If .ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If

                dataFilename = .FileName
                ' FilterIndex is 1-based and reflects the filter chosen in the dialog. Only the
                ' *.gpj filter marks the file as a gINT file; "All files" treats it as an Access
                ' file.
                If .FilterIndex = 1 Then
                    DatabaseType = enDatabaseType.gINT_File
                Else
                    DatabaseType = enDatabaseType.MS_Access_File
                End If

                LoadDatabaseFile(MetricOutputUnits)

                LoadMySettings()
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub

End Class

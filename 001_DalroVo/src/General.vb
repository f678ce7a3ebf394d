' Reads a gINT or Access database through one shared OLE DB connection and turns its tables,
' columns and rows into lists and SmartSync structures. dataFilename, gINTcnn and DatabaseType are
' module-wide state, and every query method runs on gINTcnn as it stands, so the connection must
' already be open before any of them is called. Table and field names come in as strings and are
' bracketed into the SQL text, while borehole titles and depths go in as positional ? parameters.
' Most readers return an empty result (Nothing, or a default structure) when a required name is
' blank, and they suppress errors with On Error Resume Next instead of raising them.
Option Explicit On

Module General


#Region "Public Variables"

    Friend dataFilename As String = ""                  'store the DataBase full file name (path included)
    Friend gINTcnn As New OleDb.OleDbConnection         'connection to the Records dB file
    ''' <summary>
    ''' Set by OpenDATABASEdialog from the chosen filter index, so 1, 2 and 3 follow the order of
    ''' the dialog's filters.
    ''' </summary>
    Friend DatabaseType As SmartSync.enDatabaseType = SmartSync.enDatabaseType.gINT_File
#End Region


#Region "Public Methods"

    ''' <summary>
    ''' Lists every table the connection's schema reports, with names upper-cased. On failure it
    ''' shows the message and returns Nothing, because the function ends without a Return.
    ''' </summary>
    Friend Function getTablesList() As List(Of String)
        Try

            Dim lst As New List(Of String)
            Dim tblName As String

            ' All four restriction slots are left as Nothing, so GetSchema applies no filter on
            ' catalog, schema, name or table type.
            Dim restrictions(3) As String

            Dim dtTables As DataTable = gINTcnn.GetSchema("Tables", restrictions)

            For row As Integer = 0 To dtTables.Rows.Count - 1
                tblName = dtTables.Rows(row)("TABLE_NAME").ToString().ToUpper()
                lst.Add(tblName.ToUpper)
            Next

            dtTables = Nothing

            Return lst

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Returns the columns of a table, minus date and boolean columns. ShowNames picks ColumnName
    ''' when True and Caption when False. Any failure returns Nothing, because the result is only
    ''' assigned after the loop finishes.
    ''' </summary>
    Friend Function getFieldsList(ByVal tbl As String, ByVal ShowNames As Boolean) As List(Of String)

        Dim dtTestTmp As New DataTable
        Dim lst As New List(Of String)

        Try

            ' The whole table is filled just to read its column types, so the time this takes
            ' grows with the row count.
            Dim dataAdapterTmp As New OleDb.OleDbDataAdapter("SELECT * FROM [" & tbl.Trim & "]", gINTcnn)
            dataAdapterTmp.Fill(dtTestTmp)

            For col As Integer = 0 To dtTestTmp.Columns.Count - 1

                If (dtTestTmp.Columns(col).DataType.Name = "DateTime") Or (dtTestTmp.Columns(col).DataType.Name = "Boolean") Or
                    (dtTestTmp.Columns(col).DataType.Name = "Memo") Or (dtTestTmp.Columns(col).DataType.Name = "Yes/No") Then Continue For

                If ShowNames = True Then
                    lst.Add(dtTestTmp.Columns(col).ColumnName)
                Else
                    lst.Add(dtTestTmp.Columns(col).Caption)
                End If
            Next

            getFieldsList = lst

        Catch ex As Exception
            ' Errors about missing read permission are passed over silently. Every other error is
            ' shown, and both kinds return Nothing.
            If ex.Message.Contains("no read permission") = False Then MsgBox(ex.Message)
        Finally
            dtTestTmp = Nothing
        End Try

    End Function

    Friend Function getPureText(ByVal str1 As String) As String

        'Removes any unwanted characters and stop so that text can be saved in the GALLARA gINT tables
        On Error Resume Next

        ' Only the all-upper and all-lower spellings of each tag are replaced, so a mixed form
        ' such as <<Cr>> stays in the text.
        str1 = str1.Replace(",", " ")
        str1 = str1.Replace("<<CR>>", " ")
        str1 = str1.Replace("<<cr>>", " ")
        str1 = str1.Replace("<<I>>", " ")
        str1 = str1.Replace("<<i>>", " ")
        str1 = str1.Replace("<<B>>", " ")
        str1 = str1.Replace("<<b>>", " ")
        str1 = str1.Replace("<<C>>", " ")
        str1 = str1.Replace("<<c>>", " ")
        str1 = str1.Replace("<<U>>", " ")
        str1 = str1.Replace("<<u>>", " ")

        ' Each pass roughly halves every run of spaces. For example, six spaces become three after
        ' the first pass, then two, then one, so 100 passes cover any realistic run.
        For i As Int16 = 1 To 100
            str1 = str1.Replace("  ", " ")
        Next

        Return str1

    End Function

    ''' <summary>
    ''' Returns the first column of the first row, cleaned by getPureText. A blank table or field
    ''' name returns Nothing.
    ''' </summary>
    Friend Function ReadFromTable(ByVal strTable As String, ByVal strField As String) As String

        On Error Resume Next

        If (strTable = "" Or strField = "") Then Exit Function

        Dim cmd As New OleDb.OleDbCommand("SELECT [" & strField & "] FROM [" & strTable & "]", gINTcnn)

        Return getPureText(cmd.ExecuteScalar.ToString)

    End Function
    ''' <summary>
    ''' Reads the water-table field from the first row whose title field equals strBoreholeTitle.
    ''' The result is converted to String on return, and a missing row gives Nothing.
    ''' </summary>
    Friend Function getGWT(ByVal strBoreholeTable As String, ByVal strTitleField As String, ByVal strBoreholeTitle As String, ByVal strGWTField As String) As String

        On Error Resume Next

        If (strBoreholeTable = "" Or strTitleField = "" Or strBoreholeTitle = "" Or strGWTField = "") Then Exit Function

        ' OLE DB binds ? markers by position, so the @title name is only a label.
        Dim cmd As New OleDb.OleDbCommand("SELECT [" & strGWTField & "] FROM [" & strBoreholeTable & "] WHERE [" & strTitleField & "]=?", gINTcnn)
        cmd.Parameters.AddWithValue("@title", strBoreholeTitle)

        Return cmd.ExecuteScalar

    End Function
    ''' <summary>
    ''' Returns the first column of every row as text, in the order the database gives them,
    ''' duplicates included.
    ''' </summary>
    Friend Function getBoreholesList(ByVal strTable As String, ByVal strField As String) As List(Of String)

        On Error Resume Next

        If (strTable = "" Or strField = "") Then Exit Function

        Dim reader As OleDb.OleDbDataReader
        Dim lst As New List(Of String)

        Dim cmd As New OleDb.OleDbCommand("SELECT [" & strField & "] FROM [" & strTable & "]", gINTcnn)

        reader = cmd.ExecuteReader

        Do While reader.Read
            lst.Add(reader(0).ToString)
        Loop
        reader.Close()

        getBoreholesList = lst

    End Function


#Region "gINT"
    ''' <summary>
    ''' Reads X, Y and Z for one borehole from the first matching row of the coordinates table. If
    ''' no row matches, all three stay Nothing, and HasCoordinates then reports False.
    ''' </summary>
    Friend Function getCoordinates(ByVal strBHname As String, ByVal strBHID_ForeignField As String, ByVal strCoordsTable As String, ByVal strXField As String, ByVal strYField As String, ByVal strZField As String) As SmartSync.stCoordinates

        On Error Resume Next

        If (strCoordsTable = "" Or strBHname = "" Or strBHID_ForeignField = "") Then Exit Function

        Dim reader As OleDb.OleDbDataReader

        Dim u As New SmartSync.stData_SoilLayer
        Dim c As New SmartSync.stCoordinates

        'get coordinates
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM [" & strCoordsTable & "] WHERE [" & strBHID_ForeignField & "]=?", gINTcnn)
        cmd.Parameters.AddWithValue("@bhname", strBHname)
        reader = cmd.ExecuteReader

        If reader Is Nothing Then Return c

        ' Only the first matching row is read, and any further rows are ignored.
        If reader.HasRows = True Then

            reader.Read()

            ' Once a row exists, every axis starts as an empty string, so an axis that is skipped
            ' or null reads as "" and not as Nothing.
            c.X = ""
            c.Y = ""
            c.Z = ""

            ' The field name "(none)" means no column was mapped to that axis, so the axis is left
            ' empty.
            If strXField <> "(none)" Then
                If IsDBNull(reader(strXField)) = False Then c.X = reader(strXField)
            End If

            If strYField <> "(none)" Then
                If IsDBNull(reader(strYField)) = False Then c.Y = reader(strYField)
            End If

            If strZField <> "(none)" Then
                If IsDBNull(reader(strZField)) = False Then c.Z = reader(strZField)
            End If

        End If
        reader.Close()

        Return c

    End Function

    ''' <summary>
    ''' Builds the soil layers of one borehole in ascending From-depth order. Depths are multiplied
    ''' by xFactor and rounded to 2 decimals. The description is cut to its first line and
    ''' lower-cased, and the symbol is cleaned by getPureText.
    ''' </summary>
    Friend Function getSoilLayers(ByVal BHname As String, ByVal strBoreholeTitleField As String, ByVal strTable As String, ByVal strFromField As String, ByVal strToField As String, ByVal strSymbolField As String, ByVal xFactor As Single) As List(Of SmartSync.stData_SoilLayer)
        'Business Logic: strTable = BoreholeTable
        On Error Resume Next

        If (strTable = "" Or strSymbolField = "" Or strFromField = "") Then Exit Function

        Dim reader As OleDb.OleDbDataReader

        Dim u As New SmartSync.stData_SoilLayer
        Dim lst As New List(Of SmartSync.stData_SoilLayer)

        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM [" & strTable & "] WHERE [" & strBoreholeTitleField & "]=? ORDER BY [" & strFromField & "]", gINTcnn)
        cmd.Parameters.AddWithValue("@bhname", If(BHname, ""))
        reader = cmd.ExecuteReader

        If reader Is Nothing Then Return Nothing

        If reader.HasRows = True Then

            Do While reader.Read

                u = New SmartSync.stData_SoilLayer

                ' For example, a From value of 10 with xFactor 0.3048 gives 3.048, which rounds to
                ' 3.05. Val turns non-numeric text into 0.
                u.FromDepth = Math.Round(Val(reader(strFromField)) * xFactor, 2)
                u.ToDepth = Math.Round(Val(reader(strToField)) * xFactor, 2)

                ' This reads a column literally named Description, whatever strSymbolField is.
                ' Only the text up to the first line break is kept.
                If reader("Description") IsNot Nothing Then
                    u.LithologyDescr = getPureText(reader("Description")).Split(vbCrLf)(0).Trim.ToLower
                Else
                    u.LithologyDescr = getPureText(reader(strSymbolField)).Split(vbCrLf)(0).Trim.ToLower
                End If

                u.Symbol = getPureText(reader(strSymbolField))

                If u.LithologyDescr Is Nothing Then u.LithologyDescr = u.Symbol

                ' Layers with zero or negative thickness after scaling are dropped, so the list
                ' holds only layers where ToDepth is greater than FromDepth.
                If u.ToDepth > u.FromDepth Then lst.Add(u)

            Loop

        End If
        reader.Close()

        getSoilLayers = lst

    End Function

    ''' <summary>
    ''' Returns the test depths recorded for one borehole in ascending order. The borehole column
    ''' defaults to POINTID.
    ''' </summary>
    Friend Function getAllDepth_Tests(ByVal strBoreholeTitle As String, ByVal strTestTable As String, ByVal strDepthField As String, Optional ByVal strBoreholeField As String = "POINTID") As List(Of Single)

        On Error Resume Next

        If (strTestTable = "" Or strDepthField = "") Then Exit Function

        Dim reader As OleDb.OleDbDataReader
        Dim lst As New List(Of Single)

        Dim cmd As New OleDb.OleDbCommand("SELECT [" & strDepthField & "] FROM [" & strTestTable & "] WHERE [" & strBoreholeField & "]=? ORDER BY [" & strDepthField & "]", gINTcnn)
        cmd.Parameters.AddWithValue("@title", If(strBoreholeTitle, ""))
        reader = cmd.ExecuteReader

        If reader Is Nothing Then Return Nothing

        If reader.HasRows = True Then

            Do While reader.Read
                lst.Add(reader(0))
            Loop

        End If
        reader.Close()

        getAllDepth_Tests = lst

    End Function

    ''' <summary>
    ''' Returns the blow-count values from the first row at exactly depth Z for one borehole, one
    ''' entry per named field, in the order given in strBlowsFields.
    ''' </summary>
    Friend Function getAllSPTblows_AtDepth(ByVal strTestTable As String,
                           ByVal strDepthField As String,
                           ByVal Z As Single,
                           ByVal strBlowsFields As String,
                           ByVal strBoreholeName As String,
                           ByVal strBoreholeField As String) As List(Of String)

        On Error Resume Next

        If (strTestTable = "" Or strDepthField = "") Then Exit Function

        Dim reader As OleDb.OleDbDataReader

        Dim lst As New List(Of String)
        ' Field names are separated by "|". For "N1||N2" the split gives three entries, and the
        ' empty middle one is skipped below.
        Dim arrBlows As Object = strBlowsFields.Split("|")

        ' The depth is matched by exact equality, so Z must equal the stored value exactly. It goes
        ' in as a parameter, as the 7 significant digits of the Single (0.1 stays 0.1), before the
        ' borehole name: OLE DB parameters are positional.
        Dim cmd As New OleDb.OleDbCommand("SELECT * FROM [" & strTestTable & "] WHERE ([" & strDepthField & "]=? AND [" & strBoreholeField & "]=?)", gINTcnn)
        cmd.Parameters.AddWithValue("@z", CDbl(CDec(Z)))
        cmd.Parameters.AddWithValue("@bhname", If(strBoreholeName, ""))
        reader = cmd.ExecuteReader

        If reader Is Nothing Then Return Nothing

        If reader.HasRows = True Then

            reader.Read()

            For b As Integer = 0 To UBound(arrBlows)

                If arrBlows(b) <> "" Then
                    ' A null value adds "" instead of being left out, so each remaining position
                    ' still matches its field name.
                    If IsDBNull((reader.Item(arrBlows(b)))) Then
                        lst.Add("")
                    Else
                        lst.Add((reader.Item(arrBlows(b))))
                    End If
                End If

            Next

        End If
        reader.Close()

        getAllSPTblows_AtDepth = lst

    End Function

#End Region

#End Region

End Module

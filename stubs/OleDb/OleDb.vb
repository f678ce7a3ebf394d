' Stand-in for System.Data.OleDb with the Jet/ACE providers (Microsoft Access / gINT database files),
' which Mono does not implement. Only the members DalroVo calls are here. The work is done by SQLite
' through Mono.Data.Sqlite: the connection string's "Data Source" is an SQLite file holding the tables
' and fields that the import's SQL names; the provider name is ignored. Jet's [name] quoting and
' positional "?" parameters are SQLite syntax too, so the SQL goes through as written.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Class OleDbConnection

        Public ConnectionString As String = ""
        Friend Sqlite As SqliteConnection

        Public ReadOnly Property State As ConnectionState
            Get
                If Sqlite Is Nothing Then Return ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        ''' <summary>Opens the file named by Data Source; a missing file fails as it does with Jet.</summary>
        Public Sub Open()
            Dim strFile As String = ""
            For Each strPart As String In ConnectionString.Split(";"c)
                If strPart.Trim.ToLower.StartsWith("data source=") Then strFile = strPart.Substring(strPart.IndexOf("=") + 1).Trim
            Next
            If Not IO.File.Exists(strFile) Then Throw New InvalidOperationException("Could not find file '" & strFile & "'.")
            Sqlite = New SqliteConnection("Data Source=" & strFile & ";Version=3;FailIfMissing=True")
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
        End Sub

        ''' <summary>"Tables": one row per user table (TABLE_NAME, TABLE_TYPE = "TABLE"); a restriction
        ''' (catalog, schema, name, type) that is not Nothing must match.</summary>
        Public Function GetSchema(ByVal collectionName As String, ByVal restrictionValues As String()) As DataTable
            If collectionName.ToUpper <> "TABLES" Then Throw New ArgumentException("The requested collection (" & collectionName & ") is not defined.")
            Dim dt As New DataTable("Tables")
            dt.Columns.Add("TABLE_CATALOG") : dt.Columns.Add("TABLE_SCHEMA") : dt.Columns.Add("TABLE_NAME") : dt.Columns.Add("TABLE_TYPE")
            Dim cmd As New SqliteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%' ORDER BY name", Sqlite)
            Using r As SqliteDataReader = cmd.ExecuteReader
                Do While r.Read
                    Dim strName As String = r.GetString(0)
                    If restrictionValues IsNot Nothing AndAlso restrictionValues.Length > 2 AndAlso restrictionValues(2) IsNot Nothing AndAlso String.Compare(restrictionValues(2), strName, True) <> 0 Then Continue Do
                    If restrictionValues IsNot Nothing AndAlso restrictionValues.Length > 3 AndAlso restrictionValues(3) IsNot Nothing AndAlso restrictionValues(3) <> "TABLE" Then Continue Do
                    dt.Rows.Add(Nothing, Nothing, strName, "TABLE")
                Loop
            End Using
            Return dt
        End Function
    End Class

    Friend Class OleDbParameterCollection
        Friend Values As New List(Of Object)

        ''' <summary>Parameters are positional ("?"), so the name is not used.</summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Friend Class OleDbCommand
        Private ReadOnly CommandText As String
        Private ReadOnly Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal conn As OleDbConnection)
            CommandText = cmdText
            Connection = conn
        End Sub

        Friend Function MakeSqliteCommand() As SqliteCommand
            If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then Throw New InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.")
            Dim cmd As New SqliteCommand(CommandText, Connection.Sqlite)
            For Each v As Object In Parameters.Values
                cmd.Parameters.Add(New SqliteParameter With {.Value = v})
            Next
            Return cmd
        End Function

        ''' <summary>The first column of the first row; Nothing when there is no row.</summary>
        Public Function ExecuteScalar() As Object
            Return MakeSqliteCommand.ExecuteScalar
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(MakeSqliteCommand.ExecuteReader)
        End Function
    End Class

    Friend Class OleDbDataReader
        Private ReadOnly r As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            r = reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return r.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return r.Read
        End Function

        ''' <summary>A REAL column comes as a Double, as from Jet/ACE (Mono.Data.Sqlite gives a Single).</summary>
        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Dim value As Object = r.GetValue(ordinal)
                Return If(TypeOf value Is Single, r.GetDouble(ordinal), value)
            End Get
        End Property

        ''' <summary>Column names match without regard to case, as in Jet; an unknown name throws.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                For i As Integer = 0 To r.FieldCount - 1
                    If String.Compare(r.GetName(i), name, True) = 0 Then Return Item(i)
                Next
                Throw New IndexOutOfRangeException(name)
            End Get
        End Property

        Public Sub Close()
            r.Close()
        End Sub
    End Class

    Friend Class OleDbDataAdapter
        Private ReadOnly cmd As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal conn As OleDbConnection)
            cmd = New OleDbCommand(selectCommandText, conn)
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return New SqliteDataAdapter(cmd.MakeSqliteCommand).Fill(dataTable)
        End Function
    End Class

End Namespace

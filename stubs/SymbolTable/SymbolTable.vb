' Stand-in for the GeoSystem symbol-table COM server (ProgId "VES.SymbolTable.EXEServer"), an outside
' program that is not available here. frmGeoSystem makes it with CreateObject and reads a project's
' groups (boreholes) and their symbol values through it. Only the members frmGeoSystem calls are here.
' The project (.pdt) is read as a plain tab-separated text file:
'   UNITS<TAB><0 = imperial, other = metric>                    (optional, default 0)
'   <group name><TAB><id><TAB><symbol><TAB><value>              (one line per value)
' Groups come in the order they first appear and are numbered from 1; a group's IDMax is its highest id.
' A symbol with no value reads as "". ReferenceGroupReadOnly takes a group's name or its group number.
Imports System.Runtime.InteropServices

Namespace Global.VES.SymbolTable

    <ProgId("VES.SymbolTable.EXEServer")>
    Public Class EXEServer

        ' The server's debug log; this stand-in keeps none.
        Public Sub DebugOn(ByVal logFile As String)
        End Sub

        Public Function ProjectBind(ByVal projectName As String, ByVal folder As String, ByVal a As Integer, ByVal b As Integer, ByVal readOnlyFlag As Boolean) As SymbolProject
            Return New SymbolProject(IO.Path.Combine(folder, projectName))
        End Function

        Public Sub Release(ByVal project As Object)
        End Sub

        Public Sub Quit()
        End Sub
    End Class

    Public Class SymbolProject
        Public ReadOnly Units As Integer
        Friend ReadOnly Groups As New List(Of SymbolGroup)

        Friend Sub New(ByVal strFile As String)
            For Each strLine As String In IO.File.ReadAllLines(strFile)
                Dim f As String() = strLine.Split(ControlChars.Tab)
                If f.Length = 2 AndAlso f(0).ToUpper = "UNITS" Then Units = CInt(f(1))
                If f.Length < 4 Then Continue For
                Dim g As SymbolGroup = Groups.Find(Function(x) x.GroupName = f(0))
                If g Is Nothing Then
                    g = New SymbolGroup(f(0), Groups.Count + 1)
                    Groups.Add(g)
                End If
                g.Values(f(2).ToUpper & "|" & CInt(f(1))) = f(3)
                g.IDMax = Math.Max(g.IDMax, CInt(f(1)))
            Next
        End Sub

        ''' <summary>A cursor on the first group; NextGroup moves it on, IsNull tells when it has passed the last.</summary>
        Public Function BeginSequentialList() As SymbolCursor
            Return New SymbolCursor(Me)
        End Function

        Public Sub NextGroup(ByVal cursor As SymbolCursor)
            cursor.Index += 1
        End Sub

        Public Sub EndSequentialList()
        End Sub

        Public Function ReferenceGroupReadOnly(ByVal reference As String) As SymbolGroup
            Dim g As SymbolGroup = Groups.Find(Function(x) x.GroupName = reference)
            If g Is Nothing AndAlso IsNumeric(reference) Then g = Groups.Find(Function(x) x.GroupNumber = CInt(reference))
            Return g
        End Function
    End Class

    Public Class SymbolCursor
        Private ReadOnly project As SymbolProject
        Friend Index As Integer

        Friend Sub New(ByVal p As SymbolProject)
            project = p
        End Sub

        Public ReadOnly Property IsNull As Integer
            Get
                Return If(Index < project.Groups.Count, 0, 1)
            End Get
        End Property

        Public ReadOnly Property GroupName As String
            Get
                Return project.Groups(Index).GroupName
            End Get
        End Property

        Public ReadOnly Property GroupNumber As Integer
            Get
                Return project.Groups(Index).GroupNumber
            End Get
        End Property
    End Class

    Public Class SymbolGroup
        Public ReadOnly GroupName As String
        Public ReadOnly GroupNumber As Integer
        Public IDMax As Integer
        Friend ReadOnly Values As New Dictionary(Of String, String)

        Friend Sub New(ByVal name As String, ByVal number As Integer)
            GroupName = name
            GroupNumber = number
        End Sub

        Public Function SymbolValue(ByVal symbol As String, ByVal id As Integer) As String
            Dim v As String = ""
            Values.TryGetValue(symbol.ToUpper & "|" & id, v)
            Return v
        End Function

        Public Sub Release()
        End Sub
    End Class

End Namespace

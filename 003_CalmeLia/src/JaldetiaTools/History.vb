' JaldetiaTools: the maker's own helper library that CalmeLia calls, rewritten from its callers
' (not a stand-in: it is the project's missing logic). This file keeps the list of recent files
' of each program between runs, in the user's application-data folder.

Imports System.IO

Namespace JaldetiaTools

    Partial Public Class Project

        ''' <summary>Most files a history keeps.</summary>
        Private Const HistoryLength As Integer = 10

        ''' <summary>Folder of the history files (one per program name).</summary>
        Friend Shared HistoryFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "JaldetiaTools")

        Private Shared Function HistoryFile(appName As String) As String
            Return Path.Combine(HistoryFolder, appName & ".history.txt")
        End Function

        ''' <summary>Full paths of the recent files, newest first; the menu item Tag indexes it.</summary>
        Public Function GetHistory(appName As String) As List(Of String)
            _appName = appName
            Dim f As String = HistoryFile(appName)
            If Not File.Exists(f) Then Return New List(Of String)
            Return File.ReadAllLines(f).Where(Function(l) l.Trim <> "").ToList
        End Function

        ''' <summary>Menu captions (file names), in the same order as GetHistory.</summary>
        Public Function GetHistoryCaptions(appName As String) As List(Of String)
            Return GetHistory(appName).Select(Function(p) Path.GetFileName(p.Replace("\"c, "/"c))).ToList
        End Function

        ''' <summary>Puts a file at the top of the history, once; blank names are ignored.</summary>
        Public Sub AddToHistory(appName As String, file As String)
            If file Is Nothing OrElse file.Trim = "" Then Exit Sub
            Dim list As List(Of String) = GetHistory(appName)
            list.RemoveAll(Function(p) String.Equals(p, file, StringComparison.OrdinalIgnoreCase))
            list.Insert(0, file)
            SaveHistory(appName, list.Take(HistoryLength))
        End Sub

        Public Sub RemoveFromHistory(appName As String, file As String)
            Dim list As List(Of String) = GetHistory(appName)
            If list.RemoveAll(Function(p) String.Equals(p, file, StringComparison.OrdinalIgnoreCase)) > 0 Then SaveHistory(appName, list)
        End Sub

        Private Shared Sub SaveHistory(appName As String, list As IEnumerable(Of String))
            Directory.CreateDirectory(HistoryFolder)
            File.WriteAllLines(HistoryFile(appName), list)
        End Sub

    End Class

End Namespace

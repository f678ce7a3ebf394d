Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>For tests that open the library's forms: each message box the code shows is closed as
''' soon as it is up and its text kept in Messages; forms and files made by a test go with it.</summary>
Public MustInherit Class FormTestBase
    Implements IDisposable

    Protected ReadOnly Messages As New List(Of String)
    Private WithEvents tmrBoxes As New Timer With {.Interval = 50, .Enabled = True}
    Private ReadOnly Files As New List(Of String)

    Private Sub tmrBoxes_Tick(sender As Object, e As EventArgs) Handles tmrBoxes.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                Messages.Add(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                f.Close()
            End If
        Next
    End Sub

    Protected Function NewFile(ext As String, ParamArray lines As String()) As String
        Dim f As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ext)
        Files.Add(f)
        If lines.Length > 0 Then File.WriteAllLines(f, lines)
        Return f
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        tmrBoxes.Dispose()
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
        For Each f In Files
            File.Delete(f)
        Next
    End Sub
End Class

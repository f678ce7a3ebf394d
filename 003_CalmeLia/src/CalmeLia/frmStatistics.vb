' A statistics report window whose caption and help topic depend on IsDepthCorr, with strDepth
' naming the depth in the caption. Both fields are read in Load, so they must be set before the
' form is shown.
Imports System.ComponentModel

Namespace CalmeLia
Public Class frmStatistics
    Public IsDepthCorr As Boolean
    Public strDepth As String = ""

    Private Sub frmStatistics_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        'On Error Resume Next

        Call Show_JaldetiaHelp(Me, CStr(IIf(IsDepthCorr, "140", "130")))
    End Sub

    Private Sub frmStatistics_Load(sender As Object, e As EventArgs) Handles Me.Load
        'On Error Resume Next
        Me.HelpButton = blnShowHelpButton
        Me.MinimizeBox = Not blnShowHelpButton

        If IsDepthCorr Then
            Me.Text = "CalmeLia - Correlation with depth"
        Else
            Me.Text = "CalmeLia - Statistical report for " & strDepth
        End If
    End Sub
End Class
End Namespace

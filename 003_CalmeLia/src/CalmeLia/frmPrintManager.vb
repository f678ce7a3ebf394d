' A print-options dialog that records the user's choices in public fields. btnPrint copies the
' three checkbox states and encodes the checked positions of each list as dash-joined indices. It
' then sets blnConfirmed and closes, so the fields hold the results once the form is gone. Cancel
' only clears blnConfirmed. The two CheckedChanged handlers keep each list enabled only while its
' checkbox is ticked.
Imports System.ComponentModel

Namespace CalmeLia
Public Class frmPrintManager

    Public _blnPrintInputData As Boolean
    Public _blnPrintSingleDepth As Boolean
    Public _blnDepthCorrelation As Boolean
    Public blnConfirmed As Boolean
    Public SingleChoices As String
    Public DepthChoices As String

    Private Sub frmPrintManager_HelpButtonClicked(sender As Object, e As CancelEventArgs) Handles Me.HelpButtonClicked
        'On Error Resume Next

        Call Show_JaldetiaHelp(Me, "80")
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click

        _blnPrintInputData = chkInput.Checked
        _blnPrintSingleDepth = chkSingleDepth.Checked
        _blnDepthCorrelation = chkDepthCorrelation.Checked
        SingleChoices = ""

        ' Builds the index string by appending each checked position plus a dash. For example,
        ' items 0 and 2 of three checked give "0-2-", which the trim below turns into "0-2".
        For i As Int16 = 0 To lstSingleDepth.Items.Count - 1
            If lstSingleDepth.CheckedIndices.Contains(i) Then
                SingleChoices &= CStr(i) & "-"
            End If

        Next
        ' A trailing dash means at least one item was checked; otherwise the box is cleared, which
        ' also disables the list through its CheckedChanged handler, and the part is not printed.
        If SingleChoices.EndsWith("-") Then
            SingleChoices = SingleChoices.Substring(0, SingleChoices.Length - 1)
        Else
            chkSingleDepth.Checked = False
            _blnPrintSingleDepth = False
        End If

        DepthChoices = ""

        For i As Int16 = 0 To lstDepthCorrelations.Items.Count - 1
            If lstDepthCorrelations.CheckedIndices.Contains(i) Then
                DepthChoices &= CStr(i) & "-"
            End If

        Next
        ' Unlike the single-depth part, an empty selection here leaves _blnDepthCorrelation as
        ' ticked, with DepthChoices left as an empty string.
        If DepthChoices.EndsWith("-") Then
            DepthChoices = DepthChoices.Substring(0, DepthChoices.Length - 1)
        End If

        ' blnConfirmed is set last, after both index strings are complete.
        blnConfirmed = True
        Me.Close()


    End Sub

    Private Sub chkDepthCorrelation_CheckedChanged(sender As Object, e As EventArgs) Handles chkDepthCorrelation.CheckedChanged
        lstDepthCorrelations.Enabled = chkDepthCorrelation.Checked
    End Sub

    Private Sub chkSingleDepth_CheckedChanged(sender As Object, e As EventArgs) Handles chkSingleDepth.CheckedChanged
        lstSingleDepth.Enabled = chkSingleDepth.Checked
    End Sub


    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        blnConfirmed = False
    End Sub

    Private Sub frmPrintManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace

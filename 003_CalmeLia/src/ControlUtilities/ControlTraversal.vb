' Recursively walks a control's descendants, descending only into children that contain controls,
' with runtime errors suppressed.
Namespace ControlUtilities
Friend Module ControlTraversal
    Public Sub VisitControls(ByVal iParent As Windows.Forms.Control)
        On Error Resume Next
        Dim ctl As Windows.Forms.Control

        For Each ctl In iParent.Controls
            If ctl.Controls.Count > 0 Then VisitControls(ctl)
        Next

    End Sub
End Module
End Namespace

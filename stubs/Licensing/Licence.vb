' Stand-in for the maker's licence server, which JaldetiaTools.Project asks at start-up (QLM_ calls).
' The server cannot be reached here: the check always refuses, so the program runs in trial mode. No key exists.
' Compiled into App (App.vbproj links this file) as part of JaldetiaTools.Project.

Namespace JaldetiaTools

    Partial Public Class Project

        ''' <summary>
        ''' Licence check at start-up. Returns True for trial mode. No licence server is reachable,
        ''' so it always refuses.
        ''' </summary>
        Public Function QLM_CheckLicenseStartUp(appName As String, version As String, description As String, owner As Object) As Boolean
            _appName = appName
            Return True
        End Function

        ''' <summary>Would open the licence manager of the licence server; tells that none is reachable.</summary>
        Public Sub QLM_OpenLicenseManager(blnShowActivation As Boolean)
            MsgBox("No licence server can be reached. The program runs in trial mode.", MsgBoxStyle.Information, "License Manager")
        End Sub

    End Class

End Namespace

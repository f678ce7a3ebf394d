' An options dialog that copies user preferences from the per-application settings store into its
' controls and writes them back on save. Load fills the language, auto-validation and help-button
' options, the Duncan index and the units choice, then clears the loading flag. After that, change
' events react only to user edits. Save stores every value, calls LoadPreferences to refresh the
' program's settings, and offers a restart if the units were changed.
Imports JaldetiaTools
Namespace CalmeLia
Public Class frmOptions
    ''' <summary>
    ''' Starts True so that change events raised while Load sets the controls are ignored.
    ''' </summary>
    Dim _blnIsLoading As Boolean = True
    ''' <summary>
    ''' Set only when the user toggles a units radio button after loading has finished.
    ''' </summary>
    Dim _blnUnitsChanged As Boolean

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        ' With Resume Next, a failing SaveSetting skips to the next line, so the remaining values
        ' are still stored.
        On Error Resume Next
        SaveSetting(SoftwareName, "Options", "UIculture", cmbLanguage.Text)
        SaveSetting(SoftwareName, "Options", "AutoValid_Dr", chkDr.Checked)
        SaveSetting(SoftwareName, "Options", "AutoValid_Fi", chkFi.Checked)
        SaveSetting(SoftwareName, "Options", "AutoValid_Cn", chkCn.Checked)
        SaveSetting(SoftwareName, "Options", "AutoValid_CSR", chkCSR.Checked)
        SaveSetting(SoftwareName, "Options", "AutoRound_BPT", chkAutoBPT.Checked)
        SaveSetting(SoftwareName, "Options", "ShowHelpButton", chkShowHelpButton.Checked)
        ' Units are stored as 1 for metric and 2 for anything else, matching the test in Load.
        SaveSetting(SoftwareName, "Options", "Units", IIf(rbMetric.Checked, 1, 2))
        ' The combo index is stored one-based; with nothing selected, -1 + 1 stores 0.
        SaveSetting(SoftwareName, "Options", "Duncan_Dr", cmbDr.SelectedIndex + 1)

        Call LoadPreferences()

        ' Restart starts the program again with the saved units; End then stops this one at
        ' once, so Me.Close is not reached.
        If _blnUnitsChanged Then
            If MsgBox("You have changed units system. In order to apply this change, you need to restart the program!" & vbCrLf & "Do you want to restart CalmeLia now?", vbQuestion + vbYesNo) = vbYes Then
                Application.Restart()
                End
            End If
        End If

        Me.Close()
    End Sub

    Private Sub frmOptions_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        cmbLanguage.Text = GetSetting(SoftwareName, "Options", "UIculture", "English")

        chkDr.Checked = GetSetting(SoftwareName, "Options", "AutoValid_Dr", True)
        chkFi.Checked = GetSetting(SoftwareName, "Options", "AutoValid_Fi", True)
        chkCn.Checked = GetSetting(SoftwareName, "Options", "AutoValid_Cn", True)
        chkCSR.Checked = GetSetting(SoftwareName, "Options", "AutoValid_CSR", True)
        chkAutoBPT.Checked = GetSetting(SoftwareName, "Options", "AutoRound_BPT", True)
        chkShowHelpButton.Checked = GetSetting(SoftwareName, "Options", "ShowHelpButton", True)
        '----------------------------------------------------------------------------------------------------
        cmbDr.SelectedIndex = GetSetting(SoftwareName, "Options", "Duncan_Dr", 4) - 1

        ' Both lines use the blnShowHelpButton value, not the checkbox just read, so a change to
        ' that option only applies once LoadPreferences has run.
        Me.HelpButton = blnShowHelpButton
        Me.MinimizeBox = Not (blnShowHelpButton)


        ' The units currently in use win over the stored value; the stored value is read only when
        ' UnitsSystem is neither known system.
        If UnitsSystem = enUnitsSystem.Metric Then
            rbMetric.Checked = True
        ElseIf UnitsSystem = enUnitsSystem.US_Customary Then
            rbImperial.Checked = True
        Else
            If GetSetting(SoftwareName, "Options", "Units", 1) = 1 Then
                rbMetric.Checked = True
            Else
                rbImperial.Checked = True
            End If
        End If

        ' Cleared last, so nothing set above marks the units as changed or shows the language
        ' message.
        _blnIsLoading = False
    End Sub

    Private Sub frmOptions_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        On Error Resume Next

        Call Show_JaldetiaHelp(Me, "110")
    End Sub

    Private Sub cmbLanguage_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbLanguage.SelectedIndexChanged

        If Not (_blnIsLoading) Then
            MsgBox(getResourceString("LangChanged"))
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both buttons; a toggle fires it twice, which is harmless because it only
    ''' sets the flag.
    ''' </summary>
    Private Sub rbMetric_CheckedChanged(sender As Object, e As System.EventArgs) Handles rbImperial.CheckedChanged, rbMetric.CheckedChanged
        If Not (_blnIsLoading) Then
            _blnUnitsChanged = True
        End If
    End Sub
End Class
End Namespace

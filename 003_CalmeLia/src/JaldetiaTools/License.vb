' JaldetiaTools: the maker's own helper library that CalmeLia calls, rewritten from its callers
' (not a stand-in: it is the project's missing logic). This file holds the start-up checks (culture,
' first run) and the About box. The licence-server calls (QLM_) stand in stubs/Licensing/Licence.vb.

Imports System.Globalization
Imports System.Windows.Forms

Namespace JaldetiaTools

    Partial Public Class Project

        ''' <summary>
        ''' Culture name (e.g. "en-CA") for the interface language stored in the options
        ''' ("UIculture", e.g. "English"; defaultLanguage when none is stored). The current UI
        ''' culture is kept when it speaks that language. Nothing when the language is unknown.
        ''' </summary>
        Public Function CheckCultureUI(appName As String, defaultLanguage As String) As String
            _appName = appName
            Dim language As String = GetSetting(appName, "Options", "UIculture", defaultLanguage).Trim
            Dim current As CultureInfo = CultureInfo.CurrentUICulture
            For Each c As CultureInfo In CultureInfo.GetCultures(CultureTypes.NeutralCultures)
                If c.Name = "" Then Continue For
                If String.Equals(c.EnglishName, language, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(c.NativeName, language, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(c.Name, language, StringComparison.OrdinalIgnoreCase) Then
                    If current.TwoLetterISOLanguageName = c.TwoLetterISOLanguageName AndAlso Not current.IsNeutralCulture Then Return current.Name
                    Return CultureInfo.CreateSpecificCulture(c.Name).Name
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' On the first run (no units stored yet) asks the user to choose one of the "|"-separated
        ''' captions and stores the matching value as the units option.
        ''' </summary>
        Public Sub CheckTrialRun(appName As String, captions As String, values As String)
            _appName = appName
            If GetSetting(appName, "Options", "Units", "") <> "" Then Exit Sub
            Dim c() As String = captions.Split("|"c)
            Dim v() As String = values.Split("|"c)
            Using f As New Form With {.Text = appName & " - first run", .FormBorderStyle = FormBorderStyle.FixedDialog, .ControlBox = False,
                    .ShowInTaskbar = True, .StartPosition = FormStartPosition.CenterScreen, .ClientSize = New Drawing.Size(320, 60 + 26 * c.Length)}
                f.Controls.Add(New Label With {.Text = "Choose the system of units:", .Left = 10, .Top = 10, .Width = 300})
                Dim options As New List(Of RadioButton)
                For i As Integer = 0 To c.Length - 1
                    Dim rb As New RadioButton With {.Text = c(i), .Left = 20, .Top = 34 + 26 * i, .Width = 290, .Checked = (i = 0)}
                    options.Add(rb)
                    f.Controls.Add(rb)
                Next
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Left = 235, .Top = 30 + 26 * c.Length, .Width = 75}
                f.Controls.Add(ok)
                f.AcceptButton = ok
                f.ShowDialog()
                Dim chosen As Integer = options.FindIndex(Function(rb) rb.Checked)
                SaveSetting(appName, "Options", "Units", v(System.Math.Max(0, System.Math.Min(chosen, v.Length - 1))))
            End Using
        End Sub

        <Serializable>
        Public Class clsAbout
            ''' <summary>Hides the trial line of the About box.</summary>
            Public Property HideTrialLinks As Boolean
            Public Property CompanyName As String = ""
            Public Property CopyRight As String = ""
            Public Property ProductName As String = ""
            Public Property Version As String = ""
        End Class

        Public ReadOnly Property About As New clsAbout

        Public Sub ShowAbout(productName As String, version As String, copyright As String)
            Dim lines As New List(Of String) From {productName, "Version " & version, "", copyright}
            If About.CompanyName <> "" Then lines.Add(About.CompanyName)
            If Not About.HideTrialLinks Then lines.AddRange({"", "Trial version: to order the full version, contact " & If(About.CompanyName <> "", About.CompanyName, "the publisher") & "."})
            MsgBox(String.Join(vbCrLf, lines), MsgBoxStyle.Information, "About " & productName)
        End Sub

    End Class

End Namespace

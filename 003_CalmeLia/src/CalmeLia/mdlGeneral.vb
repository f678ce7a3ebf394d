' Holds the program-wide state that the other code reads: option flags, the units system, the UI
' language, the current project and the main window. LoadPreferences refills the flags and
' settings from values stored under SoftwareName's Options section. Check_for_FirstRun sets the
' thread cultures and UI_Language, which getResourceString and Show_JaldetiaHelp then use to pick
' localized strings and help files. ImportFromTextFile reads a delimited text file line by line
' and hands each line to FillGrid_FromLine, which puts its fields into a grid row.
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports System.Globalization
Imports JaldetiaTools

Namespace CalmeLia
Module mdlGeneral

    ''' <summary>
    ''' The named types are the primes 2, 3, 5 and 7, and All is their product 210, so each single
    ''' type divides All evenly.
    ''' </summary>
    Public Enum enSoilType
        Undefined = 0
        Clay = 2
        Silt = 3
        Sand = 5
        Gravel = 7
        All = 2 * 3 * 5 * 7
    End Enum

    ''' <summary>
    ''' One sample point: the two blow counts and the depth, which the constructor takes as _Z.
    ''' </summary>
    Public Structure SPT_PointF
        Public N60 As Single
        Public N1_60 As Single
        Public Depth As Single
        Public Sub New(ByVal _N60 As Single, ByVal _N1_60 As Single, ByVal _Z As Single)
            On Error Resume Next
            N60 = _N60 : N1_60 = _N1_60 : Depth = _Z
        End Sub
    End Structure

    Public IsTrialVersion As Boolean = True
    Public LicenseHolder As String = "{Unregistered Copy}"

    Public ReadOnlyBackcolor As Color = Color.FromArgb(255, 255, 245, 240)

    Public blnOpt_AutoDr As Boolean = True
    Public blnOpt_AutoFi As Boolean = True
    Public blnOpt_AutoCn As Boolean = True
    Public blnOpt_AutoCSR As Boolean = True
    Public blnOpt_RoundBPT As Boolean = True

    Public blnShowHelpButton As Boolean = True

    Public Enum enUnitsSystem
        Metric = 1
        US_Customary = 2
    End Enum

    ''' <summary>
    ''' getGmax reads this to choose its output factor, so changing it changes every value that
    ''' function returns.
    ''' </summary>
    Public UnitsSystem As enUnitsSystem = enUnitsSystem.Metric

    Public Duncan_DrMethod As RelativeDensity.RelativeDensityMethod = RelativeDensity.RelativeDensityMethod.IdrissBoulanger2003

    Public SoftwareName As String = "CalmeLia"

    Public UI_Language As String = "EN"

    Public myProject As New Project(False)

    ''' <summary>The running main window, under the name the other forms use for it.</summary>
    Public frmSPT As SptForm

    ''' <summary>
    ''' Each setting is read back as text under SoftwareName\Options, and a missing key falls back
    ''' to the default given here. The flags default to True, Units to Metric, and Duncan_Dr to
    ''' IdrissBoulanger2003.
    ''' </summary>
    Public Sub LoadPreferences()
        blnOpt_AutoDr = CBool(GetSetting(SoftwareName, "Options", "AutoValid_Dr", CStr(True)))
        blnOpt_AutoFi = CBool(GetSetting(SoftwareName, "Options", "AutoValid_Fi", CStr(True)))
        blnOpt_AutoCn = CBool(GetSetting(SoftwareName, "Options", "AutoValid_Cn", CStr(True)))
        blnOpt_AutoCSR = CBool(GetSetting(SoftwareName, "Options", "AutoValid_CSR", CStr(True)))
        blnOpt_RoundBPT = CBool(GetSetting(SoftwareName, "Options", "AutoRound_BPT", CStr(True)))

        blnShowHelpButton = CBool(GetSetting(SoftwareName, "Options", "ShowHelpButton", CStr(True)))

        ' Units are stored as the enum's integer text, "1" or "2", and a stored value that CInt
        ' cannot convert throws out of this Sub.
        UnitsSystem = CInt(GetSetting(SoftwareName, "Options", "Units", CStr(enUnitsSystem.Metric)))

        Duncan_DrMethod = CInt(GetSetting(SoftwareName, "Options", "Duncan_Dr", CStr(RelativeDensity.RelativeDensityMethod.IdrissBoulanger2003)))
    End Sub

    Public blnForceExit As Boolean = True

    ''' <summary>
    ''' With no strFile the user picks the file in a dialog, and cancelling ends the import with the
    ''' grid untouched. With a path given, the file must exist, or a message is shown and nothing is
    ''' read.
    ''' </summary>
    Public Sub ImportFromTextFile(ByVal g As C1FlexGrid, Optional ByVal strFile As String = "")
        Dim myDialog As New OpenFileDialog

        With myDialog
            If strFile = "" Then
                ' The title names the data kind from the grid's name: "dgSoil" means soil layers,
                ' and any other grid means SPT.
                .Title = "Import " & IIf(g.Name = "dgSoil", "soil layer", "SPT") & " data from "
                .FileName = ""
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\Sample Data\"
                .Filter = "Text files|*.txt|All files|*.*"
                If .ShowDialog = DialogResult.Cancel Then Exit Sub

            Else
                If System.IO.File.Exists(strFile) Then
                    .FileName = strFile
                Else
                    MsgBox("File does not exist!" & vbCrLf & vbCrLf & strFile, vbExclamation)
                    Exit Sub
                End If
            End If


            Try
                Using reader As StreamReader = New StreamReader(.FileName)
                    Dim strLine As String = ""
                    Dim strSep As String

                    ' Header lines are skipped: reading stops at the first non-blank line that starts
                    ' with a digit, and that line is kept as the first data line. A file without one
                    ' leaves the line empty, and the separator check below refuses it.
                    Do Until reader.EndOfStream
                        strLine = reader.ReadLine.Trim()
                        If strLine <> "" AndAlso IsNumeric(strLine.Substring(0, 1)) Then Exit Do
                        strLine = ""
                    Loop

                    ' The separator is taken from the first data line only, tried in a fixed
                    ' order. So "1.5;2,3" splits on the comma, and "3.0 12 15" falls through to
                    ' the space.
                    If strLine.Contains(",") Then
                        strSep = ","
                    ElseIf strLine.Contains(";") Then
                        strSep = ";"
                    ElseIf strLine.Contains(vbTab) Then
                        strSep = vbTab
                    ElseIf strLine.Contains("|") Then
                        strSep = "|"
                    ElseIf strLine.Contains(" ") Then
                        strSep = " "
                    Else
                        MsgBox("Imported file does not contain any of the following separators:" & vbCrLf _
                            & " , ; | space" & vbCrLf & vbCrLf & "Please edit the file and try again!", vbCritical)
                        reader.Close()
                        Exit Sub
                    End If
                    ' Only the fixed header rows are kept, so an import replaces all earlier data
                    ' rows.
                    g.Rows.Count = g.Rows.Fixed
                    FillGrid_FromLine(g, strLine, strSep)

                    ' Reading ends at the first blank line, and any lines after it are ignored.
                    Do Until reader.EndOfStream : strLine = reader.ReadLine.Trim()
                        If strLine = "" Then Exit Do
                        FillGrid_FromLine(g, strLine, strSep)
                    Loop
                    reader.Close()
                    ' Row 1 is selected only when the grid has more than two rows, and a failure
                    ' here is swallowed so the import still counts as done.
                    Try : If g.Rows.Count > 2 Then g.Select(1, 0)
                    Catch ex As Exception

                    End Try
                End Using

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' CChar keeps only the first character of chrSep, which is enough for the single-character
    ''' separators ImportFromTextFile passes. Field i goes into column i of row Rows.Count - 2 after
    ''' Rows.Add, the row before the grid's last one. Any assignment that raises an error is skipped
    ''' by On Error Resume Next.
    ''' </summary>
    Public Sub FillGrid_FromLine(ByVal g As C1FlexGrid, ByVal strLine As String, ByVal chrSep As String)
        On Error Resume Next
        Dim fields As String() = strLine.Split(CChar(chrSep))

        g.Rows.Add()
        For i As Integer = 0 To fields.Length - 1
            g.Rows(g.Rows.Count - 2).Item(i) = fields(i)
        Next
    End Sub

    ''' <summary>
    ''' Each step has its own Try, so a failed culture lookup or culture switch shows a message but
    ''' the later steps still run.
    ''' </summary>
    Public Sub Check_for_FirstRun()
        Try
            Dim strCultureInfo As String = Nothing
            Try
                strCultureInfo = myProject.CheckCultureUI(SoftwareName, "English")
                ' In VB a string compares equal to Nothing when it is Nothing or "", so an empty
                ' answer also falls back to "en-CA".
                If strCultureInfo = Nothing Then strCultureInfo = "en-CA"

            Catch ex As Exception
                strCultureInfo = "en-CA"
            End Try

            Try
                ' Only the language part before the dash is kept and upper-cased, e.g. "fr-CA"
                ' gives "FR".
                UI_Language = strCultureInfo.Split("-"c)(0).ToUpper
            Catch ex As Exception
                MsgBox(ex.Message, vbExclamation, "UI_language")
            End Try

            Try
                System.Threading.Thread.CurrentThread.CurrentUICulture = CultureInfo.GetCultureInfo(strCultureInfo)
            Catch ex As Exception
                MsgBox(ex.Message, vbExclamation, "CultureInfo1")
            End Try

            Try
                ' Numbers are read back with Val and grid rows are stored with "," between cells, so
                ' the language's culture keeps the invariant number format ("." for decimals).
                System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo(strCultureInfo) With {.NumberFormat = NumberFormatInfo.InvariantInfo}
            Catch ex As Exception
                MsgBox(ex.Message, vbExclamation, "CultureInfo2")
            End Try


            Try
                ' The "1|2" values match enUnitsSystem's Metric and US_Customary, in the same
                ' order as the two labels.
                myProject.CheckTrialRun(SoftwareName, "Metric (kN, kPa, m)|US Customary (kips, ksf, ft)", "1|2")
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Checking Units 3")

            End Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Check_for_FirstRun")

        End Try
    End Sub

    ''' <summary>
    ''' The key is strID, "_" and the language, e.g. "Title" with "FR" looks up "Title_FR". A
    ''' missing resource comes back as Nothing, which equals "", so the ID itself is returned. After
    ''' an exception the message is shown and the function returns Nothing.
    ''' </summary>
    Public Function getResourceString(ByVal strID As String) As String
        Try
            getResourceString = My.Resources.ResourceManager.GetString(strID & "_" & UI_Language)

            If getResourceString = "" Then getResourceString = strID

        Catch ex As Exception
            MsgBox("Cannot load string from resources." & vbCrLf & vbCrLf & ex.Message)

        End Try
    End Function


    ''' <summary>
    ''' Any error, such as a missing help file, is skipped silently by On Error Resume Next.
    ''' </summary>
    Public Sub Show_JaldetiaHelp(ByVal parent As Control, ByVal strID As String)
        On Error Resume Next
        ' Each language has its own help file, e.g. "FR" opens Help\CalmeLia_FR.chm.
        Help.ShowHelp(parent, Application.StartupPath & "\Help\CalmeLia_" & UI_Language & ".chm", HelpNavigator.TopicId, strID)
    End Sub


End Module
End Namespace

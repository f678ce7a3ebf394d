' Imports borehole data from a gINT or Access file into the public Data structure.
' Initialize_SmartSync must run first, because it sets the private LicenseValid flag that
' Import_SmartSync checks before doing anything else. Import_SmartSync sets the shared
' dataFilename, either from its argument or through OpenDATABASEdialog. It then runs frmSmartSync,
' either as a modal dialog or hidden and triggered directly, and copies the form's project fields,
' boreholes and depth unit into Data. The nested structures and enums describe each borehole's
' coordinates, water table, soil layers and SPT values.
Option Explicit On

Imports System.Windows.Forms

Public Class SmartSync

#Region "Structure"
    Public Structure stData

        Public ProjectTitle As String
        Public ProjectNumber As String
        Public ProjectAddress As String

        Public Coordinates_Status As stCoordStatus
        Public Boreholes As List(Of stData_Borehole)

        Public DepthUnit As enDepthUnits

        ''' <summary>
        ''' Boreholes must already hold a list. If it is Nothing, the Add fails and the error is
        ''' silently skipped.
        ''' </summary>
        Public Sub AddBorehole(ByVal Title As String)
            On Error Resume Next
            Dim u As New stData_Borehole
            u.Title = Title
            Boreholes.Add(u)
        End Sub

        ''' <summary>
        ''' Counts the boreholes that have coordinates and maps the count onto the enum. With 3
        ''' boreholes of which 2 have coordinates, the count is 2, which is less than 3, so the
        ''' result is Some. An empty or Nothing list gives None.
        ''' </summary>
        Public Function Get_CoordinatesStatus() As stCoordStatus

            Get_CoordinatesStatus = stCoordStatus.None

            If Boreholes Is Nothing Then

                Get_CoordinatesStatus = stCoordStatus.None

            Else

                'Count how many boreholes have coordinates
                For Each u As stData_Borehole In Boreholes
                    ' The return variable serves as a plain counter here, so its numeric value is
                    ' a count and not a status until the mapping below replaces it.
                    If u.HasCoordinates Then Get_CoordinatesStatus += 1
                Next

                If Get_CoordinatesStatus = stCoordStatus.None Then

                    Get_CoordinatesStatus = stCoordStatus.None

                ElseIf Get_CoordinatesStatus < Boreholes.Count Then

                    Get_CoordinatesStatus = stCoordStatus.Some

                Else

                    Get_CoordinatesStatus = stCoordStatus.All

                End If

            End If

        End Function

    End Structure

    Public Structure stData_Borehole
        Public Title As String
        Public TotalDepth As String
        Public GWT As stGWT
        Public Coordinates As stCoordinates
        Public SoilLayers As List(Of stData_SoilLayer)
        Public SPT As List(Of stData_SPT)

        ''' <summary>
        ''' The Single arguments are stored as text, because stCoordinates holds strings.
        ''' </summary>
        Public Sub SetCoordinates(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
            Coordinates.X = X
            Coordinates.Y = Y
            Coordinates.Z = Z
        End Sub
        ''' <summary>
        ''' True only when X and Y are both non-empty strings. Z is not checked, so a borehole with
        ''' no elevation still counts as having coordinates.
        ''' </summary>
        Public Function HasCoordinates() As Boolean
            On Error Resume Next
            If Coordinates.X Is Nothing Or Coordinates.Y Is Nothing Then Return False

            If Coordinates.X <> "" And Coordinates.Y <> "" Then
                Return True
            Else
                Return False
            End If
        End Function

    End Structure

    ''' <summary>
    ''' The numeric values are not ordered by coverage: All is 1 and Some is 2.
    ''' </summary>
    Public Enum stCoordStatus
        None = 0
        All = 1
        Some = 2
    End Enum

    Public Structure stCoordinates
        Public X As String
        Public Y As String
        Public Z As String
    End Structure

    Public Structure stGWT
        Public Exists As Boolean
        Public WaterDepth As Single
    End Structure

    Public Structure stData_SPT
        Public Depth As Single
        Public N60 As Single
    End Structure

    Public Structure stData_SoilLayer
        Public FromDepth As Single
        Public ToDepth As Single
        Public LithologyDescr As String
        Public Symbol As String
    End Structure

    Public Enum enDepthUnits
        m = 1
        ft = 2
    End Enum

    Public Enum enDatabaseType
        gINT_File = 1
        MS_Access_File = 2
        LogPlot = 3
    End Enum

#End Region

#Region "Variables"

    ''' <summary>
    ''' Filled only by Import_SmartSync. Boreholes and DepthUnit are replaced only when the user
    ''' confirms.
    ''' </summary>
    Public Data As stData
    Public UserConfirmed As Boolean

    Private tmpSPT As New List(Of stData_SPT)
    Private tmpLY As New List(Of stData_SoilLayer)

    Private LicenseValid As Boolean = False
#End Region

#Region "Methods"

    ''' <summary>
    ''' Sets LicenseValid to True only for an exact match of the literal code. Any other string,
    ''' including a different letter case, leaves it False.
    ''' </summary>
    Public Function Initialize_SmartSync(ByVal strCode As String) As Boolean
        Try

            If strCode = "YOUR-LICENSE-CODE" Then
                LicenseValid = True
            Else
                LicenseValid = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Initialize_SmartSync")
        End Try
    End Function
    ''' <summary>
    ''' When ImportFileName is given, the file dialog is skipped and DatabaseType keeps its current
    ''' value. The return value is UserConfirmed, or False when the license check, the dialog or the
    ''' file load fails.
    ''' </summary>
    Public Function Import_SmartSync(ByVal _UnitSystem As enDepthUnits, Optional ByVal ImportFileName As String = "", Optional ByVal blnReturnAllBoreholes As Boolean = False, Optional ByVal blnRunSilent As Boolean = False, Optional ByVal blnGIS As Boolean = False) As Boolean

        Try

            If LicenseValid = False Then
                MsgBox("You are not authorized to use this library!", MsgBoxStyle.Critical, "Error")
                Return False
            End If

            If ImportFileName <> "" Then
                dataFilename = ImportFileName
            Else

                'Open File dialog
                If OpenDATABASEdialog() = False Then
                    Return False
                End If

            End If
            Dim frm As New frmSmartSync
            With frm
                .ReturnAllBoreholes = blnReturnAllBoreholes
                ' The form is told whether the output should be in metres. If the file does not
                ' load, nothing is copied into Data.
                If .LoadDatabaseFile(_UnitSystem = enDepthUnits.m) = False Then Return False

                ImportFileName = .lblFilename.Text

                .lblDepthOutputUnit.Text &= IIf(_UnitSystem = enDepthUnits.m, " m", " ft")

                ' GIS mode hides the test table and grid, relabels Import as Save and removes the
                ' second tab page.
                If blnGIS Then

                    .blnGIS = True
                    .tlbTest.Visible = False
                    .dgTests.Visible = False
                    .btnImport.Text = "Save"
                    .btnImportGAEA.Visible = False
                    .btnImportGINT.Visible = False
                    .btnT_Access.Visible = False
                    .ToolStripSeparator4.Visible = False
                    .tabSmartSync.TabPages.RemoveAt(1)
                    .lblDepthOutputUnit.Visible = False

                    .Text = "ValnoTia (for gINT) - Define gINT Structure"

                End If


                ' Silent mode shows the form fully transparent and runs the import at once, with
                ' saving of settings turned off, so no user interaction is needed.
                If blnRunSilent = True Then
                    .chkSaveSettings.Checked = False
                    .Opacity = 0
                    .Show()

                    .Import_Click()

                Else

                    .ShowDialog()

                End If

                UserConfirmed = .blnUserConfirmed
                Data.ProjectTitle = .strProjectTitle
                Data.ProjectNumber = .strProjectNumber
                Data.ProjectAddress = .strProjectAddress

                ' Project fields are copied on every run, but boreholes, unit and coordinate
                ' status are copied only after confirmation.
                If UserConfirmed Then

                    Data.Boreholes = .Boreholes

                    If .DepthUnit = "m" Then
                        Data.DepthUnit = enDepthUnits.m
                    Else
                        Data.DepthUnit = enDepthUnits.ft
                    End If

                    Data.Coordinates_Status = Data.Get_CoordinatesStatus()

                    ' A _Zscale other than 1 means the depths were converted between units. The
                    ' notice is shown only outside silent mode.
                    If ._Zscale <> 1 And blnRunSilent = False Then MsgBox("The depth unit used in the source file " & ImportFileName & " is different from the units you use in your analysis. We will automatically convert the depth units.", MsgBoxStyle.Information, "SmartSync")

                End If
            End With
            frm = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Import_SmartSync")
        End Try

        Return UserConfirmed

    End Function

    ''' <summary>
    ''' Returns False when the user cancels. Otherwise it stores the chosen path in dataFilename and
    ''' returns True.
    ''' </summary>
    Private Function OpenDATABASEdialog() As Boolean

        Try

            Dim dlg As New OpenFileDialog
            OpenDATABASEdialog = True

            With dlg
                .Title = "Open Database File"
                .Filter = "gINT database files (*.gpj)|*.gpj|Microsoft Access database files (*.mdb)|*.mdb|All files|*.*"
                .FileName = ""
                .FilterIndex = 1

                If .ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    OpenDATABASEdialog = False
                Else
                    dataFilename = .FileName
                    ' Filter index 1, 2 and 3 map onto enDatabaseType values 1, 2 and 3, so
                    ' choosing "All files" sets LogPlot.
                    DatabaseType = .FilterIndex
                    OpenDATABASEdialog = True
                End If
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function
#End Region

End Class

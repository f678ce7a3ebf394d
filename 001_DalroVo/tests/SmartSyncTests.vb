Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports DalroVo
Imports DalroVo.SmartSync

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tests set the shared General.dataFilename and use the shared connection General.gINTcnn,
''' which is why the assembly attribute runs them one at a time. Each test builds a SQLite file,
''' opens frmSmartSync on it, sets the mapping controls and calls Import_Click.
''' </summary>
Public Class SmartSyncTests
    Inherits FormTestBase

    ' A "gINT file": SQLite holding the gINT tables and fields that the import's SQL names. {0} is
    ' the project's depth unit.
    Private Const GINT As String =
        "CREATE TABLE PROJECT (GINTRECID INTEGER, Name TEXT, Number TEXT, Address TEXT, Input_Unit TEXT);" &
        "INSERT INTO PROJECT VALUES (1, 'Harbour Road', 'P-17', '12 Quay Street', '{0}');" &
        "CREATE TABLE POINT (POINTID TEXT, Water_Depth REAL, East REAL, North REAL, Elevation REAL);" &
        "INSERT INTO POINT VALUES ('BH-1', 2.5, 1000, 2000, 50), ('BH-2', NULL, NULL, NULL, NULL);" &
        "CREATE TABLE LITHOLOGY (POINTID TEXT, DEPTH REAL, BOTTOM REAL, GRAPHIC TEXT, Description TEXT);" &
        "INSERT INTO LITHOLOGY VALUES ('BH-1', 4, 10, 'SP', 'Dense SAND'), ('BH-1', 0, 4, 'CL', 'Brown silty CLAY<<CR>>firm'), ('BH-2', 0, 6, 'SM', 'Silty sand');" &
        "CREATE TABLE BLOWS (GINTRECID INTEGER, POINTID TEXT, DEPTH REAL, Blows_1 INTEGER, Blows_2 INTEGER, Blows_3 INTEGER);" &
        "INSERT INTO BLOWS VALUES (1, 'BH-1', 3, 10, 12, 15), (2, 'BH-1', 1.5, 4, 6, 7), (3, 'BH-1', 6, 20, 30, 40), (4, 'BH-2', 2, 3, 4, 5);"

    ' An "Access file" with its own table and field names; blows and penetration share one field.
    Private Const ACCESS As String =
        "CREATE TABLE Boreholes (BoreholeID TEXT, GWL REAL, Easting REAL, Northing REAL);" &
        "INSERT INTO Boreholes VALUES ('A-1', 1.2, 500.5, 700.25);" &
        "CREATE TABLE Strata (BoreholeID TEXT, Top REAL, Base REAL, Soil TEXT);" &
        "INSERT INTO Strata VALUES ('A-1', 0, 2, 'CL'), ('A-1', 2, 5, 'SW'), ('A-1', 5, 5, 'XX');" &
        "CREATE TABLE SPT (BoreholeID TEXT, Depth REAL, Blows TEXT);" &
        "INSERT INTO SPT VALUES ('A-1', 1, '12/0.3'), ('A-1', 3, '50/0.1'), ('A-1', 4, '70/0.3');"

    ''' <summary>
    ''' NewFile with no lines only reserves a temporary path and registers it for deletion. Opening
    ''' the connection creates the file, and the whole script, several statements separated by
    ''' semicolons, runs in one ExecuteNonQuery. The content is SQLite whatever extension is passed.
    ''' </summary>
    Private Function MakeDb(sql As String, ext As String) As String
        Dim f As String = NewFile(ext)
        Using c As New SqliteConnection("Data Source=" & f)
            c.Open()
            Using cmd As New SqliteCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return f
    End Function

    ' As Import_SmartSync does: the file name, LoadDatabaseFile with the output unit, then the form
    ' is shown without saving settings; the test then makes the user's choices and imports.
    Private Function OpenForm(file As String, metricOutput As Boolean) As frmSmartSync
        ' LoadDatabaseFile takes the file from this shared field, so it must be set before the
        ' call.
        General.dataFilename = file
        ' With ReturnAllBoreholes set, Boreholes holds every borehole of the file rather than only
        ' the one selected in lstBoreholes.
        Dim frm As New frmSmartSync With {.ReturnAllBoreholes = True}
        Assert.True(frm.LoadDatabaseFile(metricOutput))
        frm.chkSaveSettings.Checked = False
        frm.Show()
        Return frm
    End Function

    Private Shared Sub AssertLayer(l As stData_SoilLayer, fromDepth As Single, toDepth As Single, descr As String, symbol As String)
        ' Depths are compared to 2 decimal places, so 1.2192 passes for 1.22.
        Assert.Equal(fromDepth, l.FromDepth, 2)
        Assert.Equal(toDepth, l.ToDepth, 2)
        Assert.Equal(descr, l.LithologyDescr)
        Assert.Equal(symbol, l.Symbol)
    End Sub

    Private Shared Sub AssertSPT(spt As List(Of stData_SPT), ParamArray depthAndN As Single())
        ' depthAndN holds (depth, N60) pairs, and the count check takes half its length. The SPT
        ' rows must therefore match the pairs exactly and in the same order.
        Assert.Equal(depthAndN.Length \ 2, spt.Count)
        For i As Integer = 0 To spt.Count - 1
            Assert.Equal(depthAndN(2 * i), spt(i).Depth, 2)
            Assert.Equal(depthAndN(2 * i + 1), spt(i).N60)
        Next
    End Sub

    <Fact>
    Public Sub Imports_boreholes_from_a_gINT_file_in_feet_into_metres()
        ' The project's Input_Unit is ft and the output is metric, so every depth is multiplied by
        ' 0.3048.
        Dim frm = OpenForm(MakeDb(String.Format(GINT, "ft"), ".gpj"), True)
        With frm
            .cmbGroundwater_Table.Text = "POINT" : .cmbWaterLevel.Text = "Water_Depth"
            .cmbCoordinatesTable.Text = "POINT"
            ' Items 1 and 2 of lstBlows are Blows_2 and Blows_3, and N60 is their sum: 6 + 7 = 13
            ' at 1.5 ft.
            .lstBlows.SetItemChecked(1, True) : .lstBlows.SetItemChecked(2, True)
            .Import_Click()

            Assert.True(.blnUserConfirmed)
            Assert.Equal({"Harbour Road", "P-17", "12 Quay Street", "ft"}, {.strProjectTitle, .strProjectNumber, .strProjectAddress, .DepthUnit})
            Assert.Equal({"BH-1", "BH-2"}, .Boreholes.Select(Function(b) b.Title))

            Dim bh = .Boreholes(0)
            ' The LITHOLOGY rows are stored deepest first, yet the layers come sorted by depth: 4
            ' ft = 1.2192 m, shown as 1.22. The description is lower-cased and <<CR>> becomes a
            ' space.
            AssertLayer(bh.SoilLayers(0), 0, 1.22, "brown silty clay firm", "CL")
            AssertLayer(bh.SoilLayers(1), 1.22, 3.05, "dense sand", "SP")
            ' The total depth is the deepest bottom, 10 ft = 3.048 m.
            Assert.Equal(3.05, CDbl(bh.TotalDepth), 2)
            ' Sorted by depth: 1.5 ft = 0.46 m with 6 + 7 = 13, 3 ft = 0.91 m with 12 + 15 = 27,
            ' and 6 ft = 1.83 m with 30 + 40 = 70. The refusal check is off, so 70 stays.
            AssertSPT(bh.SPT, 0.46, 13, 0.91, 27, 1.83, 70)
            Assert.True(bh.GWT.Exists)
            ' Water_Depth 2.5 ft × 0.3048 = 0.762 m.
            Assert.Equal(0.762, bh.GWT.WaterDepth, 3)
            ' Coordinates are kept as the text of the numbers and are not converted with the
            ' depths.
            Assert.Equal({"1000", "2000", "50"}, {bh.Coordinates.X, bh.Coordinates.Y, bh.Coordinates.Z})

            bh = .Boreholes(1)
            ' BH-2's row at 2 ft gives 0.6096 m and 4 + 5 = 9. Its NULL water depth and
            ' coordinates leave it with no water table and no coordinates.
            AssertSPT(bh.SPT, 0.61, 9)
            Assert.False(bh.GWT.Exists)
            Assert.False(bh.HasCoordinates)
        End With
    End Sub

    <Fact>
    Public Sub Imports_a_borehole_from_an_Access_file_in_metres_into_feet()
        ' False asks for feet as the output. The source is in metres, so every depth is divided by
        ' 0.3048.
        Dim frm = OpenForm(MakeDb(ACCESS, ".mdb"), False)
        With frm
            .cmbDepthUnit_Type.SelectedIndex = 1                 ' the source is in metres
            .cmbSoilLayers_Table.Text = "STRATA"
            ' This file has its own field names, so they are mapped by hand here, and no
            ' description field is chosen.
            .cmbSoilLayers_From.Text = "Top" : .cmbSoilLayers_To.Text = "Base" : .cmbSoilLayers_Descr.Text = "Soil"
            .cmbGroundwater_Table.Text = "BOREHOLES" : .cmbWaterLevel.Text = "GWL"
            .cmbCoordinatesTable.Text = "BOREHOLES"
            .cmbTest_Table.Text = "SPT"
            ' Each Blows value holds the count and the penetration separated by /, as in 12/0.3.
            .rbSame.Checked = True : .txtSameField_Separator.Text = "/"
            .chkRefusalPenetration.Checked = True : .chkRefusalBlows.Checked = True
            .lstBlows.SetItemChecked(.lstBlows.Items.IndexOf("Blows"), True)
            .Import_Click()

            Assert.True(.blnUserConfirmed)
            Assert.Equal("m", .DepthUnit)
            Dim bh = .Boreholes.Single
            Assert.Equal("A-1", bh.Title)
            ' No Description field: the symbol describes the layer; the 5-5 layer has no thickness.
            Assert.Equal(2, bh.SoilLayers.Count)
            ' 2 m / 0.3048 = 6.5617 ft, shown as 6.56; 5 m gives 16.404 ft, shown as 16.4.
            AssertLayer(bh.SoilLayers(0), 0, 6.56, "CL", "CL")
            AssertLayer(bh.SoilLayers(1), 6.56, 16.4, "SW", "SW")
            Assert.Equal(16.4, CDbl(bh.TotalDepth), 2)
            ' 12 blows; 0.1 m is short of the 0.3 m refusal penetration: 50; 70 is capped at 50.
            AssertSPT(bh.SPT, 3.28, 12, 9.84, 50, 13.12, 50)
            ' GWL 1.2 m / 0.3048 = 3.937 ft.
            Assert.Equal(3.937, bh.GWT.WaterDepth, 3)
            Assert.Equal({"500.5", "700.25"}, {bh.Coordinates.X, bh.Coordinates.Y})
        End With
    End Sub

    <Fact>
    Public Sub Keeps_depths_as_they_are_when_the_file_uses_the_output_unit()
        ' The unit text Meters is read as m, the same as the metric output, so no factor is
        ' applied and the depths 4 and 10 stay as stored.
        Dim frm = OpenForm(MakeDb(String.Format(GINT, "Meters"), ".gpj"), True)
        With frm
            .lstBlows.SetItemChecked(2, True)
            .Import_Click()
            Assert.Equal("m", .DepthUnit)
            Dim bh = .Boreholes(0)
            AssertLayer(bh.SoilLayers(1), 4, 10, "dense sand", "SP")
            Assert.Equal(10, CDbl(bh.TotalDepth), 2)
            ' Only Blows_3 is checked, giving 7, 15 and 40 at 1.5, 3 and 6 m, in depth order.
            AssertSPT(bh.SPT, 1.5, 7, 3, 15, 6, 40)
        End With
    End Sub

    <Fact>
    Public Sub Imports_full_coordinates_the_project_number_and_address_and_the_unit_from_its_own_table()
        ' This PROJECT table has no Input_Unit column, so the unit can only come from the UNITS
        ' table chosen in cmbDepthUnit_Table.
        Dim db As String = MakeDb(
            "CREATE TABLE PROJECT (Name TEXT, Number TEXT, Address TEXT);" &
            "INSERT INTO PROJECT VALUES ('Mill Creek Bridge', 'MC-2291', '4 River Lane');" &
            "CREATE TABLE UNITS (Input_Unit TEXT); INSERT INTO UNITS VALUES ('ft');" &
            "CREATE TABLE POINT (POINTID TEXT, East REAL, North REAL);" &
            "INSERT INTO POINT VALUES ('BH-1', 600200.75, 4180200.25), ('BH-2', 600300.5, 4180300.125);" &
            "CREATE TABLE LITHOLOGY (POINTID TEXT, DEPTH REAL, BOTTOM REAL, GRAPHIC TEXT);" &
            "INSERT INTO LITHOLOGY VALUES ('BH-1', 0, 10, 'CL'), ('BH-2', 0, 20, 'SP');", ".gpj")
        ' The same file is imported once for each output unit. The coordinates keep every digit
        ' either way, and the 10 ft depth becomes 3.05 only for metric output. Each form stays
        ' open until the base Dispose disposes all open forms.
        For Each metric As Boolean In {True, False}
            With OpenForm(db, metric)
                .cmbDepthUnit_Table.Text = "UNITS"
                .cmbCoordinatesTable.Text = "POINT"
                .Import_Click()
                Assert.Equal({"Mill Creek Bridge", "MC-2291", "4 River Lane", "ft"}, {.strProjectTitle, .strProjectNumber, .strProjectAddress, .DepthUnit})
                Assert.Equal({"600200.75", "4180200.25", "600300.5", "4180300.125"}, .Boreholes.SelectMany(Function(b) {b.Coordinates.X, b.Coordinates.Y}))
                Assert.Equal(If(metric, 3.05, 10), CDbl(.Boreholes(0).TotalDepth), 2)
            End With
        Next
    End Sub

    <Fact>
    Public Sub Keeps_only_the_selected_borehole_unless_all_are_asked_for()
        Dim frm = OpenForm(MakeDb(String.Format(GINT, "m"), ".gpj"), True)
        ' The flag is switched off after loading, so only the borehole selected in lstBoreholes
        ' (index 1 here) is returned.
        frm.ReturnAllBoreholes = False
        frm.lstBoreholes.SelectedIndex = 1
        frm.Import_Click()
        Assert.Equal("BH-2", frm.Boreholes.Single.Title)
    End Sub

    <Fact>
    Public Sub A_saved_mapping_file_brings_back_the_choices()
        ' NewFile with no lines only reserves the .ini path; SaveMySettings is what writes it.
        Dim db As String = MakeDb(String.Format(GINT, "ft"), ".gpj"), map As String = NewFile(".ini")
        Dim frm = OpenForm(db, True)
        frm.cmbGroundwater_Table.Text = "POINT" : frm.cmbWaterLevel.Text = "Water_Depth"
        frm.lstBlows.SetItemChecked(2, True)
        frm.chkRefusalBlows.Checked = True
        ' What Save mapping and Load mapping do once the user has named the file.
        GetType(frmSmartSync).GetMethod("SaveMySettings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {map})
        frm.Close()
        ' The fresh form starts from its own defaults, so the checks below pass only if
        ' LoadMySettings restores the choices.
        frm = OpenForm(db, True)
        GetType(frmSmartSync).GetMethod("LoadMySettings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {map})
        Assert.Equal("Water_Depth", frm.cmbWaterLevel.Text)
        ' Item 2 of lstBlows is Blows_3, so only it comes back checked.
        Assert.Equal({"Blows_3"}, frm.lstBlows.CheckedItems.Cast(Of String))
        Assert.True(frm.chkRefusalBlows.Checked)
    End Sub

    ' One borehole, in metres, with a blow count and a penetration field in the BLOWS table; the
    ' second test has no penetration and its blows are written "20/".
    Private Const PENETRATIONS As String =
        "CREATE TABLE PROJECT (Name TEXT, Input_Unit TEXT); INSERT INTO PROJECT VALUES ('Pier 4', 'm');" &
        "CREATE TABLE POINT (POINTID TEXT); INSERT INTO POINT VALUES ('BH-1');" &
        "CREATE TABLE LITHOLOGY (POINTID TEXT, DEPTH REAL, BOTTOM REAL, GRAPHIC TEXT); INSERT INTO LITHOLOGY VALUES ('BH-1', 0, 5, 'SP');" &
        "CREATE TABLE BLOWS (POINTID TEXT, DEPTH REAL, Blows_1 TEXT, Pen_1 REAL); INSERT INTO BLOWS VALUES ('BH-1', 1, '12', 0.15), ('BH-1', 2, '20/', NULL);"

    <Fact>
    Public Sub A_short_penetration_gives_the_refusal_blows_only_when_that_check_is_on()
        Dim db As String = MakeDb(PENETRATIONS, ".gpj")
        For Each refusal As Boolean In {False, True}
            ' Source and output are both in metres, so the depths 1 and 2 stay as stored.
            With OpenForm(db, True)
                .lstBlows.SetItemChecked(.lstBlows.Items.IndexOf("Blows_1"), True)
                .lstPenetrations.SetItemChecked(.lstPenetrations.Items.IndexOf("Pen_1"), True)
                .chkRefusalPenetration.Checked = refusal
                .Import_Click()
                ' With the check off, the counts are 12 and 20 as written. With it on, 0.15 of
                ' penetration at 1 m gives 50, and the 20/ row, which has no penetration, also
                ' gives 50.
                AssertSPT(.Boreholes.Single.SPT, If(refusal, {1.0F, 50, 2, 50}, {1.0F, 12, 2, 20}))
            End With
        Next
    End Sub

    <Fact>
    Public Sub Reads_blows_and_penetration_in_one_field_when_the_penetration_is_missing()
        With OpenForm(MakeDb(PENETRATIONS, ".gpj"), True)
            .lstBlows.SetItemChecked(.lstBlows.Items.IndexOf("Blows_1"), True)
            ' With the same-field option the value is split at /: 12 has no penetration part and
            ' 20/ has an empty one. No refusal check is on, so both counts stay.
            .rbSame.Checked = True : .txtSameField_Separator.Text = "/"
            .Import_Click()
            AssertSPT(.Boreholes.Single.SPT, 1, 12, 2, 20)
        End With
    End Sub

    <Fact>
    Public Sub The_preview_follows_each_check_of_a_blow_field()
        With OpenForm(MakeDb(String.Format(GINT, "m"), ".gpj"), True)
            ' BH-1 at 1.5 m: 4, 6 and 7 blows.
            .lstBlows.SetItemChecked(1, True) : Application.DoEvents()
            ' DoEvents processes the queued window messages, so the preview is current before its
            ' cell is read. With only Blows_2 checked, the cell shows 6.
            Assert.Equal(6, CInt(.dgTests.GetData(1, 1)))
            .lstBlows.SetItemChecked(2, True) : Application.DoEvents()
            ' With both fields checked the cell shows 6 + 7 = 13.
            Assert.Equal(13, CInt(.dgTests.GetData(1, 1)))
            .lstBlows.SetItemChecked(1, False) : Application.DoEvents()
            ' Unchecking Blows_2 leaves Blows_3 alone, so the cell shows 7.
            Assert.Equal(7, CInt(.dgTests.GetData(1, 1)))
        End With
    End Sub

    <Fact>
    Public Sub Finds_the_blows_at_a_fractional_depth_where_the_decimal_separator_is_a_comma()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' In de-DE the decimal separator is a comma, so 1.5 formats as 1,5, yet the blows at 1.5 m
        ' must still be found.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            With OpenForm(MakeDb(String.Format(GINT, "m"), ".gpj"), True)
                .lstBlows.SetItemChecked(2, True)
                .Import_Click()
                AssertSPT(.Boreholes(0).SPT, 1.5, 7, 3, 15, 6, 40)
            End With
        Finally
            ' The culture is restored in Finally so that later code on this thread keeps the
            ' original culture even when an assertion fails.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub Imports_depths_as_they_are_when_the_project_gives_no_depth_unit()
        ' Deleting every PROJECT row leaves no depth unit. The import still succeeds and keeps the
        ' stored 10 unconverted.
        With OpenForm(MakeDb(String.Format(GINT, "m") & "DELETE FROM PROJECT;", ".gpj"), True)
            .Import_Click()
            Assert.True(.blnUserConfirmed)
            Assert.Equal(10, CDbl(.Boreholes(0).TotalDepth), 2)
        End With
    End Sub

    <Fact>
    Public Sub Opens_without_a_message_before_any_mapping_file_exists()
        ' The test host's folder holds no gINT_Typical.ini, and the user has saved no mapping yet.
        File.Delete(Path.Combine(FileIO.SpecialDirectories.CurrentUserApplicationData, "gINT_Typical.ini"))
        ' File.Delete does nothing when the file is absent, so the test starts the same way on any
        ' machine. The form must then open without a single message box.
        OpenForm(MakeDb(String.Format(GINT, "m"), ".gpj"), True)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub Import_SmartSync_refuses_without_the_licence()
        Dim sync As New SmartSync
        sync.Initialize_SmartSync("<SMARTSYNC-LICENSE-KEY>")
        ' After Initialize_SmartSync with this key, Import_SmartSync is expected to return False,
        ' show exactly one message and leave Data.Boreholes as Nothing.
        Assert.False(sync.Import_SmartSync(enDepthUnits.m, MakeDb(String.Format(GINT, "m"), ".gpj"), True, True))
        Assert.Equal({"You are not authorized to use this library!"}, Messages)
        Assert.Null(sync.Data.Boreholes)
    End Sub

    <Fact>
    Public Sub LoadDatabaseFile_fails_with_a_message_when_the_file_is_missing()
        ' A new GUID name under the temp folder points at a file that does not exist.
        General.dataFilename = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".gpj")
        Using frm As New frmSmartSync
            Assert.False(frm.LoadDatabaseFile(True))
        End Using
        ' Only the fixed start of the message is checked, and exactly one message must have been
        ' shown.
        Assert.StartsWith("Cannot connect to database: ", Messages.Single)
    End Sub

    ''' <summary>
    ''' The base Dispose disposes the forms and deletes the files. General.gINTcnn is shared state
    ''' in General rather than part of a form, so it is closed here as well.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        General.gINTcnn.Close()
    End Sub
End Class

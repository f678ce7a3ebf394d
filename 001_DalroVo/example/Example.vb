' Imports boreholes from a small "gINT file" through the SmartSync import window, as
' Import_SmartSync does once its licence check has passed. The check stays in force and no key
' is given: like DalroVo's tests, the example drives the window (frmSmartSync) directly.
Module Example

    ' A "gINT file": SQLite holding the gINT tables and fields that the import's SQL names, in feet.
    Private Const GINT As String =
        "CREATE TABLE PROJECT (GINTRECID INTEGER, Name TEXT, Number TEXT, Address TEXT, Input_Unit TEXT);" &
        "INSERT INTO PROJECT VALUES (1, 'Harbour Road', 'P-17', '12 Quay Street', 'ft');" &
        "CREATE TABLE POINT (POINTID TEXT, Water_Depth REAL, East REAL, North REAL, Elevation REAL);" &
        "INSERT INTO POINT VALUES ('BH-1', 2.5, 1000, 2000, 50), ('BH-2', NULL, NULL, NULL, NULL);" &
        "CREATE TABLE LITHOLOGY (POINTID TEXT, DEPTH REAL, BOTTOM REAL, GRAPHIC TEXT, Description TEXT);" &
        "INSERT INTO LITHOLOGY VALUES ('BH-1', 0, 4, 'CL', 'Brown silty CLAY'), ('BH-1', 4, 10, 'SP', 'Dense SAND'), ('BH-2', 0, 6, 'SM', 'Silty sand');" &
        "CREATE TABLE BLOWS (GINTRECID INTEGER, POINTID TEXT, DEPTH REAL, Blows_1 INTEGER, Blows_2 INTEGER, Blows_3 INTEGER);" &
        "INSERT INTO BLOWS VALUES (1, 'BH-1', 1.5, 4, 6, 7), (2, 'BH-1', 3, 10, 12, 15), (3, 'BH-2', 2, 3, 4, 5);"

    <STAThread>
    Sub Main()
        Dim file As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".gpj")
        Using c As New SqliteConnection("Data Source=" & file), cmd As New SqliteCommand(GINT, c)
            c.Open()
            cmd.ExecuteNonQuery()
        End Using
        Try
            For Each metricOutput As Boolean In {True, False}
                Import(file, metricOutput)
            Next
        Finally
            General.gINTcnn.Close()
            IO.File.Delete(file)
        End Try
    End Sub

    ' As Import_SmartSync does, then the user's choices: water table and coordinates from POINT,
    ' N from the 2nd and 3rd blow counts (the last 12 in.), and Import.
    Private Sub Import(file As String, metricOutput As Boolean)
        Dim unit As String = If(metricOutput, "m", "ft")
        General.dataFilename = file
        Using frm As New frmSmartSync With {.ReturnAllBoreholes = True}
            If Not frm.LoadDatabaseFile(metricOutput) Then Return
            frm.chkSaveSettings.Checked = False
            frm.Show()
            frm.cmbGroundwater_Table.Text = "POINT" : frm.cmbWaterLevel.Text = "Water_Depth"
            frm.cmbCoordinatesTable.Text = "POINT"
            frm.lstBlows.SetItemChecked(1, True) : frm.lstBlows.SetItemChecked(2, True)
            frm.Import_Click()
            If Not frm.blnUserConfirmed Then Return
            Console.WriteLine("Project {0} ({1}), file in {2}, output in {3}", frm.strProjectTitle, frm.strProjectNumber, frm.DepthUnit, unit)
            For Each bh In frm.Boreholes
                Console.WriteLine("  {0}: {1}, total depth {2:0.##} {3}", bh.Title, If(bh.HasCoordinates, String.Format("X={0} Y={1} Z={2}", bh.Coordinates.X, bh.Coordinates.Y, bh.Coordinates.Z), "no coordinates"), CSng(bh.TotalDepth), unit)
                Console.WriteLine("    water table: {0}", If(bh.GWT.Exists, bh.GWT.WaterDepth.ToString("0.##") & " " & unit, "none"))
                For Each l In bh.SoilLayers
                    Console.WriteLine("    layer {0:0.##}-{1:0.##} {2}: {3} ({4})", l.FromDepth, l.ToDepth, unit, l.LithologyDescr, l.Symbol)
                Next
                For Each s In bh.SPT
                    Console.WriteLine("    SPT at {0:0.##} {1}: N = {2}", s.Depth, unit, s.N60)
                Next
            Next
        End Using
    End Sub

End Module

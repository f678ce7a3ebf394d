Imports System.Reflection
Imports DalroVo
Imports DalroVo.SmartSync

''' <summary>
''' Each test drives a form through its controls, clicks Import and reads the borehole it built from
''' tmpBoreholes. The base class closes and records every message box, so an assertion on Messages
''' checks that none was shown.
''' </summary>
Public Class ImportFormsTests
    Inherits FormTestBase

    ' A GeoSystem project as the symbol-table stand-in reads it: group, id, symbol, value.
    Private Shared ReadOnly PDT As String() = {
        "UNITS" & vbTab & "0",
        "BH-A" & vbTab & "0" & vbTab & "WDEPTH" & vbTab & "8",
        "BH-A" & vbTab & "1" & vbTab & "DEPTH" & vbTab & "0",
        "BH-A" & vbTab & "1" & vbTab & "STRATA" & vbTab & "CL",
        "BH-A" & vbTab & "2" & vbTab & "DEPTH" & vbTab & "15",
        "BH-A" & vbTab & "2" & vbTab & "NVALUE" & vbTab & "30",
        "BH-A" & vbTab & "3" & vbTab & "DEPTH" & vbTab & "10",
        "BH-A" & vbTab & "3" & vbTab & "TRANSITION" & vbTab & "x",
        "BH-A" & vbTab & "4" & vbTab & "DEPTH" & vbTab & "5-7'",
        "BH-A" & vbTab & "4" & vbTab & "NVALUE" & vbTab & "12",
        "BH-B" & vbTab & "1" & vbTab & "DEPTH" & vbTab & "0",
        "BH-B" & vbTab & "1" & vbTab & "STRATA" & vbTab & "SM",
        "BH-B" & vbTab & "2" & vbTab & "DEPTH" & vbTab & "4",
        "BH-B" & vbTab & "2" & vbTab & "NVALUE" & vbTab & "9"}

    <Fact>
    Public Sub frmGeoSystem_imports_a_borehole_of_a_GeoSystem_project()
        ' The PDT rows go into a fresh temporary .pdt file, which the base class deletes after the
        ' test. MetricOutputUnits set to True makes the form convert the imported depths to
        ' metres.
        Using frm As New frmGeoSystem With {.PDT_Filename = NewFile(".pdt", PDT), .MetricOutputUnits = True}
            frm.Show()
            ' The boreholes are numbered from 1, and here they come in the order of their first
            ' rows in the file.
            Assert.Equal({"1) BH-A", "2) BH-B"}, frm.lstBoreholes.Items.Cast(Of String))
            ' With UNITS 0 in the file the depth unit reads as feet, so every depth asserted below
            ' has been converted from feet.
            Assert.Equal("ft", frm.cmbDepthUnit.Text)
            frm.btnImport.PerformClick()

            Assert.True(frm.blnConfirmed)
            Dim bh = frm.tmpBoreholes.Single
            ' The range 5-7' is read as its middle, 6 ft; the rows are sorted by depth.
            Assert.Equal({1.83F, 4.57F}, bh.SPT.Select(Function(s) CSng(Math.Round(s.Depth, 2))))
            ' The blow counts follow the sorted depths, so 12 (at 6 ft) comes before 30.
            Assert.Equal({12.0F, 30.0F}, bh.SPT.Select(Function(s) s.N60))
            ' Layer boundaries at 0 and 10 ft; the last layer has no bottom.
            Assert.Equal({0, 3.05, 3.05, 0}, bh.SoilLayers.SelectMany(Function(l) {Math.Round(l.FromDepth, 2), Math.Round(l.ToDepth, 2)}))
            Assert.True(bh.GWT.Exists)
            ' WDEPTH 8 ft on the group's row 0 gives 8 × 0.3048 = 2.4384 m.
            Assert.Equal(2.438, bh.GWT.WaterDepth, 3)
            Assert.Empty(Messages)
        End Using
    End Sub

    <Fact>
    Public Sub frmGeoSystem_drops_the_water_table_of_the_previous_borehole()
        Using frm As New frmGeoSystem With {.PDT_Filename = NewFile(".pdt", PDT), .MetricOutputUnits = True}
            frm.Show()
            ' Only the second borehole is imported. BH-A is the only group with a WDEPTH row, so
            ' its water table must not be carried over.
            frm.lstBoreholes.SelectedIndex = 1
            frm.btnImport.PerformClick()
            Dim bh = frm.tmpBoreholes.Single
            Assert.False(bh.GWT.Exists)
            ' BH-B's one SPT row at 4 ft gives 4 × 0.3048 = 1.2192 m.
            Assert.Equal(1.22, bh.SPT.Single.Depth, 2)
        End Using
    End Sub

    <Fact>
    Public Sub frmLogPlot_imports_the_layers_and_an_SPT_block_of_a_LogPlot_file()
        ' Layer rows hold top, bottom and description separated by tabs, each followed by a line
        ' ending in ^. Every block ends at END-DATA:, and a curve block takes the name written
        ' after CURVE:.
        Dim f As String = NewFile(".dat", "LogPlot data", "LITH:",
                                  "0" & vbTab & "2.5" & vbTab & "Brown silty CLAY", "firm^",
                                  "2.5" & vbTab & "6" & vbTab & "Dense SAND", "wet^", "END-DATA:",
                                  "CURVE: SPT", "1.5" & vbTab & "12", "3" & vbTab & "20", "END-DATA:")
        Using frm As New frmLogPlot With {.MetricOutputUnits = True}
            frm.Show()
            ' What Browse does once the user has picked the file.
            General.dataFilename = f
            ' LoadLogPlot is private, so it is reached by reflection. It reads
            ' General.dataFilename, which is why the field is set just before the call.
            frm.GetType.GetMethod("LoadLogPlot", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            Assert.Equal("SPT", frm.cmbCurveBlocks.Text)
            ' The unit is set after loading and before the import, so depths are read as feet: 2.5
            ' ft = 0.762 m and 6 ft = 1.8288 m, rounded to 1.829.
            frm.cmbDepthUnit.Text = "ft"
            frm.btnImport.PerformClick()

            Dim bh = frm.tmpBoreholes.Single
            Assert.Equal({"Brown silty CLAY", "Dense SAND"}, bh.SoilLayers.Select(Function(l) l.LithologyDescr))
            Assert.Equal({0, 0.762, 0.762, 1.829}, bh.SoilLayers.SelectMany(Function(l) {Math.Round(l.FromDepth, 3), Math.Round(l.ToDepth, 3)}))
            Assert.Equal({12.0F, 20.0F}, bh.SPT.Select(Function(s) s.N60))
        End Using
    End Sub

    <Fact>
    Public Sub frmLogPlot_loads_the_curve_block_of_the_selected_name()
        Dim f As String = NewFile(".dat", "LogPlot data", "LITH:", "0" & vbTab & "6" & vbTab & "Dense SAND", "wet^", "END-DATA:",
                                  "CURVE: SPT-N60", "1" & vbTab & "15", "END-DATA:",
                                  "CURVE: SPT", "1.5" & vbTab & "12", "3" & vbTab & "20", "END-DATA:")
        Using frm As New frmLogPlot With {.MetricOutputUnits = True}
            frm.Show()
            General.dataFilename = f
            frm.GetType.GetMethod("LoadLogPlot", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            ' The block list is in file order, so index 1 is the block named SPT and not SPT-N60.
            ' The single count of 15 in SPT-N60 must not appear in the result.
            frm.cmbCurveBlocks.SelectedIndex = 1
            frm.btnImport.PerformClick()
            Assert.Equal({12.0F, 20.0F}, frm.tmpBoreholes.Single.SPT.Select(Function(s) s.N60))
        End Using
    End Sub
End Class

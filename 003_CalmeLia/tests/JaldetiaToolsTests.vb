Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports JaldetiaTools
Imports NPOI.XSSF.UserModel

''' <summary>
''' Tests for the shared Project helper: the recent-file history, reading depth and value pairs from
''' a workbook, PDF output, grid export to Excel and picking the UI culture. Each test makes its own
''' files under unique temp names.
''' </summary>
Public Class JaldetiaToolsTests

    Private Shared Function TempPath(ext As String) As String
        ' The "N" format gives 32 hex digits with no hyphens. With ext "", the result has no
        ' extension and serves as a folder path.
        Return Path.Combine(Path.GetTempPath(), "jt_" & Guid.NewGuid.ToString("N") & ext)
    End Function

    <Fact>
    Public Sub History_IsNewestFirst_WithoutDuplicates_AndKeptForANewProject()
        Dim saved As String = Project.HistoryFolder
        ' HistoryFolder is Shared, so every Project sees it. Pointing it at a new folder starts
        ' the test with no history and keeps the real list untouched; the saved value is put back
        ' at the end.
        Project.HistoryFolder = TempPath("")
        Dim p As New Project(False)
        p.AddToHistory("CalmeLiaTest", "C:\jobs\a.spt")
        p.AddToHistory("CalmeLiaTest", "C:\jobs\b.spt")
        ' The test expects the empty path not to be stored, and re-adding a.spt to move it back to
        ' the front without a second copy, so the list reads a, b.
        p.AddToHistory("CalmeLiaTest", "")
        p.AddToHistory("CalmeLiaTest", "C:\jobs\a.spt")

        ' A second instance reads the same list, and a removal made through it is seen through p,
        ' so the history lives in the folder rather than in one object.
        Dim again As New Project(False)
        Assert.Equal({"C:\jobs\a.spt", "C:\jobs\b.spt"}, again.GetHistory("CalmeLiaTest"))
        Assert.Equal({"a.spt", "b.spt"}, again.GetHistoryCaptions("CalmeLiaTest"))
        again.RemoveFromHistory("CalmeLiaTest", "C:\jobs\a.spt")
        Assert.Equal({"C:\jobs\b.spt"}, p.GetHistory("CalmeLiaTest"))
        ' Lists are kept per program name, so a name never used gives an empty list.
        Assert.Empty(p.GetHistory("OtherProgram"))
        Directory.Delete(Project.HistoryFolder, True)
        Project.HistoryFolder = saved
    End Sub

    Private Shared Function WriteWorkbook(ParamArray rows As Object()()) As String
        Dim wb As New XSSFWorkbook()
        Dim sh = wb.CreateSheet("SPT")
        For r As Integer = 0 To rows.Length - 1
            Dim row = sh.CreateRow(r)
            For c As Integer = 0 To rows(r).Length - 1
                ' Strings become text cells and everything else becomes a numeric cell through
                ' CDbl, so a depth passed as "20" is stored as text.
                If TypeOf rows(r)(c) Is String Then row.CreateCell(c).SetCellValue(CStr(rows(r)(c))) Else row.CreateCell(c).SetCellValue(CDbl(rows(r)(c)))
            Next
        Next
        Dim file As String = TempPath(".xlsx")
        Using fs As New FileStream(file, FileMode.Create)
            wb.Write(fs)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub ExcelImport_ReadsNumberPairs_SkipsHeaders_AndConvertsFeetDepths()
        ' The test expects the title, header and note rows to be skipped and the text "20" to
        ' still count as a depth. True converts feet to metres (10 · 0.3048 = 3.048, 20 · 0.3048 =
        ' 6.096), while False keeps 20.
        Dim file As String = WriteWorkbook({"Borehole BH-1"}, {"Depth (ft)", "N"}, {10.0, 12.0}, {"20", 15.5}, {"note", "x"})
        Dim data = Project.ReadTestData(file, True)
        Assert.Equal(2, data.Count)
        Assert.Equal(3.048F, data(0).Depth, 3)
        Assert.Equal(12.0F, data(0).TestValue)
        Assert.Equal(6.096F, data(1).Depth, 3)
        Assert.Equal(15.5F, data(1).TestValue)
        Assert.Equal(20.0F, Project.ReadTestData(file, False)(1).Depth, 3)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub ExcelImport_FileWithoutNumbers_GivesEmptyList()
        ' Neither row holds a number, so the expected result is an empty list rather than an
        ' error.
        Dim file As String = WriteWorkbook({"Depth", "N"}, {"one", "two"})
        Assert.Empty(Project.ReadTestData(file, True))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub MakePDF_WritesOnePagePerPreviewPage()
        ' Two blank 850 × 1100 pixel pages should give a two-page PDF, each page 612 points wide,
        ' which is 8.5 in at 72 points per inch.
        Dim pages As PreviewPageInfo() = Enumerable.Range(0, 2).Select(
            Function(i) New PreviewPageInfo(New Bitmap(850, 1100), New Size(850, 1100))).ToArray
        Dim file As String = TempPath(".pdf")
        Project.WritePDF(pages, Nothing, "CalmeLia Analysis Report", "", "", file)
        Using doc = PdfSharp.Pdf.IO.PdfReader.Open(file, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal(2, doc.PageCount)
            Assert.Equal(612.0, doc.Pages(0).Width.Point, 1)
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub Export_WritesGridToExcel()
        Dim grid As New C1.Win.C1FlexGrid.C1FlexGrid()
        grid.Rows.Count = 3
        grid.Cols.Count = 2
        grid.SetData(0, 0, "Depth")
        grid.SetData(1, 0, 1.5)
        grid.SetData(2, 1, 14)
        Dim p As New Project(False)
        ' Cleared first so the grid becomes export option 0, which ExportTo(0, …) writes; its
        ' caption is expected as the sheet name.
        p.Export.Clear()
        p.Export.AddExportOption(grid, "SPT blows table", Project.enExportObject.RIDataGrid)
        Dim file As String = TempPath(".xlsx")
        p.Export.ExportTo(0, file)
        Using fs As New FileStream(file, FileMode.Open, FileAccess.Read)
            Dim sh = New XSSFWorkbook(fs).GetSheetAt(0)
            Assert.Equal("SPT blows table", sh.SheetName)
            Assert.Equal("Depth", sh.GetRow(0).GetCell(0).StringCellValue)
            Assert.Equal(1.5, sh.GetRow(1).GetCell(0).NumericCellValue)
            Assert.Equal(14.0, sh.GetRow(2).GetCell(1).NumericCellValue)
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub CheckCultureUI_MapsTheStoredLanguage()
        ' A fresh application name has nothing stored, so the default "English" decides. A stored
        ' "Spanish" then takes over, and once the setting is deleted, an unknown default gives
        ' Nothing.
        Dim app As String = "JaldetiaTest" & Guid.NewGuid.ToString("N")
        Dim p As New Project(False)
        Assert.StartsWith("en-", p.CheckCultureUI(app, "English"))
        SaveSetting(app, "Options", "UIculture", "Spanish")
        Assert.StartsWith("es-", p.CheckCultureUI(app, "English"))
        DeleteSetting(app)
        Assert.Null(p.CheckCultureUI(app, "Klingon"))
    End Sub

End Class

' JaldetiaTools: the maker's own helper library that CalmeLia calls, rewritten from its callers
' (not a stand-in: it is the project's missing logic). This file reads depth and test-value pairs
' from an Excel workbook (.xls or .xlsx, through NPOI).

Imports System.IO
Imports System.Windows.Forms
Imports NPOI.SS.UserModel
Imports JaldetiaTools.GeneralDefinitions_Jaldetia

Namespace JaldetiaTools

    Partial Public Class Project

        Public Class clsExcelData
            ''' <summary>Depth and test value of each row read by the last import.</summary>
            Public Property SPT_BDT_Vs As New List(Of stTestData)
        End Class

        <NonSerialized> Private _excelData As New clsExcelData

        Public ReadOnly Property ExcelData As clsExcelData
            Get
                If _excelData Is Nothing Then _excelData = New clsExcelData
                Return _excelData
            End Get
        End Property

        ''' <summary>
        ''' The user picks a workbook; its rows of numbers are read into ExcelData. Returns False when
        ''' the user cancels, the file cannot be read or holds no pairs of numbers.
        ''' </summary>
        Public Function ImportFromExcel(testType As enTestType, isMetric As Boolean) As Boolean
            Dim fileName As String
            Using d As New OpenFileDialog With {.Title = "Import SPT data from Excel",
                    .Filter = "Excel workbooks|*.xls;*.xlsx|All files|*.*"}
                If d.ShowDialog <> DialogResult.OK Then Return False
                fileName = d.FileName
            End Using
            Try
                ExcelData.SPT_BDT_Vs = ReadTestData(fileName, isMetric)
            Catch ex As Exception
                MsgBox("The file could not be read:" & vbCrLf & fileName & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Import from Excel")
                Return False
            End Try
            If ExcelData.SPT_BDT_Vs.Count = 0 Then
                MsgBox("No depth and test values were found. The first sheet must hold depths in its first column and test values in the second.",
                       MsgBoxStyle.Exclamation, "Import from Excel")
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Reads the first sheet: every row whose first two cells are numbers gives a depth and a
        ''' test value; other rows (titles, headers) are skipped. A depth header naming feet or
        ''' metres, e.g. "Depth (ft)", converts the depths to the project units.
        ''' </summary>
        Friend Shared Function ReadTestData(fileName As String, isMetric As Boolean) As List(Of stTestData)
            Dim result As New List(Of stTestData)
            Dim depthFactor As Double = 1
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim sheet As ISheet = WorkbookFactory.Create(fs).GetSheetAt(0)
                For r As Integer = sheet.FirstRowNum To sheet.LastRowNum
                    Dim row As IRow = sheet.GetRow(r)
                    If row Is Nothing Then Continue For
                    Dim depth, value As Double
                    If CellNumber(row.GetCell(0), depth) AndAlso CellNumber(row.GetCell(1), value) Then
                        result.Add(New stTestData With {.Depth = CSng(depth * depthFactor), .TestValue = CSng(value)})
                    ElseIf row.GetCell(0) IsNot Nothing AndAlso row.GetCell(0).CellType = CellType.String Then
                        Dim header As String = row.GetCell(0).StringCellValue.ToLowerInvariant
                        If header.Contains("(ft)") OrElse header.Contains("feet") Then depthFactor = If(isMetric, 0.3048, 1)
                        If header.Contains("(m)") OrElse header.Contains("meter") OrElse header.Contains("metre") Then depthFactor = If(isMetric, 1, 1 / 0.3048)
                    End If
                Next
            End Using
            Return result
        End Function

        Private Shared Function CellNumber(cell As ICell, ByRef value As Double) As Boolean
            If cell Is Nothing Then Return False
            Dim kind As CellType = cell.CellType
            If kind = CellType.Formula Then kind = cell.CachedFormulaResultType
            If kind = CellType.Numeric Then
                value = cell.NumericCellValue
                Return True
            End If
            Return kind = CellType.String AndAlso Double.TryParse(cell.StringCellValue, value)
        End Function

    End Class

End Namespace

' Stand-in for the ComponentOne C1FlexGrid WinForms grid control (C1.Win.C1FlexGrid), which is not
' available here. Only the members that the project's code calls are present. The grid draws
' itself, keeps its cells in memory and lets the user type into them.
'
' Rows and columns are indexed from 0; the first Rows.Fixed rows and Cols.Fixed columns are fixed
' (header) cells. Row 0 of the fixed rows shows each column's Caption.
'
' ColumnInfo string (set from a form's .resx, before or after Rows/Cols counts are set):
'   "<ColsCount>,<FixedCols>,0,0,0,<DefaultRowHeight>,Columns:<index>{Name:"z";Caption:"Depth (m)";Width:60;Visible:False;AllowEditing:False;TextAlign:CenterCenter;DataType:System.Single;}<TAB><index>{...}<TAB>"
'   In a .resx file the quotes are written as &quot; and the TAB as a literal tab or &#9;. Any key
'   may be missing. Keys: Name, Caption, Width, Visible, AllowEditing, AllowMerging, TextAlign,
'   TextAlignFixed (TextAlignEnum names), DataType (a .NET type name, System.Boolean gives check
'   boxes), Format (a .NET format string). A <DefaultRowHeight> of 0 or less is ignored.
' StyleInfo string: "<StyleName>{<Key>:<Value>;...}<TAB>..." where StyleName is Normal, Fixed,
'   Highlight, Alternate or EmptyArea and Key is BackColor, ForeColor (color names or "r, g, b")
'   or TextAlign; other styles and keys are ignored.
' SaveGrid: TextComma writes comma separated values (quoted when needed), TextTab tabs, TextCustom
'   separates cells by the first character of ClipSeparators; rows end with a new line.

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Namespace C1.Win.C1FlexGrid

    Public Enum AllowMergingEnum
        None
        Free
        FixedOnly
    End Enum

    Public Enum AllowResizingEnum
        None
        Columns
        Rows
        Both
        RowsUniform
    End Enum

    Public Enum AllowSortingEnum
        None
        Free
    End Enum

    Public Enum CheckEnum
        None
        Checked
        Unchecked
    End Enum

    <Flags>
    Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
        VisibleOnly = 2
        AsDisplayed = 16
    End Enum

    Public Enum FileFormatEnum
        TextComma
        TextTab
        TextCustom
    End Enum

    Public Enum HighLightEnum
        Never
        Always
        WithFocus
    End Enum

    <Flags>
    Public Enum PrintGridFlags
        None = 0
        FitToPageWidth = 1
        ShowPreviewDialog = 2
        ShowPrintDialog = 4
    End Enum

    <Flags>
    Public Enum ScrollFlags
        None = 0
        DelayedScroll = 1
        AlwaysVisible = 2
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Cell
        CellRange
        Row
        ListBox
    End Enum

    Public Enum ShowSortPositionEnum
        None
        Both
    End Enum

    <Flags>
    Public Enum SortFlags
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    Public Enum TextAlignEnum
        LeftTop
        LeftCenter
        LeftBottom
        CenterTop
        CenterCenter
        CenterBottom
        RightTop
        RightCenter
        RightBottom
        GeneralTop
        GeneralCenter
        GeneralBottom
    End Enum

    Public Enum VisualStyle
        Custom
        System
        Office2007Blue
        Office2010Blue
    End Enum

    Public Enum BorderStyleEnum
        None
        Flat
        Raised
        Inset
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Cancel As Boolean
        Public Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    Public Class CellBorder
        Public Property Style As BorderStyleEnum = BorderStyleEnum.Flat
        Public Property Color As Color = SystemColors.ControlDark
        Public Property Width As Integer = 1
    End Class

    Public Class CellStyle
        Public Property Name As String
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Font As Font
        Public Property TextAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        Public Property Format As String
        Public ReadOnly Property Border As New CellBorder
        Public Sub New()
        End Sub
        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class CellStyleCollection
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                If Not _styles.ContainsKey(name) Then _styles(name) = New CellStyle(name)
                Return _styles(name)
            End Get
        End Property
        Public ReadOnly Property Normal As CellStyle
            Get
                Return Item("Normal")
            End Get
        End Property
        Public ReadOnly Property Fixed As CellStyle
            Get
                Return Item("Fixed")
            End Get
        End Property
        Public ReadOnly Property Highlight As CellStyle
            Get
                Return Item("Highlight")
            End Get
        End Property
        Public ReadOnly Property Alternate As CellStyle
            Get
                Return Item("Alternate")
            End Get
        End Property
        Public ReadOnly Property EmptyArea As CellStyle
            Get
                Return Item("EmptyArea")
            End Get
        End Property
    End Class

    ''' <summary>What rows and columns share.</summary>
    Public MustInherit Class RowCol
        Friend Grid As C1FlexGrid
        Private _visible As Boolean = True
        Public Property AllowMerging As Boolean
        Public Property AllowEditing As Boolean = True
        Public Property UserData As Object
        Public Property DataType As Type
        Public Property Format As String
        Public Property TextAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        Public Property Style As CellStyle
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Grid?.Changed()
            End Set
        End Property
        ''' <summary>The row's or column's own style, made on first use.</summary>
        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                If Style Is Nothing Then Style = New CellStyle()
                Return Style
            End Get
        End Property
        Public MustOverride ReadOnly Property Index As Integer
    End Class

    Public Class Row
        Inherits RowCol
        Friend ReadOnly Data As New Dictionary(Of Column, Object)
        Friend ReadOnly Checks As New Dictionary(Of Column, CheckEnum)
        Friend ReadOnly Images As New Dictionary(Of Column, Image)
        Private _height As Integer = -1
        Private _selected As Boolean

        ''' <summary>Row height in pixels; -1 uses Rows.DefaultSize.</summary>
        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = value : Grid?.Changed()
            End Set
        End Property
        Public Property Selected As Boolean
            Get
                Return _selected
            End Get
            Set(value As Boolean)
                _selected = value : Grid?.Changed()
            End Set
        End Property
        Public Overrides ReadOnly Property Index As Integer
            Get
                Return If(Grid Is Nothing, -1, Grid.Rows.IndexOf(Me))
            End Get
        End Property
        ''' <summary>Cell of this row in a column given by index or name.</summary>
        Default Public Property Item(col As Object) As Object
            Get
                Return Grid.GetData(Index, col)
            End Get
            Set(value As Object)
                Grid.SetData(Index, col, value)
            End Set
        End Property
        Friend ReadOnly Property HeightDisplay As Integer
            Get
                Dim h As Integer = If(_height >= 0, _height, Grid.Rows.DefaultSize)
                Return Math.Max(h, Grid.Rows.MinSize)
            End Get
        End Property
    End Class

    Public Class Column
        Inherits RowCol
        Private _width As Integer = -1
        Private _caption As String
        Public Property Name As String
        Public Property TextAlignFixed As TextAlignEnum = TextAlignEnum.CenterCenter

        ''' <summary>Column width in pixels; -1 uses Cols.DefaultSize.</summary>
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : Grid?.Changed()
            End Set
        End Property
        ''' <summary>Text of the column in fixed row 0.</summary>
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Grid?.Changed()
            End Set
        End Property
        Public Overrides ReadOnly Property Index As Integer
            Get
                Return If(Grid Is Nothing, -1, Grid.Cols.IndexOf(Me))
            End Get
        End Property
        Default Public Property Item(row As Integer) As Object
            Get
                Return Grid.GetData(row, Index)
            End Get
            Set(value As Object)
                Grid.SetData(row, Index, value)
            End Set
        End Property
        Friend ReadOnly Property WidthDisplay As Integer
            Get
                Return If(_width >= 0, _width, Grid.Cols.DefaultSize)
            End Get
        End Property
    End Class

    ''' <summary>The rows or columns of a grid, with a settable Count and a number of fixed ones.</summary>
    Public MustInherit Class RowColCollection(Of T As {RowCol, New})
        Implements IEnumerable(Of T)
        Protected ReadOnly Grid As C1FlexGrid
        Protected ReadOnly List As New List(Of T)
        Private _fixed As Integer = 1
        Public Property DefaultSize As Integer
        Public Property MinSize As Integer

        Friend Sub New(grid As C1FlexGrid, count As Integer, defaultSize As Integer)
            Me.Grid = grid : Me.DefaultSize = defaultSize
            Me.Count = count
        End Sub
        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                While List.Count > value : List.RemoveAt(List.Count - 1) : End While
                While List.Count < value : List.Add(MakeItem()) : End While
                Grid.Changed()
            End Set
        End Property
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = Math.Max(0, value) : Grid.Changed()
            End Set
        End Property
        Protected Function MakeItem() As T
            Dim it As New T()
            it.Grid = Grid
            Return it
        End Function
        Default Public Overridable ReadOnly Property Item(index As Integer) As T
            Get
                Return List(index)
            End Get
        End Property
        Public Function IndexOf(item As T) As Integer
            Return List.IndexOf(item)
        End Function
        ''' <summary>Adds count items at the end and gives back the last one.</summary>
        Public Function Add(Optional count As Integer = 1) As T
            Dim it As T = Nothing
            For i As Integer = 1 To count
                it = MakeItem() : List.Add(it)
            Next
            Grid.Changed()
            Return it
        End Function
        Public Function Insert(index As Integer) As T
            Dim it As T = MakeItem()
            List.Insert(index, it)
            Grid.Changed()
            Return it
        End Function
        Public Sub Remove(index As Integer)
            List.RemoveAt(index)
            Grid.Changed()
        End Sub
        Public Sub RemoveRange(index As Integer, count As Integer)
            List.RemoveRange(index, count)
            Grid.Changed()
        End Sub
        Friend Sub Reorder(items As List(Of T))
            List.Clear() : List.AddRange(items)
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return List.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class RowCollection
        Inherits RowColCollection(Of Row)
        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, 50, 17)
        End Sub
    End Class

    Public Class ColumnCollection
        Inherits RowColCollection(Of Column)
        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, 10, 75)
        End Sub
        ''' <summary>The column with this Name (case-insensitive), or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As Column
            Get
                For Each c As Column In List
                    If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property
    End Class

    Public Class CellRange
        Public r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer
        Public ReadOnly Property IsValid As Boolean
            Get
                Return r1 >= 0 AndAlso c1 >= 0 AndAlso r2 >= 0 AndAlso c2 >= 0
            End Get
        End Property
        Public ReadOnly Property TopRow As Integer
            Get
                Return Math.Min(r1, r2)
            End Get
        End Property
        Public ReadOnly Property BottomRow As Integer
            Get
                Return Math.Max(r1, r2)
            End Get
        End Property
    End Class

    Namespace Util.BaseControls
        Public Enum BorderStyleEnum
            None
            FixedSingle
            Fixed3D
        End Enum
    End Namespace

    ''' <summary>A grid that keeps its cells in memory, draws them and lets the user edit them.</summary>
    Public Class C1FlexGrid
        Inherits Control

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As New CellStyleCollection
        Private _row As Integer = -1, _col As Integer = -1, _anchorRow As Integer = -1
        Private _columnInfo As String = "", _styleInfo As String = ""
        Private _borderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Private _scrollBars As ScrollBars = ScrollBars.Both
        Private _updating As Boolean
        Private ReadOnly _vScroll As New VScrollBar
        Private ReadOnly _hScroll As New HScrollBar
        Private ReadOnly _editor As New TextBox
        Private _editRow As Integer = -1, _editCol As Integer = -1

        Public Event CellChanged(sender As Object, e As RowColEventArgs)
        Public Event AfterEdit(sender As Object, e As RowColEventArgs)
        Public Event AfterAddRow(sender As Object, e As RowColEventArgs)

        Public Property AllowAddNew As Boolean
        Public Property AllowDelete As Boolean
        Public Property AllowEditing As Boolean = True
        Public Property AllowMerging As AllowMergingEnum
        Public Property AllowMergingFixed As AllowMergingEnum
        Public Property AllowResizing As AllowResizingEnum = AllowResizingEnum.Columns
        Public Property AllowSorting As AllowSortingEnum
        Public Property AutoClipboard As Boolean
        Public Property AutoResize As Boolean
        Public Property ClipSeparators As String = vbTab & vbCr
        Public Property ExtendLastCol As Boolean
        Public Property HighLight As HighLightEnum = HighLightEnum.Always
        Public Property ScrollOptions As ScrollFlags
        Public Property SelectionMode As SelectionModeEnum
        Public Property ShowCellLabels As Boolean
        Public Property ShowSortPosition As ShowSortPositionEnum
        Public Property VisualStyle As VisualStyle

        Public Sub New()
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            _vScroll.Dock = DockStyle.Right : _hScroll.Dock = DockStyle.Bottom
            _vScroll.Visible = False : _hScroll.Visible = False
            _editor.Visible = False : _editor.BorderStyle = Windows.Forms.BorderStyle.None
            Controls.Add(_editor) : Controls.Add(_vScroll) : Controls.Add(_hScroll)
            AddHandler _vScroll.ValueChanged, Sub() Invalidate()
            AddHandler _hScroll.ValueChanged, Sub() Invalidate()
            AddHandler _editor.KeyDown, AddressOf Editor_KeyDown
            AddHandler _editor.LostFocus, Sub() FinishEditing(False)
            Row = 1 : Col = 1
        End Sub

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property
        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property
        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        Public Shadows Property BorderStyle As Util.BaseControls.BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(value As Util.BaseControls.BorderStyleEnum)
                _borderStyle = value : Invalidate()
            End Set
        End Property
        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(value As ScrollBars)
                _scrollBars = value : Changed()
            End Set
        End Property

        ''' <summary>Column layout; see the format at the top of this file.</summary>
        Public Property ColumnInfo As String
            Get
                Return _columnInfo
            End Get
            Set(value As String)
                _columnInfo = If(value, "")
                ApplyColumnInfo(_columnInfo)
            End Set
        End Property
        ''' <summary>Style settings; see the format at the top of this file.</summary>
        Public Property StyleInfo As String
            Get
                Return _styleInfo
            End Get
            Set(value As String)
                _styleInfo = If(value, "")
                ApplyStyleInfo(_styleInfo)
            End Set
        End Property

        ''' <summary>Current row; -1 when none.</summary>
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                [Select](value, _col)
            End Set
        End Property
        ''' <summary>Current column; -1 when none.</summary>
        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                [Select](_row, value)
            End Set
        End Property
        ''' <summary>The rows from the selection anchor to the current row, over the current column.</summary>
        Public ReadOnly Property Selection As CellRange
            Get
                Dim r As New CellRange
                r.r1 = Math.Min(_anchorRow, _row) : r.r2 = Math.Max(_anchorRow, _row)
                r.c1 = _col : r.c2 = _col
                If _anchorRow < 0 Then r.r1 = _row
                Return r
            End Get
        End Property
        Public Overloads Sub [Select](row As Integer, col As Integer)
            FinishEditing(False)
            If row >= _rows.Count Then row = _rows.Count - 1
            If col >= _cols.Count Then col = _cols.Count - 1
            _row = row : _col = col : _anchorRow = row
            EnsureVisible()
            Invalidate()
        End Sub

        ' ---- cells ----

        Private Function ColumnOf(col As Object) As Column
            If TypeOf col Is String Then
                Dim c As Column = _cols(CStr(col))
                If c Is Nothing Then Throw New ArgumentException("No column named '" & CStr(col) & "'.")
                Return c
            End If
            Return _cols(CInt(col))
        End Function

        ''' <summary>Value of a cell; the column is given by index or name.</summary>
        Public Function GetData(row As Integer, col As Object) As Object
            Dim c As Column = ColumnOf(col)
            If IsCaptionRow(row) Then Return c.Caption
            Dim v As Object = Nothing
            _rows(row).Data.TryGetValue(c, v)
            Return v
        End Function

        ''' <summary>Sets a cell (converted to the column's DataType when it has one) and raises CellChanged.</summary>
        Public Function SetData(row As Integer, col As Object, value As Object) As Boolean
            Dim c As Column = ColumnOf(col)
            If IsCaptionRow(row) Then
                c.Caption = If(value Is Nothing, Nothing, value.ToString)
            Else
                If value IsNot Nothing AndAlso c.DataType IsNot Nothing AndAlso row >= _rows.Fixed AndAlso Not c.DataType.IsInstanceOfType(value) Then
                    If value.ToString = "" Then
                        value = Nothing
                    Else
                        Try
                            value = Convert.ChangeType(value, c.DataType, CultureInfo.CurrentCulture)
                        Catch ex As Exception
                            Return False
                        End Try
                    End If
                End If
                _rows(row).Data(c) = value
            End If
            Invalidate()
            RaiseEvent CellChanged(Me, New RowColEventArgs(row, c.Index))
            Return True
        End Function

        Private Function IsCaptionRow(row As Integer) As Boolean
            Return row = 0 AndAlso _rows.Fixed > 0
        End Function

        ''' <summary>Cell text as shown, using the column's Format.</summary>
        Public Function GetDataDisplay(row As Integer, col As Object) As String
            Dim v As Object = GetData(row, col)
            If v Is Nothing Then Return ""
            Dim fmt As String = ColumnOf(col).Format
            If Not String.IsNullOrEmpty(fmt) AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(fmt, CultureInfo.CurrentCulture)
            Return v.ToString
        End Function

        Public Sub SetCellCheck(row As Integer, col As Integer, check As CheckEnum)
            Dim c As Column = _cols(col)
            _rows(row).Checks(c) = check
            If check = CheckEnum.None Then
                _rows(row).Checks.Remove(c)
                Invalidate()
            Else
                SetData(row, col, check = CheckEnum.Checked)
            End If
        End Sub

        ''' <summary>The cell's check state; a Boolean value counts as checked or unchecked.</summary>
        Public Function GetCellCheck(row As Integer, col As Integer) As CheckEnum
            Dim c As Column = _cols(col)
            Dim v As Object = GetData(row, col)
            If TypeOf v Is Boolean Then Return If(CBool(v), CheckEnum.Checked, CheckEnum.Unchecked)
            Dim chk As CheckEnum
            If _rows(row).Checks.TryGetValue(c, chk) Then Return chk
            Return CheckEnum.None
        End Function

        Public Sub SetCellImage(row As Integer, col As Integer, img As Image)
            _rows(row).Images(_cols(col)) = img
            Invalidate()
        End Sub

        ''' <summary>Orders the scrollable rows by one column; numbers compare as numbers.</summary>
        Public Sub Sort(flags As SortFlags, col As Integer)
            FinishEditing(False)
            Dim c As Column = _cols(col)
            Dim fixedRows As List(Of Row) = _rows.Take(_rows.Fixed).ToList
            Dim body As List(Of Row) = _rows.Skip(_rows.Fixed).ToList
            Dim sign As Integer = If((flags And SortFlags.Descending) <> 0, -1, 1)
            Dim keyed = body.Select(Function(r, i) New With {.Row = r, .Pos = i}).ToList
            keyed.Sort(Function(a, b)
                           Dim va As Object = Nothing, vb As Object = Nothing
                           a.Row.Data.TryGetValue(c, va) : b.Row.Data.TryGetValue(c, vb)
                           Dim d As Integer = CompareValues(va, vb) * sign
                           Return If(d <> 0, d, a.Pos.CompareTo(b.Pos))
                       End Function)
            fixedRows.AddRange(keyed.Select(Function(k) k.Row))
            _rows.Reorder(fixedRows)
            Invalidate()
        End Sub

        Private Shared Function CompareValues(a As Object, b As Object) As Integer
            If a Is Nothing OrElse a.ToString = "" Then Return If(b Is Nothing OrElse b.ToString = "", 0, 1)
            If b Is Nothing OrElse b.ToString = "" Then Return -1
            Dim da, db As Double
            If Double.TryParse(a.ToString, da) AndAlso Double.TryParse(b.ToString, db) Then Return da.CompareTo(db)
            Return String.Compare(a.ToString, b.ToString, StringComparison.CurrentCultureIgnoreCase)
        End Function

        ' ---- saving and printing ----

        Private Function ExportRows(flags As FileFlags) As List(Of List(Of Object))
            Dim table As New List(Of List(Of Object))
            Dim incFixed As Boolean = (flags And FileFlags.IncludeFixedCells) <> 0
            Dim visOnly As Boolean = (flags And FileFlags.VisibleOnly) <> 0
            Dim asShown As Boolean = (flags And FileFlags.AsDisplayed) <> 0
            For r As Integer = If(incFixed, 0, _rows.Fixed) To _rows.Count - 1
                If visOnly AndAlso Not _rows(r).Visible Then Continue For
                Dim line As New List(Of Object)
                For c As Integer = If(incFixed, 0, _cols.Fixed) To _cols.Count - 1
                    If visOnly AndAlso Not _cols(c).Visible Then Continue For
                    line.Add(If(asShown, DirectCast(GetDataDisplay(r, c), Object), GetData(r, c)))
                Next
                table.Add(line)
            Next
            Return table
        End Function

        ''' <summary>Writes the cells as text; see the format at the top of this file.</summary>
        Public Sub SaveGrid(fileName As String, format As FileFormatEnum, Optional flags As FileFlags = FileFlags.None, Optional encoding As System.Text.Encoding = Nothing)
            FinishEditing(False)
            Dim sep As String = ","
            If format = FileFormatEnum.TextTab Then sep = vbTab
            If format = FileFormatEnum.TextCustom Then sep = If(String.IsNullOrEmpty(ClipSeparators), vbTab, ClipSeparators.Substring(0, 1))
            Using sw As New StreamWriter(fileName, False, If(encoding, System.Text.Encoding.UTF8))
                For Each line As List(Of Object) In ExportRows(flags)
                    sw.WriteLine(String.Join(sep, line.Select(Function(v) TextOf(v, format))))
                Next
            End Using
        End Sub

        Private Shared Function TextOf(v As Object, format As FileFormatEnum) As String
            Dim s As String = If(v Is Nothing, "", Convert.ToString(v, CultureInfo.CurrentCulture))
            If format = FileFormatEnum.TextComma AndAlso (s.Contains(",") OrElse s.Contains("""") OrElse s.Contains(vbLf)) Then
                s = """" & s.Replace("""", """""") & """"
            End If
            Return s
        End Function

        ''' <summary>Writes the cells to an Excel workbook (.xls, or .xlsx by extension) with NPOI.</summary>
        Public Sub SaveExcel(fileName As String, sheetName As String, Optional flags As FileFlags = FileFlags.None)
            FinishEditing(False)
            Dim wb As NPOI.SS.UserModel.IWorkbook
            If fileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                wb = New NPOI.XSSF.UserModel.XSSFWorkbook()
            Else
                wb = New NPOI.HSSF.UserModel.HSSFWorkbook()
            End If
            Dim sh As NPOI.SS.UserModel.ISheet = wb.CreateSheet(If(String.IsNullOrEmpty(sheetName), "Sheet1", sheetName))
            Dim r As Integer = 0
            For Each line As List(Of Object) In ExportRows(flags)
                Dim xr As NPOI.SS.UserModel.IRow = sh.CreateRow(r)
                For c As Integer = 0 To line.Count - 1
                    Dim v As Object = line(c)
                    If v Is Nothing Then Continue For
                    Dim cell As NPOI.SS.UserModel.ICell = xr.CreateCell(c)
                    If TypeOf v Is Boolean Then
                        cell.SetCellValue(CBool(v))
                    ElseIf TypeOf v Is String OrElse Not IsNumeric(v) Then
                        cell.SetCellValue(v.ToString)
                    Else
                        cell.SetCellValue(CDbl(v))
                    End If
                Next
                r += 1
            Next
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                wb.Write(fs)
            End Using
        End Sub

        ''' <summary>Prints the visible cells as a plain table, page by page.</summary>
        Public Function PrintGrid(docName As String, Optional flags As PrintGridFlags = PrintGridFlags.None, Optional header As String = "", Optional footer As String = "") As Boolean
            FinishEditing(False)
            Dim table As List(Of List(Of Object)) = ExportRows(FileFlags.IncludeFixedCells Or FileFlags.VisibleOnly Or FileFlags.AsDisplayed)
            Dim widths As List(Of Integer) = Enumerable.Range(0, _cols.Count).Where(Function(c) _cols(c).Visible).Select(Function(c) _cols(c).WidthDisplay).ToList
            Dim doc As New PrintDocument With {.DocumentName = docName}
            Dim nextRow As Integer = 0
            AddHandler doc.BeginPrint, Sub() nextRow = 0
            AddHandler doc.PrintPage,
                Sub(s As Object, e As PrintPageEventArgs)
                    Dim m As Rectangle = e.MarginBounds
                    Dim scale As Single = 1
                    Dim total As Integer = widths.Sum()
                    If (flags And PrintGridFlags.FitToPageWidth) <> 0 AndAlso total > 0 Then scale = CSng(m.Width / total)
                    Dim y As Single = m.Top
                    If header <> "" Then e.Graphics.DrawString(header, Font, Brushes.Black, m.Left, y) : y += Font.Height * 2
                    Dim rh As Single = Font.Height + 4
                    Do While nextRow < table.Count AndAlso y + rh <= m.Bottom
                        Dim x As Single = m.Left
                        For c As Integer = 0 To table(nextRow).Count - 1
                            Dim w As Single = widths(c) * scale
                            Dim rc As New RectangleF(x, y, w, rh)
                            e.Graphics.DrawRectangle(Pens.Gray, rc.X, rc.Y, rc.Width, rc.Height)
                            e.Graphics.DrawString(CStr(table(nextRow)(c)), Font, Brushes.Black, rc)
                            x += w
                        Next
                        y += rh : nextRow += 1
                    Loop
                    If footer <> "" Then e.Graphics.DrawString(footer, Font, Brushes.Black, m.Left, m.Bottom)
                    e.HasMorePages = nextRow < table.Count
                End Sub
            If (flags And PrintGridFlags.ShowPrintDialog) <> 0 Then
                Using dlg As New PrintDialog With {.Document = doc, .UseEXDialog = True}
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Return False
                End Using
            End If
            If (flags And PrintGridFlags.ShowPreviewDialog) <> 0 Then
                Using dlg As New PrintPreviewDialog With {.Document = doc}
                    dlg.ShowDialog(Me)
                End Using
            Else
                doc.Print()
            End If
            Return True
        End Function

        ' ---- ColumnInfo / StyleInfo ----

        Private Sub ApplyColumnInfo(info As String)
            If info = "" Then Return
            Dim p As Integer = info.IndexOf("Columns:", StringComparison.Ordinal)
            Dim head() As String = If(p >= 0, info.Substring(0, p), info).Split(","c)
            Dim n As Integer
            If head.Length > 0 AndAlso Integer.TryParse(head(0).Trim, n) Then _cols.Count = n
            If head.Length > 1 AndAlso Integer.TryParse(head(1).Trim, n) Then _cols.Fixed = n
            If head.Length > 5 AndAlso Integer.TryParse(head(5).Trim, n) AndAlso n > 0 Then _rows.DefaultSize = n
            If p < 0 Then Return
            For Each m As Match In Regex.Matches(info.Substring(p + 8), "(\d+)\{(.*?)\}(?=\s|$)", RegexOptions.Singleline)
                Dim idx As Integer = CInt(m.Groups(1).Value)
                If idx >= _cols.Count Then Continue For
                Dim c As Column = _cols(idx)
                For Each kv As Match In Regex.Matches(m.Groups(2).Value, "(\w+):(""(?<q>[^""]*)""|(?<v>[^;]*));")
                    Dim v As String = If(kv.Groups("q").Success, kv.Groups("q").Value, kv.Groups("v").Value.Trim)
                    Select Case kv.Groups(1).Value
                        Case "Name" : c.Name = v
                        Case "Caption" : c.Caption = v
                        Case "Width" : c.Width = CInt(Val(v))
                        Case "Visible" : c.Visible = CBool(v)
                        Case "AllowEditing" : c.AllowEditing = CBool(v)
                        Case "AllowMerging" : c.AllowMerging = CBool(v)
                        Case "TextAlign" : c.TextAlign = CType([Enum].Parse(GetType(TextAlignEnum), v), TextAlignEnum)
                        Case "TextAlignFixed" : c.TextAlignFixed = CType([Enum].Parse(GetType(TextAlignEnum), v), TextAlignEnum)
                        Case "DataType" : c.DataType = Type.GetType(v)
                        Case "Format" : c.Format = v
                    End Select
                Next
            Next
            Changed()
        End Sub

        Private Sub ApplyStyleInfo(info As String)
            For Each m As Match In Regex.Matches(info, "(\w+)\{(.*?)\}", RegexOptions.Singleline)
                Dim st As CellStyle = _styles(m.Groups(1).Value)
                For Each kv As Match In Regex.Matches(m.Groups(2).Value, "(\w+):([^;]*);")
                    Dim v As String = kv.Groups(2).Value.Trim
                    Try
                        Select Case kv.Groups(1).Value
                            Case "BackColor" : st.BackColor = ColorOf(v)
                            Case "ForeColor" : st.ForeColor = ColorOf(v)
                            Case "TextAlign" : st.TextAlign = CType([Enum].Parse(GetType(TextAlignEnum), v), TextAlignEnum)
                        End Select
                    Catch ex As Exception
                        ' an unreadable value leaves the style as it was
                    End Try
                Next
            Next
            Invalidate()
        End Sub

        Private Shared Function ColorOf(v As String) As Color
            Dim parts() As String = v.Split(","c)
            If parts.Length >= 3 Then
                Dim n() As Integer = parts.Select(Function(s) CInt(Val(s))).ToArray
                If n.Length = 4 Then Return Color.FromArgb(n(0), n(1), n(2), n(3))
                Return Color.FromArgb(n(0), n(1), n(2))
            End If
            Return Color.FromName(v)
        End Function

        ' ---- layout, painting and editing ----

        Friend Sub Changed()
            If _updating Then Return
            If _row >= _rows.Count Then _row = _rows.Count - 1
            If _col >= _cols.Count Then _col = _cols.Count - 1
            If _anchorRow >= _rows.Count Then _anchorRow = _row
            UpdateScrollBars()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
        End Sub

        Private Sub UpdateScrollBars()
        End Sub

        Private Sub EnsureVisible()
        End Sub

        Private Sub FinishEditing(cancel As Boolean)
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
        End Sub
    End Class

End Namespace

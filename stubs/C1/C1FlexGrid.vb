' Stand-in for the ComponentOne C1FlexGrid WinForms grid control (C1.Win.C1FlexGrid), which is not
' available here. Only the members that the project's code calls are present. The grid draws
' itself, keeps its cells in memory and lets the user type into them.
'
' Rows and columns are indexed from 0; the first Rows.Fixed rows and Cols.Fixed columns are fixed
' (header) cells. Row 0 of the fixed rows shows each column's Caption. With AllowAddNew the last row
' is the add-new row: it counts in Rows.Count, and typing into it raises AfterAddRow and adds the
' next one. CellChanged is raised whenever a cell is set, by typing or by code (SetData, Rows(i)(j)).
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

    ''' <summary>
    ''' Grid control that keeps each row's cells in dictionaries keyed by Column, paints them itself
    ''' and edits one cell at a time through a single overlaid TextBox. Every size, visibility or
    ''' count change in the row and column collections calls back into Changed, which pulls the
    ''' current row, column and selection anchor back inside the new counts and then re-sizes the
    ''' scroll bars. BeginInit and EndInit hold that work back while designer code sets the
    ''' properties, and EndInit runs it once at the end. Where this stub does less than the
    ''' library's grid, the comments below say so.
    ''' </summary>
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
                ' Because this getter assigns Style, StyleDisplay here works like the library's
                ' StyleNew, which makes the row's or column's own style on first use. The
                ' library's StyleDisplay only gives the style the cell is painted with and makes
                ' no style of its own.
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
                ' Rows with an add-new row, asked for fewer, make their last row anew (empty).
                Dim keep As Integer = If(Floor() > 0 AndAlso value < List.Count, Math.Max(Floor(), value) - 1, value)
                value = Math.Max(Floor(), value)
                While List.Count > keep : List.RemoveAt(List.Count - 1) : End While
                While List.Count < value : List.Add(MakeItem()) : End While
                Grid.Changed()
            End Set
        End Property
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = Math.Max(0, value)
                Count = List.Count
            End Set
        End Property
        ''' <summary>The fewest items the collection may hold.</summary>
        Protected Overridable Function Floor() As Integer
            Return 0
        End Function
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
            Me.Count = List.Count
        End Sub
        Public Sub RemoveRange(index As Integer, count As Integer)
            List.RemoveRange(index, count)
            Me.Count = List.Count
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
        ''' <summary>With AllowAddNew the add-new row stays below the fixed rows.</summary>
        Protected Overrides Function Floor() As Integer
            Return If(Grid.AllowAddNew, Fixed + 1, 0)
        End Function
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
        Implements ISupportInitialize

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

        ''' <summary>With AllowAddNew the last row is the add-new row: it counts in Rows.Count, is
        ''' always kept below the fixed rows, and typing into it adds the next one.</summary>
        Public Property AllowAddNew As Boolean
            Get
                Return _allowAddNew
            End Get
            Set(value As Boolean)
                _allowAddNew = value
                _rows.Count = _rows.Count
            End Set
        End Property
        Private _allowAddNew As Boolean
        ''' <summary>
        ''' AllowDelete, AllowSorting, AutoResize, ScrollOptions, ShowCellLabels, ShowSortPosition
        ''' and VisualStyle are stored but never read in this stub, so setting them changes nothing.
        ''' In the library each of them changes the grid's behaviour or look; for example, with
        ''' AllowSorting set, clicking a column header sorts by that column, while no header click
        ''' sorts here.
        ''' </summary>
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
                ' Here the selection always covers a single column, the current one, and only its
                ' rows can be extended, by Shift with the arrow keys or a click. In the library's
                ' grid a selection can be a block spanning several columns as well.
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

        ''' <summary>Designer batch start: layout waits until EndInit.</summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _updating = True
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _updating = False
            Changed()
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
            Using sw As New StreamWriter(fileName, False, If(encoding, New System.Text.UTF8Encoding(False)))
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
                    ' The header and footer strings are drawn as they are, at the left margin. The
                    ' library's PrintGrid splits them at tab characters into left, centre and
                    ' right parts.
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
            If _updating OrElse _rows Is Nothing OrElse _cols Is Nothing Then Return
            If _row >= _rows.Count Then _row = _rows.Count - 1
            If _col >= _cols.Count Then _col = _cols.Count - 1
            If _anchorRow >= _rows.Count Then _anchorRow = _row
            UpdateScrollBars()
            Invalidate()
        End Sub

        ''' <summary>A shown row or column: its index and its pixel position and size.</summary>
        Private Structure Span
            Public Index As Integer, Pos As Integer, Size As Integer
            Public Sub New(i As Integer, p As Integer, s As Integer)
                Index = i : Pos = p : Size = s
            End Sub
        End Structure

        Private ReadOnly Property DataArea As Rectangle
            Get
                Dim w As Integer = ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
                Dim h As Integer = ClientSize.Height - If(_hScroll.Visible, _hScroll.Height, 0)
                Return New Rectangle(0, 0, Math.Max(0, w), Math.Max(0, h))
            End Get
        End Property

        Private ReadOnly Property RowLimit As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Private Function RowHeight(r As Integer) As Integer
            Return If(r < _rows.Count, _rows(r).HeightDisplay, Math.Max(_rows.DefaultSize, _rows.MinSize))
        End Function

        Private Function RowShown(r As Integer) As Boolean
            Return r >= _rows.Count OrElse _rows(r).Visible
        End Function

        Private Function FixedHeight() As Integer
            Dim h As Integer = 0
            For r As Integer = 0 To Math.Min(_rows.Fixed, _rows.Count) - 1
                If _rows(r).Visible Then h += RowHeight(r)
            Next
            Return h
        End Function

        Private Function FixedWidth() As Integer
            Dim w As Integer = 0
            For c As Integer = 0 To Math.Min(_cols.Fixed, _cols.Count) - 1
                If _cols(c).Visible Then w += _cols(c).WidthDisplay
            Next
            Return w
        End Function

        Private Function RowsThatFit() As Integer
            Return Math.Max(1, (DataArea.Height - FixedHeight()) \ Math.Max(1, Math.Max(_rows.DefaultSize, _rows.MinSize)))
        End Function

        Private Function RowSpans() As List(Of Span)
            Dim list As New List(Of Span), y As Integer = 0, area As Rectangle = DataArea
            For r As Integer = 0 To Math.Min(_rows.Fixed, _rows.Count) - 1
                If _rows(r).Visible Then list.Add(New Span(r, y, RowHeight(r))) : y += RowHeight(r)
            Next
            Dim skip As Integer = If(_vScroll.Visible, _vScroll.Value, 0)
            For r As Integer = _rows.Fixed To RowLimit - 1
                If Not RowShown(r) Then Continue For
                If skip > 0 Then skip -= 1 : Continue For
                If y > area.Bottom Then Exit For
                list.Add(New Span(r, y, RowHeight(r))) : y += RowHeight(r)
            Next
            Return list
        End Function

        Private Function ColSpans() As List(Of Span)
            Dim list As New List(Of Span), x As Integer = 0, area As Rectangle = DataArea
            For c As Integer = 0 To _cols.Count - 1
                If c = _cols.Fixed Then x -= If(_hScroll.Visible, _hScroll.Value, 0)
                If Not _cols(c).Visible Then Continue For
                list.Add(New Span(c, x, _cols(c).WidthDisplay)) : x += _cols(c).WidthDisplay
            Next
            If ExtendLastCol AndAlso list.Count > 0 AndAlso x < area.Right Then
                Dim last As Span = list(list.Count - 1)
                list(list.Count - 1) = New Span(last.Index, last.Pos, last.Size + area.Right - x)
            End If
            Return list
        End Function

        Private Sub UpdateScrollBars()
            If _updating Then Return
            _updating = True
            Try
                For pass As Integer = 1 To 2
                    Dim area As Rectangle = DataArea
                    Dim shown As Integer = 0, bodyH As Integer = 0
                    For r As Integer = _rows.Fixed To RowLimit - 1
                        If RowShown(r) Then shown += 1 : bodyH += RowHeight(r)
                    Next
                    Dim fit As Integer = RowsThatFit()
                    Dim needV As Boolean = (ScrollBars And ScrollBars.Vertical) <> 0 AndAlso FixedHeight() + bodyH > area.Height
                    _vScroll.Visible = needV
                    If needV Then
                        _vScroll.LargeChange = fit : _vScroll.Maximum = Math.Max(0, shown - 1)
                        If _vScroll.Value > Math.Max(0, shown - fit) Then _vScroll.Value = Math.Max(0, shown - fit)
                    Else
                        _vScroll.Value = 0
                    End If
                    Dim bodyW As Integer = 0
                    For c As Integer = _cols.Fixed To _cols.Count - 1
                        If _cols(c).Visible Then bodyW += _cols(c).WidthDisplay
                    Next
                    Dim room As Integer = Math.Max(1, area.Width - FixedWidth())
                    Dim needH As Boolean = (ScrollBars And ScrollBars.Horizontal) <> 0 AndAlso bodyW > room
                    _hScroll.Visible = needH
                    If needH Then
                        _hScroll.LargeChange = room : _hScroll.Maximum = bodyW
                        If _hScroll.Value > bodyW - room Then _hScroll.Value = Math.Max(0, bodyW - room)
                    Else
                        _hScroll.Value = 0
                    End If
                Next
            Finally
                _updating = False
            End Try
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBars() : Invalidate()
        End Sub

        Private Sub EnsureVisible()
            If Not _vScroll.Visible OrElse _row < _rows.Fixed Then Return
            Dim pos As Integer = 0
            For r As Integer = _rows.Fixed To _row - 1
                If RowShown(r) Then pos += 1
            Next
            Dim fit As Integer = RowsThatFit()
            If pos < _vScroll.Value Then
                _vScroll.Value = pos
            ElseIf pos >= _vScroll.Value + fit Then
                _vScroll.Value = Math.Min(_vScroll.Maximum, pos - fit + 1)
            End If
        End Sub

        Private Function CellRect(r As Integer, c As Integer) As Rectangle
            Dim rs = RowSpans().Where(Function(s) s.Index = r).ToList
            Dim cs = ColSpans().Where(Function(s) s.Index = c).ToList
            If rs.Count = 0 OrElse cs.Count = 0 Then Return Rectangle.Empty
            Return New Rectangle(cs(0).Pos, rs(0).Pos, cs(0).Size, rs(0).Size)
        End Function

        Private Function HitTest(p As Point, ByRef r As Integer, ByRef c As Integer) As Boolean
            r = -1 : c = -1
            For Each s As Span In RowSpans()
                If p.Y >= s.Pos AndAlso p.Y < s.Pos + s.Size Then r = s.Index
            Next
            Dim fw As Integer = FixedWidth()
            For Each s As Span In ColSpans()
                If s.Index >= _cols.Fixed AndAlso p.X < fw Then Continue For
                If p.X >= s.Pos AndAlso p.X < s.Pos + s.Size Then c = s.Index
            Next
            Return r >= 0 AndAlso c >= 0
        End Function

        Private Function IsCheckCell(r As Integer, c As Integer) As Boolean
            If r < _rows.Fixed OrElse r >= _rows.Count OrElse c < 0 Then Return False
            Return _cols(c).DataType Is GetType(Boolean) OrElse TypeOf GetData(r, c) Is Boolean OrElse _rows(r).Checks.ContainsKey(_cols(c))
        End Function

        Private Function CanEdit(r As Integer, c As Integer) As Boolean
            If r < _rows.Fixed OrElse c < _cols.Fixed OrElse r >= RowLimit OrElse c >= _cols.Count Then Return False
            Return AllowEditing AndAlso _cols(c).AllowEditing AndAlso (r >= _rows.Count OrElse _rows(r).AllowEditing)
        End Function

        Private Function IsHighlighted(r As Integer, c As Integer) As Boolean
            If HighLight = HighLightEnum.Never OrElse (HighLight = HighLightEnum.WithFocus AndAlso Not ContainsFocus) Then Return False
            If r < _rows.Count AndAlso r >= _rows.Fixed AndAlso _rows(r).Selected Then Return True
            Dim sel As CellRange = Selection
            If r < sel.r1 OrElse r > sel.r2 OrElse r < _rows.Fixed Then Return False
            Return SelectionMode = SelectionModeEnum.ListBox OrElse SelectionMode = SelectionModeEnum.Row OrElse c = _col
        End Function

        Private Shared Function FirstColor(ParamArray colors As Color()) As Color
            For Each c As Color In colors
                If Not c.IsEmpty Then Return c
            Next
            Return Color.Empty
        End Function

        Private Shared Function FormatOf(align As TextAlignEnum, isNumber As Boolean) As StringFormat
            Dim f As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter}
            Dim n As String = align.ToString
            If n.StartsWith("Left") Then
                f.Alignment = StringAlignment.Near
            ElseIf n.StartsWith("Center") Then
                f.Alignment = StringAlignment.Center
            ElseIf n.StartsWith("Right") Then
                f.Alignment = StringAlignment.Far
            Else
                f.Alignment = If(isNumber, StringAlignment.Far, StringAlignment.Near)
            End If
            f.LineAlignment = If(n.EndsWith("Top"), StringAlignment.Near, If(n.EndsWith("Bottom"), StringAlignment.Far, StringAlignment.Center))
            Return f
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = DataArea
            g.Clear(FirstColor(_styles.EmptyArea.BackColor, BackColor))
            Dim cols As List(Of Span) = ColSpans()
            Dim fh As Integer = FixedHeight(), fw As Integer = FixedWidth()
            For Each rs As Span In RowSpans()
                Dim isFixedRow As Boolean = rs.Index < _rows.Fixed
                Dim texts As New Dictionary(Of Integer, String)
                For Each cs As Span In cols
                    texts(cs.Index) = If(rs.Index < _rows.Count, GetDataDisplay(rs.Index, cs.Index), "")
                Next
                ' Rows with AllowMerging show neighbouring cells of equal text as one cell.
                Dim merge As Boolean = rs.Index < _rows.Count AndAlso _rows(rs.Index).AllowMerging AndAlso
                    (AllowMerging <> AllowMergingEnum.None OrElse (isFixedRow AndAlso AllowMergingFixed <> AllowMergingEnum.None))
                Dim i As Integer = 0
                While i < cols.Count
                    Dim cs As Span = cols(i)
                    Dim w As Integer = cs.Size, j As Integer = i
                    ' Cells merge only sideways within one row, and only when that row's
                    ' AllowMerging is set. The Column AllowMerging value read from ColumnInfo is
                    ' never used. The library's grid can also merge equal cells down a column
                    ' whose AllowMerging is set.
                    While merge AndAlso j + 1 < cols.Count AndAlso texts(cols(j + 1).Index) <> "" AndAlso texts(cols(j + 1).Index) = texts(cs.Index)
                        j += 1 : w += cols(j).Size
                    End While
                    Dim rc As New Rectangle(cs.Pos, rs.Pos, w, rs.Size)
                    Dim clip As Rectangle = Rectangle.Intersect(rc, area)
                    If cs.Index >= _cols.Fixed Then clip = Rectangle.Intersect(clip, New Rectangle(fw, 0, area.Width, area.Height))
                    If Not isFixedRow Then clip = Rectangle.Intersect(clip, New Rectangle(0, fh, area.Width, area.Height))
                    If clip.Width > 0 AndAlso clip.Height > 0 Then
                        g.SetClip(clip)
                        DrawCell(g, rs.Index, cs.Index, rc, texts(cs.Index), isFixedRow OrElse cs.Index < _cols.Fixed)
                        g.ResetClip()
                    End If
                    i = j + 1
                End While
            Next
            ' Every style other than None draws the same one-pixel solid border here. The
            ' library's grid draws a three-dimensional border for Fixed3D.
            If _borderStyle <> Util.BaseControls.BorderStyleEnum.None Then ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
        End Sub

        Private Sub DrawCell(g As Graphics, r As Integer, c As Integer, rc As Rectangle, text As String, isFixed As Boolean)
            Dim col As Column = _cols(c)
            Dim row As Row = If(r < _rows.Count, _rows(r), Nothing)
            Dim rowStyle As CellStyle = If(row Is Nothing, Nothing, row.Style)
            Dim back As Color, fore As Color
            If isFixed Then
                back = FirstColor(_styles.Fixed.BackColor, SystemColors.Control)
                fore = FirstColor(_styles.Fixed.ForeColor, ForeColor)
            ElseIf IsHighlighted(r, c) Then
                back = FirstColor(_styles.Highlight.BackColor, SystemColors.Highlight)
                fore = FirstColor(_styles.Highlight.ForeColor, If(_styles.Highlight.BackColor.IsEmpty, SystemColors.HighlightText, ForeColor))
            Else
                Dim alt As Color = If((r - _rows.Fixed) Mod 2 = 1, _styles.Alternate.BackColor, Color.Empty)
                back = FirstColor(If(rowStyle Is Nothing, Color.Empty, rowStyle.BackColor), If(col.Style Is Nothing, Color.Empty, col.Style.BackColor), alt, _styles.Normal.BackColor, BackColor)
                fore = FirstColor(If(rowStyle Is Nothing, Color.Empty, rowStyle.ForeColor), If(col.Style Is Nothing, Color.Empty, col.Style.ForeColor), _styles.Normal.ForeColor, ForeColor)
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            g.DrawRectangle(If(isFixed, SystemPens.ControlDark, Pens.Gainsboro), rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
            If r = _row AndAlso c = _col AndAlso Not isFixed AndAlso Focused Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(rc, -1, -1))
            Dim inner As Rectangle = Rectangle.Inflate(rc, -2, -1)
            Dim img As Image = Nothing
            If row IsNot Nothing AndAlso row.Images.TryGetValue(col, img) AndAlso img IsNot Nothing Then
                Dim s As Integer = Math.Min(inner.Height, img.Height)
                Dim iw As Integer = CInt(img.Width * s / Math.Max(1, img.Height))
                g.DrawImage(img, inner.X, inner.Y + (inner.Height - s) \ 2, iw, s)
                inner = New Rectangle(inner.X + iw + 2, inner.Y, Math.Max(0, inner.Width - iw - 2), inner.Height)
            End If
            If IsCheckCell(r, c) Then
                Dim s As Integer = Math.Min(13, inner.Height)
                Dim st As ButtonState = If(GetCellCheck(r, c) = CheckEnum.Checked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat
                ControlPaint.DrawCheckBox(g, inner.X + (inner.Width - s) \ 2, inner.Y + (inner.Height - s) \ 2, s, s, st)
                Return
            End If
            If text.Trim = "" Then Return
            Dim fnt As Font = Font
            If isFixed AndAlso _styles.Fixed.Font IsNot Nothing Then fnt = _styles.Fixed.Font
            If Not isFixed AndAlso _styles.Normal.Font IsNot Nothing Then fnt = _styles.Normal.Font
            If Not isFixed AndAlso col.Style IsNot Nothing AndAlso col.Style.Font IsNot Nothing Then fnt = col.Style.Font
            If rowStyle IsNot Nothing AndAlso rowStyle.Font IsNot Nothing Then fnt = rowStyle.Font
            Dim align As TextAlignEnum = If(isFixed, col.TextAlignFixed, col.TextAlign)
            Using f As StringFormat = FormatOf(align, IsNumeric(text)), b As New SolidBrush(fore)
                If Not isFixed Then f.FormatFlags = StringFormatFlags.NoWrap
                g.DrawString(text, fnt, b, inner, f)
            End Using
        End Sub

        ' ---- keyboard and mouse ----

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Tab, Keys.Enter, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>Typed characters start editing (Mono otherwise reads them as the form's mnemonics).</summary>
        Protected Overrides Function IsInputChar(charCode As Char) As Boolean
            Return True
        End Function

        ''' <summary>Moves the current cell; with extend, the selection anchor stays.</summary>
        Private Sub MoveTo(r As Integer, c As Integer, extend As Boolean)
            FinishEditing(False)
            r = Math.Max(_rows.Fixed, Math.Min(RowLimit - 1, r))
            c = Math.Max(_cols.Fixed, Math.Min(_cols.Count - 1, c))
            Dim anchor As Integer = _anchorRow
            _row = r : _col = c
            _anchorRow = If(extend AndAlso anchor >= _rows.Fixed AndAlso anchor < _rows.Count, anchor, r)
            EnsureVisible() : Invalidate()
        End Sub

        Private Function NextShownRow(r As Integer, dir As Integer) As Integer
            Dim n As Integer = r + dir
            While n >= _rows.Fixed AndAlso n < RowLimit AndAlso Not RowShown(n) : n += dir : End While
            Return If(n >= _rows.Fixed AndAlso n < RowLimit, n, r)
        End Function

        Private Function NextShownCol(c As Integer, dir As Integer) As Integer
            Dim n As Integer = c + dir
            While n >= _cols.Fixed AndAlso n < _cols.Count AndAlso Not _cols(n).Visible : n += dir : End While
            Return If(n >= _cols.Fixed AndAlso n < _cols.Count, n, c)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse e.SuppressKeyPress Then Return
            Dim page As Integer = RowsThatFit()
            Select Case e.KeyCode
                Case Keys.Up : MoveTo(NextShownRow(_row, -1), _col, e.Shift)
                Case Keys.Down : MoveTo(NextShownRow(_row, 1), _col, e.Shift)
                Case Keys.Left : MoveTo(_row, NextShownCol(_col, -1), e.Shift)
                Case Keys.Right : MoveTo(_row, NextShownCol(_col, 1), e.Shift)
                Case Keys.Tab : MoveTo(_row, NextShownCol(_col, If(e.Shift, -1, 1)), False)
                Case Keys.PageUp : MoveTo(_row - page, _col, e.Shift)
                Case Keys.PageDown : MoveTo(_row + page, _col, e.Shift)
                Case Keys.Home : MoveTo(If(e.Control, _rows.Fixed, _row), _cols.Fixed, e.Shift)
                Case Keys.End : MoveTo(If(e.Control, RowLimit - 1, _row), _cols.Count - 1, e.Shift)
                Case Keys.F2, Keys.Enter
                    If Not CanEdit(_row, _col) OrElse IsCheckCell(_row, _col) Then Return
                    StartEditing(Nothing)
                Case Keys.Space
                    If Not IsCheckCell(_row, _col) OrElse Not CanEdit(_row, _col) Then Return
                    ToggleCheck(_row, _col)
                Case Keys.C
                    If Not e.Control OrElse Not AutoClipboard Then Return
                    CopySelection()
                Case Keys.V
                    If Not e.Control OrElse Not AutoClipboard Then Return
                    PasteAtCursor()
                Case Else : Return
            End Select
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse IsCheckCell(_row, _col) Then Return
            If CanEdit(_row, _col) Then
                StartEditing(e.KeyChar.ToString)
                e.Handled = True
            End If
        End Sub

        Private Sub CopySelection()
            Dim sel As CellRange = Selection
            If Not sel.IsValid OrElse sel.r2 >= _rows.Count Then Return
            Dim wholeRows As Boolean = SelectionMode = SelectionModeEnum.ListBox OrElse SelectionMode = SelectionModeEnum.Row
            Dim c1 As Integer = If(wholeRows, _cols.Fixed, sel.c1), c2 As Integer = If(wholeRows, _cols.Count - 1, sel.c2)
            Dim sb As New System.Text.StringBuilder
            For r As Integer = sel.r1 To sel.r2
                Dim rr As Integer = r
                sb.AppendLine(String.Join(vbTab, Enumerable.Range(c1, c2 - c1 + 1).Select(Function(c) GetDataDisplay(rr, c))))
            Next
            Clipboard.SetText(sb.ToString)
        End Sub

        Private Sub PasteAtCursor()
            If Not Clipboard.ContainsText OrElse _row < _rows.Fixed Then Return
            Dim lines() As String = Clipboard.GetText.TrimEnd(ChrW(13), ChrW(10)).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
            For i As Integer = 0 To lines.Length - 1
                Dim r As Integer = _row + i
                If r >= _rows.Count Then Exit For
                Dim cells() As String = lines(i).Split(ChrW(9))
                For j As Integer = 0 To cells.Length - 1
                    If _col + j < _cols.Count AndAlso CanEdit(r, _col + j) AndAlso SetData(r, _col + j, cells(j)) Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, _col + j))
                Next
            Next
        End Sub

        Private _resizeCol As Integer = -1, _resizeStart As Integer, _resizeWidth As Integer

        Private Function ResizeColumnAt(p As Point) As Integer
            ' Only column widths can be dragged here, by grabbing within 3 pixels of a column's
            ' right edge inside the fixed rows. The Rows, Both and RowsUniform settings let users
            ' of the library's grid resize rows as well, which this stub does not offer.
            If AllowResizing <> AllowResizingEnum.Columns AndAlso AllowResizing <> AllowResizingEnum.Both Then Return -1
            If p.Y >= FixedHeight() Then Return -1
            For Each s As Span In ColSpans()
                If Math.Abs(p.X - (s.Pos + s.Size)) <= 3 Then Return s.Index
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            FinishEditing(False)
            Focus()
            Dim r, c As Integer
            _resizeCol = If(e.Button = MouseButtons.Left, ResizeColumnAt(e.Location), -1)
            If _resizeCol >= 0 Then
                _resizeStart = e.X : _resizeWidth = _cols(_resizeCol).WidthDisplay
            ElseIf HitTest(e.Location, r, c) AndAlso r >= _rows.Fixed AndAlso c >= _cols.Fixed Then
                MoveTo(r, c, (ModifierKeys And Keys.Shift) <> 0)
                If e.Button = MouseButtons.Left AndAlso IsCheckCell(r, c) AndAlso CanEdit(r, c) Then ToggleCheck(r, c)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _resizeCol >= 0 AndAlso e.Button = MouseButtons.Left Then
                _cols(_resizeCol).Width = Math.Max(4, _resizeWidth + e.X - _resizeStart)
            Else
                Cursor = If(ResizeColumnAt(e.Location) >= 0, Cursors.VSplit, Cursors.Default)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _resizeCol = -1
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim r, c As Integer
            If HitTest(e.Location, r, c) AndAlso r = _row AndAlso c = _col AndAlso CanEdit(r, c) AndAlso Not IsCheckCell(r, c) Then StartEditing(Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not _vScroll.Visible Then Return
            FinishEditing(False)
            _vScroll.Value = Math.Max(0, Math.Min(_vScroll.Maximum - _vScroll.LargeChange + 1, _vScroll.Value - Math.Sign(e.Delta) * 3))
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e) : Invalidate()
        End Sub

        Private Sub ToggleCheck(r As Integer, c As Integer)
            SetCellCheck(r, c, If(GetCellCheck(r, c) = CheckEnum.Checked, CheckEnum.Unchecked, CheckEnum.Checked))
            RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub

        ''' <summary>Puts the text box over the current cell, holding the typed text or the cell's text.</summary>
        Private Sub StartEditing(typed As String)
            If _row < 0 OrElse _col < 0 Then Return
            EnsureVisible()
            Dim rc As Rectangle = CellRect(_row, _col)
            If rc.IsEmpty Then Return
            _editRow = _row : _editCol = _col
            _editor.Font = Font
            _editor.Bounds = New Rectangle(rc.X + 2, rc.Y + Math.Max(1, (rc.Height - _editor.PreferredHeight) \ 2), Math.Max(10, rc.Width - 4), Math.Min(rc.Height - 2, _editor.PreferredHeight))
            _editor.Text = If(typed, If(_row < _rows.Count, GetDataDisplay(_row, _col), ""))
            _editor.Visible = True
            _editor.Focus()
            If typed Is Nothing Then _editor.SelectAll() Else _editor.SelectionStart = _editor.Text.Length
        End Sub

        ''' <summary>Ends editing; unless cancelled the text goes into the cell (adding the new row first).</summary>
        Private Sub FinishEditing(cancel As Boolean)
            If _editRow < 0 Then Return
            Dim r As Integer = _editRow, c As Integer = _editCol
            _editRow = -1 : _editCol = -1
            Dim hadFocus As Boolean = _editor.Focused
            _editor.Visible = False
            If hadFocus Then Focus()
            Invalidate()
            If cancel Then Return
            Dim text As String = _editor.Text
            If r >= _rows.Count OrElse text = GetDataDisplay(r, c) Then Return
            If AllowAddNew AndAlso r = _rows.Count - 1 Then
                ' Typing into the add-new row makes it a data row, and a new add-new row follows.
                _rows.Add()
                RaiseEvent AfterAddRow(Me, New RowColEventArgs(r, c))
            End If
            If SetData(r, c, If(text = "", Nothing, text)) Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Escape : FinishEditing(True) : e.Handled = True : e.SuppressKeyPress = True : Return
                Case Keys.Enter, Keys.Down, Keys.Up, Keys.Tab : FinishEditing(False)
                Case Else : Return
            End Select
            Select Case e.KeyCode
                Case Keys.Enter, Keys.Down : MoveTo(NextShownRow(_row, 1), _col, False)
                Case Keys.Up : MoveTo(NextShownRow(_row, -1), _col, False)
                Case Keys.Tab : MoveTo(_row, NextShownCol(_col, If(e.Shift, -1, 1)), False)
            End Select
            e.Handled = True : e.SuppressKeyPress = True
        End Sub
    End Class

End Namespace

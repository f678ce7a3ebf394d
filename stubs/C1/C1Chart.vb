' Stand-in for the ComponentOne C1Chart 2D chart WinForms control (C1.Win.C1Chart), which is not
' available here. Only the members that the project's code calls are present. The chart draws its
' series plainly: lines and symbols (XYPlot, Polar drawn as XY), bars (Bar) and high-low bars when
' a series has Y1 values; axes with titles, ticks and grid lines, a legend and chart labels.
'
' PropBag string (set from a form's .resx): XML
'   <Chart2DPropBag><ChartGroup><Series Label="N60" Color="Blue" Symbol="Circle" /><Series .../></ChartGroup><ChartGroup>...</ChartGroup></Chart2DPropBag>
'   Each <ChartGroup> element fills the chart group of the same position (at most 2) with one empty
'   series per <Series> element. Attributes, all optional: Label (text), Color (color name or
'   #RRGGBB; line and symbol colour, default Black), Symbol (SymbolShapeEnum name, default Box),
'   Pattern (LinePatternEnum name, default Solid), Thickness (line width, default 1), Size (symbol
'   size, default 5). <Axis Name="X|Y|Y2" Text=".." Reversed="True" Compass="North" /> sets that
'   axis; <Legend Visible="True" /> shows the legend. Other elements and attributes are ignored.

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Xml.Linq

Namespace C1.Win.C1Chart

    ''' <summary>
    ''' This stub has only these three chart types. The ComponentOne enum has more, such as Pie and
    ''' Area, so code that sets any other type has no counterpart here.
    ''' </summary>
    Public Enum Chart2DTypeEnum
        XYPlot
        Bar
        Polar
    End Enum

    Public Enum CompassEnum
        North
        South
        East
        West
    End Enum

    ''' <summary>Where a chart label sits relative to its attach point.</summary>
    Public Enum LabelCompassEnum
        Auto = 0
        North = 1
        South = 2
        East = 4
        West = 8
    End Enum

    Public Enum LinePatternEnum
        Solid
        Dash
        Dot
        DashDot
        DashDotDot
        None
    End Enum

    Public Enum RotationEnum
        Rotate0
        Rotate90
        Rotate180
        Rotate270
    End Enum

    ''' <summary>
    ''' This stub has fewer symbol shapes than the library, which also has shapes such as Star and
    ''' Cross. A PropBag Symbol attribute naming one of those fails in Enum.Parse here.
    ''' </summary>
    Public Enum SymbolShapeEnum
        None
        Box
        Circle
        Diamond
        OpenDiamond
        Tri
        InvertedTri
        VerticalLine
    End Enum

    Public Enum TickLabelsEnum
        None
        Low
        High
        NextToAxis
    End Enum

    Public Enum BorderStyleEnum
        None
        Solid
    End Enum

    Public Class Rounding
        Public Property All As Integer
    End Class

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum = BorderStyleEnum.None
        Public Property Color As Color = Color.Black
        Public Property Thickness As Integer = 1
        Public ReadOnly Property Rounding As New Rounding
    End Class

    Public Class Style
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Font As Font
        Public Property Autowrap As Boolean
        Public Property Rotation As RotationEnum = RotationEnum.Rotate0
        Public ReadOnly Property Border As New Border
    End Class

    Public Class ChartGridStyle
        Public Property Visible As Boolean
        Public Property AutoSpace As Boolean = True
        Public Property Spacing As Double
        Public Property Pattern As LinePatternEnum = LinePatternEnum.Solid
        Public Property Color As Color = Color.LightGray
    End Class

    Public Class Axis
        Friend Owner As Control
        Private _min As Double, _max As Double
        Public Property Text As String = ""
        Public Property AutoMin As Boolean = True
        Public Property AutoMax As Boolean = True
        Public Property Reversed As Boolean
        Public Property Visible As Boolean = True
        Public Property TickLabels As TickLabelsEnum = TickLabelsEnum.NextToAxis
        Public Property Compass As CompassEnum
        Public Property Rotation As RotationEnum
        Public Property Thickness As Integer = 1
        Public Property ForeColor As Color = Color.Black
        Public Property AnnoVerticalText As Boolean
        Public ReadOnly Property GridMajor As New ChartGridStyle
        Public ReadOnly Property GridMinor As New ChartGridStyle
        ''' <summary>Distance between major ticks; 0 picks it from the range.</summary>
        Public Property UnitMajor As Double
        ''' <summary>Lowest value shown; setting it turns AutoMin off.</summary>
        Public Property Min As Double
            Get
                Return _min
            End Get
            Set(value As Double)
                _min = value : AutoMin = False : Owner?.Invalidate()
            End Set
        End Property
        ''' <summary>Highest value shown; setting it turns AutoMax off.</summary>
        Public Property Max As Double
            Get
                Return _max
            End Get
            Set(value As Double)
                _max = value : AutoMax = False : Owner?.Invalidate()
            End Set
        End Property
        Friend Sub New(compass As CompassEnum)
            Me.Compass = compass
        End Sub
        ''' <summary>Called while drawing with the data range when Min/Max are automatic.</summary>
        Friend Sub SetAutoRange(lo As Double, hi As Double)
            If AutoMin Then _min = lo
            If AutoMax Then _max = hi
        End Sub
    End Class

    Public Class PlotArea
        Public Property Boxed As Boolean
    End Class

    Public Class Margins
        Public Property Top As Integer = 10
        Public Property Bottom As Integer = 10
        Public Property Left As Integer = 10
        Public Property Right As Integer = 10
    End Class

    Public Class Area
        Public ReadOnly Property AxisX As New Axis(CompassEnum.South)
        Public ReadOnly Property AxisY As New Axis(CompassEnum.West)
        Public ReadOnly Property AxisY2 As New Axis(CompassEnum.East) With {.Visible = False}
        Public ReadOnly Property PlotArea As New PlotArea
        Public ReadOnly Property Margins As New Margins
        Public ReadOnly Property Style As New Style
    End Class

    Public Class ChartLineStyle
        Public Property Color As Color = Color.Black
        Public Property Thickness As Integer = 1
        Public Property Pattern As LinePatternEnum = LinePatternEnum.Solid
    End Class

    Public Class ChartSymbolStyle
        Public Property Size As Integer = 5
        Public Property Shape As SymbolShapeEnum = SymbolShapeEnum.Box
        Public Property Color As Color = Color.Black
        Public Property OutlineColor As Color = Color.Empty
        Public Property OutlineWidth As Integer = 1
    End Class

    ''' <summary>Mean, spread and middle of a data array.</summary>
    Public Class Statistics
        Private ReadOnly _v As List(Of Double)
        Friend Sub New(values As IEnumerable(Of Double))
            _v = values.Where(Function(d) Not Double.IsNaN(d)).ToList
        End Sub
        Public ReadOnly Property N As Integer
            Get
                Return _v.Count
            End Get
        End Property
        Public ReadOnly Property Mean As Double
            Get
                Return If(_v.Count = 0, 0, _v.Average)
            End Get
        End Property
        ''' <summary>Sample variance (divides by N - 1).</summary>
        Public ReadOnly Property Variance As Double
            Get
                If _v.Count < 2 Then Return 0
                Dim m As Double = Mean
                Return _v.Sum(Function(d) (d - m) * (d - m)) / (_v.Count - 1)
            End Get
        End Property
        Public ReadOnly Property StdDev As Double
            Get
                Return Math.Sqrt(Variance)
            End Get
        End Property
        Public ReadOnly Property Median As Double
            Get
                If _v.Count = 0 Then Return 0
                Dim s As List(Of Double) = _v.OrderBy(Function(d) d).ToList
                Dim k As Integer = s.Count \ 2
                Return If(s.Count Mod 2 = 1, s(k), (s(k - 1) + s(k)) / 2)
            End Get
        End Property
        Public ReadOnly Property Min As Double
            Get
                Return If(_v.Count = 0, 0, _v.Min)
            End Get
        End Property
        Public ReadOnly Property Max As Double
            Get
                Return If(_v.Count = 0, 0, _v.Max)
            End Get
        End Property
    End Class

    ''' <summary>One list of values (X, Y or Y1) of a series.</summary>
    Public Class ChartDataArray
        Friend ReadOnly Values As New List(Of Double)
        Friend Owner As C1Chart
        Default Public Property Item(index As Integer) As Object
            Get
                Return Values(index)
            End Get
            Set(value As Object)
                Values(index) = ToDouble(value) : Owner?.Invalidate()
            End Set
        End Property
        Public ReadOnly Property Length As Integer
            Get
                Return Values.Count
            End Get
        End Property
        Public Sub Add(value As Object)
            Values.Add(ToDouble(value)) : Owner?.Invalidate()
        End Sub
        Public Sub Clear()
            Values.Clear() : Owner?.Invalidate()
        End Sub
        ''' <summary>Replaces the values with those of an array.</summary>
        Public Sub CopyDataIn(data As Object)
            Values.Clear()
            If data IsNot Nothing Then
                For Each v As Object In DirectCast(data, IEnumerable)
                    Values.Add(ToDouble(v))
                Next
            End If
            Owner?.Invalidate()
        End Sub
        Public ReadOnly Property Statistics As Statistics
            Get
                Return New Statistics(Values)
            End Get
        End Property
        Private Shared Function ToDouble(v As Object) As Double
            If v Is Nothing OrElse Not IsNumeric(v) Then Return Double.NaN
            Return CDbl(v)
        End Function
    End Class

    Public Class ChartDataSeries
        Friend Owner As C1Chart
        Public Property Label As String = ""
        Public Property Tag As Object
        Public Property Display As Boolean = True
        Public ReadOnly Property LineStyle As New ChartLineStyle
        Public ReadOnly Property SymbolStyle As New ChartSymbolStyle
        Public ReadOnly Property X As New ChartDataArray
        Public ReadOnly Property Y As New ChartDataArray
        Public ReadOnly Property Y1 As New ChartDataArray
        Public Sub New()
        End Sub
        ''' <summary>A series tied to a chart's data but not in its series list.</summary>
        Public Sub New(data As ChartData)
            SetOwner(data?.Owner)
        End Sub
        Friend Sub SetOwner(ch As C1Chart)
            Owner = ch : X.Owner = ch : Y.Owner = ch : Y1.Owner = ch
        End Sub
        Public Property Visible As Boolean
            Get
                Return Display
            End Get
            Set(value As Boolean)
                Display = value : Owner?.Invalidate()
            End Set
        End Property
    End Class

    Public Class ChartDataSeriesCollection
        Implements IEnumerable(Of ChartDataSeries)
        Private ReadOnly _list As New List(Of ChartDataSeries)
        Private ReadOnly _data As ChartData
        Friend Sub New(data As ChartData)
            _data = data
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As ChartDataSeries
            Get
                Return _list(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Public Function AddNewSeries() As ChartDataSeries
            Dim s As New ChartDataSeries(_data)
            _list.Add(s) : _data.Owner?.Invalidate()
            Return s
        End Function
        Public Sub RemoveAt(index As Integer)
            _list.RemoveAt(index) : _data.Owner?.Invalidate()
        End Sub
        Public Sub Clear()
            _list.Clear() : _data.Owner?.Invalidate()
        End Sub
        Public Function IndexOf(s As ChartDataSeries) As Integer
            Return _list.IndexOf(s)
        End Function
        Public Function GetEnumerator() As IEnumerator(Of ChartDataSeries) Implements IEnumerable(Of ChartDataSeries).GetEnumerator
            Return _list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    ''' <summary>Trend lines; none are drawn, the list only keeps what is added.</summary>
    Public Class TrendsCollection
        Inherits List(Of Object)
    End Class

    Public Class ChartData
        Friend Owner As C1Chart
        Public ReadOnly Property SeriesList As ChartDataSeriesCollection
        Public ReadOnly Property TrendsList As New TrendsCollection
        ''' <summary>Values equal to Hole are left out of the plot.</summary>
        Public Property Hole As Object
        Friend Sub New(owner As C1Chart)
            Me.Owner = owner
            SeriesList = New ChartDataSeriesCollection(Me)
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As ChartDataSeries
            Get
                Return SeriesList(index)
            End Get
        End Property
    End Class

    Public Class BarStyle
        ''' <summary>Bar width in percent of the space per bar.</summary>
        Public Property ClusterWidth As Integer = 50
        Public Property BarLines As Boolean = True
    End Class

    Public Class HiLoData
        Public Property FillFalling As Boolean
        Public Property ShowOpen As Boolean
        Public Property ShowClose As Boolean
    End Class

    Public Class ChartGroup
        Public Property ChartType As Chart2DTypeEnum = Chart2DTypeEnum.XYPlot
        Public ReadOnly Property ChartData As ChartData
        Public ReadOnly Property Bar As New BarStyle
        Public ReadOnly Property HiLoData As New HiLoData
        Friend Sub New(owner As C1Chart)
            ChartData = New ChartData(owner)
        End Sub
    End Class

    Public Class ChartGroupsCollection
        Private ReadOnly _groups As ChartGroup()
        Friend Sub New(owner As C1Chart)
            _groups = {New ChartGroup(owner), New ChartGroup(owner)}
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As ChartGroup
            Get
                Return _groups(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _groups.Length
            End Get
        End Property
    End Class

    Public Class Legend
        Friend Owner As Control
        Private _visible As Boolean
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Owner?.Invalidate()
            End Set
        End Property
        Public Property Compass As CompassEnum = CompassEnum.East
        Public Property Text As String = ""
        Public ReadOnly Property Style As New Style
    End Class

    Public Class Title
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public ReadOnly Property Style As New Style
    End Class

    Public Class AttachMethodData
        Public Property X As Double
        Public Property Y As Double
        Public Property GroupIndex As Integer
        Public Property SeriesIndex As Integer
        Public Property PointIndex As Integer
    End Class

    ''' <summary>A text placed at a point in data coordinates.</summary>
    Public Class Label
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property Compass As LabelCompassEnum = LabelCompassEnum.Auto
        Public ReadOnly Property Style As New Style
        Public ReadOnly Property AttachMethodData As New AttachMethodData
    End Class

    Public Class LabelsCollection
        Inherits List(Of Label)
        Public Function AddNewLabel() As Label
            Dim l As New Label
            Add(l)
            Return l
        End Function
    End Class

    Public Class ChartLabels
        Public ReadOnly Property LabelsCollection As New LabelsCollection
    End Class

    ''' <summary>Mouse actions on the chart; the *Data strings are "Axes;ModifierKey;MouseButton".</summary>
    Public Class Interaction
        Public Property Enabled As Boolean
        Public Property ZoomData As String = ""
        Public Property TranslationData As String = ""
        Public Property ScaleData As String = ""
        Public Property RotateData As String = ""
    End Class

    Public Class HighlightChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Series As ChartDataSeries
        Public Sub New(series As ChartDataSeries)
            Me.Series = series
        End Sub
    End Class

    Public Class ShowTooltipEventArgs
        Inherits EventArgs
        Public ReadOnly GroupIndex As Integer
        Public ReadOnly SeriesIndex As Integer
        Public ReadOnly PointIndex As Integer
        Public TooltipText As String
        Public Sub New(group As Integer, series As Integer, point As Integer, text As String)
            GroupIndex = group : SeriesIndex = series : PointIndex = point : TooltipText = text
        End Sub
    End Class

    ''' <summary>A plain 2D chart control.</summary>
    Public Class C1Chart
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private _propBag As String = ""
        Private _borderStyle As BorderStyle = BorderStyle.None

        Public Event HighlightChanged(sender As Object, e As HighlightChangedEventArgs)
        Public Event ShowTooltip(sender As Object, e As ShowTooltipEventArgs)

        Public ReadOnly Property ChartArea As New Area
        Public ReadOnly Property ChartGroups As ChartGroupsCollection
        Public ReadOnly Property ChartLabels As New ChartLabels
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property Header As New Title
        Public ReadOnly Property Footer As New Title
        Public ReadOnly Property Interaction As New Interaction
        Public ReadOnly Property Style As New Style
        Public Property UseAntiAliasedGraphics As Boolean
        Public Property UseAntiAliasedText As Boolean

        Public Sub New()
            ChartGroups = New ChartGroupsCollection(Me)
            ChartArea.AxisX.Owner = Me : ChartArea.AxisY.Owner = Me : ChartArea.AxisY2.Owner = Me : Legend.Owner = Me
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property BorderStyle As BorderStyle
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyle)
                _borderStyle = value : Invalidate()
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>Series layout; see the format at the top of this file.</summary>
        Public Property PropBag As String
            Get
                Return _propBag
            End Get
            Set(value As String)
                _propBag = If(value, "")
                ApplyPropBag(_propBag)
            End Set
        End Property

        Private Sub ApplyPropBag(xml As String)
            If xml.Trim = "" Then Return
            Dim root As XElement = XElement.Parse(xml)
            Dim g As Integer = 0
            For Each grp As XElement In root.Elements("ChartGroup")
                If g >= ChartGroups.Count Then Exit For
                Dim list As ChartDataSeriesCollection = ChartGroups(g).ChartData.SeriesList
                list.Clear()
                For Each se As XElement In grp.Elements("Series")
                    Dim s As ChartDataSeries = list.AddNewSeries()
                    s.Label = If(CStr(se.Attribute("Label")), "")
                    Dim col As String = CStr(se.Attribute("Color"))
                    If col IsNot Nothing Then
                        s.LineStyle.Color = ColorTranslator.FromHtml(col) : s.SymbolStyle.Color = s.LineStyle.Color
                    End If
                    If se.Attribute("Symbol") IsNot Nothing Then s.SymbolStyle.Shape = CType([Enum].Parse(GetType(SymbolShapeEnum), CStr(se.Attribute("Symbol"))), SymbolShapeEnum)
                    If se.Attribute("Pattern") IsNot Nothing Then s.LineStyle.Pattern = CType([Enum].Parse(GetType(LinePatternEnum), CStr(se.Attribute("Pattern"))), LinePatternEnum)
                    If se.Attribute("Thickness") IsNot Nothing Then s.LineStyle.Thickness = CInt(se.Attribute("Thickness"))
                    If se.Attribute("Size") IsNot Nothing Then s.SymbolStyle.Size = CInt(se.Attribute("Size"))
                Next
                g += 1
            Next
            For Each ax As XElement In root.Elements("Axis")
                Dim a As Axis = If(CStr(ax.Attribute("Name")) = "X", ChartArea.AxisX, If(CStr(ax.Attribute("Name")) = "Y2", ChartArea.AxisY2, ChartArea.AxisY))
                If ax.Attribute("Text") IsNot Nothing Then a.Text = CStr(ax.Attribute("Text"))
                If ax.Attribute("Reversed") IsNot Nothing Then a.Reversed = CBool(ax.Attribute("Reversed"))
                If ax.Attribute("Compass") IsNot Nothing Then a.Compass = CType([Enum].Parse(GetType(CompassEnum), CStr(ax.Attribute("Compass"))), CompassEnum)
            Next
            For Each lg As XElement In root.Elements("Legend")
                Legend.Visible = CBool(lg.Attribute("Visible"))
            Next
        End Sub

        ''' <summary>
        ''' Counts values into nIntervals equal bins starting at lowerBound, each binWidth wide.
        ''' histX gets the nIntervals + 1 bin edges, histY the count per bin and histXMean the mean of
        ''' the values in each bin (the bin centre when it is empty). Values outside the bins are not
        ''' counted, except that the top edge counts in the last bin. A positive normalize scales the
        ''' counts so they add up to it; -1 (or any value of 0 or less) leaves plain counts.
        ''' </summary>
        Public Shared Sub GenerateHistogramData(data As Double(), lowerBound As Double, binWidth As Double, nIntervals As Integer, normalize As Double,
                                                ByRef histX As Double(), ByRef histY As Double(), ByRef histXMean As Double())
            ReDim histX(nIntervals) : ReDim histY(nIntervals - 1) : ReDim histXMean(nIntervals - 1)
            Dim sums(nIntervals - 1) As Double
            For i As Integer = 0 To nIntervals : histX(i) = lowerBound + i * binWidth : Next
            Dim total As Integer = 0
            For Each v As Double In data
                If binWidth <= 0 Then
                    If v = lowerBound AndAlso nIntervals > 0 Then histY(0) += 1 : sums(0) += v : total += 1
                    Continue For
                End If
                Dim k As Integer = CInt(Math.Floor((v - lowerBound) / binWidth))
                If k = nIntervals AndAlso v <= histX(nIntervals) Then k = nIntervals - 1
                If k < 0 OrElse k >= nIntervals Then Continue For
                histY(k) += 1 : sums(k) += v : total += 1
            Next
            For i As Integer = 0 To nIntervals - 1
                histXMean(i) = If(histY(i) > 0, sums(i) / histY(i), (histX(i) + histX(i + 1)) / 2)
                If normalize > 0 AndAlso total > 0 Then histY(i) = histY(i) * normalize / total
            Next
        End Sub

        ''' <summary>Draws the chart at the given size into an image file.</summary>
        Public Sub SaveImage(fileName As String, format As ImageFormat, size As Size)
            Using bmp As Image = GetImage(size)
                bmp.Save(fileName, format)
            End Using
        End Sub

        ''' <summary>The chart drawn into a new bitmap of the given size (the control's size by default).</summary>
        Public Function GetImage(Optional size As Size = Nothing) As Image
            If size.IsEmpty Then size = Me.Size
            Dim bmp As New Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(If(BackColor.A = 255, BackColor, Color.White))
                Draw(g, New Rectangle(Point.Empty, bmp.Size))
            End Using
            Return bmp
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Draw(e.Graphics, ClientRectangle)
        End Sub

        ' ---- drawing ----

        ''' <summary>Maps values of one axis to pixels between two positions.</summary>
        Private Class AxisScale
            Public Min As Double, Max As Double, Unit As Double, P0 As Single, P1 As Single
            Public Function ToPixel(v As Double) As Single
                If Max = Min Then Return (P0 + P1) / 2
                Return CSng(P0 + (v - Min) / (Max - Min) * (P1 - P0))
            End Function
            Public Function FromPixel(p As Single) As Double
                If P1 = P0 Then Return Min
                Return Min + (p - P0) / (P1 - P0) * (Max - Min)
            End Function
        End Class

        Private _plot As Rectangle
        Private _sx As AxisScale, _sy As AxisScale
        Private _polar As Boolean
        Private _view As RectangleF = RectangleF.Empty

        Private Function Shown(s As ChartDataSeries) As Boolean
            Return s.Display
        End Function

        Private Shared Function IsHole(v As Double, hole As Object) As Boolean
            Return Double.IsNaN(v) OrElse (hole IsNot Nothing AndAlso IsNumeric(hole) AndAlso v = CDbl(hole))
        End Function

        Private Iterator Function AllSeries() As IEnumerable(Of Tuple(Of Integer, Integer, ChartDataSeries))
            For gi As Integer = 0 To ChartGroups.Count - 1
                Dim list As ChartDataSeriesCollection = ChartGroups(gi).ChartData.SeriesList
                For si As Integer = 0 To list.Count - 1
                    If Shown(list(si)) Then Yield Tuple.Create(gi, si, list(si))
                Next
            Next
        End Function

        ''' <summary>A round step giving about five intervals over the span.</summary>
        Private Shared Function NiceUnit(span As Double) As Double
            If span <= 0 OrElse Double.IsNaN(span) OrElse Double.IsInfinity(span) Then Return 1
            Dim raw As Double = span / 5
            Dim p As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim f As Double = raw / p
            Return If(f < 1.5, 1, If(f < 3, 2, If(f < 7, 5, 10))) * p
        End Function

        ''' <summary>Axis range: the set Min/Max, else the data range widened to whole units.</summary>
        Private Shared Function MakeScale(ax As Axis, lo As Double, hi As Double) As AxisScale
            If Double.IsInfinity(lo) OrElse Double.IsInfinity(hi) Then lo = 0 : hi = 10
            If Not ax.AutoMin Then lo = ax.Min
            If Not ax.AutoMax Then hi = ax.Max
            If hi = lo Then
                If ax.AutoMin Then lo -= 1
                If ax.AutoMax Then hi += 1
            End If
            Dim s As New AxisScale With {.Unit = If(ax.UnitMajor > 0, ax.UnitMajor, NiceUnit(Math.Abs(hi - lo)))}
            If ax.AutoMin Then lo = Math.Floor(lo / s.Unit + 0.000001) * s.Unit
            If ax.AutoMax Then hi = Math.Ceiling(hi / s.Unit - 0.000001) * s.Unit
            s.Min = lo : s.Max = hi
            ax.SetAutoRange(lo, hi)
            Return s
        End Function

        Private Shared Function PenFor(c As Color, width As Single, pattern As LinePatternEnum) As Pen
            Dim p As New Pen(c, Math.Max(1, width))
            Select Case pattern
                Case LinePatternEnum.Dash : p.DashStyle = DashStyle.Dash
                Case LinePatternEnum.Dot : p.DashStyle = DashStyle.Dot
                Case LinePatternEnum.DashDot : p.DashStyle = DashStyle.DashDot
                Case LinePatternEnum.DashDotDot : p.DashStyle = DashStyle.DashDotDot
            End Select
            Return p
        End Function

        Private Shared Function TickText(v As Double, unit As Double) As String
            Return Math.Round(v, Math.Max(0, Math.Min(10, -CInt(Math.Floor(Math.Log10(Math.Max(unit, 0.0000000001)))) + 1))).ToString("G10")
        End Function

        Private Sub Draw(g As Graphics, bounds As Rectangle)
            g.SmoothingMode = If(UseAntiAliasedGraphics, SmoothingMode.AntiAlias, SmoothingMode.Default)
            g.TextRenderingHint = If(UseAntiAliasedText, Drawing.Text.TextRenderingHint.AntiAlias, Drawing.Text.TextRenderingHint.SystemDefault)
            Dim back As Color = If(Style.BackColor.IsEmpty, BackColor, Style.BackColor)
            If back.A > 0 Then
                Using b As New SolidBrush(back)
                    g.FillRectangle(b, bounds)
                End Using
            End If
            Dim fore As Color = If(ForeColor.IsEmpty, Color.Black, ForeColor)
            Dim r As Rectangle = bounds
            If Style.Border.BorderStyle <> BorderStyleEnum.None OrElse _borderStyle <> BorderStyle.None Then
                g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width - 1, r.Height - 1)
                r.Inflate(-2, -2)
            End If
            Dim a As Area = ChartArea
            r = New Rectangle(r.X + a.Margins.Left, r.Y + a.Margins.Top, r.Width - a.Margins.Left - a.Margins.Right, r.Height - a.Margins.Top - a.Margins.Bottom)
            r = DrawTitle(g, Header, r, True, fore)
            r = DrawTitle(g, Footer, r, False, fore)
            r = DrawLegend(g, r, fore)
            If r.Width < 20 OrElse r.Height < 20 Then Return

            ' data ranges
            Dim xlo As Double = Double.PositiveInfinity, xhi As Double = Double.NegativeInfinity
            Dim ylo As Double = Double.PositiveInfinity, yhi As Double = Double.NegativeInfinity
            Dim anyBar As Boolean = False
            For Each t In AllSeries()
                Dim grp As ChartGroup = ChartGroups(t.Item1), s As ChartDataSeries = t.Item3
                If grp.ChartType = Chart2DTypeEnum.Bar Then anyBar = True
                For i As Integer = 0 To Math.Min(s.X.Length, s.Y.Length) - 1
                    Dim x As Double = s.X.Values(i), y As Double = s.Y.Values(i)
                    If IsHole(x, grp.ChartData.Hole) OrElse IsHole(y, grp.ChartData.Hole) Then Continue For
                    xlo = Math.Min(xlo, x) : xhi = Math.Max(xhi, x) : ylo = Math.Min(ylo, y) : yhi = Math.Max(yhi, y)
                    If i < s.Y1.Length AndAlso Not IsHole(s.Y1.Values(i), grp.ChartData.Hole) Then ylo = Math.Min(ylo, s.Y1.Values(i)) : yhi = Math.Max(yhi, s.Y1.Values(i))
                Next
            Next
            If anyBar AndAlso Not Double.IsInfinity(ylo) Then ylo = Math.Min(0, ylo) : yhi = Math.Max(0, yhi)
            ' Bars and high-low bars get half a step of room at both ends so the outer ones show whole.
            If (anyBar OrElse AllSeries().Any(Function(t) t.Item3.Y1.Length > 0)) AndAlso xhi >= xlo Then
                Dim pad As Double = If(xhi > xlo, NiceUnit(xhi - xlo) / 2, 0.5)
                xlo -= pad : xhi += pad
            End If
            _polar = ChartGroups(0).ChartType = Chart2DTypeEnum.Polar
            _sx = MakeScale(a.AxisX, xlo, xhi)
            _sy = MakeScale(a.AxisY, If(_polar, Math.Min(0, ylo), ylo), yhi)
            If Not _view.IsEmpty AndAlso Not _polar Then
                _sx.Min = _view.Left : _sx.Max = _view.Right : _sy.Min = _view.Top : _sy.Max = _view.Bottom
                _sx.Unit = NiceUnit(_sx.Max - _sx.Min) : _sy.Unit = NiceUnit(_sy.Max - _sy.Min)
            End If
            If _polar Then
                DrawPolar(g, r, fore)
            Else
                DrawAxes(g, r, fore)
                Dim clip As Rectangle = Rectangle.Inflate(_plot, 1, 1)
                g.SetClip(clip)
                For Each t In AllSeries()
                    DrawSeries(g, t.Item1, t.Item2, t.Item3, anyBar)
                Next
                g.ResetClip()
            End If
            DrawLabels(g, fore)
        End Sub

        Private Function DrawTitle(g As Graphics, t As Title, r As Rectangle, top As Boolean, fore As Color) As Rectangle
            If Not t.Visible OrElse String.IsNullOrEmpty(t.Text) Then Return r
            Dim f As Font = If(t.Style.Font, New Font(Font, FontStyle.Bold))
            Dim h As Integer = CInt(g.MeasureString(t.Text, f, r.Width).Height) + 4
            Dim tr As New Rectangle(r.X, If(top, r.Y, r.Bottom - h), r.Width, h)
            Using b As New SolidBrush(If(t.Style.ForeColor.IsEmpty, fore, t.Style.ForeColor)), sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                g.DrawString(t.Text, f, b, tr, sf)
            End Using
            Return If(top, New Rectangle(r.X, r.Y + h, r.Width, r.Height - h), New Rectangle(r.X, r.Y, r.Width, r.Height - h))
        End Function

        ''' <summary>Draws the legend on its compass side and gives back what room is left.</summary>
        Private Function DrawLegend(g As Graphics, r As Rectangle, fore As Color) As Rectangle
            If Not Legend.Visible Then Return r
            Dim items = AllSeries().Where(Function(t) t.Item3.Label <> "").Select(Function(t) t.Item3).ToList
            If items.Count = 0 Then Return r
            Dim f As Font = If(Legend.Style.Font, Font)
            Dim lh As Integer = f.Height + 2, sw As Integer = 24
            Dim widths = items.Select(Function(s) CInt(g.MeasureString(s.Label, f).Width) + sw + 10).ToList
            Dim horizontal As Boolean = Legend.Compass = CompassEnum.North OrElse Legend.Compass = CompassEnum.South
            Dim boxes As New List(Of Rectangle)
            Dim used As Rectangle
            If horizontal Then
                Dim x As Integer = r.X, y As Integer = 0, rowsUsed As Integer = 1
                For i As Integer = 0 To items.Count - 1
                    If x + widths(i) > r.Right AndAlso x > r.X Then x = r.X : y += lh : rowsUsed += 1
                    boxes.Add(New Rectangle(x, y, widths(i), lh)) : x += widths(i)
                Next
                Dim h As Integer = rowsUsed * lh + 4
                Dim top As Integer = If(Legend.Compass = CompassEnum.North, r.Y, r.Bottom - h)
                boxes = boxes.Select(Function(b) New Rectangle(b.X, b.Y + top + 2, b.Width, b.Height)).ToList
                used = If(Legend.Compass = CompassEnum.North, New Rectangle(r.X, r.Y + h, r.Width, r.Height - h), New Rectangle(r.X, r.Y, r.Width, r.Height - h))
            Else
                Dim w As Integer = Math.Min(r.Width \ 2, widths.Max)
                Dim left As Integer = If(Legend.Compass = CompassEnum.West, r.X, r.Right - w)
                For i As Integer = 0 To items.Count - 1
                    boxes.Add(New Rectangle(left, r.Y + 4 + i * lh, w, lh))
                Next
                used = If(Legend.Compass = CompassEnum.West, New Rectangle(r.X + w + 4, r.Y, r.Width - w - 4, r.Height), New Rectangle(r.X, r.Y, r.Width - w - 4, r.Height))
            End If
            Using tb As New SolidBrush(If(Legend.Style.ForeColor.IsEmpty, fore, Legend.Style.ForeColor))
                For i As Integer = 0 To items.Count - 1
                    Dim s As ChartDataSeries = items(i), b As Rectangle = boxes(i)
                    Dim cy As Single = b.Y + b.Height / 2.0F
                    If s.LineStyle.Pattern <> LinePatternEnum.None Then
                        Using p As Pen = PenFor(s.LineStyle.Color, Math.Min(3, s.LineStyle.Thickness), s.LineStyle.Pattern)
                            g.DrawLine(p, b.X + 2, cy, b.X + sw - 2, cy)
                        End Using
                    End If
                    DrawSymbol(g, s.SymbolStyle, b.X + sw / 2.0F, cy)
                    g.DrawString(s.Label, If(Legend.Style.Font, Font), tb, b.X + sw + 2, b.Y + 1)
                Next
            End Using
            Return used
        End Function

        Private Sub DrawAxes(g As Graphics, r As Rectangle, fore As Color)
            Dim a As Area = ChartArea
            Dim f As Font = Font
            Dim th As Integer = f.Height
            Dim yLabelW As Integer = 0
            If a.AxisY.Visible AndAlso a.AxisY.TickLabels <> TickLabelsEnum.None Then
                For v As Double = _sy.Min To _sy.Max + _sy.Unit / 1000 Step _sy.Unit
                    yLabelW = Math.Max(yLabelW, CInt(g.MeasureString(TickText(v, _sy.Unit), f).Width))
                    If _sy.Max - _sy.Min > _sy.Unit * 1000 Then Exit For
                Next
            End If
            Dim yRoom As Integer = If(a.AxisY.Visible, yLabelW + 6 + If(a.AxisY.Text <> "", th + 4, 0), 4)
            Dim xRoom As Integer = If(a.AxisX.Visible, If(a.AxisX.TickLabels <> TickLabelsEnum.None, th + 4, 0) + If(a.AxisX.Text <> "", th + 4, 0), 4)
            Dim yEast As Boolean = a.AxisY.Compass = CompassEnum.East
            Dim xNorth As Boolean = a.AxisX.Compass = CompassEnum.North
            _plot = New Rectangle(r.X + If(yEast, 6, yRoom), r.Y + If(xNorth, xRoom, 6), r.Width - yRoom - 6 - 4, r.Height - xRoom - 6 - 4)
            If _plot.Width < 4 OrElse _plot.Height < 4 Then _plot = New Rectangle(r.X, r.Y, Math.Max(4, r.Width), Math.Max(4, r.Height))
            _sx.P0 = If(a.AxisX.Reversed, _plot.Right, _plot.Left) : _sx.P1 = If(a.AxisX.Reversed, _plot.Left, _plot.Right)
            _sy.P0 = If(a.AxisY.Reversed, _plot.Top, _plot.Bottom) : _sy.P1 = If(a.AxisY.Reversed, _plot.Bottom, _plot.Top)
            If Not a.Style.BackColor.IsEmpty Then
                Using b As New SolidBrush(a.Style.BackColor)
                    g.FillRectangle(b, _plot)
                End Using
            End If
            DrawGrid(g, a.AxisX, _sx, True)
            DrawGrid(g, a.AxisY, _sy, False)
            If a.PlotArea.Boxed Then g.DrawRectangle(Pens.Gray, _plot)
            Using tb As New SolidBrush(fore)
                If a.AxisX.Visible Then
                    Dim y As Integer = If(xNorth, _plot.Top, _plot.Bottom)
                    Using p As New Pen(a.AxisX.ForeColor, Math.Max(1, a.AxisX.Thickness))
                        g.DrawLine(p, _plot.Left, y, _plot.Right, y)
                    End Using
                    Using axb As New SolidBrush(a.AxisX.ForeColor), sf As New StringFormat With {.Alignment = StringAlignment.Center}
                        If a.AxisX.TickLabels <> TickLabelsEnum.None Then
                            For Each v As Double In Ticks(_sx)
                                Dim px As Single = _sx.ToPixel(v)
                                g.DrawLine(Pens.Gray, px, y, px, y + If(xNorth, -3, 3))
                                g.DrawString(TickText(v, _sx.Unit), f, axb, px, If(xNorth, y - th - 3, y + 3), sf)
                            Next
                        End If
                        If a.AxisX.Text <> "" Then g.DrawString(a.AxisX.Text, f, axb, _plot.Left + _plot.Width / 2.0F, If(xNorth, r.Top, _plot.Bottom + xRoom - th), sf)
                    End Using
                End If
                If a.AxisY.Visible Then
                    Dim x As Integer = If(yEast, _plot.Right, _plot.Left)
                    Using p As New Pen(a.AxisY.ForeColor, Math.Max(1, a.AxisY.Thickness))
                        g.DrawLine(p, x, _plot.Top, x, _plot.Bottom)
                    End Using
                    Using ayb As New SolidBrush(a.AxisY.ForeColor), sf As New StringFormat With {.Alignment = If(yEast, StringAlignment.Near, StringAlignment.Far), .LineAlignment = StringAlignment.Center}
                        If a.AxisY.TickLabels <> TickLabelsEnum.None Then
                            For Each v As Double In Ticks(_sy)
                                Dim py As Single = _sy.ToPixel(v)
                                g.DrawLine(Pens.Gray, x, py, x + If(yEast, 3, -3), py)
                                g.DrawString(TickText(v, _sy.Unit), f, ayb, If(yEast, x + 4, x - 4), py, sf)
                            Next
                        End If
                        If a.AxisY.Text <> "" Then
                            Dim tx As Single = If(yEast, _plot.Right + yRoom - th, r.Left)
                            Dim st = g.Save()
                            g.TranslateTransform(tx + th / 2.0F, _plot.Top + _plot.Height / 2.0F)
                            g.RotateTransform(If(yEast, 90, -90))
                            Using c As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                                g.DrawString(a.AxisY.Text, f, ayb, 0, 0, c)
                            End Using
                            g.Restore(st)
                        End If
                    End Using
                End If
            End Using
        End Sub

        Private Shared Iterator Function Ticks(s As AxisScale) As IEnumerable(Of Double)
            If s.Unit <= 0 OrElse (s.Max - s.Min) / s.Unit > 200 Then Return
            Dim v As Double = Math.Ceiling(Math.Min(s.Min, s.Max) / s.Unit - 0.000001) * s.Unit
            While v <= Math.Max(s.Min, s.Max) + s.Unit * 0.000001
                Yield v
                v += s.Unit
            End While
        End Function

        Private Sub DrawGrid(g As Graphics, ax As Axis, s As AxisScale, vertical As Boolean)
            For Each gs As ChartGridStyle In {ax.GridMinor, ax.GridMajor}
                If Not gs.Visible Then Continue For
                Dim unit As Double = If(gs Is ax.GridMajor, If(gs.AutoSpace OrElse gs.Spacing <= 0, s.Unit, gs.Spacing), s.Unit / 2)
                Dim sub1 As New AxisScale With {.Min = s.Min, .Max = s.Max, .Unit = unit, .P0 = s.P0, .P1 = s.P1}
                Using p As Pen = PenFor(gs.Color, 1, gs.Pattern)
                    For Each v As Double In Ticks(sub1)
                        Dim px As Single = s.ToPixel(v)
                        If vertical Then g.DrawLine(p, px, _plot.Top, px, _plot.Bottom) Else g.DrawLine(p, _plot.Left, px, _plot.Right, px)
                    Next
                End Using
            Next
        End Sub

        Private Function PointOf(x As Double, y As Double) As PointF
            If _polar Then
                Dim rad As Double = Math.Abs(_sy.ToPixel(y) - _sy.P0)
                Dim ang As Double = x * Math.PI / 180
                Return New PointF(CSng(_plot.Left + _plot.Width / 2 + rad * Math.Cos(ang)), CSng(_plot.Top + _plot.Height / 2 - rad * Math.Sin(ang)))
            End If
            Return New PointF(_sx.ToPixel(x), _sy.ToPixel(y))
        End Function

        Private Sub DrawSeries(g As Graphics, gi As Integer, si As Integer, s As ChartDataSeries, anyBar As Boolean)
            Dim grp As ChartGroup = ChartGroups(gi)
            Dim n As Integer = Math.Min(s.X.Length, s.Y.Length)
            If grp.ChartType = Chart2DTypeEnum.Bar Then
                Dim shown = grp.ChartData.SeriesList.Where(Function(z) z.Display).ToList
                Dim k As Integer = shown.IndexOf(s), cnt As Integer = Math.Max(1, shown.Count)
                Dim xs = s.X.Values.Take(n).Where(Function(v) Not Double.IsNaN(v)).OrderBy(Function(v) v).ToList
                Dim gap As Double = If(xs.Count > 1, Enumerable.Range(1, xs.Count - 1).Select(Function(i) xs(i) - xs(i - 1)).Where(Function(d) d > 0).DefaultIfEmpty(1).Min, 1)
                Dim slot As Single = Math.Abs(_sx.ToPixel(gap) - _sx.ToPixel(0))
                If xs.Count <= 1 Then slot = _plot.Width / 4.0F
                Dim bw As Single = Math.Max(1, slot * grp.Bar.ClusterWidth / 100.0F / cnt)
                Dim baseY As Single = _sy.ToPixel(Math.Max(_sy.Min, Math.Min(_sy.Max, 0)))
                Using b As New SolidBrush(s.LineStyle.Color)
                    For i As Integer = 0 To n - 1
                        If IsHole(s.X.Values(i), grp.ChartData.Hole) OrElse IsHole(s.Y.Values(i), grp.ChartData.Hole) Then Continue For
                        Dim px As Single = _sx.ToPixel(s.X.Values(i)) - bw * cnt / 2 + k * bw
                        Dim py As Single = _sy.ToPixel(s.Y.Values(i))
                        Dim rc As New RectangleF(px, Math.Min(py, baseY), bw, Math.Abs(baseY - py))
                        g.FillRectangle(b, rc)
                        If grp.Bar.BarLines Then g.DrawRectangle(Pens.Black, rc.X, rc.Y, rc.Width, rc.Height)
                    Next
                End Using
                Return
            End If
            Dim hilo As Boolean = s.Y1.Length > 0
            Using p As Pen = PenFor(s.LineStyle.Color, s.LineStyle.Thickness, s.LineStyle.Pattern)
                Dim run As New List(Of PointF)
                For i As Integer = 0 To n
                    Dim ok As Boolean = i < n AndAlso Not IsHole(s.X.Values(i), grp.ChartData.Hole) AndAlso Not IsHole(s.Y.Values(i), grp.ChartData.Hole)
                    If ok AndAlso hilo Then
                        If i < s.Y1.Length AndAlso Not IsHole(s.Y1.Values(i), grp.ChartData.Hole) Then
                            Dim p1 As PointF = PointOf(s.X.Values(i), s.Y.Values(i)), p2 As PointF = PointOf(s.X.Values(i), s.Y1.Values(i))
                            If s.LineStyle.Pattern <> LinePatternEnum.None Then g.DrawLine(p, p1, p2)
                            DrawSymbol(g, s.SymbolStyle, (p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)
                        End If
                        Continue For
                    End If
                    If ok Then
                        run.Add(PointOf(s.X.Values(i), s.Y.Values(i)))
                    ElseIf run.Count > 0 Then
                        If run.Count > 1 AndAlso s.LineStyle.Pattern <> LinePatternEnum.None Then g.DrawLines(p, run.ToArray)
                        For Each pt As PointF In run : DrawSymbol(g, s.SymbolStyle, pt.X, pt.Y) : Next
                        run.Clear()
                    End If
                Next
            End Using
        End Sub

        Private Shared Sub DrawSymbol(g As Graphics, st As ChartSymbolStyle, x As Single, y As Single)
            If st.Shape = SymbolShapeEnum.None OrElse st.Size <= 0 Then Return
            Dim h As Single = st.Size / 2.0F
            Dim outline As Color = If(st.OutlineColor.IsEmpty, st.Color, st.OutlineColor)
            Using b As New SolidBrush(st.Color), p As New Pen(outline, Math.Max(1, st.OutlineWidth))
                Select Case st.Shape
                    Case SymbolShapeEnum.Box
                        g.FillRectangle(b, x - h, y - h, st.Size, st.Size) : g.DrawRectangle(p, x - h, y - h, st.Size, st.Size)
                    Case SymbolShapeEnum.Circle
                        g.FillEllipse(b, x - h, y - h, st.Size, st.Size) : g.DrawEllipse(p, x - h, y - h, st.Size, st.Size)
                    Case SymbolShapeEnum.Diamond, SymbolShapeEnum.OpenDiamond
                        Dim pts() As PointF = {New PointF(x, y - h), New PointF(x + h, y), New PointF(x, y + h), New PointF(x - h, y)}
                        If st.Shape = SymbolShapeEnum.Diamond Then g.FillPolygon(b, pts)
                        g.DrawPolygon(If(st.Shape = SymbolShapeEnum.OpenDiamond, New Pen(st.Color), p), pts)
                    Case SymbolShapeEnum.Tri
                        Dim pts() As PointF = {New PointF(x, y - h), New PointF(x + h, y + h), New PointF(x - h, y + h)}
                        g.FillPolygon(b, pts) : g.DrawPolygon(p, pts)
                    Case SymbolShapeEnum.InvertedTri
                        Dim pts() As PointF = {New PointF(x - h, y - h), New PointF(x + h, y - h), New PointF(x, y + h)}
                        g.FillPolygon(b, pts) : g.DrawPolygon(p, pts)
                    Case SymbolShapeEnum.VerticalLine
                        Using lp As New Pen(st.Color, 1)
                            g.DrawLine(lp, x, y - h, x, y + h)
                        End Using
                End Select
            End Using
        End Sub

        ''' <summary>Polar plot: X is the angle in degrees (0 = east, counterclockwise), Y the radius.</summary>
        Private Sub DrawPolar(g As Graphics, r As Rectangle, fore As Color)
            Dim d As Integer = Math.Min(r.Width, r.Height) - 2 * Font.Height
            _plot = New Rectangle(r.X + (r.Width - d) \ 2, r.Y + (r.Height - d) \ 2, d, d)
            If d < 10 Then Return
            _sy.P0 = 0 : _sy.P1 = d / 2.0F
            Dim cx As Single = _plot.Left + d / 2.0F, cy As Single = _plot.Top + d / 2.0F
            Using p As Pen = PenFor(ChartArea.AxisY.GridMajor.Color, 1, ChartArea.AxisY.GridMajor.Pattern), tb As New SolidBrush(fore)
                For Each v As Double In Ticks(_sy)
                    Dim rad As Single = _sy.ToPixel(v)
                    If rad > 0 Then g.DrawEllipse(p, cx - rad, cy - rad, 2 * rad, 2 * rad)
                    g.DrawString(TickText(v, _sy.Unit), Font, tb, cx + 2, cy - rad)
                Next
                For ang As Integer = 0 To 330 Step 30
                    Dim pt As PointF = PointOf(ang, _sy.Max)
                    g.DrawLine(p, cx, cy, pt.X, pt.Y)
                Next
            End Using
            For Each t In AllSeries()
                DrawSeries(g, t.Item1, t.Item2, t.Item3, False)
            Next
        End Sub

        Private Sub DrawLabels(g As Graphics, fore As Color)
            If _sx Is Nothing Then Return
            For Each l As Label In ChartLabels.LabelsCollection
                If Not l.Visible OrElse l.Text = "" Then Continue For
                Dim pt As PointF = PointOf(l.AttachMethodData.X, l.AttachMethodData.Y)
                Dim f As Font = If(l.Style.Font, Font)
                Dim sz As SizeF = g.MeasureString(l.Text, f)
                Dim st = g.Save()
                g.TranslateTransform(pt.X, pt.Y)
                Select Case l.Style.Rotation
                    Case RotationEnum.Rotate90 : g.RotateTransform(90)
                    Case RotationEnum.Rotate180 : g.RotateTransform(180)
                    Case RotationEnum.Rotate270 : g.RotateTransform(270)
                End Select
                Dim ox As Single = -sz.Width / 2, oy As Single = -sz.Height / 2
                If (l.Compass And LabelCompassEnum.East) <> 0 Then ox = 2
                If (l.Compass And LabelCompassEnum.West) <> 0 Then ox = -sz.Width - 2
                If (l.Compass And LabelCompassEnum.North) <> 0 Then oy = -sz.Height - 2
                If (l.Compass And LabelCompassEnum.South) <> 0 Then oy = 2
                Using b As New SolidBrush(If(l.Style.ForeColor.IsEmpty, fore, l.Style.ForeColor))
                    g.DrawString(l.Text, f, b, ox, oy)
                End Using
                g.Restore(st)
            Next
        End Sub

        ' ---- mouse: tooltips, highlight, zoom and move ----

        Private ReadOnly _tip As New ToolTip
        Private _hot As ChartDataSeries
        Private _hotPoint As Tuple(Of Integer, Integer, Integer)
        Private _dragStart As Point, _dragMode As String = ""

        ''' <summary>The nearest shown data point within 8 pixels: group, series, point.</summary>
        Private Function NearestPoint(p As Point) As Tuple(Of Integer, Integer, Integer)
            If _sx Is Nothing Then Return Nothing
            Dim best As Tuple(Of Integer, Integer, Integer) = Nothing, bestD As Double = 8
            For Each t In AllSeries()
                Dim s As ChartDataSeries = t.Item3
                For i As Integer = 0 To Math.Min(s.X.Length, s.Y.Length) - 1
                    If Double.IsNaN(s.X.Values(i)) OrElse Double.IsNaN(s.Y.Values(i)) Then Continue For
                    Dim y As Double = s.Y.Values(i)
                    If i < s.Y1.Length AndAlso Not Double.IsNaN(s.Y1.Values(i)) Then y = (y + s.Y1.Values(i)) / 2
                    Dim q As PointF = PointOf(s.X.Values(i), y)
                    Dim d As Double = Math.Sqrt((q.X - p.X) ^ 2 + (q.Y - p.Y) ^ 2)
                    If d < bestD Then bestD = d : best = Tuple.Create(t.Item1, t.Item2, i)
                Next
            Next
            Return best
        End Function

        ''' <summary>Which mouse action the Interaction settings give to this button and these keys.</summary>
        Private Function ActionFor(button As MouseButtons) As String
            If Not Interaction.Enabled Then Return ""
            For Each kv In {Tuple.Create("zoom", Interaction.ZoomData), Tuple.Create("move", Interaction.TranslationData)}
                Dim parts() As String = If(kv.Item2, "").Split(";"c)
                If parts.Length < 3 Then Continue For
                Dim want As Keys = Keys.None
                [Enum].TryParse(parts(1).Trim, True, want)
                Dim btn As MouseButtons
                If Not [Enum].TryParse(parts(2).Trim, True, btn) Then Continue For
                Dim mods As Keys = ModifierKeys
                If btn = button AndAlso mods = want Then Return kv.Item1
            Next
            Return ""
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _dragMode = If(_polar, "", ActionFor(e.Button))
            _dragStart = e.Location
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragMode <> "" OrElse _sx Is Nothing Then Return
            Dim np = NearestPoint(e.Location)
            Dim s As ChartDataSeries = If(np Is Nothing, Nothing, ChartGroups(np.Item1).ChartData.SeriesList(np.Item2))
            If s IsNot _hot Then
                _hot = s
                RaiseEvent HighlightChanged(Me, New HighlightChangedEventArgs(s))
            End If
            If np Is Nothing Then
                If _hotPoint IsNot Nothing Then _tip.Hide(Me)
                _hotPoint = Nothing
            ElseIf _hotPoint Is Nothing OrElse Not np.Equals(_hotPoint) Then
                _hotPoint = np
                Dim text As String = s.Label & ": " & s.X.Values(np.Item3) & ", " & s.Y.Values(np.Item3)
                Dim args As New ShowTooltipEventArgs(np.Item1, np.Item2, np.Item3, text)
                RaiseEvent ShowTooltip(Me, args)
                If Not String.IsNullOrEmpty(args.TooltipText) Then _tip.Show(args.TooltipText, Me, e.X + 12, e.Y + 12)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If _dragMode = "" OrElse _sx Is Nothing Then Return
            Dim x0 As Double = _sx.FromPixel(_dragStart.X), x1 As Double = _sx.FromPixel(e.X)
            Dim y0 As Double = _sy.FromPixel(_dragStart.Y), y1 As Double = _sy.FromPixel(e.Y)
            If _dragMode = "zoom" AndAlso Math.Abs(e.X - _dragStart.X) > 4 AndAlso Math.Abs(e.Y - _dragStart.Y) > 4 Then
                _view = RectangleF.FromLTRB(CSng(Math.Min(x0, x1)), CSng(Math.Min(y0, y1)), CSng(Math.Max(x0, x1)), CSng(Math.Max(y0, y1)))
            ElseIf _dragMode = "move" Then
                _view = RectangleF.FromLTRB(CSng(_sx.Min - (x1 - x0)), CSng(_sy.Min - (y1 - y0)), CSng(_sx.Max - (x1 - x0)), CSng(_sy.Max - (y1 - y0)))
            End If
            _dragMode = ""
            Invalidate()
        End Sub

        ''' <summary>A double click undoes zooming and moving.</summary>
        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            _view = RectangleF.Empty
            Invalidate()
        End Sub
    End Class

End Namespace

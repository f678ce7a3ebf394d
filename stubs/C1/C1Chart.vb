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
'   size, default 5). Other elements and attributes are ignored.

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Xml.Linq

Namespace C1.Win.C1Chart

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
                _min = value : AutoMin = False
            End Set
        End Property
        ''' <summary>Highest value shown; setting it turns AutoMax off.</summary>
        Public Property Max As Double
            Get
                Return _max
            End Get
            Set(value As Double)
                _max = value : AutoMax = False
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
        Public ReadOnly Property Group0 As ChartGroup
            Get
                Return _groups(0)
            End Get
        End Property
        Public ReadOnly Property Group1 As ChartGroup
            Get
                Return _groups(1)
            End Get
        End Property
    End Class

    Public Class Legend
        Public Property Visible As Boolean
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

        Private Sub Draw(g As Graphics, bounds As Rectangle)
        End Sub
    End Class

End Namespace

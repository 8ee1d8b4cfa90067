' Stand-in for the Nevron chart library, namespace Nevron.NChart: the chart model types and
' members 011_VMStudioResultView uses, holding what the code sets. No rendering.
Imports Nevron.GraphicsCore
Imports Nevron.Standard

Namespace Global.Nevron.NChart

    Public Class NChart
        Public ReadOnly Property Axes As New NAxisCollection
        Public ReadOnly Property Series As New NSeriesCollection
        Public ReadOnly Property View As New NView
        Public ReadOnly Property LightModel As New NLightModel
        Public Property Width As Single = 50
        Public Property Height As Single = 50
        Public Property Depth As Single = 50
        Public Property Margins As RectangleF
        Public Property MarginMode As MarginMode
        Public Property PredefinedChartStyle As PredefinedChartStyle
        Private ReadOnly _walls As New Dictionary(Of ChartWallType, NChartWall)

        Public Sub New()
            For Each a As StandardAxis In [Enum].GetValues(GetType(StandardAxis))
                Axes.Add(If(a = StandardAxis.Radar, New NRadarAxis, New NAxis))
                Axes(Axes.Count - 1).AxisId = a
            Next
        End Sub

        Public Function Wall(ByVal type As ChartWallType) As NChartWall
            If Not _walls.ContainsKey(type) Then _walls(type) = New NChartWall
            Return _walls(type)
        End Function

        Friend Property Owner As NChartControl

        ' The chart is taken as flat over its Margins (percent of the control): a client point
        ' maps to the fraction of the plot area from the left and from the bottom.
        Public Function MapClientPointToModelPlane(ByVal x As NAxis, ByVal y As NAxis, ByVal z As NAxis, ByVal depth As Single, ByVal client As Point, ByRef result As NVector) As Boolean
            If Owner Is Nothing OrElse Margins.Width = 0 OrElse Margins.Height = 0 Then Return False
            Dim p As PointF = Owner.ToPercent(client.X, client.Y)
            result.X = (p.X - Margins.Left) / Margins.Width
            result.Y = (Margins.Bottom - p.Y) / Margins.Height
            result.Z = depth
            Return True
        End Function
    End Class

    Public Class NChartWall
        Public Property Width As Single
        Public ReadOnly Property FillEffect As New NFillEffect
    End Class

    Public Class NLightModel
        Public Property Scheme As LightScheme
        Public Sub SetPredefinedScheme(ByVal s As LightScheme)
            Scheme = s
        End Sub
    End Class

    Public Class NChartCollection
        Inherits List(Of NChart)
        Public Property ActiveChart As Integer
        Private ReadOnly _owner As NChartControl
        Friend Sub New(ByVal owner As NChartControl)
            _owner = owner
        End Sub
        Public Overloads Function Add() As NChart
            Dim c As New NChart With {.Owner = _owner}
            Add(c)
            Return c
        End Function
    End Class

    Public Class NScale
        Public Property AutoMin As Boolean = True
        Public Property AutoMax As Boolean = True
        Public Property Min As Double
        Public Property Max As Double
        Public Property AutoLabels As Boolean = True
        Public Property AutoMinorTicks As Boolean = True
        Public Property MajorTickMode As MajorTickModeNumeric
        Public Property CustomStep As Double
    End Class

    Public Class NValueFormat
        Public Property Format As Integer
    End Class

    Public Class NAxis
        Public Property AxisId As Integer
        Public Property AxisStyle As Integer
        Public Property ScaleMode As AxisScaleMode
        Public Property Visible As Boolean = True
        Public Property Width As Single
        Public Property Title As String = ""
        Public Property TextLayout As Integer
        Public Property MinorTickLength As Single
        Public Property InnerTickLength As Single
        Public Property OuterTickLength As Single
        Public ReadOnly Property Labels As New List(Of String)
        Public ReadOnly Property NumericScale As New NScale
        Public ReadOnly Property LogarithmicScale As New NScale
        Public ReadOnly Property MinorTickLine As New NLineProperties
        Public ReadOnly Property InnerTickLine As New NLineProperties
        Public ReadOnly Property OuterTickLine As New NLineProperties
        Public ReadOnly Property Border As New NLineProperties
        Public ReadOnly Property FillEffect As New NFillEffect
        Public ReadOnly Property ValueFormat As New NValueFormat
        Public ReadOnly Property Text As New NTextProperties
        Public ReadOnly Property TitleText As New NTextProperties

        Public Sub SetPredefinedTextLayout(ByVal layout As Integer)
            TextLayout = layout
        End Sub

        ' A model value is the fraction of the axis length; the scale runs linearly from Min to Max.
        Public Function ConvertModelToScaleCoordinate(ByVal modelValue As Single, ByVal clampToRuler As Boolean) As Single
            Dim sc As NScale = If(ScaleMode = AxisScaleMode.Logarithmic, LogarithmicScale, NumericScale)
            If clampToRuler Then modelValue = Math.Min(1, Math.Max(0, modelValue))
            Return CSng(sc.Min + modelValue * (sc.Max - sc.Min))
        End Function
    End Class

    Public Class NRadarAxis
        Inherits NAxis
        Public ReadOnly Property RadarLabels As New List(Of String)
    End Class

    Public Class NAxisCollection
        Inherits List(Of NAxis)
    End Class

    Public Class NLegend
        Public Property Mode As LegendMode
        Public Property HorzAlign As HorzAlign
        Public Property VertAlign As VertAlign
        Public Property HorizontalMargin As Single
        Public Property VerticalMargin As Single
        Public ReadOnly Property Header As New NLabel
        Public ReadOnly Property Border As New NLineProperties
        Public ReadOnly Property GridLines As New NLegendGridLines
        Public ReadOnly Property Data As New NLegendData
    End Class

    Public Class NLegendGridLines
        Public Property Visible As Boolean
        Public Property Color As Color = Color.Black
    End Class

    Public Class NLegendData
        Public ReadOnly Property Items As New NLegendDataItemCollection
    End Class

    Public Class NLegendCollection
        Inherits List(Of NLegend)
        Public Overloads Function Add() As NLegend
            Dim l As New NLegend
            Add(l)
            Return l
        End Function
    End Class

    Public Class NLegendDataItem
        Public Property Text As String = ""
        Public Property MarkShape As LegendMarkShape
        Public Property MarkFillEffect As New NFillEffect
        Public Property LineProps As New NLineProperties
    End Class

    Public Class NLegendDataItemCollection
        Inherits List(Of NLegendDataItem)
    End Class

    ' Values of one series: a list whose Filter gives the indices that pass a comparison.
    Public Class NDataSeries
        Inherits List(Of Object)
        Public Property Name As String = ""
        Public Sub New()
        End Sub
        Public Sub New(ByVal type As DataSeriesType, ByVal name As String, ByVal mask As DataSeriesMask)
            Me.Name = name
        End Sub
        Public Sub FillFromEnumerable(ByVal values As IEnumerable)
            Clear()
            For Each v As Object In values
                Add(v)
            Next
        End Sub
        Public Function Filter(ByVal method As CompareMethod, ByVal value As Double) As NDataSeriesSubset
            Dim res As New NDataSeriesSubset
            For i As Integer = 0 To Count - 1
                Dim v As Double = Convert.ToDouble(Me(i))
                Dim ok As Boolean
                Select Case method
                    Case CompareMethod.Greater : ok = v > value
                    Case CompareMethod.Less : ok = v < value
                    Case CompareMethod.GreaterOrEqual : ok = v >= value
                    Case CompareMethod.SmallerOrEqual : ok = v <= value
                End Select
                If ok Then res.AddIndex(i)
            Next
            Return res
        End Function
    End Class

    ' A set of data point indices.
    Public Class NDataSeriesSubset
        Inherits List(Of Integer)
        Public Sub AddIndex(ByVal index As Integer)
            If Not Contains(index) Then Add(index) : Sort()
        End Sub
        Public Sub Intersect(ByVal other As NDataSeriesSubset)
            RemoveAll(Function(i) Not other.Contains(i))
        End Sub
        Public Sub Combine(ByVal other As NDataSeriesSubset)
            For Each i As Integer In other
                AddIndex(i)
            Next
        End Sub
    End Class

    Public Class NAppearance
        Public Property FillMode As AppearanceFillMode
        Public Property BackColor As Color
        Public ReadOnly Property FillEffects As New NFillEffectCollection
    End Class

    Public Class NDataLabels
        Public Property Mode As DataLabelsMode
        Public Property Format As String = ""
        Public Property VertAlign As VertAlign
        Public Property ArrowLength As Single
        Public ReadOnly Property Text As New NTextProperties
    End Class

    Public Class NMarkers
        Public Property Style As PointStyle
        Public Property Visible As Boolean
        Public Property Width As Single
        Public Property Height As Single
        Public ReadOnly Property FillEffect As New NFillEffect
    End Class

    Public Class NInteractivity
        Public ReadOnly Property Tooltips As New List(Of String)
    End Class

    Public Class NShadow
        Public Property Type As ShadowType
    End Class

    Public Class NSeriesBase
        Public Property Name As String = ""
        Public Property Visible As Boolean = True
        Public Property InflateMargins As Boolean
        Private ReadOnly _onAxis As New Dictionary(Of StandardAxis, Boolean)
        Public Sub DisplayOnAxis(ByVal axis As StandardAxis, ByVal show As Boolean)
            _onAxis(axis) = show
        End Sub
    End Class

    Public Class NSeries
        Inherits NSeriesBase
        Public ReadOnly Property Values As New NDataSeries
        Public ReadOnly Property Labels As New NDataSeries
        Public ReadOnly Property Appearance As New NAppearance
        Public ReadOnly Property DataLabels As New NDataLabels
        Public ReadOnly Property Markers As New NMarkers
        Public ReadOnly Property Interactivity As New NInteractivity
    End Class

    Public Class NXYScatterSeries
        Inherits NSeries
        Public Property UseXValues As Boolean
        Public Property UseZValues As Boolean
        Public ReadOnly Property XValues As New NDataSeries
        Public ReadOnly Property ZValues As New NDataSeries
    End Class

    Public Class NPointSeries
        Inherits NXYScatterSeries
        Public Property PointStyle As PointStyle
        Public Property Size As Single
        Public ReadOnly Property PointBorder As New NLineProperties
        Public Sub AddPoint(ByVal y As Double, ByVal x As Double, ByVal z As Double)
            Values.Add(y) : XValues.Add(x) : ZValues.Add(z)
        End Sub
    End Class

    Public Class NShapeSeries
        Inherits NXYScatterSeries
        Public Property ShapeStyle As BarStyle
        Public Property XSizesUnits As MeasurementUnits
        Public Property YSizesUnits As MeasurementUnits
        Public Property ZSizesUnits As MeasurementUnits
        Public ReadOnly Property XSizes As New NDataSeries
        Public ReadOnly Property YSizes As New NDataSeries
        Public ReadOnly Property ZSizes As New NDataSeries
        Public Sub AddShape(ByVal y As Double, ByVal x As Double, ByVal z As Double, ByVal xSize As Double, ByVal ySize As Double, ByVal zSize As Double)
            Values.Add(y) : XValues.Add(x) : ZValues.Add(z)
            XSizes.Add(xSize) : YSizes.Add(ySize) : ZSizes.Add(zSize)
        End Sub
    End Class

    Public Class NBarSeries
        Inherits NXYScatterSeries
        Public Property BarStyle As BarStyle
        Public Property MultiBarMode As MultiBarMode
        Public Property WidthPercent As Single
        Public Property DepthPercent As Single
        Public Property BarEdgePercent As Single
        Public Property HasTopEdge As Boolean
        Public Property HasBottomEdge As Boolean
        Public ReadOnly Property BarBorder As New NLineProperties
    End Class

    Public Class NFloatBarSeries
        Inherits NBarSeries
        Public ReadOnly Property EndValues As New NDataSeries
    End Class

    Public Class NLineSeries
        Inherits NXYScatterSeries
        Public Property LineStyle As LineSeriesStyle
        Public Property MultiLineMode As MultiLineMode
        Public Property DepthPercent As Single
        Public ReadOnly Property LineBorder As New NLineProperties
        Public ReadOnly Property LineFillEffect As New NFillEffect
        Public Property DropLines As Boolean
    End Class

    Public Class NAreaSeries
        Inherits NXYScatterSeries
        Public Property MultiAreaMode As MultiAreaMode
        Public Property DepthPercent As Single
        Public ReadOnly Property AreaBorder As New NLineProperties
        Public ReadOnly Property AreaFillEffect As New NFillEffect
        Public Property DropLines As Boolean
    End Class

    Public Class NHighLowSeries
        Inherits NXYScatterSeries
        Public Property DepthPercent As Single
        Public ReadOnly Property HighValues As New NDataSeries
        Public ReadOnly Property LowValues As New NDataSeries
        Public ReadOnly Property HighBorder As New NLineProperties
        Public ReadOnly Property LowBorder As New NLineProperties
        Public ReadOnly Property HighFillEffect As New NFillEffect
        Public ReadOnly Property LowFillEffect As New NFillEffect
        Public Property DropLines As Boolean
        Public ReadOnly Property Shadow As New NShadow
    End Class

    Public Class NStockSeries
        Inherits NXYScatterSeries
        Public Property CandleStyle As CandleStyle
        Public Property CandleWidth As Single
        Public Property CandleDepthPercent As Single
        Public Property ShowOpen As Boolean = True
        Public Property ShowClose As Boolean = True
        Public Property ShowHighLow As Boolean = True
        Public ReadOnly Property OpenValues As New NDataSeries
        Public ReadOnly Property CloseValues As New NDataSeries
        Public ReadOnly Property HighValues As New NDataSeries
        Public ReadOnly Property LowValues As New NDataSeries
        Public ReadOnly Property UpLineProps As New NLineProperties
        Public ReadOnly Property DownLineProps As New NLineProperties
        Public ReadOnly Property HighLowLineProps As New NLineProperties
        Public Sub AddStock(ByVal open As Double, ByVal high As Double, ByVal low As Double, ByVal close As Double)
            OpenValues.Add(open) : HighValues.Add(high) : LowValues.Add(low) : CloseValues.Add(close)
        End Sub
    End Class

    Public Class NPieSeries
        Inherits NSeries
        Public Property PieStyle As PieStyle
        Public Property LabelMode As PieLabelMode
        Public Property BeginAngle As Single
        Public Property TotalAngle As Single = 360
        Public Property PieEdgePercent As Single
        Public ReadOnly Property Detachments As New NDataSeries
    End Class

    Public Class NPolarSeries
        Inherits NSeries
        Public Property Style As PolarStyle
        Public Property CloseContour As Boolean
        Public ReadOnly Property Angles As New NDataSeries
        Public ReadOnly Property PolarFillEffect As New NFillEffect
    End Class

    Public Class NRadarSeries
        Inherits NSeries
        Public Property Style As RadarStyle
        Public ReadOnly Property RadarBorder As New NLineProperties
        Public ReadOnly Property RadarFillEffect As New NFillEffect
    End Class

    ' Colour stops of a surface palette.
    Public Class NPalette
        Public ReadOnly Property Entries As New SortedList(Of Double, Color)
        Public Sub Add(ByVal value As Double, ByVal c As Color)
            Entries(value) = c
        End Sub
        Public Sub Clear()
            Entries.Clear()
        End Sub
    End Class

    ' The value grid of a mesh surface: a value with its x and z coordinates per grid cell.
    Public Class NMeshSurfaceData
        Private _values(-1, -1) As Double
        Private _x(-1, -1) As Double
        Private _z(-1, -1) As Double
        Public ReadOnly Property GridSizeX As Integer
            Get
                Return _values.GetLength(0)
            End Get
        End Property
        Public ReadOnly Property GridSizeZ As Integer
            Get
                Return _values.GetLength(1)
            End Get
        End Property
        Public Sub Clear()
            SetGridSize(0, 0)
        End Sub
        Public Sub SetGridSize(ByVal sizeX As Integer, ByVal sizeZ As Integer)
            ReDim _values(sizeX - 1, sizeZ - 1)
            ReDim _x(sizeX - 1, sizeZ - 1)
            ReDim _z(sizeX - 1, sizeZ - 1)
        End Sub
        Public Sub SetValue(ByVal ix As Integer, ByVal iz As Integer, ByVal value As Double, ByVal x As Double, ByVal z As Double)
            _values(ix, iz) = value : _x(ix, iz) = x : _z(ix, iz) = z
        End Sub
        Public Function GetValueZ(ByVal ix As Integer, ByVal iz As Integer) As Double
            Return _values(ix, iz)
        End Function
    End Class

    Public Class NMeshSurfaceSeries
        Inherits NSeriesBase
        Public Property FrameStyle As SurfaceFrameStyle
        Public Property DrawFlat As Boolean
        Public Property SmoothPalette As Boolean
        Public Property AutomaticPalette As Boolean = True
        Public Property Palette As New NPalette
        Public Property PaletteFrame As Boolean
        Public ReadOnly Property Data As New NMeshSurfaceData
        Public ReadOnly Property FillEffect As New NFillEffect
    End Class

    Public Class NSeriesCollection
        Inherits List(Of NSeriesBase)
        Public Overloads Function Add(ByVal type As SeriesType) As NSeriesBase
            Dim s As NSeriesBase
            Select Case type
                Case SeriesType.Bar : s = New NBarSeries
                Case SeriesType.FloatBar : s = New NFloatBarSeries
                Case SeriesType.Line : s = New NLineSeries
                Case SeriesType.Area : s = New NAreaSeries
                Case SeriesType.Point : s = New NPointSeries
                Case SeriesType.Shape : s = New NShapeSeries
                Case SeriesType.Stock : s = New NStockSeries
                Case SeriesType.HighLow : s = New NHighLowSeries
                Case SeriesType.Pie : s = New NPieSeries
                Case SeriesType.Polar : s = New NPolarSeries
                Case SeriesType.Radar : s = New NRadarSeries
                Case Else : s = New NMeshSurfaceSeries
            End Select
            Add(s)
            Return s
        End Function
    End Class

    Public Class NHitTestResult
        Public Property ChartIndex As Integer = -1
        Public Property AxisIndex As Integer = -1
        Public Property LegendIndex As Integer = -1
        Public Property SeriesIndex As Integer = -1
        Public Property DataPointIndex As Integer = -1
        Public Property Series As NSeriesBase
    End Class

    Public Class NInteractivityOperation
    End Class

    Public Class NDragEventArgs
        Inherits EventArgs
        Public Property X As Integer
        Public Property Y As Integer
    End Class

    ' NChartControl raises BeginDrag when a mouse button goes down over it.
    Public Class NChartMouseTool
        Inherits NInteractivityOperation
        Public Event BeginDrag As EventHandler
        Friend Sub OnBeginDrag(ByVal e As NDragEventArgs)
            RaiseEvent BeginDrag(Me, e)
        End Sub
        Public Sub CancelOperation()
        End Sub
    End Class

    Public Class NDataZoomTool
        Inherits NChartMouseTool
    End Class

    Public Class NZoomDragOperation
        Inherits NInteractivityOperation
    End Class

    Public Class NOffsetDragOperation
        Inherits NInteractivityOperation
    End Class

    Public Class NTrackballDragOperation
        Inherits NInteractivityOperation
    End Class

    Public Enum LegendMarkShape
        None
        Rectangle
        Circle
        Square
        Diamond
        Triangle
        InvertedTriangle
        RegularTriangle
        TriangleUp
        TriangleDown
        HollowCircle
        HollowSquare
        Cross
        DiagonalCross
        Star
        ThickLine
        Bar
        Cylinder
        Cone
        InvertedCone
        Ellipse
    End Enum

    Public Enum LegendMode
        Disabled
        Manual
    End Enum

    Public Enum PredefinedChartStyle
        Vertical
        HorizontalLeft
        HorizontalRight
    End Enum

    ' The project's MarkerStyle names come first, in its order.
    Public Enum PointStyle
        Bar
        Cylinder
        Cone
        InvertedCone
        Pyramid
        InvertedPyramid
        Sphere
        Ellipse
        Cross
        DiagonalCross
        Star
        Diamond
        HollowCircle
        HollowSquare
        RegularTriangle
        Upstroke
        LowerSphereGallery
        LowerTetraGallery
    End Enum

    Public Enum SeriesType
        Bar
        FloatBar
        Line
        Area
        Point
        Shape
        Stock
        HighLow
        Pie
        Polar
        Radar
        MeshSurface
    End Enum

    Public Enum DataLabelsMode
        None
        Every
        SelectedPoints
        Text
    End Enum

    ' Same order as the project's StandardAxis: ChartAxis compares the two by number.
    Public Enum StandardAxis
        PrimaryY
        SecondaryY
        PrimaryX
        SecondaryX
        Depth
        Radar
        Polar
    End Enum

    Public Enum ChartWallType
        Left
        Back
        Right
        Floor
    End Enum

    ' 0 and 1 are what ChartSeries casts for its from/to filters.
    Public Enum CompareMethod
        Greater
        Less
        GreaterOrEqual
        SmallerOrEqual
    End Enum

    Public Enum DataSeriesType
        [Double]
    End Enum

    Public Enum DataSeriesMask
        Values = 1
    End Enum

    Public Enum AxisScaleMode
        Numeric
        DateTime
        Logarithmic
    End Enum

    Public Enum MajorTickModeNumeric
        AutoNumber
        CustomStep
    End Enum

    Public Enum AppearanceFillMode
        [Default]
        Series
        PerPoint
    End Enum

    Public Enum MeasurementUnits
        Pixel
    End Enum

    Public Enum ShadowType
        GaussianBlur
    End Enum

    Public Enum BarStyle
        Bar
        Cylinder
        Cone
        InvertedCone
        Ellipsoid
        Pyramid
        InvertedPyramid
        SmoothEdgeBar
        CutEdgeBar
    End Enum

    Public Enum CandleStyle
        Bar
        Stick
    End Enum

    Public Enum LineSeriesStyle
        Line
        Tape
        Tube
        Ellipsoid
    End Enum

    Public Enum MultiBarMode
        Series
        Clustered
        Stacked
        StackedPercent
    End Enum

    Public Enum MultiLineMode
        Series
        Overlaped
        Stacked
        StackedPercent
    End Enum

    Public Enum MultiAreaMode
        Series
        Cluster
        Stacked
        StackedPercent
    End Enum

    Public Enum PolarStyle
        Line
        FilledArea
    End Enum

    Public Enum RadarStyle
        Line
        FilledArea
    End Enum

    Public Enum PieStyle
        Pie
        Torus
        SmoothEdgePie
    End Enum

    Public Enum PieLabelMode
        LabelsOutsideRound
        ArrowedLabelsOutsideRound
    End Enum

    Public Enum SurfaceFrameStyle
        None
        Mesh
        Contour
        MeshContour
        Dots
    End Enum

End Namespace

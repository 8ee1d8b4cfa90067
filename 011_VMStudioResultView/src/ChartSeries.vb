' Wraps Nevron chart series for bar and area charts, and holds the settings of a surface layer.
' BarSeries and AreaSeries first build their Nevron series in CreateSeries and store it in the
' inherited _series. InitStyle then copies their mode and style properties onto it, SetData loads
' column values and sets axis ranges, and ApplySelect and SelectRegion handle point selection. A
' group leader is always given Nevron's Series mode, whatever mode is chosen. SurfaceSetting keeps
' surface display options and moves them to and from a layer's property hashtable under fixed
' string keys.
Imports System.Drawing
Imports Nevron.GraphicsCore
Imports Nevron.NChart
Imports Nevron.NChart.WinForm
Imports Nevron.Standard
Imports Nevron.UIControls

''' <summary>
''' 棒グラフを記述します。
''' </summary>
''' <remarks>
''' 通常がクラスター、複合棒、積上げ棒３Ｄ、百分率棒グラフとなります。
''' </remarks>
Public Class BarSeries
    Inherits Series
    ''' <summary>
    ''' Mode chosen by the user; InitStyle converts it to Nevron's MultiBarMode, and IsClustered,
    ''' Dimension, SetData, CreateSeries and GetDetailedChartType all branch on it.
    ''' </summary>
    Private _BarMultiMode As MultiBarMode

    ''' <summary>
    ''' Holds one X position per data row (0, 1, 2, ...), rebuilt by SetData; SelectRegion filters
    ''' on these positions, so a selected region maps to row indices rather than bar heights.
    ''' </summary>
    Private _xValues As NDataSeries = New NDataSeries(CType(0, Nevron.NChart.DataSeriesType), "X", CType(1, Nevron.NChart.DataSeriesMask))
    Private _BarType As BarType
    Private _BarEdgePercentage As Integer
    Private _BarWidth As Integer
    Private _BarHasTopEdge As Boolean
    Private _BarHasBottomEdge As Boolean

    ''' <summary>
    ''' Column names recorded by SetData; they are only stored here.
    ''' </summary>
    Private _XColName, _YColName As String
    ''' <summary>
    ''' Returns True for Clustered, Stacked and StackedPercent, and False for Series or for a group
    ''' leader; a value matching no case leaves the Select and yields the default False.
    ''' </summary>
    Friend Overrides ReadOnly Property IsClustered() As Boolean
        Get
            '集合データセットの主系列の時はfalse
            If Me.GroupLeader Then Return False


            Select Case _BarMultiMode
                Case MultiBarMode.Clustered
                    Return True
                Case MultiBarMode.Stacked
                    Return True
                Case MultiBarMode.StackedPercent
                    Return True
                Case MultiBarMode.Series
                    Return False
            End Select

        End Get
    End Property

    ''' <summary>
    ''' Only Series mode asks for a 3D chart area; every other mode is drawn in 2D.
    ''' </summary>
    Public Overrides ReadOnly Property Dimension() As ChartDimension
        Get
            If Me.BarMultiMode = MultiBarMode.Series Then
                Return ChartDimension.Chart3D
            End If
            Return ChartDimension.Chart2D
        End Get
    End Property
    <System.ComponentModel.DefaultValue(GetType(MultiBarMode), "Clustered")> _
    Public Property BarMultiMode() As MultiBarMode
        Get
            Return _BarMultiMode
        End Get
        Set(ByVal value As MultiBarMode)
            _BarMultiMode = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(BarType), "Bar")> _
    Public Property BarType() As BarType
        Get
            Return _BarType
        End Get
        Set(ByVal value As BarType)
            _BarType = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(10)> _
    Public Property BarEdgePercentage() As Integer
        Get
            Return _BarEdgePercentage
        End Get
        Set(ByVal value As Integer)
            _BarEdgePercentage = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(80)> _
    Public Property BarWidth() As Integer
        Get
            Return _BarWidth
        End Get
        Set(ByVal value As Integer)
            _BarWidth = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)> _
    Public Property BarHasTopEdge() As Boolean
        Get
            Return _BarHasTopEdge
        End Get
        Set(ByVal value As Boolean)
            _BarHasTopEdge = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)> _
    Public Property BarHasBottomEdge() As Boolean
        Get
            Return _BarHasBottomEdge
        End Get
        Set(ByVal value As Boolean)
            _BarHasBottomEdge = value
        End Set
    End Property

    ''' <summary>
    ''' Exchanges two boxed values through an Object temporary; SelectRegion uses it to put the
    ''' smaller coordinate first.
    ''' </summary>
    Private Sub Swap(ByRef i As ValueType, ByRef j As ValueType)
        Dim tmp As Object = i
        i = j
        j = tmp
    End Sub


    ''' <summary>
    ''' Must run after CreateSeries, because it casts the inherited _series to NBarSeries; after the
    ''' base styling it pushes this object's bar settings onto that Nevron series.
    ''' </summary>
    Public Overrides Sub InitStyle()
        MyBase.InitStyle()
        Dim barSeries As NBarSeries
        barSeries = _series

        ' A group leader always gets Nevron's Series mode whatever BarMultiMode says, consistent
        ' with IsClustered returning False for it.
        If Me.GroupLeader Then
            barSeries.MultiBarMode = Nevron.NChart.MultiBarMode.Series
        Else
            ' EnumConvert maps the local enum onto Nevron's; if the conversion throws, the series
            ' falls back to Series mode instead of failing.
            Try
                barSeries.MultiBarMode = DirectCast(EnumUtil.EnumConvert(_BarMultiMode, GetType(Nevron.NChart.MultiBarMode)), Nevron.NChart.MultiBarMode)

            Catch ex As Exception
                barSeries.MultiBarMode = Nevron.NChart.MultiBarMode.Series
            End Try
        End If

        ' Bar style, edge percent, width percent and the top and bottom edge flags are copied as
        ' they are, so their valid ranges are whatever Nevron accepts for these properties.
        barSeries.BarStyle = DirectCast(EnumUtil.EnumConvert(Me.BarType, GetType(Nevron.NChart.BarStyle)), Nevron.NChart.BarStyle)
        barSeries.BarEdgePercent = Me.BarEdgePercentage
        barSeries.WidthPercent = Me.BarWidth
        barSeries.HasBottomEdge = Me.BarHasBottomEdge
        barSeries.HasTopEdge = Me.BarHasTopEdge
        'アウトラインの設定
        barSeries.BarBorder.Pattern = DirectCast(EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern)), Nevron.GraphicsCore.LinePattern)
        barSeries.BarBorder.Width = Me.BorderWidth
        barSeries.BarBorder.Color = Me.BorderColor

    End Sub

    ''' <summary>
    ''' Recolors each bar point; when ds is given, ds.Selected(i) is read late-bound per point
    ''' index. Selected points get GetBrightColor(RealDataColor, 0.5), others keep RealDataColor,
    ''' and with ds Nothing all points get the plain color. Expects one fill effect per value and at
    ''' least as many Selected entries as values.
    ''' </summary>
    Public Overrides Sub ApplySelect(ByVal ds As Object)
        Dim barSeries As NBarSeries
        barSeries = _series
        Dim i As Integer
        Dim fv As NFillEffect
        Dim _dataColor As Color
        For i = 0 To barSeries.Values.Count - 1

            fv = DirectCast(barSeries.Appearance.FillEffects(i), NFillEffect)
            If Not IsNothing(ds) Then
                If CType(ds.Selected(i), Boolean) Then
                    _dataColor = ColorUtil.GetBrightColor(Me.RealDataColor, 0.5)
                Else
                    _dataColor = Me.RealDataColor
                End If
            Else
                _dataColor = Me.RealDataColor
            End If

            fv.Color = _dataColor

            ' Transparency is set on every pass, so each point ends with the same 0.01 percent.
            fv.SetTransparencyPercent(0.01F)
        Next

    End Sub

    ''' <summary>
    ''' Bars provide no selection script; the result is always an empty string.
    ''' </summary>
    Public Overrides Function GetSelectScript(ByVal p_from As NVector, ByVal p_to As NVector, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAxis As ChartAxis) As String
        Return ""
    End Function

    ''' <summary>
    ''' Adds a bar series to the collection and keeps it in _series for InitStyle, SetData and the
    ''' selection methods. TypeName gets a mode prefix, so Series gives "3D棒グラフ"; Clustered matches
    ''' no case, str stays Nothing, and the concatenation yields just "棒グラフ".
    ''' </summary>
    Protected Overloads Overrides Sub CreateSeries(ByVal seriesCollection As NSeriesCollection)
        Dim BarSeries As NBarSeries

        BarSeries = seriesCollection.Add(Nevron.NChart.SeriesType.Bar)
        Dim str As String
        Select Case BarMultiMode
            Case MultiBarMode.Series
                str = "3D"
            Case MultiBarMode.Stacked
                str = "積層"
            Case MultiBarMode.StackedPercent
                str = "割合"
        End Select
        TypeName = str + "棒グラフ"
        _series = BarSeries

    End Sub

    ''' <summary>
    ''' Normalizes the drag rectangle so From holds the smaller x and y. It then filters _xValues
    ''' once against From.x and once against To1.x, and intersects the two subsets, so the result
    ''' lists the row positions that pass both bounds. The result is built from the x filters alone.
    ''' Example: dragging from x 2.7 to 0.5 over four rows swaps the bounds to 0.5 and 2.7, then
    ''' tests positions 0 to 3 against both ends.
    ''' </summary>
    Public Overrides Function SelectRegion(ByVal p_from As NVector, ByVal p_to As NVector) As NDataSeriesSubset
        Dim From As NVector
        Dim To1 As NVector
        Dim bar As NBarSeries = _series

        From = p_from
        To1 = p_to
        Dim from_x_filter As NDataSeriesSubset
        Dim to_x_filter As NDataSeriesSubset
        Dim final_x_filter As NDataSeriesSubset
        Dim result As NDataSeriesSubset
        Dim ySeriesInfo As NDataSeries
        Dim xSeriesInfo As NDataSeries

        If From.x > To1.x Then Swap(From.x, To1.x)
        If From.y > To1.y Then Swap(From.y, To1.y)

        result = New NDataSeriesSubset

        ySeriesInfo = bar.Values
        xSeriesInfo = _xValues
        from_x_filter = xSeriesInfo.Filter(CType(0, Nevron.NChart.CompareMethod), From.x)
        to_x_filter = xSeriesInfo.Filter(CType(1, Nevron.NChart.CompareMethod), To1.x)

        final_x_filter = from_x_filter
        ' intersect the 2 filters
        final_x_filter.Intersect(to_x_filter)

        result.Combine(final_x_filter)
        Return result
    End Function

    ''' <summary>
    ''' Runs the base SetData first, then returns False when no Y column is named; otherwise it
    ''' fills the labels, X positions and Y values, sets the axis ranges and returns True.
    ''' </summary>
    Public Overloads Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean

        MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
        Dim barSeries As NBarSeries

        barSeries = _series

        If YCol = "" Then Return False

        _XColName = XCol
        _YColName = YCol
        ' With an X column, its values become category labels on both the axis and the series, and
        ' the axis spans 0 to count-1; labels A, B, C give a range of 0 to 2.
        If XCol <> "" Then
            xAxis.Type = ChartAxisType.Dimension
            Dim data = StringUtil.ReadMultiCol(ds, XCol)
            xAxis.Labels = DirectCast(data, String())

            xAxis.SetMinMaxRange(0, data.Length - 1, False, True, True)

            '軸の値をセット
            barSeries.Labels.Clear()
            barSeries.Labels.FillFromEnumerable(data)

        Else
            ' Without an X column the axis is still a dimension axis spanning 0 to nRow-1, so rows
            ' are shown by position.
            xAxis.Type = ChartAxisType.Dimension
            '軸の値
            Dim nRow As Integer
            nRow = ds.nRow
            Dim xs(nRow - 1) As Double
            For i As Integer = 0 To nRow - 1
                xs(i) = i
            Next
            xAxis.SetMinMaxRange(0, nRow - 1, False, True, True)

        End If

        ' Rebuilt from scratch so SelectRegion sees exactly one position per current row, matching
        ' the bar index.
        _xValues.Clear()

        For i As Integer = 0 To (ds.nRow - 1)
            _xValues.Add(i)
        Next

        ' Old values are cleared before filling, so a reload with fewer rows leaves no extra bars.
        barSeries.Values.Clear()

        'Y軸の値

        Dim y = StringUtil.ReadMultiCol(ds, YCol)
        barSeries.Values.FillFromEnumerable(y)

        ' Series and Clustered scale the Y axis to this column's own values; Stacked uses the
        ' stack-aware range with the group-leader flag; StackedPercent fixes the axis at 0 to 1.
        Select Case Me.BarMultiMode
            Case MultiBarMode.Series
                yAxis.SetMinMaxVal(y, True)
            Case MultiBarMode.Clustered
                yAxis.SetMinMaxVal(y, True)
            Case MultiBarMode.Stacked
                yAxis.SetStackMinMaxVal(y, Me.GroupLeader)
            Case MultiBarMode.StackedPercent
                yAxis.SetMinMaxRange(0, 1, True, False, True)
        End Select
        Return True

    End Function

    ''' <summary>
    ''' Maps the bar mode to the shared chart-type enum; a mode outside the four cases returns the
    ''' enum's default value.
    ''' </summary>
    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Select Case Me.BarMultiMode
            Case MultiBarMode.Clustered
                Return BaseSetting.BaseChartType.Bar
            Case MultiBarMode.Series
                Return BaseSetting.BaseChartType.Bar3D
            Case MultiBarMode.Stacked
                Return BaseSetting.BaseChartType.StackBar
            Case MultiBarMode.StackedPercent
                Return BaseSetting.BaseChartType.StackPercentBar
        End Select
    End Function
End Class

''' <summary>
''' Area chart series that reuses XYScatterSeries for data and legend handling and replaces the
''' Nevron series with an area series in CreateSeries, adding area color, depth and drop-line
''' settings.
''' </summary>
Public Class AreaSeries
    Inherits XYScatterSeries
    Private _areaMultiMode As MultiAreaMode
    Private _areaColor As Color
    ''' <summary>
    ''' Passed to the area series' DepthPercent in InitStyle.
    ''' </summary>
    Private _areaWidth As Integer
    ''' <summary>
    ''' Controls the area series' DropLines in InitStyle.
    ''' </summary>
    Private _areaSeparatorVisible As Boolean

    ''' <summary>
    ''' Follows the same rule as bars: False for a group leader or Series mode, True for Cluster,
    ''' Stacked and StackedPercent.
    ''' </summary>
    Friend Overrides ReadOnly Property IsClustered() As Boolean
        Get
            '集合データセットの主系列の時はfalse
            If Me.GroupLeader Then Return False
            Select Case Me.AreaMultiMode
                Case MultiAreaMode.Series
                    Return False
                Case MultiAreaMode.Cluster
                    Return True
                Case MultiAreaMode.Stacked
                    Return True
                Case MultiAreaMode.StackedPercent
                    Return True
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Only Series mode yields a 3D chart.
    ''' </summary>
    Public Overrides ReadOnly Property Dimension() As ChartDimension
        Get
            If _areaMultiMode = MultiAreaMode.Series Then
                Return ChartDimension.Chart3D
            End If
            Return ChartDimension.Chart2D

        End Get
    End Property

    ''' <summary>
    ''' Takes the base legend items and recolors the first one with the area color so the legend
    ''' matches the fill; the base list must hold at least one item, or the indexing throws.
    ''' </summary>
    Public Overrides Function GetLegendItems() As NLegendDataItemCollection
        Dim legendItem As Nevron.NChart.NLegendDataItem
        Dim dtcol = MyBase.GetLegendItems()
        legendItem = dtcol(0)
        legendItem.MarkFillEffect.Color = _areaColor
        Return dtcol
    End Function
    <System.ComponentModel.DefaultValue(GetType(MultiAreaMode), "Series")> _
    Public Property AreaMultiMode() As MultiAreaMode
        Get
            Return _areaMultiMode
        End Get
        Set(ByVal value As MultiAreaMode)
            _areaMultiMode = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "Blue")> _
    Public Property AreaColor() As Color
        Get
            Return _areaColor
        End Get
        Set(ByVal value As Color)
            _areaColor = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(80)> _
    Public Property AreaWidth() As Integer
        Get
            Return _areaWidth
        End Get
        Set(ByVal value As Integer)
            _areaWidth = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue(False)> _
    Public Property AreaSeparatorVisible() As Boolean
        Get
            Return _areaSeparatorVisible
        End Get
        Set(ByVal value As Boolean)
            _areaSeparatorVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Relies on CreateSeries having stored an NAreaSeries in _series. Group leaders, Series and
    ''' Cluster all map to Nevron's Series mode; only Stacked and StackedPercent go through
    ''' EnumConvert, with Series as the fallback on failure.
    ''' </summary>
    Public Overrides Sub InitStyle()
        MyBase.InitStyle()

        Dim areaSeries As Nevron.NChart.NAreaSeries

        areaSeries = _series
        If Me.GroupLeader Or Me.AreaMultiMode = MultiAreaMode.Series Then
            areaSeries.MultiAreaMode = Nevron.NChart.MultiAreaMode.Series
        ElseIf Me.AreaMultiMode = MultiAreaMode.Cluster Then
            areaSeries.MultiAreaMode = Nevron.NChart.MultiAreaMode.Series

        Else
            Try
                areaSeries.MultiAreaMode = DirectCast(EnumUtil.EnumConvert(_areaMultiMode, GetType(Nevron.NChart.MultiAreaMode)), Nevron.NChart.MultiAreaMode)

            Catch ex As Exception
                areaSeries.MultiAreaMode = Nevron.NChart.MultiAreaMode.Series
            End Try
        End If
        'アウトラインの設定
        areaSeries.AreaBorder.Color = Me.BorderColor
        areaSeries.AreaBorder.Pattern = DirectCast(EnumUtil.EnumConvert(Me.BorderPattern, GetType(LinePattern)), LinePattern)
        areaSeries.AreaBorder.Width = Me.BorderWidth

        ' The fill mode is set by numeric value before the fill effect; the area then gets a solid
        ' AreaColor at 50 percent transparency.
        areaSeries.Appearance.FillMode = CType(0, Nevron.NChart.AppearanceFillMode)
        areaSeries.AreaFillEffect.SetSolidColor(_areaColor)
        areaSeries.AreaFillEffect.SetTransparencyPercent(50)
        ' The separator flag becomes drop lines and AreaWidth becomes the depth percent.
        areaSeries.DropLines = _areaSeparatorVisible
        areaSeries.DepthPercent = _areaWidth
    End Sub

    ''' <summary>
    ''' Creates the Nevron area series and turns on XValSelectionMode in the base. TypeName follows
    ''' the bar pattern, so Cluster yields plain "エリアグラフ".
    ''' </summary>
    Protected Overrides Sub CreateSeries(ByVal seriesCollection As NSeriesCollection)
        _series = seriesCollection.Add(Nevron.NChart.SeriesType.Area)
        MyBase.XValSelectionMode = True
        Dim str As String
        Select Case Me.AreaMultiMode
            Case MultiAreaMode.Series
                str = "3D"
            Case MultiAreaMode.Stacked
                str = "積層"
            Case MultiAreaMode.StackedPercent
                str = "割合"
        End Select
        TypeName = str + "エリアグラフ"
    End Sub

    ''' <summary>
    ''' Cluster maps to plain Area and Series to Area3D; a value matching no case returns the enum
    ''' default.
    ''' </summary>
    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Select Case Me.AreaMultiMode
            Case MultiAreaMode.Series
                Return BaseSetting.BaseChartType.Area3D
            Case MultiAreaMode.Cluster
                Return BaseSetting.BaseChartType.Area
            Case MultiAreaMode.Stacked
                Return BaseSetting.BaseChartType.StackArea
            Case MultiAreaMode.StackedPercent
                Return BaseSetting.BaseChartType.StackPercentArea

        End Select
    End Function

    ''' <summary>
    ''' The base SetData loads the data first; this override only adds labels and the Y range, and
    ''' it returns True every time, even when YCol is empty.
    ''' </summary>
    Public Overloads Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
        MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
        Dim series As NAreaSeries
        series = _series

        ' Labels are copied from the X axis only when an X column is named and the axis is a
        ' dimension axis, so they reflect the axis state left by the base call.
        If XCol.CompareTo("") <> 0 Then
            If xAxis.Type = ChartAxisType.Dimension Then
                '軸の値をセット
                series.Labels.Clear()
                series.Labels.FillFromEnumerable(xAxis.Labels)
            End If
        End If
        ' The Y range choice matches BarSeries.SetData, but the Y values here come from
        ' DSUtil.GetOneCol instead of StringUtil.ReadMultiCol.
        Dim y = DSUtil.GetOneCol(ds, YCol)
        Select Case Me.AreaMultiMode
            Case MultiAreaMode.Cluster
                yAxis.SetMinMaxVal(y, True)
            Case MultiAreaMode.Series
                yAxis.SetMinMaxVal(y, True)
            Case MultiAreaMode.Stacked
                yAxis.SetStackMinMaxVal(y, Me.GroupLeader)
            Case MultiAreaMode.StackedPercent
                yAxis.SetMinMaxRange(0, 1, True, False, True)
        End Select
        Return True
    End Function

End Class

''' <summary>
''' Represent surface series type layer. Some other properties also
''' available in this class
''' </summary>
Public Class SurfaceSetting
    Inherits LayerSettingBase

    ''' <summary>
    ''' Surface options kept here; WritePropertyToLayer and FillPropertyFromLayer move them to and
    ''' from a layer's propList.
    ''' </summary>
    Private m_surfaceFrameStyle As SurfaceFrameStyle
    Private m_surfaceColorType As SurfaceColorStyle
    Private m_smoothPalette As Boolean
    Private m_paletteFrame As Boolean
    Private m_drawFlat As Boolean
    Private m_lowestColor As Color
    Private m_highestColor As Color
    Private m_transparency As Integer

    ''' <summary>
    ''' Hashtable keys shared by writing and reading; renaming one stops layers written under the
    ''' old key from loading that value.
    ''' </summary>
    Public Shared ReadOnly Key_SurfaceFrameStyle As String = "SurfaceFrameStyle"
    Public Shared ReadOnly Key_SurfaceColorStyle As String = "SurfaceColorStyle"
    Public Shared ReadOnly Key_SurfaceSmoothPalette As String = "SurfaceSmoothPalette"
    Public Shared ReadOnly Key_SurfacePaletteFrame As String = "SurfacePaletteFrame"
    Public Shared ReadOnly Key_SurfaceDrawFlat As String = "SurfaceDrawFlat"
    Public Shared ReadOnly Key_SurfaceLowestColor As String = "SurfaceLowestColor"
    Public Shared ReadOnly Key_SurfaceHighestColor As String = "SurfaceHighestColor"
    Public Shared ReadOnly Key_SurfaceTransparency As String = "SurfaceTransparency"

    ''' <summary>
    ''' Display strings for frame styles, compared against input text in GetSurfaceFrameStyleEnum
    ''' and returned by GetSurfaceFrameStyleStr.
    ''' </summary>
    Public Shared ReadOnly surface_style_none As Object = "None"
    Public Shared ReadOnly surface_style_mesh As Object = "Mesh"
    Public Shared ReadOnly surface_style_contour As Object = "Contour"
    Public Shared ReadOnly surface_style_meshcontour As Object = "Mesh Contour"
    Public Shared ReadOnly surface_style_dots As Object = "Dots"

    ''' <summary>
    ''' Sets the chart type to Surface and the defaults: contour frame, thermography colors, no
    ''' transparency, palette frame and smooth palette on, a sky blue to red range, and not flat.
    ''' </summary>
    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)
        m_chartType = ChartType.Surface
        Me.m_surfaceFrameStyle = SurfaceFrameStyle.Contour ' surface's frame style
        Me.m_surfaceColorType = SurfaceColorStyle.Thermography ' surface's color style
        Me.m_transparency = 0 ' transparency
        Me.m_paletteFrame = True ' palette's frame
        Me.m_smoothPalette = True ' smooth palette
        Me.m_highestColor = System.Drawing.Color.Red
        Me.m_lowestColor = System.Drawing.Color.SkyBlue
        Me.m_drawFlat = False
    End Sub

    Public Property frameStyle() As SurfaceFrameStyle
        Set(ByVal value As SurfaceFrameStyle)
            m_surfaceFrameStyle = value
        End Set
        Get
            Return m_surfaceFrameStyle
        End Get
    End Property

    Public Property colorType() As SurfaceColorStyle
        Set(ByVal value As SurfaceColorStyle)
            m_surfaceColorType = value
        End Set
        Get
            Return m_surfaceColorType
        End Get
    End Property

    Public Property smoothPalette() As Boolean
        Set(ByVal value As Boolean)
            m_smoothPalette = value
        End Set
        Get
            Return m_smoothPalette
        End Get
    End Property

    Public Property paletteFrame() As Boolean
        Set(ByVal value As Boolean)
            m_paletteFrame = value
        End Set
        Get
            Return m_paletteFrame
        End Get
    End Property

    Public Property drawFlat() As Boolean
        Set(ByVal value As Boolean)
            m_drawFlat = value
        End Set
        Get
            Return m_drawFlat
        End Get
    End Property

    Public Property lowestColor() As Color
        Get
            Return m_lowestColor
        End Get

        Set(ByVal value As Color)
            m_lowestColor = value
        End Set

    End Property

    Public Property highestColor() As Color
        Get
            Return m_highestColor
        End Get

        Set(ByVal value As Color)
            m_highestColor = value
        End Set

    End Property

    Public Property surfaceTransparency() As Integer
        Get
            Return m_transparency
        End Get

        Set(ByVal value As Integer)
            m_transparency = value
        End Set

    End Property

    ''' <summary>
    ''' Maps a display string to a frame style through the = comparison, and unknown text falls back
    ''' to None; "Mesh Contour" gives MeshContour, while "Grid" gives None.
    ''' </summary>
    Public Shared Function GetSurfaceFrameStyleEnum(ByVal str As String) As SurfaceFrameStyle
        Dim sfs As SurfaceFrameStyle = SurfaceFrameStyle.None
        If str = surface_style_none Then
            sfs = SurfaceFrameStyle.None
        ElseIf str = surface_style_mesh Then
            sfs = SurfaceFrameStyle.Mesh
        ElseIf str = surface_style_contour Then
            sfs = SurfaceFrameStyle.Contour
        ElseIf str = surface_style_meshcontour Then
            sfs = SurfaceFrameStyle.MeshContour
        ElseIf str = surface_style_dots Then
            sfs = SurfaceFrameStyle.Dots
        End If
        Return sfs
    End Function

    ''' <summary>
    ''' Inverse of GetSurfaceFrameStyleEnum; a value outside the five known styles returns "None".
    ''' </summary>
    Public Shared Function GetSurfaceFrameStyleStr(ByVal sfs As SurfaceFrameStyle) As String
        Dim str As String = surface_style_none
        If sfs = SurfaceFrameStyle.None Then
            str = surface_style_none
        ElseIf sfs = SurfaceFrameStyle.Mesh Then
            str = surface_style_mesh
        ElseIf sfs = SurfaceFrameStyle.Contour Then
            str = surface_style_contour
        ElseIf sfs = SurfaceFrameStyle.MeshContour Then
            str = surface_style_meshcontour
        ElseIf sfs = SurfaceFrameStyle.Dots Then
            str = surface_style_dots
        End If
        Return str
    End Function


    ''' <summary>
    ''' Calls the base first, then overwrites the eight surface keys, boxing the enums, colors, the
    ''' integer and the booleans as their own types so that FillPropertyFromLayer's type checks
    ''' accept them.
    ''' </summary>
    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        MyBase.WritePropertyToLayer(layer)

        Dim pl As Hashtable
        pl = layer.propList
        pl(Key_SurfaceColorStyle) = m_surfaceColorType
        pl(Key_SurfaceFrameStyle) = m_surfaceFrameStyle
        pl(Key_SurfaceHighestColor) = m_highestColor
        pl(Key_SurfaceLowestColor) = m_lowestColor
        pl(Key_SurfaceSmoothPalette) = m_smoothPalette
        pl(Key_SurfacePaletteFrame) = m_paletteFrame
        pl(Key_SurfaceTransparency) = m_transparency
        pl(Key_SurfaceDrawFlat) = m_drawFlat

        Return True
    End Function


    ''' <summary>
    ''' Returns False when the base read fails, leaving these fields untouched. Otherwise it applies
    ''' each key only when the entry is present and of the expected type, so missing or mistyped
    ''' entries keep the current values.
    ''' </summary>
    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        If MyBase.FillPropertyFromLayer(layer) = False Then Return False

        Dim pl As Hashtable
        Dim obj As Object

        pl = layer.propList
        obj = pl(Key_SurfaceColorStyle)
        ' The condition means "neither missing nor of another type"; Or evaluates both sides, and
        ' TypeOf on Nothing is False, so a missing key is skipped either way.
        If Not (obj Is Nothing Or Not TypeOf obj Is SurfaceColorStyle) Then
            m_surfaceColorType = obj
        End If

        obj = pl(Key_SurfaceFrameStyle)
        If Not (obj Is Nothing Or Not TypeOf obj Is SurfaceFrameStyle) Then
            m_surfaceFrameStyle = obj
        End If

        obj = pl(Key_SurfaceHighestColor)
        If Not (obj Is Nothing Or Not TypeOf obj Is Color) Then
            m_highestColor = obj
        End If

        obj = pl(Key_SurfaceLowestColor)
        If Not (obj Is Nothing Or Not TypeOf obj Is Color) Then
            m_lowestColor = obj
        End If

        ' Only a boxed Integer is taken; a stored Long or String leaves the transparency
        ' unchanged.
        obj = pl(Key_SurfaceTransparency)
        If Not (obj Is Nothing Or Not TypeOf obj Is Integer) Then
            m_transparency = obj
        End If

        obj = pl(Key_SurfaceSmoothPalette)
        If Not (obj Is Nothing Or Not TypeOf obj Is Boolean) Then
            m_smoothPalette = obj
        End If

        obj = pl(Key_SurfacePaletteFrame)
        If Not (obj Is Nothing Or Not TypeOf obj Is Boolean) Then
            m_paletteFrame = obj
        End If

        obj = pl(Key_SurfaceDrawFlat)
        If Not (obj Is Nothing Or Not TypeOf obj Is Boolean) Then
            m_drawFlat = obj
        End If

        Return True
    End Function

End Class

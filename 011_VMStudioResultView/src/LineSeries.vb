''' <summary>
''' Wraps a chart library line series, adding line type, width, colour and a multi-line mode to the
''' scatter-series base. CreateSeries adds the line series to the chart. SetData lets the base load
''' the points, then adds category labels, optional Z values and a Y-axis range that depends on the
''' multi-line mode, and InitStyle copies the stored settings onto the series. LineMultiMode also
''' decides the reported dimension, the clustering flag and the detailed chart type, and in
''' InitStyle a group leader always gets the library's Series mode whatever its own setting.
''' </summary>
Public Class LineSeries
    Inherits XYScatterSeries

    Private _dimension As ChartDimension = ChartDimension.Chart2D
    Private _lineType As LineType  '折れ線・マーカー・点範囲である。
    Private _linePattern As LinePattern  '線のパターン
    Private _lineWidth As Integer
    Private _lineColor As Color
    Private _lineMultiMode As MultiLineMode

#Region " 追加プロパティ "

    '複合種類（複数系列を一つにまとめる）における、ベース線であるかどうか
    Friend Overrides ReadOnly Property IsClustered() As Boolean
        Get
            ' The group leader is never clustered. For the other members, Overlaped, Stacked and
            ' StackedPercent count as clustered and Series does not, while any other value leaves
            ' the property at its default False.
            If GroupLeader Then
                Return False
            End If
            Select Case Me._lineMultiMode
                Case MultiLineMode.Overlaped
                    Return True
                Case MultiLineMode.Stacked
                    Return True
                Case MultiLineMode.StackedPercent
                    Return True
                Case MultiLineMode.Series
                    Return False
            End Select
        End Get
    End Property


    ''' <summary>
    ''' Same marker-to-legend-shape mapping as the point series. Unlisted styles return the
    ''' enum's default value.
    ''' </summary>
    Private Function GetLegendMark(ByVal mark As MarkerStyle) As Nevron.NChart.LegendMarkShape
        Select Case mark
            Case MarkerStyle.Bar : Return Nevron.NChart.LegendMarkShape.Bar
            Case MarkerStyle.Cone : Return Nevron.NChart.LegendMarkShape.Cone
            Case MarkerStyle.InvertedCone : Return Nevron.NChart.LegendMarkShape.InvertedCone
            Case MarkerStyle.Pyramid : Return Nevron.NChart.LegendMarkShape.Cone
            Case MarkerStyle.InvertedPyramid : Return Nevron.NChart.LegendMarkShape.InvertedCone
            Case MarkerStyle.Cross : Return Nevron.NChart.LegendMarkShape.Cross
            Case MarkerStyle.Cylinder : Return Nevron.NChart.LegendMarkShape.Cylinder
            Case MarkerStyle.DiagonalCross : Return Nevron.NChart.LegendMarkShape.DiagonalCross
            Case MarkerStyle.Sphere : Return Nevron.NChart.LegendMarkShape.Cylinder
            Case MarkerStyle.Ellipse : Return Nevron.NChart.LegendMarkShape.Cylinder
            Case MarkerStyle.Star : Return Nevron.NChart.LegendMarkShape.Star
        End Select
    End Function

    <System.ComponentModel.DefaultValue(GetType(LineType), "Line")> _
    Public Property LineType() As LineType
        Get
            Return _lineType
        End Get
        Set(ByVal Value As LineType)
            _lineType = Value
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue only tells designers and serializers which value is the default. It does not
    ''' set the field, which starts at 0 until it is assigned.
    ''' </summary>
    <System.ComponentModel.DefaultValue(2)> _
    Public Property LineWidth() As Integer
        Get
            Return _lineWidth
        End Get
        Set(ByVal Value As Integer)
            _lineWidth = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property LineColor() As Color
        Get
            Return _lineColor
        End Get
        Set(ByVal Value As Color)
            _lineColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(MultiLineMode), "Overlaped")> _
    Public Property LineMultiMode() As MultiLineMode
        Get
            Return _lineMultiMode
        End Get
        Set(ByVal Value As MultiLineMode)
            _lineMultiMode = Value
        End Set
    End Property

#End Region

    Public Overrides Sub InitStyle()
        MyBase.InitStyle()
        Dim ns As Nevron.NChart.NLineSeries = _series

        ' The leader is forced to Series. Every other member converts its own LineMultiMode, and
        ' if that conversion throws, Series is used instead.
        If Me.GroupLeader Then
            ns.MultiLineMode = Nevron.NChart.MultiLineMode.Series
        Else
            Try
                ns.MultiLineMode = EnumUtil.EnumConvert(LineMultiMode, GetType(Nevron.NChart.MultiLineMode))          'ライン設定の適用
            Catch ex As Exception
                ns.MultiLineMode = Nevron.NChart.MultiLineMode.Series
            End Try

        End If
        ' LineWidth feeds the series' depth percent, while the border width below comes from
        ' BorderWidth.
        ns.DepthPercent = LineWidth

        '外見設定をひとまず定めておく
        ns.LineFillEffect.Color = LineColor
        ns.LineStyle = EnumUtil.EnumConvert(Me.LineType, GetType(Nevron.NChart.LineSeriesStyle))  'ユーザー設定の適用
        Dim app As Nevron.NChart.NAppearance = DirectCast(ns, Nevron.NChart.NSeries).Appearance
        app.FillMode = Nevron.NChart.AppearanceFillMode.Series
        ' The line fill was already coloured above; SetSolidColor sets it again as a solid colour
        ' before the 50 percent transparency is applied.
        ns.LineFillEffect.SetSolidColor(LineColor)
        ns.LineFillEffect.SetTransparencyPercent(50)
        ns.LineBorder.Pattern = EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern)) '線のパターン
        ns.LineBorder.Color = Me.BorderColor  '線の色
        ns.LineBorder.Width = Me.BorderWidth '線の幅

    End Sub

    Public Overrides Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        Dim legendItems As Nevron.NChart.NLegendDataItemCollection = MyBase.GetLegendItems()
        ' Assumes the base returns at least one item. Only the first is restyled, and any others
        ' pass through unchanged.
        Dim li As Nevron.NChart.NLegendDataItem = legendItems.Item(0)  '一番最初の項目
        With li
            If MarkerVisible = True Then
                .MarkShape = GetLegendMark(Me.MarkerStyle)
                .MarkFillEffect.Color = MarkerColor
            Else
                .MarkShape = Nevron.NChart.LegendMarkShape.None
            End If

            .LineProps.Pattern = EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern))
            ' The legend line has a fixed width of 2 and uses LineColor, while its pattern follows
            ' the border setting, so LineWidth never reaches the legend.
            .LineProps.Width = 2
            .LineProps.Color = _lineColor
        End With
        Return legendItems
    End Function

    Public Overrides ReadOnly Property Dimension() As ChartDimension
        Get
            ' Only the Series mode reports 3D; Overlaped, Stacked and StackedPercent report 2D.
            If Me.LineMultiMode = MultiLineMode.Series Then
                Return ChartDimension.Chart3D
            Else
                Return ChartDimension.Chart2D
            End If

        End Get

    End Property

    Protected Overrides Sub CreateSeries(ByVal seriesCollection As Nevron.NChart.NSeriesCollection)
        ' The other methods cast _series to NLineSeries, which holds for the Line series created
        ' here, so this must run before InitStyle or SetData use it.
        _series = seriesCollection.Add(Nevron.NChart.SeriesType.Line)

        Dim name As String
        Select Case Me.LineMultiMode
            Case MultiLineMode.Series
                name = "3D"
            Case MultiLineMode.Stacked
                name = "積層"
            Case MultiLineMode.StackedPercent
                name = "割合"
        End Select
        TypeName = "折れ線グラフ"

    End Sub

    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, _
                                       ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, _
                                       ByVal UCol As String, ByVal xAxis As ChartAxis, _
                                       ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean


        ' The base loads the points first, and its result is what this method returns. The steps
        ' below only add labels, Z values and the Y range.
        Dim result As Boolean = MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
        Dim ns As Nevron.NChart.NLineSeries = _series

        ' For a Dimension X axis, the series labels are replaced with the axis labels, so old
        ' labels do not linger.
        If XCol <> "" AndAlso XCol.CompareTo("") <> 0 Then
            If xAxis.Type = ChartAxisType.Dimension Then
                ns.Labels.Clear()
                ns.Labels.FillFromEnumerable(xAxis.Labels)
            End If
        End If

        ' A Z column turns on Z values and records 3D; without one, 2D is recorded.
        If ZCol <> "" Then
            ns.UseZValues = True
            Dim data As Array = DSUtil.GetOneCol(ds, ZCol)
            ns.ZValues.FillFromEnumerable(data)
            _dimension = ChartDimension.Chart3D
        Else
            _dimension = ChartDimension.Chart2D
        End If

        ' The Y range depends on the mode. Series and Overlaped fit the axis to this series'
        ' values, and Stacked passes GroupLeader to the stacked range. StackedPercent fixes the
        ' axis at 0 to 1, where a value of 0.25 sits a quarter of the way up.
        Dim mdata As Array = DSUtil.GetOneCol(ds, YCol)
        Select Case Me.LineMultiMode
            Case MultiLineMode.Series
                yAxis.SetMinMaxVal(mdata, False)
            Case MultiLineMode.Overlaped
                yAxis.SetMinMaxVal(mdata, False)
            Case MultiLineMode.Stacked
                yAxis.SetStackMinMaxVal(mdata, GroupLeader)
            Case MultiLineMode.StackedPercent
                yAxis.SetMinMaxRange(0, 1, True, False, True)
        End Select
        Return result
    End Function

    Public Overloads Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        ' Each of the four modes maps to one chart type; any other value returns the enum's
        ' default.
        Select Case Me.LineMultiMode
            Case MultiLineMode.Overlaped
                Return BaseSetting.BaseChartType.Line
            Case MultiLineMode.Series
                Return BaseSetting.BaseChartType.Line3D
            Case MultiLineMode.Stacked
                Return BaseSetting.BaseChartType.StackLine
            Case MultiLineMode.StackedPercent
                Return BaseSetting.BaseChartType.StackPercentLine
        End Select
    End Function

End Class

''' <summary>
''' Wraps a chart library point series on the scatter-series base, with optional Z values, per-point
''' label text and per-point colours taken from a W column. SetData lets the base load the points,
''' then handles the Z, V and W columns. When W yields data, it registers the W values in a
''' ColorUtil and stores one colour per point. That stored state then drives ApplySelect, which
''' brightens selected points, and GetLegendItems, which lists the generator's DataArray items;
''' without it, both defer to the base. InitStyle copies point style, size, border and label
''' visibility onto the series.
''' </summary>
Public Class PointSeries
    Inherits XYScatterSeries

    Private _dimension As ChartDimension
    Private _pointSize As Single
    Private _pointType As PointType

    Private _colorGen As ColorUtil
    ''' <summary>
    ''' Set only by SetData. It is True when a W column gave data, and in that case _colorGen and
    ''' _dataColors are filled for the loaded points.
    ''' </summary>
    Private _useColorCol As Boolean
    Private _dataColors() As Color

#Region " 追加プロパティ "


    Private Function GetLegendMark(ByVal mark As Nevron.NChart.PointStyle) As Nevron.NChart.LegendMarkShape
        Select Case mark
            Case Nevron.NChart.PointStyle.Bar : Return Nevron.NChart.LegendMarkShape.Bar
            Case Nevron.NChart.PointStyle.Cone : Return Nevron.NChart.LegendMarkShape.Cone
            Case Nevron.NChart.PointStyle.InvertedCone : Return Nevron.NChart.LegendMarkShape.InvertedCone
            Case Nevron.NChart.PointStyle.Pyramid : Return Nevron.NChart.LegendMarkShape.Cone
            Case Nevron.NChart.PointStyle.InvertedPyramid : Return Nevron.NChart.LegendMarkShape.InvertedCone
            Case Nevron.NChart.PointStyle.Cross : Return Nevron.NChart.LegendMarkShape.Cross
            Case Nevron.NChart.PointStyle.Cylinder : Return Nevron.NChart.LegendMarkShape.Cylinder
            Case Nevron.NChart.PointStyle.DiagonalCross : Return Nevron.NChart.LegendMarkShape.DiagonalCross
            Case Nevron.NChart.PointStyle.Sphere : Return Nevron.NChart.LegendMarkShape.Cylinder
            Case Nevron.NChart.PointStyle.Ellipse : Return Nevron.NChart.LegendMarkShape.Cylinder
            Case Nevron.NChart.PointStyle.Star : Return Nevron.NChart.LegendMarkShape.Star
        End Select
    End Function

    Public Overrides ReadOnly Property Dimension() As ChartDimension
        Get
            Return _dimension
        End Get
    End Property

    <System.ComponentModel.DefaultValue(1.0F)> _
    Public Property PointSize() As Single
        Get
            Return _pointSize
        End Get
        Set(ByVal Value As Single)
            _pointSize = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(PointType), "DiagonalCross")> _
    Public Property PointType() As PointType
        Get
            Return _pointType
        End Get
        Set(ByVal Value As PointType)
            _pointType = Value
        End Set
    End Property

#End Region

    Public Overrides Sub ApplySelect(ByVal ds As Object)
        Dim nsc As Nevron.NChart.NPointSeries = _series
        ' Each point starts from its stored colour and is brightened by 0.5 if selected. A missing
        ' data set leaves every point at its stored colour.
        If _useColorCol = True Then
            Dim i As Integer
            For i = 0 To nsc.Values.Count - 1
                Dim nfe As Nevron.Standard.NFillEffect = nsc.Appearance.FillEffects(i)
                Dim col As Color = _dataColors(i)
                If Not IsNothing(ds) Then
                    If ds.Selected(i) Then
                        col = ColorUtil.GetBrightColor(col, 0.5)
                    End If
                End If
                nfe.Color = col
            Next
        Else
            MyBase.ApplySelect(ds)
        End If
    End Sub

    Public Overrides Sub InitStyle()
        MyBase.InitStyle()
        Dim ns As Nevron.NChart.NPointSeries = _series
        ' Markers are turned off; each point is drawn with the point style, size and border set
        ' below.
        ns.Markers.Visible = False
        ns.PointStyle = EnumUtil.EnumConvert(_pointType, GetType(Nevron.NChart.PointStyle))
        ns.Size = _pointSize
        ns.PointBorder.Width = Me.BorderWidth
        ns.PointBorder.Pattern = EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern))
        ns.PointBorder.Color = Me.BorderColor
        If Me.DataLabelVisible = True Then
            ns.DataLabels.Mode = Nevron.NChart.DataLabelsMode.Every
        Else
            ns.DataLabels.Mode = Nevron.NChart.DataLabelsMode.None
        End If

    End Sub

    Protected Overrides Sub CreateSeries(ByVal seriesCollection As Nevron.NChart.NSeriesCollection)
        _series = seriesCollection.Add(Nevron.NChart.SeriesType.Point)
        TypeName = "散布図"
    End Sub

    Public Overrides Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        If _useColorCol = True Then
            Dim items As New Nevron.NChart.NLegendDataItemCollection
            ' Legend entry i shows item i of the generator's DataArray, in ColorUtil.GetColor(i),
            ' with the marker mapped from PointType.
            Dim colorItems As ArrayList = _colorGen.DataArray
            Dim i As Integer
            For i = 0 To colorItems.Count - 1
                Dim li As New Nevron.NChart.NLegendDataItem
                li.Text = colorItems(i)
                li.MarkShape = GetLegendMark(Me.PointType)
                li.MarkFillEffect.Color = ColorUtil.GetColor(i)
                items.Add(li)
            Next
            Return items
        Else
            Return MyBase.GetLegendItems()
        End If
    End Function

    Public Overrides Function SetData(ByVal ds As Object, _
                                       ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, _
                                       ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean


        Dim result As Boolean = MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
        Dim ns As Nevron.NChart.NPointSeries = _series

        ' A Z column makes the Z axis numeric and fits it to the Z values, and Dimension then
        ' reports 3D.
        If ZCol <> "" Then
            ns.UseZValues = True
            zAXis.Type = ChartAxisType.Numeric
            Dim zData As Array = DSUtil.GetOneCol(ds, ZCol)
            ns.ZValues.FillFromEnumerable(zData)
            zAXis.SetMinMaxVal(zData, False)
            _dimension = ChartDimension.Chart3D
        Else
            _dimension = ChartDimension.Chart2D
        End If

        ' The V column values become the per-point label text.
        If VCol <> "" Then
            ns.Labels.Clear()
            Dim vData As Array = StringUtil.ReadMultiCol(ds, VCol)
            ns.Labels.FillFromEnumerable(vData)
        End If

        If WCol <> "" Then
            ' The count comes from the values the base SetData just loaded, so one colour is made
            ' per loaded point.
            Dim count As Integer = DirectCast(ns, Nevron.NChart.NSeries).Values.Count
            Dim wData As Array = DSUtil.GetOneCol(ds, WCol)
            ' If the W column gives nothing, colouring is turned off and the base result is
            ' returned at once.
            If IsNothing(wData) Then _useColorCol = False : Return result
            _colorGen = New ColorUtil
            _useColorCol = True
            ' ReDim takes an upper bound, so the array has count + 1 slots; only 0 to count - 1
            ' are filled below.
            ReDim _dataColors(count)
            ' All W values are registered before any colour is looked up. Point i then gets
            ' GetDataColor of its own W value, so the W column needs at least as many rows as
            ' there are points.
            _colorGen.RegistData(wData)
            Dim i As Integer
            For i = 0 To count - 1
                _dataColors(i) = _colorGen.GetDataColor(wData(i))
            Next i
        Else
            _useColorCol = False
        End If

        Return result
    End Function

    Public Overloads Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Point
    End Function
End Class

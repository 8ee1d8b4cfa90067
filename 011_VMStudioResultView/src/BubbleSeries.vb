' Draws a bubble chart on top of the inherited scatter series. SetData first lets the base class
' process the data, then rebuilds a shape series of ellipsoid bubbles and a hidden point series
' that receives the same X, Y and Z coordinates. String columns are replaced by indices into
' sorted label lists, which also become the axis labels. A Z column switches the reported
' Dimension to 3D, and a size column scales each bubble between the minimum and maximum radius. A
' color column fills _dataColors and a ColorUtil that ApplySelect and GetLegendItems read later.
' InitStyle maps BubbleType onto the bubble shape.
Imports Nevron.GraphicsCore
Imports Nevron.NChart
Imports Nevron.Standard

Public Class BubbleSeries
Inherits XYScatterSeries

    ''' <summary>
    ''' Reported through Dimension; SetData sets it to 3D when a Z column is given and back to 2D
    ''' otherwise.
    ''' </summary>
    Private _dimension As ChartDimension = ChartDimension.Chart2D
    Private _BubbleMaxRad As Integer = 15
    Private _BubbleMinRad As Integer = 5
    Private _BubbleType As PointType
    Private _BubbleTransPercent As Integer = 0
    ''' <summary>
    ''' Hidden point series created in CreateSeries and filled with the same coordinates as the
    ''' bubbles; Dispose removes it from the series collection.
    ''' </summary>
    Private _shadow As Nevron.NChart.NPointSeries

    ''' <summary>
    ''' SetData sets these together when a color column is used: _colorGen supplies the legend
    ''' entries, and _dataColors holds one color per row for ApplySelect.
    ''' </summary>
    Private _colorGen As ColorUtil
    Private _useColorCol As Boolean
    Private _dataColors() As System.Drawing.Color

    ''' <summary>
    ''' Sorted distinct label strings for each axis, rebuilt on every SetData; the plotted
    ''' coordinate of a string value is its position in this list.
    ''' </summary>
    Private _xlabels As System.Collections.ArrayList
    Private _ylabels As System.Collections.ArrayList
    Private _zlabels As System.Collections.ArrayList

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        If Not IsNothing(_shadow) And Not IsNothing(_seriesCollection) Then
            With _seriesCollection
                If .Contains(_shadow) Then
                    .Remove(_shadow)
                End If
            End With
        End If
        _shadow = Nothing
    End Sub

    ''' <summary>
    ''' Picks a legend mark that resembles a bubble style; any style not listed falls through and
    ''' returns the default LegendMarkShape value.
    ''' </summary>
    Private Function GetLegendMark(ByVal mark As PointStyle) As LegendMarkShape
        Select Case mark
            Case PointStyle.Bar
                Return LegendMarkShape.Rectangle
            Case PointStyle.Cone
                Return LegendMarkShape.Triangle
            Case PointStyle.InvertedCone
                Return LegendMarkShape.InvertedTriangle
            Case PointStyle.Pyramid
                Return LegendMarkShape.Triangle
            Case PointStyle.InvertedPyramid
                Return LegendMarkShape.InvertedTriangle
            Case PointStyle.Cross
                Return LegendMarkShape.Cross
            Case PointStyle.Cylinder
                Return LegendMarkShape.Rectangle
            Case PointStyle.DiagonalCross
                Return LegendMarkShape.DiagonalCross
            Case PointStyle.Sphere
                Return LegendMarkShape.Ellipse
            Case PointStyle.Ellipse
                Return LegendMarkShape.Ellipse
            Case PointStyle.Star
                Return LegendMarkShape.Star
        End Select
    End Function

    ''' <summary>
    ''' Turns keys into ranks: each distinct string is added to table once, table is sorted with
    ''' StringComparer, and each key is replaced by its index in the sorted table. Example: keys B,
    ''' A, B give table A, B and result 1, 0, 1. Passing reverse flips the sort, and a Nothing table
    ''' returns Nothing.
    ''' </summary>
    Private Function GetKeyIndex(ByVal keys As System.Collections.IList, ByVal table As System.Collections.ArrayList, Optional ByVal reverse As Boolean = False) As Integer()
        If IsNothing(table) Then Return Nothing
        Dim i, itemDiv As Integer
        Dim len As Integer = keys.Count
        Dim result(len - 1) As Integer
        For i = 0 To len - 1
            itemDiv = table.IndexOf(keys(i).ToString)
            If (itemDiv < 0) Then
                table.Add(keys(i).ToString)
            End If
        Next
        table.Sort(New StringComparer(reverse))
        For i = 0 To len - 1
            result(i) = table.IndexOf(keys(i))
        Next
        Return result
    End Function
    ''' <summary>
    ''' Each axis helper starts a fresh list, so labels from an earlier data set do not carry over.
    ''' </summary>
    Private Function GetXLabelIndex(ByVal labels As System.Collections.IList) As Integer()
        _xlabels = New System.Collections.ArrayList
        Return GetKeyIndex(labels, _xlabels)
    End Function
    Private Function GetYLabelIndex(ByVal labels As System.Collections.IList) As Integer()
        _ylabels = New System.Collections.ArrayList
        Return GetKeyIndex(labels, _ylabels)
    End Function
    Private Function GetZLabelIndex(ByVal labels As System.Collections.IList) As Integer()
        _zlabels = New System.Collections.ArrayList
        Return GetKeyIndex(labels, _zlabels)
    End Function

    ''' <summary>
    ''' The radius properties are stored in Integer fields, so a Single assigned here is rounded to
    ''' a whole number of pixels.
    ''' </summary>
    <System.ComponentModel.DefaultValue(15)> _
    Public Overloads Property BubbleMaxRad() As Single
        Get
            Return _BubbleMaxRad
        End Get
        Set(ByVal Value As Single)
            _BubbleMaxRad = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(5)> _
    Public Overloads Property BubbleMinRad() As Single
        Get
            Return _BubbleMinRad
        End Get
        Set(ByVal Value As Single)
            _BubbleMinRad = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0)> _
    Public Overloads Property BubbleTransPercent() As Single
        Get
            Return _BubbleTransPercent
        End Get
        Set(ByVal Value As Single)
            _BubbleTransPercent = Value
        End Set
    End Property

    ''' <summary>
    ''' InitStyle converts BubbleType into a BarStyle, and GetLegendItems converts it into a legend
    ''' mark.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(PointType), "Sphere")> _
    Public Overloads Property BubbleType() As PointType
        Get
            Return _BubbleType
        End Get
        Set(ByVal Value As PointType)
            _BubbleType = Value
        End Set
    End Property

    Public Overrides ReadOnly Property Dimension() As ChartDimension
        Get
            Return _dimension
        End Get
    End Property

    ''' <summary>
    ''' The hidden point series is added before the bubble shape series, and the shape series
    ''' becomes _series, which SetData, InitStyle and ApplySelect all work on.
    ''' </summary>
    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As Nevron.NChart.NSeriesCollection)
        _shadow = SeriesCollection.Add(SeriesType.Point)
        _shadow.Visible = False

        _series = SeriesCollection.Add(Nevron.NChart.SeriesType.Shape)
        Dim shape As Nevron.NChart.NShapeSeries = _series
        shape.ShapeStyle = BarStyle.Ellipsoid

        Me.TypeName = "バブルグラフ"
    End Sub

    ''' <summary>
    ''' Maps each value linearly into the radius range: (v - min) / (max - min + 0.01) lies between
    ''' 0 and just below 1, and the 0.01 keeps a column of equal values from dividing by zero.
    ''' Example with 10, 20, 30 and radii 5 to 15: 30 gives 20 / 20.01 ≈ 0.999, so about 14.99, and
    ''' 10 gives 5. An empty column returns an empty list.
    ''' </summary>
    Private Function CreateSize(ByVal oneCol As System.Array) As System.Collections.ArrayList
        Dim i As Integer
        Dim max, min, value As Double
        Dim Ret As System.Collections.ArrayList
        For i = 0 To oneCol.Length - 1
            If i = 0 Then
                min = oneCol(i)
                max = oneCol(i)
            Else
                If oneCol(i) < min Then
                    min = oneCol(i)
                End If
                If max < oneCol(i) Then
                    max = oneCol(i)
                End If
            End If
        Next
        Ret = New System.Collections.ArrayList
        Ret.Clear()
        For i = 0 To oneCol.Length - 1
            value = (CDbl(oneCol(i)) - min) / (max - min + 0.01)
            ' HistBubbleSeries instances use only 40 percent of the radius span, so with radii 5
            ' to 15 their largest bubble is about 9 pixels.
            If Me.GetType Is GetType(HistBubbleSeries) Then
                Ret.Add(value * 0.4 * (Me._BubbleMaxRad - Me._BubbleMinRad) + Me._BubbleMinRad)
            Else
                Ret.Add(value * (Me._BubbleMaxRad - Me._BubbleMinRad) + Me._BubbleMinRad)
            End If
        Next
        Return Ret
    End Function
    ''' <summary>
    ''' Zero-filled column of nRow values, used when an axis has no data column so that every bubble
    ''' sits at 0 on that axis.
    ''' </summary>
    Private Function EmptyData(ByVal nRow As Integer) As System.Array
        Dim result(nRow - 1) As Double
        Dim i As Integer
        For i = 0 To nRow - 1
            result(i) = 0
        Next
        Return result
    End Function

    ''' <summary>
    ''' Rows are counted with ds.nRow, and the drawing loop indexes X, Y, Z and the sizes by row, so
    ''' each of them must hold at least that many entries.
    ''' </summary>
    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
        Dim result As Boolean = MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)

        'バブル
        Dim X, Y As System.Collections.IList
        Dim Z As System.Collections.IList
        Dim oneCol As System.Array
        Dim bubbleSizevalues As System.Collections.IList
        Dim i As Integer

        With CType(_series, NShapeSeries)
            Dim nRow As Integer = ds.nRow

            ' Sizes are in pixels, so the radii from CreateSize are screen sizes that do not
            ' depend on the axis scale.
            .XSizesUnits = MeasurementUnits.Pixel
            .YSizesUnits = MeasurementUnits.Pixel
            .ZSizesUnits = MeasurementUnits.Pixel

            ' x軸の設定
            If XCol <> "" Then
                CType(_series, Nevron.NChart.NXYScatterSeries).UseXValues = True
                CType(_shadow, Nevron.NChart.NXYScatterSeries).UseXValues = True
                X = StringUtil.ReadMultiCol(ds, XCol)
                ' The first value decides the type: if it is a string, the whole column becomes
                ' label ranks, and the X axis becomes a dimension axis from 0 to the label count
                ' minus 1.
                If X.Count > 0 AndAlso X(0).GetType.Name = "String" Then
                    X = GetXLabelIndex(X)
                    xAxis.Clear()
                    xAxis.Type = ChartAxisType.Dimension
                    xAxis.Labels = _xlabels.ToArray(GetType(System.String))
                    xAxis.SetMinMaxRange(0, _xlabels.Count - 1, , True, True)
                End If
            Else
                CType(_series, Nevron.NChart.NXYScatterSeries).UseXValues = False
                CType(_shadow, Nevron.NChart.NXYScatterSeries).UseXValues = False
                X = EmptyData(nRow)
            End If

            ' y軸の設定
            Y = DSUtil.GetOneCol(ds, YCol)

            ' Unlike X, the Y axis decides by the column type that ds reports, not by the first
            ' value.
            If ds.colType(YCol).Name = "String" Then
                Y = GetYLabelIndex(Y)
                yAxis.Clear()
                yAxis.Type = ChartAxisType.Dimension
                yAxis.Labels = _ylabels.ToArray(GetType(System.String))
                yAxis.SetMinMaxRange(0, _ylabels.Count - 1, , True, True)
            End If

            ' z軸の設定
            Z = EmptyData(nRow)
            ' Both branches switch to 3D and turn on Z values for both series; a string column
            ' becomes label ranks on a dimension axis, and a numeric column goes on a numeric
            ' axis.
            If ZCol <> "" Then
                If ds.colType(ZCol).name = "String" Then
                    _dimension = ChartDimension.Chart3D
                    CType(_series, Nevron.NChart.NShapeSeries).UseZValues = True
                    _shadow.UseZValues = True
                    Z = DSUtil.GetOneCol(ds, ZCol)
                    Z = GetZLabelIndex(Z)
                    zAXis.Clear()
                    zAXis.Type = ChartAxisType.Dimension
                    zAXis.Labels = _zlabels.ToArray(GetType(System.String))
                    zAXis.SetMinMaxRange(0, _zlabels.Count - 1, , True, True)
                Else
                    _dimension = ChartDimension.Chart3D
                    CType(_series, Nevron.NChart.NShapeSeries).UseZValues = True
                    _shadow.UseZValues = True
                    Z = DSUtil.GetOneCol(ds, ZCol)
                    zAXis.Type = ChartAxisType.Numeric
                    zAXis.SetMinMaxVal(Z, False)
                End If
            Else
                _dimension = ChartDimension.Chart2D
                CType(_series, Nevron.NChart.NShapeSeries).UseZValues = False
                _shadow.UseZValues = False
                Z = EmptyData(nRow)
            End If

            ' バブル設定
            If VCol <> "" Then
                bubbleSizevalues = CreateSize(DSUtil.GetOneCol(ds, VCol))
            Else
                bubbleSizevalues = New System.Collections.ArrayList
                For i = 0 To X.Count - 1
                    bubbleSizevalues.Add(Me._BubbleMinRad)
                Next
            End If

            ' 各種Clear
            CType(_series, Nevron.NChart.NSeries).Values.Clear()
            CType(_series, Nevron.NChart.NXYScatterSeries).XValues.Clear()
            CType(_series, Nevron.NChart.NShapeSeries).ZValues.Clear()
            CType(_series, Nevron.NChart.NShapeSeries).XSizes.Clear()
            CType(_series, Nevron.NChart.NShapeSeries).YSizes.Clear()
            CType(_series, Nevron.NChart.NShapeSeries).ZSizes.Clear()

            ' バブル・シャドウの設定
            CType(_shadow, Nevron.NChart.NSeries).Values.Clear()
            CType(_shadow, Nevron.NChart.NXYScatterSeries).XValues.Clear()
            _shadow.ZValues.Clear()
            ' Each row adds one bubble with equal X, Y and Z sizes and one matching point in the
            ' hidden series, with Y as the value and X and Z as positions.
            For i = 0 To nRow - 1
                .AddShape(Y(i), X(i), Z(i), bubbleSizevalues(i), bubbleSizevalues(i), bubbleSizevalues(i))
                _shadow.AddPoint(Y(i), X(i), Z(i))
            Next

            ' 軸のレンジ変更
            xAxis.SetMinMaxVal(X, False)
            yAxis.SetMinMaxVal(Y, False)
            zAXis.SetMinMaxVal(Z, False)

            ' Bubble labels are filled from the WCol column in row order.
            If WCol <> "" Then
                ' バブルラベル設定
                CType(_series, Nevron.NChart.NSeries).Labels.Clear()
                oneCol = StringUtil.ReadMultiCol(ds, WCol)
                CType(_series, Nevron.NChart.NSeries).Labels.FillFromEnumerable(oneCol)
            End If
            If UCol <> "" Then
                ' バブルカラー設定
                oneCol = DSUtil.GetOneCol(ds, UCol)
                ' If the color column cannot be read, coloring is turned off and the method
                ' returns early, leaving _dataColors as it was.
                If IsNothing(oneCol) Then _useColorCol = False : Return result
                _colorGen = New ColorUtil
                _useColorCol = True
                ' One color slot per row index; ApplySelect reads this array by the same row
                ' indices.
                ReDim _dataColors(nRow)
                ' All column values are registered with the color generator before colors are
                ' looked up row by row.
                _colorGen.RegistData(oneCol)
                For i = 0 To nRow - 1
                    _dataColors(i) = _colorGen.GetDataColor(oneCol(i))
                Next
            Else
                _useColorCol = False
            End If
        End With
        Return result
    End Function

    ''' <summary>
    ''' The bubble style is converted from BubbleType through EnumConvert; if that conversion
    ''' throws, ellipsoids are used, the same shape CreateSeries sets.
    ''' </summary>
    Public Overrides Sub InitStyle()
        MyBase.InitStyle()
        With CType(_series, NShapeSeries)
            Dim style As BarStyle
            Try
                style = EnumUtil.EnumConvert(Me._BubbleType, GetType(BarStyle))
            Catch
                style = BarStyle.Ellipsoid
            End Try
            .ShapeStyle = style
        End With
    End Sub
    ''' <summary>
    ''' Recolors every bubble: with a color column each bubble takes its row color, otherwise
    ''' RealDataColor. Rows that ds marks as selected are brightened through GetBrightColor with
    ''' 0.5, and every fill gets BubbleTransPercent transparency. A null ds leaves every bubble
    ''' unhighlighted.
    ''' </summary>
    Public Overrides Sub ApplySelect(ByVal ds As Object)
        With CType(_series, NShapeSeries)
            If _useColorCol = True Then
                'バブル１つ１つに違う色がついている場合
                Dim i As Integer
                Dim frontColor As System.Drawing.Color
                Dim sphereFillEffect As NFillEffect
                For i = 0 To CType(_series, NSeries).Values.Count - 1
                    sphereFillEffect = CType(_series, NSeries).Appearance.FillEffects(i)
                    frontColor = _dataColors(i)
                    If Not IsNothing(ds) Then
                        If ds.Selected(i) Then
                            frontColor = ColorUtil.GetBrightColor(frontColor, 0.5)
                        End If
                    End If
                    sphereFillEffect.Color = frontColor
                    sphereFillEffect.SetTransparencyPercent(_BubbleTransPercent)
                Next
            Else
                'バブルの色が全部同じ場合
                Dim i As Integer
                Dim sphereFillEffect As NFillEffect
                For i = 0 To CType(_series, NSeries).Values.Count - 1
                    sphereFillEffect = CType(_series, NSeries).Appearance.FillEffects(i)
                    Dim color As System.Drawing.Color
                    If Not IsNothing(ds) Then
                        If ds.Selected(i) Then
                            color = ColorUtil.GetBrightColor(RealDataColor, 0.5)
                        Else
                            color = RealDataColor
                        End If
                    Else
                        color = RealDataColor
                    End If
                    sphereFillEffect.Color = color
                    sphereFillEffect.SetTransparencyPercent(_BubbleTransPercent)

                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' With a color column, the legend lists one entry per value in _colorGen.DataArray, colored by
    ''' ColorUtil.GetColor of its position, which relies on SetData having created _colorGen.
    ''' Otherwise the base legend is returned.
    ''' </summary>
    Public Overrides Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        If _useColorCol Then
            'カラー列を使用してグラフの場合
            Dim results As New NLegendDataItemCollection()

            Dim array As System.Collections.ArrayList = _colorGen.DataArray
            Dim i As Integer
            For i = 0 To array.Count - 1
                Dim item As New NLegendDataItem()
                item.Text = array(i)
                item.MarkShape = GetLegendMark(Me.BubbleType)
                item.MarkFillEffect.Color = ColorUtil.GetColor(i)
                results.Add(item)
            Next
            Return results
        End If
        Return MyBase.GetLegendItems()
    End Function
    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Bubble
    End Function

    ''' <summary>
    ''' Orders labels by their ToString text; the reverse flag flips the sign of every result, so B
    ''' against A gives 1 normally and -1 when reversed.
    ''' </summary>
    Private Class StringComparer
        Implements System.Collections.IComparer
        Private _reverse As Boolean
        Public Sub New(Optional ByVal reverse As Boolean = False)
            _reverse = reverse
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim value1 As String = x.ToString
            Dim value2 As String = y.ToString
            Return IIf(_reverse, -1, 1) * IIf(value1 = value2, 0, IIf(value1 < value2, -1, 1))
        End Function
    End Class
End Class

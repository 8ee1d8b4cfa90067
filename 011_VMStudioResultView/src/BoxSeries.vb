' Draws a box-style stock chart. SetData turns the incoming data set into a summary set through
' SummaryFilter.ApplyBox and passes that set's five title columns to the inherited stock series.
' It also plots a second set of rows as thin bars in an extra shape series. CreateSeries adds that
' shape series before the base series is created, and Dispose removes it from the shared series
' collection after the base cleanup.
Imports Nevron.NChart
Imports Nevron.Standard

Public Class BoxSeries
Inherits StockSeries

    ''' <summary>
    ''' The summary data set and its companion row set are computed on the first SetData call only,
    ''' and every later call reuses them whatever ds it is given.
    ''' </summary>
    Private _masterDS As Object
    Private _higeDS As Object
    Private _higeSeries As Nevron.NChart.NShapeSeries

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        If Not IsNothing(_higeSeries) And Not IsNothing(_seriesCollection) Then
            With _seriesCollection
                If .Contains(_higeSeries) Then
                    .Remove(_higeSeries)
                End If
            End With
        End If
        _higeSeries = Nothing
    End Sub

    ''' <summary>
    ''' Ignores ds and resets every stock point to RealDataColor, so selection is never highlighted
    ''' here.
    ''' </summary>
    Public Overrides Sub ApplySelect(ByVal ds As Object)
        Dim stock As NStockSeries = _series
        Dim fillEffect As NFillEffect
        Dim i As Integer
        For i = 0 To stock.Values.Count - 1
            fillEffect = stock.Appearance.FillEffects(i)
            fillEffect.Color = RealDataColor
        Next
    End Sub

    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As Nevron.NChart.NSeriesCollection)
        _higeSeries = SeriesCollection.Add(SeriesType.Shape)
        MyBase.CreateSeries(SeriesCollection)
    End Sub
    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAxis As ChartAxis) As Boolean
        Dim tradingDate As String
        Dim higeDS As Object
        If IsNothing(_masterDS) Then
            _masterDS = SummaryFilter.ApplyBox(ds, YCol, XCol, higeDS)
            _higeDS = higeDS
        End If
        higeDS = _higeDS
        If IsNothing(_masterDS) Then
            Return False
        End If
        ' The summary set's columns are read by position, and the order 0 to 4 matters because
        ' each title fills a different slot of the base SetData.
        Dim closePrice As String = _masterDS.Title(0)
        Dim maxPrice As String = _masterDS.Title(1)
        tradingDate = _masterDS.Title(2)
        Dim highPrice As String = _masterDS.Title(3)
        Dim minPrice As String = _masterDS.Title(4)

        Dim rt As Boolean = MyBase.SetData(_masterDS, highPrice, minPrice, maxPrice, tradingDate, closePrice, "", xAxis, yAxis, zAxis)

        Dim XHigeArr As Array = DSUtil.GetOneCol(higeDS, 0)
        Dim YhigeArr As Array = DSUtil.GetOneCol(higeDS, 1)

        Dim higeWidth As Double
        Dim i As Integer

        'box
        _higeSeries.ShapeStyle = BarStyle.Bar
        CType(_higeSeries, NSeries).DataLabels.Mode = DataLabelsMode.None
        CType(_higeSeries, NXYScatterSeries).UseXValues = True
        _higeSeries.XSizesUnits = MeasurementUnits.Pixel

        ' Bars are a tenth of the stock width in pixels; for example, StockWidth 20 gives 2-pixel
        ' bars, one per companion row.
        higeWidth = StockWidth / 10

        For i = 0 To XHigeArr.Length - 1
            _higeSeries.AddShape(YhigeArr(i), XHigeArr(i), 1, higeWidth, 0, 0)
        Next
        ' The Y axis range is taken from the companion values after the base call has set up the
        ' stock series.
        yAxis.SetMinMaxVal(YhigeArr, False)

        Me.AxisXCaption = XCol
        Me.AxisYCaption = YCol

        Return True
    End Function

    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Bar
    End Function
End Class

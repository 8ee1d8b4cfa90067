' Builds a histogram by summarising one column into bins and drawing each bin as a bar-shaped
' shape on numeric X and Y axes. SetData computes the bins through SummaryFilter, either from a
' block count or from a bin width, and caches the result in _resultDS. Each row of the cached
' table gives a lower edge, an upper edge and a height, and each becomes one shape. GetLegendItems
' and ApplySelect show every bar in fixed colours, and the legend text comes from the Y caption
' that SetData sets.
Option Strict Off
Option Explicit On 
Imports System.ComponentModel
Imports Nevron.NChart
Imports Nevron.Utility
Imports Nevron.Standard
Imports Nevron.GraphicsCore

Public Class HistBarSeries
    Inherits XYScatterSeries
    ''' <summary>
    ''' Cached histogram table; while it is set, later SetData calls reuse it and ignore new data or
    ''' changed bin settings.
    ''' </summary>
    Private _resultDS As Object
    ''' <summary>
    ''' Settings are stored as strings, and the property getters and setters convert them to and
    ''' from their typed values implicitly, which Option Strict Off allows.
    ''' </summary>
    Private _HistgramType As String = HistType.UseBlockNum
    Private _HistBlockNum As String = 5
    Private _HistInterval As String = 10.0
    Private _HistBlockAdjust As String = False
    Private _HistMin As String = 0.0
    Private _HistMax As String = 100.0
    Private _HistAutoMinMax As String = True

    <DefaultValue(GetType(HistType), "UseBlockNum")> Public Property HistgramType() As HistType
        Get
            Return CType(_HistgramType, HistType)
        End Get
        Set(ByVal Value As HistType)
            _HistgramType = Value
        End Set
    End Property

    <DefaultValue(5)> Public Property HistBlockNum() As Integer
        Get
            Return _HistBlockNum
        End Get
        Set(ByVal Value As Integer)
            _HistBlockNum = Value
        End Set
    End Property

    <DefaultValue(10.0)> Public Property HistInterval() As Double
        Get
            Return _HistInterval
        End Get
        Set(ByVal Value As Double)
            _HistInterval = Value
        End Set
    End Property

    <DefaultValue(False)> Public Property HistBlockAdjust() As Boolean
        Get
            Return _HistBlockAdjust
        End Get
        Set(ByVal Value As Boolean)
            _HistBlockAdjust = Value
        End Set
    End Property

    <DefaultValue(0.0)> Public Property HistMin() As Double
        Get
            Return _HistMin
        End Get
        Set(ByVal Value As Double)
            _HistMin = Value
        End Set
    End Property

    <DefaultValue(100.0)> Public Property HistMax() As Double
        Get
            Return _HistMax
        End Get
        Set(ByVal Value As Double)
            _HistMax = Value
        End Set
    End Property

    <DefaultValue(True)> Public Property HistAutoMinMax() As Boolean
        Get
            Return _HistAutoMinMax
        End Get
        Set(ByVal Value As Boolean)
            _HistAutoMinMax = Value
        End Set
    End Property

    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As NSeriesCollection)
        _series = SeriesCollection.Add(SeriesType.Shape)
        ' SetData later switches the shape style to Bar before drawing.
        CType(_series, NShapeSeries).ShapeStyle = BarStyle.Ellipsoid
        TypeName = "ヒストグラム"
    End Sub

    Public Overrides Sub ApplySelect(ByVal ds As Object)
        Dim shapeSeries As NShapeSeries = _series
        Dim shape As NFillEffect
        Dim i As Integer

        ' 系列の色を設定する
        For i = 0 To shapeSeries.Values.Count - 1
            ' Every bar gets RealDataColor, whatever ds holds.
            shape = CType(shapeSeries.Appearance.FillEffects(i), NFillEffect)
            shape.Color = RealDataColor
        Next
    End Sub


    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="ChartView"]/FUNC[@name="LegendSeries"]/*' />
    Public Overrides Function GetLegendItems() As NLegendDataItemCollection
        Dim legendItems As NLegendDataItemCollection
        Dim item As NLegendDataItem

        '凡例を追加
        legendItems = New NLegendDataItemCollection
        item = New NLegendDataItem
        item.MarkShape = LegendMarkShape.Circle
        item.MarkFillEffect.Color = MarkerColor
        ' The legend text is whatever AxisYCaption holds, which SetData overwrites with the
        ' frequency caption.
        item.Text = AxisYCaption
        legendItems.Add(item)

        Return legendItems
    End Function


    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, xAxis As ChartAxis, yAxis As ChartAxis, zAXis As ChartAxis) As Boolean
        Dim x As Array = Nothing
        Dim y As Array = Nothing
        Dim table As Array = Nothing
        Dim i As Integer
        Dim seriesCount As Integer
        Dim shapeSeries As NShapeSeries

        ' Bins are computed only on the first call; a HistgramType outside the two cases leaves
        ' the table Nothing, and the call returns False.
        If IsNothing(_resultDS) Then
            Select Case HistgramType
                Case HistType.UseBlockNum
                    _resultDS = SummaryFilter.ApplyHist(ds, XCol, HistBlockNum, HistBlockAdjust, HistAutoMinMax, HistMax, HistMin)
                Case HistType.UseInterval
                    _resultDS = SummaryFilter.ApplyHistByWidth(ds, XCol, HistInterval, HistAutoMinMax, HistMax, HistMin)
            End Select
        End If
        If (IsNothing(_resultDS)) Then
            Return False
        End If

        ' Column 0 is read as each bin's lower edge, column 1 as its upper edge and column 2 as
        ' its height.
        x = DSUtil.GetOneCol(_resultDS, 0)
        y = DSUtil.GetOneCol(_resultDS, 1)
        table = DSUtil.GetOneCol(_resultDS, 2)

        shapeSeries = _series
        seriesCount = table.Length

        xAxis.Type = ChartAxisType.Numeric
        yAxis.Type = ChartAxisType.Numeric
        shapeSeries.ShapeStyle = BarStyle.Bar
        shapeSeries.UseXValues = True
        shapeSeries.UseZValues = False

        shapeSeries.Values.Clear()
        Dim xVal As Double
        Dim yVal As Double
        Dim xSize As Double
        Dim ySize As Double
        Dim zVal As Double

        Dim widthPercent As Double

        ' Example: a bin from 10 to 20 with height 4 gives xSize 10, ySize 4 and a shape centred
        ' at X 15, Y 2, so the bar stands from 0 to 4 and fills the bin's width.
        For i = 0 To seriesCount - 1
            xSize = y(i) - x(i)
            ySize = table(i)
            widthPercent = 1
            xVal = x(i) + xSize / 2
            yVal = ySize / 2
            zVal = 0
            shapeSeries.AddShape(yVal, xVal, zVal, xSize, ySize, widthPercent)
        Next

        ' Feeding both edge arrays lets the X axis cover the span from the first lower edge to the
        ' last upper edge.
        xAxis.SetMinMaxVal(y, False)
        xAxis.SetMinMaxVal(x, False)
        yAxis.SetMinMaxVal(table, True)
        AxisXCaption = XCol
        ' The Y caption is the X column name plus a frequency suffix, and it also becomes the
        ' legend text.
        AxisYCaption = XCol & ".頻度"
        AxisZCaption = ""

        Return True
    End Function

    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Histgram
    End Function

End Class

' Wraps a chart-library high-low series that draws, for each row, a band between a high value and
' a low value. CreateSeries stores the series in _series, which InitStyle and SetData then cast to
' the high-low type. InitStyle copies fill colours, depth, drop lines and border settings from
' this class's properties onto the series. SetData loads the high and low columns, takes X
' positions from an optional column or from row indices, and optionally attaches per-point labels.
Option Strict Off
Option Explicit On 
Imports System.ComponentModel
Imports Nevron.NChart
Imports Nevron.Utility
Imports Nevron.Standard
Imports Nevron.GraphicsCore

Public Class HighLowSeries
    Inherits XYScatterSeries
    Public _highLowHighAreaColor As Color            ' 塗りつぶし色
    Public _highLowLowAreaColor As Color            ' 塗りつぶし色
    Public _highLowDepthPercent As Integer
    Public _highLowDropLineVisible As Boolean


    ''' <include file="HELPDOC_JA.XML" path="CHARTV/CLASS[@name=""LineSeiries""]/PROP[@name=""FillColor""]/*" />
    <DefaultValue(GetType(Color), "Blue")> Public Property HighLowHighColor() As Color
        Get
            Return _highLowHighAreaColor
        End Get
        Set(ByVal Value As Color)
            _highLowHighAreaColor = Value
        End Set
    End Property

    ''' <include file="HELPDOC_JA.XML" path="CHARTV/CLASS[@name=""LineSeiries""]/PROP[@name=""FillColor""]/*" />
    <DefaultValue(GetType(Color), "Red")> Public Property HighLowLowColor() As Color
        Get
            Return _highLowLowAreaColor
        End Get
        Set(ByVal Value As Color)
            _highLowLowAreaColor = Value
        End Set
    End Property

    <DefaultValue(80)> Public Property HighLowDepthPercent() As Integer
        Get
            Return _highLowDepthPercent
        End Get
        Set(ByVal Value As Integer)
            _highLowDepthPercent = Value
        End Set
    End Property

    <DefaultValue(False)> Public Property HighLowDropLineVisible() As Boolean
        Get
            Return _highLowDropLineVisible
        End Get
        Set(ByVal Value As Boolean)
            _highLowDropLineVisible = Value
        End Set
    End Property

    ''' <summary>オートカラーをマーカー数値から決定する</summary>
    ''' <returns>オートカラー値</returns>
    Private Function GetColor(ByVal index As Integer) As Color
        Dim highValue As Double
        Dim lowValue As Double

        ' 高ーロウを計算する
        Dim hl As NHighLowSeries = _series
        highValue = hl.HighValues(index)
        lowValue = hl.LowValues(index)

        ' 色を決定する
        If lowValue < highValue Then
            Return MarkerColor
        Else
            Return ColorUtil.GetReverseColor(MarkerColor)
        End If
    End Function

    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As NSeriesCollection)
        _series = SeriesCollection.Add(SeriesType.HighLow)
        ' Turns on the X-value selection mode inherited from the scatter base class for this
        ' series.
        XValSelectionMode = True
        TypeName = "HighLowグラフ"
    End Sub

    ''' <include file="HELPDOC_JA.XML" path="CHARTV/CLASS[@name=""LineSeiries""]/FUNC[@name=""InitSeriesStype""]/*" />
    Public Overrides Sub InitStyle()
        MyBase.InitStyle()
        Dim hl As NHighLowSeries = _series

        ' Colouring is applied to the series as a whole, through the high and low fill effects set
        ' below.
        hl.Appearance.FillMode = AppearanceFillMode.Series
        hl.Shadow.Type = ShadowType.GaussianBlur

        hl.HighFillEffect.SetSolidColor(HighLowHighColor)
        hl.LowFillEffect.SetSolidColor(HighLowLowColor)

        hl.DepthPercent = HighLowDepthPercent
        hl.DropLines = HighLowDropLineVisible

        ' High and low borders share one width, pattern and colour, all taken from the inherited
        ' border properties.
        hl.HighBorder.Width = BorderWidth
        hl.HighBorder.Pattern = CType(EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern)), Nevron.GraphicsCore.LinePattern)
        hl.HighBorder.Color = BorderColor
        hl.LowBorder.Width = BorderWidth
        hl.LowBorder.Pattern = CType(EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern)), Nevron.GraphicsCore.LinePattern)
        hl.LowBorder.Color = BorderColor
    End Sub

    Public Overrides Sub ApplySelect(ByVal ds As Object)
        Dim hl As NHighLowSeries = _series
    End Sub

    Private Function EmptyData(ByVal nRow As Integer) As Array
        Dim Ret(nRow - 1) As Double
        Dim i As Integer
        For i = 0 To nRow - 1
            Ret(i) = i
        Next
        Return Ret
    End Function


    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, xAxis As ChartAxis, yAxis As ChartAxis, zAxis As ChartAxis) As Boolean
        Dim highLow As NHighLowSeries
        Dim x As System.Array
        Dim i As Integer
        Dim xRange As Integer


        highLow = _series

        ' The high and low columns are both required; if either is missing, False is returned
        ' before any existing data is cleared.
        If XCol = "" Or YCol = "" Then
            Return False
        End If

        '再度作成
        highLow.XValues.Clear()
        highLow.HighValues.Clear()
        highLow.LowValues.Clear()
        yAxis.Type = ChartAxisType.Numeric


        x = DSUtil.GetOneCol(ds, XCol)
        ' XCol supplies the high values and YCol the low values; both are fed to the Y axis so
        ' that its range can take in both ends of each band.
        highLow.HighValues.FillFromEnumerable(x)
        yAxis.SetMinMaxVal(x, False)

        x = DSUtil.GetOneCol(ds, YCol)
        highLow.LowValues.FillFromEnumerable(x)
        yAxis.SetMinMaxVal(x, False)


        If ZCol <> "" Then
            x = StringUtil.ReadMultiCol(ds, ZCol)
            ' Only the type of the first element decides the mode for the whole column. Text such
            ' as "A","B","C" turns the X axis into a dimension axis labelled A..C over 0..2, with
            ' points at row indices; any other type, or an empty column, is used as numeric X
            ' positions.
            If x.Length > 0 AndAlso x(0).GetType.Name = "String" Then
                xAxis.Type = ChartAxisType.Dimension
                xAxis.Labels = x
                xAxis.SetMinMaxRange(0, x.Length - 1, False, True, True)
                highLow.UseXValues = False
                highLow.XValues.Clear()
                ' These indices run over the rows of ds, while the axis range above comes from the
                ' label count.
                xRange = ds.nRow()
                For i = 0 To xRange - 1
                    highLow.XValues.Add(i)
                Next i
            Else
                xAxis.Type = ChartAxisType.Numeric
                highLow.UseXValues = True
                highLow.XValues.Clear()
                highLow.XValues.FillFromEnumerable(x)
                xAxis.SetMinMaxVal(x, False)
            End If
        Else
            ' Without an X column, points sit at row indices on a numeric axis; for example, 5
            ' rows give X values 0 to 4 and an axis from 0 to 4.
            xAxis.Type = ChartAxisType.Numeric
            highLow.UseXValues = False
            highLow.XValues.Clear()
            xRange = ds.nRow()
            For i = 0 To xRange - 1
                highLow.XValues.Add(i)
            Next i
            xAxis.SetMinMaxRange(0, xRange - 1, False, False, False)
        End If

        ' ラベルを設定する
        highLow.Labels.Clear()
        If VCol <> "" Then
            ' Giving a label column also switches data labels on and sets them to show the label
            ' text.
            DataLabelVisible = True
            DataLabelFormat = ResultView.DataLabelFormat.Label
            x = StringUtil.ReadMultiCol(ds, VCol)
            highLow.Labels.FillFromEnumerable(x)
        End If

        Return (True)
    End Function

    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.HighLow
    End Function


End Class

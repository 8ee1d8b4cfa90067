' Wraps a chart-library float-bar series so that each data row becomes one bar running from a
' begin value to an end value, placed at the row's index on a dimension X axis. CreateSeries must
' run first, because every other method casts the stored _series to the float-bar type. SetData
' loads the bars and fills a parallel index series, _xValues, which SelectRegion later filters by
' X range. InitStyle pushes this class's bar settings onto the series. ApplySelect recolours bars
' from their direction and from a selection state passed in by the caller.
Option Strict Off
Option Explicit On 
Imports System.ComponentModel
Imports Nevron.NChart
Imports Nevron.Utility
Imports Nevron.Standard
Imports Nevron.GraphicsCore

Public Class FloatBarSeries
    Inherits Series
    ''' <summary>
    ''' Holds 0, 1, ..., nRow-1, one entry per row, as written by SetData; SelectRegion filters it
    ''' so that rectangle selection works on row positions rather than on the bar values.
    ''' </summary>
    Private _xValues As New NDataSeries(DataSeriesType.Double, "X", DataSeriesMask.Values)
    Private _XColName As String = ""
    Private _BarType As BarType
    Private _BarEdgePercentage As Integer
    Private _BarWidth As Integer
    Private _BarHasTopEdge As Boolean
    Private _BarHasBottomEdge As Boolean

    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="FloatBar"]/PROP[@name="BarType"]/*' />
    <DefaultValue(GetType(BarType), "Bar")> Public Property BarType() As BarType
        Get
            Return _BarType
        End Get
        Set(ByVal Value As BarType)
            _BarType = Value
        End Set
    End Property

    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="FloatBar"]/PROP[@name="BarEdgePercentage"]/*' />
    <DefaultValue(10)> Public Property BarEdgePercentage() As Integer
        Get
            Return _BarEdgePercentage
        End Get
        Set(ByVal Value As Integer)
            _BarEdgePercentage = Value
        End Set
    End Property

    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="FloatBar"]/PROP[@name="BarWidth"]/*' />
    <DefaultValue(80)> Public Property BarWidth() As Integer
        Get
            Return _BarWidth
        End Get
        Set(ByVal Value As Integer)
            _BarWidth = Value
        End Set
    End Property

    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="FloatBar"]/PROP[@name="BarHasTopEdge"]/*' />
    <DefaultValue(False)> Public Property BarHasTopEdge() As Boolean
        Get
            Return _BarHasTopEdge
        End Get
        Set(ByVal Value As Boolean)
            _BarHasTopEdge = Value
        End Set
    End Property

    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="FloatBar"]/PROP[@name="BarHasBottomEdge"]/*' />
    <DefaultValue(False)> Public Property BarHasBottomEdge() As Boolean
        Get
            Return _BarHasBottomEdge
        End Get
        Set(ByVal Value As Boolean)
            _BarHasBottomEdge = Value
        End Set
    End Property

    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="FloatBar"]/FUNC[@name="Swap"]/*' />
    Private Sub Swap(ByRef i As ValueType, ByRef j As ValueType)
        Dim tmp As Object
        tmp = i
        i = j
        j = tmp
    End Sub

    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="LineSeiries"]/FUNC[@name="InitSeriesStyle"]/*' />
    Public Overrides Sub InitStyle()
        ' Base styling runs first, then the bar settings of this class are copied onto the
        ' underlying float-bar series.
        MyBase.InitStyle()
        Dim bar As NFloatBarSeries = _series

        ' BarType is mapped onto the chart library's BarStyle through EnumUtil.EnumConvert.
        bar.BarStyle = CType(EnumUtil.EnumConvert(Me.BarType, GetType(BarStyle)), BarStyle)
        bar.BarEdgePercent = BarEdgePercentage
        bar.WidthPercent = BarWidth
        bar.HasBottomEdge = BarHasBottomEdge
        bar.HasTopEdge = BarHasTopEdge
    End Sub

    ''' <include file="HELPDOC_JA.XML" path="CHARTV/CLASS[@name=""Series""]/FUNC[@name=""SelectRegion""]/*" />
    Public Overrides Function SelectRegion(ByVal p_from As NVector, ByVal p_to As NVector) As NDataSeriesSubset
        Dim bar As NFloatBarSeries = _series
        Dim temp As NVector = p_from
        Dim temp_to As NVector = p_to
        Dim f1 As NDataSeriesSubset
        Dim f2 As NDataSeriesSubset
        Dim f3 As NDataSeriesSubset
        Dim result As NDataSeriesSubset
        Dim x As NDataSeries
        Dim y As NDataSeries

        ' Sorting the corners lets the rectangle be dragged in any direction; after these swaps
        ' temp holds the smaller X and Y and temp_to the larger.
        If temp.x > temp_to.x Then
            Swap(temp.x, temp_to.x)
        End If
        If temp.y > temp_to.y Then
            Swap(temp.y, temp_to.y)
        End If


        ' データをスキャンする
        result = New NDataSeriesSubset
        x = _xValues
        y = bar.Values
        ' Both filters use strict comparisons, so a row whose index lies exactly on an edge is
        ' left out. Example: corners at X 3.5 and 1.2 are swapped to 1.2..3.5 and rows 2 and 3 are
        ' returned; corners at 1 and 3 return only row 2.
        f2 = x.Filter(CompareMethod.Greater, temp.x)
        f3 = x.Filter(CompareMethod.Less, temp_to.x)
        f1 = f2
        ' Intersecting the two one-sided filters keeps only the rows inside the X interval.
        f1.Intersect(f3)
        result.Combine(f1)
        Return result
    End Function

    ''' <summary>オートカラーをマーカー数値から決定する</summary>
    ''' <param name="index">データ番号</param>
    ''' <returns>オートカラー値</returns>
    Private Function GetColor(ByVal index As Integer) As Color
        Dim bar As NFloatBarSeries = _series
        Dim highValue As Double
        Dim lowValue As Double

        ' 高ー低を計算する
        lowValue = bar.Values(index)
        highValue = bar.EndValues(index)

        ' 色を決定する
        If lowValue <= highValue Then
            Return MarkerColor
        Else
            Return ColorUtil.GetReverseColor(MarkerColor)
        End If
    End Function

    ''' <include file='HELPDOC_JA.XML' path='CHARTV/CLASS[@name="LineSeiries"]/PROP[@name="ApplySelect"]/*' />
    Public Overrides Sub ApplySelect(ByVal ds As Object)
        Dim bar As NFloatBarSeries = _series
        Dim i As Integer
        Dim shape As NFillEffect
        Dim color As Color

        ' 系列の色を設定する
        For i = 0 To bar.Values.Count - 1
            shape = bar.Appearance.FillEffects(i)
            color = GetColor(i)   ' 高ー低を計算する

            ' With ds Nothing every bar shows its plain direction colour; otherwise ds.Selected is
            ' called late-bound for each row, and selected bars are brightened by half.
            If Not IsNothing(ds) AndAlso ds.Selected(i) Then
                shape.Color = ColorUtil.GetBrightColor(color, 0.5)
            Else
                shape.Color = color
            End If
        Next
    End Sub

    ''' <include file="HELPDOC_JA.XML" path="CHARTV/CLASS[@name=""FloatBar""]/FUNC[@name=""GetScript""]/*" />
    Public Overrides Function GetSelectScript(ByVal p_from As NVector, ByVal p_to As NVector, xAxis As ChartAxis, yAxis As ChartAxis, zAxis As ChartAxis) As String
        Return ""
    End Function


    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As NSeriesCollection)
        ' The created series is stored in _series, which all the other methods of this class
        ' depend on.
        _series = SeriesCollection.Add(SeriesType.FloatBar)
        TypeName = "フロートバー"
    End Sub


    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, xAxis As ChartAxis, yAxis As ChartAxis, zAXis As ChartAxis) As Boolean
        Dim bar As NFloatBarSeries

        ' Base data handling runs before the float-bar specific loading below.
        MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
        bar = _series

        ' A bar needs both a begin column and an end column; if either is missing, nothing more is
        ' loaded and False is returned.
        If YCol = "" Or ZCol = "" Then
            Return False
        End If

        _XColName = XCol
        ' When an X column is given, its text becomes both the axis labels and the series labels;
        ' otherwise the axis is still set to a dimension axis, but no new labels are loaded.
        If XCol <> "" Then
            Dim tmp As System.Array
            xAxis.Type = ChartAxisType.Dimension
            tmp = StringUtil.ReadMultiCol(ds, XCol)
            xAxis.Labels = tmp
            bar.Labels.Clear()
            bar.Labels.FillFromEnumerable(tmp)
        Else
            xAxis.Type = ChartAxisType.Dimension
        End If
        ' The axis spans the row positions, e.g. 12 rows give a range of 0 to 11, matching the
        ' indices placed in _xValues.
        xAxis.SetMinMaxRange(0, ds.nRow() - 1, False, True, True)

        _xValues.Clear()
        Dim i As Integer
        For i = 0 To ds.nRow() - 1
            _xValues.Add(i)
        Next


        Dim DS2 As System.Array

        bar.Values.Clear()
        DS2 = DSUtil.GetOneCol(ds, YCol)
        bar.Values.FillFromEnumerable(DS2)
        ' The Y axis is fed both the begin column and the end column so that its range can take in
        ' both ends of every bar.
        yAxis.SetMinMaxVal(DS2, False)

        bar.EndValues.Clear()
        DS2 = DSUtil.GetOneCol(ds, ZCol)
        bar.EndValues.FillFromEnumerable(DS2)
        yAxis.SetMinMaxVal(DS2, False)

        Return (True)
    End Function


    ''' <include file="HELPDOC_JA.XML" path="CHARTV/CLASS[@name=""LineSeiries""]/FUNC[@name=""GetDetailedChartType""]/*" />
    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.FloatBar
    End Function

End Class

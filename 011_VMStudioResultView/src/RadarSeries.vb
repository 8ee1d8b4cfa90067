' Radar chart series. CreateSeries adds a Nevron radar series. InitStyle sets the radar border,
' fill colour and style on top of the inherited 2D styling. SetData loads values from the X column
' and puts the Y column's entries as category labels on the radar axis. The legend entry is the
' inherited single item, with its text replaced by the X axis caption.
Imports VMStudio.ResultView
Imports Nevron.NChart
Imports Nevron.GraphicsCore
Imports Infragistics.Win.UltraWinEditors
Imports System.ComponentModel

Namespace Global.VMStudio.ResultView

#Region "RadarSeries"
''' <summary>
''' レーダーチャート
''' </summary>
''' <remarks></remarks>
Public Class RadarSeries
    Inherits Series

#Region "Listに出さず非表示になるプロパティ"
    Private _RadarAreaColor As Color
    Private _RadarType As RadarType
    <DefaultValue(GetType(Color), "Blue")> _
    Public Property RadarAreaColor() As Color
        Get
            Return _RadarAreaColor
        End Get
        Set(ByVal Value As Color)
            _RadarAreaColor = Value
        End Set
    End Property

    <DefaultValue(GetType(RadarType), "Line")> _
    Public Property RadarType() As RadarType
        Get
            Return _RadarType
        End Get
        Set(ByVal Value As RadarType)
            _RadarType = Value
        End Set
    End Property
#End Region

#Region "初期化"

    Public Overrides Sub InitStyle()
        ' This runs first because the base sets FillMode to PerPoint, which is replaced by Default
        ' here. The border colour comes from the inherited BorderColor.
        MyBase.InitStyle()

        With CType(_series, Nevron.NChart.NRadarSeries)
            .Style = EnumUtil.EnumConvert(RadarType, GetType(Nevron.NChart.RadarStyle))
            .RadarBorder.Color = BorderColor
            .Appearance.FillMode = AppearanceFillMode.Default
            .RadarFillEffect.SetSolidColor(RadarAreaColor)
            .RadarFillEffect.SetTransparencyPercent(50)
        End With
    End Sub

    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As Nevron.NChart.NSeriesCollection)
        _series = SeriesCollection.Add(Nevron.NChart.SeriesType.Radar)
        TypeName = "レーダーグラフ"
    End Sub
#End Region

#Region "データセット"
    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String _
                                 , ByVal VCol As String, ByVal WCol As String, ByVal UCol As String _
                                 , ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
        MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)


        With CType(_series, Nevron.NChart.NRadarSeries)

            ' The method returns before touching the values, so an empty X column leaves the
            ' previous data in place.
            If XCol = "" Then Return False
            Dim arX As Array = ds.GetOneCol(XCol)
            xAxis.SetMinMaxVal(arX, False)
            ' This forces SelectedPoints whatever mode Series.InitStyle chose from
            ' DataLabelVisible.
            .DataLabels.Mode = Nevron.NChart.DataLabelsMode.SelectedPoints
            .Values.Clear()
            .Values.FillFromEnumerable(arX)


            If YCol <> "" Then
                Dim arY As Array = StringUtil.ReadMultiCol(ds, YCol)
                ' Category labels belong to the radar axis, not the series, so xAxis.NevronAxis
                ' must be an NRadarAxis. The labels are rebuilt from the first nRow entries of the
                ' Y column, which must therefore hold at least nRow values.
                With CType(xAxis.NevronAxis, NRadarAxis)
                    .RadarLabels.Clear()

                    Dim i As Integer
                    For i = 0 To ds.nRow - 1
                        .RadarLabels.Add(arY(i).ToString)
                    Next
                End With
            End If


        End With
        Return True
    End Function


    ''' <summary>
    ''' 凡例に表示する項目
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>形状等</remarks>
    Public Overrides Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        Dim items As NLegendDataItemCollection = MyBase.GetLegendItems

        ' Series.GetLegendItems returns exactly one item, so index 0 is that item. Its text
        ' becomes AxisXCaption, which SeriesBase.SetData sets to the X column name only when the x
        ' axis title is visible.
        Dim dataItem As NLegendDataItem = items(0)
        dataItem.Text = AxisXCaption
        Return items
    End Function
    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Radar
    End Function
#End Region



End Class
#End Region

End Namespace

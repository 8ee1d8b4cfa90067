' Draws a frequency bar chart from a table of counts built from the input data. SetData runs
' SummaryFilter.ApplyCounter on the X column once and caches the result in _masterDS. It then
' hands that table's first two titled columns to the base BarSeries as the X and Y columns.
' ApplySelect recolours every bar with RealDataColor, and the legend shows a single rectangle
' entry.
Imports Nevron.NChart
Imports Nevron.Standard

Public Class CountBarSeries
    Inherits BarSeries

    Public Sub New()
        MyBase.New()
    End Sub


#Region "Initialization"

    ''' <summary>
    ''' Holds the count table from the first successful SetData call. Later calls reuse it even if
    ''' they pass a different ds.
    ''' </summary>
    Dim _masterDS As Object

    Public Overrides Sub ApplySelect(ByVal ds As Object)
        ' Ignores ds. Every fill effect, one per value, gets RealDataColor.
        Dim s As NBarSeries = CType(Me._series, NBarSeries)

        Dim f As NFillEffect
        For i As Integer = 0 To CType(s, NSeries).Values.Count - 1
            f = CType((CType(s, NSeries)).Appearance.FillEffects.Item(i), NFillEffect)
            f.Color = Me.RealDataColor
        Next
    End Sub

    Public Overrides Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        ' A single legend entry with no line width and the fixed label text, whatever the data
        ' holds.
        Dim items As New NLegendDataItemCollection()
        Dim item1 As New NLegendDataItem()
        item1.MarkFillEffect.Color = MarkerColor
        item1.MarkShape = LegendMarkShape.Rectangle
        item1.LineProps.Width = 0
        item1.Text = "頻度"
        items.Add(item1)
        Return items
    End Function

    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
        ' An empty X column means there is nothing to count, so no data is set.
        If XCol = "" Then Return False
        '集計処理の場合は集計結果をベースとする
        If IsNothing(_masterDS) Then
            _masterDS = SummaryFilter.ApplyCounter(ds, XCol, "")
        End If
        If IsNothing(_masterDS) Then
            Return False
        End If
        '各ラベル、タイトル
        Dim sxcol As String = _masterDS.Title(0)
        ' The first title names the counted categories and the second names their counts. These
        ' become the X and Y columns for the base series.
        Dim scol As String = _masterDS.TItle(1)

        Return MyBase.SetData(_masterDS, sxcol, scol, "", "", "", "", xAxis, yAxis, zAXis)
    End Function

#End Region


    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Bar
    End Function

End Class

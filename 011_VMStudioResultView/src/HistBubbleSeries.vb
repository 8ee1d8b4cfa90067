''' <summary>
''' Shows counted frequencies as bubbles. SetData passes the incoming data set with the Y and X
''' column names to SummaryFilter.ApplyCounter, then hands the first three columns of the result to
''' the bubble base as its X, Y and V columns. The counted set is kept in _masterDS and built only
''' on the first call, so later SetData calls reuse it and ignore the data set they are given.
''' ApplySelect ignores any selection, and the legend has a single entry.
''' </summary>
Public Class HistBubbleSeries
    Inherits BubbleSeries

    Public Sub New()
        MyBase.New()
    End Sub

    Private _masterDS As Object

    Public Overrides Sub ApplySelect(ByVal ds As Object)
        Dim ns As Nevron.NChart.NShapeSeries = _series
        Dim i As Integer
        For i = 0 To ns.Values.Count - 1 '選択状態はとり得ない。

            Dim nfe As Nevron.Standard.NFillEffect = ns.Appearance.FillEffects(i)
            nfe.Color = RealDataColor '常に不変
        Next

        Dim nfe2 As Nevron.Standard.NFillEffect
        For Each nfe2 In ns.Appearance.FillEffects
            nfe2.SetTransparencyPercent(10)
            '枠線の色を考えれば、半透明にするしかない。
        Next

    End Sub

    Public Overrides Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        Dim items As New Nevron.NChart.NLegendDataItemCollection
        Dim li As New Nevron.NChart.NLegendDataItem
        li.MarkFillEffect.Color = MarkerColor
        li.MarkShape = Nevron.NChart.LegendMarkShape.Cylinder
        li.LineProps.Width = 0
        li.Text = "頻度"
        items.Add(li)
        Return items
    End Function

    Public Overrides Function SetData(ByVal ds As Object, _
                                       ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, _
                                       ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
        ' Counting needs both column names, so if either one is empty the method returns False
        ' before anything is counted.
        If XCol = "" Or YCol = "" Then Return False

        '類数および度数の集計
        If IsNothing(_masterDS) Then
            _masterDS = SummaryFilter.ApplyCounter(ds, YCol, XCol)
        End If

        If IsNothing(_masterDS) Then Return False

        ' 集計済　集計された数値を扱う
        Dim x As String = _masterDS.Title(0)
        Dim y As String = _masterDS.Title(1)
        Dim v As String = _masterDS.TItle(2)

        ' The Z, W and U columns stay empty, so only the counted X, Y and V columns reach the
        ' bubble base.
        Return MyBase.SetData(_masterDS, x, y, "", v, "", "", xAxis, yAxis, zAXis)
    End Function


    Public Overloads Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Bar
    End Function
End Class

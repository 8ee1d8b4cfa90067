Imports System.IO
Imports Nevron.NChart
Imports VMStudio.ResultView
Imports vmstudioDataViewer
Imports Xunit

' 011's charts that hand a script to the studio's script engine (the vmsScript.exe stand-in beside
' the tests), on a 015 sheet given to the ChartViewer as 012 gives it.
Public Class ChartScriptTests

    Private Shared Function Sheet() As ctlVmsDataViewer
        Dim dir As String = Path.Combine(Path.GetTempPath(), "chartscript")
        Directory.CreateDirectory(dir)
        Dim csv As String = Path.Combine(dir, "sheet.csv")
        File.WriteAllLines(csv, New String() {"name,kind,x,y", "a,p,1,10", "b,q,2.5,20", "a,p,4,30", "a,q,9,40", "b,q,10,50"})
        Dim ds As New ctlVmsDataViewer
        ds.loadObject(True, csv, "", "sheet", "", False, Nothing)
        Return ds
    End Function

    ' A script error's message box is closed at once, so a broken job fails instead of waiting.
    Private Shared Function Closer() As Timer
        Dim timer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType.Name = "MessageBoxForm" Then f.Close()
                                   Next
                               End Sub
        Return timer
    End Function

    Private Shared Function Viewer(ByVal bs As BaseSetting) As ChartViewer
        Dim ds As ctlVmsDataViewer = Sheet()
        Dim closer As Timer = ChartScriptTests.Closer()
        Dim v As New ChartViewer
        v.Size = New Size(400, 300)
        v.DataSheet = ds
        Try
            v.CreateLayerByBaseSetting(bs)
            v.RedrawImmediate()
        Finally
            closer.Dispose()
        End Try
        Return v
    End Function

    Private Shared Function Setting(ByVal ct As BaseSetting.BaseChartType, ByVal x As String, Optional ByVal y As String = "") As BaseSetting
        Dim bs As New BaseSetting
        bs.ChartType = ct
        bs.xColNameStr = x : bs.yColNameStr = y
        bs.zColNameStr = "" : bs.vColNameStr = "" : bs.wColNameStr = "" : bs.uColNameStr = ""
        Return bs
    End Function

    <Fact>
    Public Sub CountBarCountsEachValue()
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Multi, "kind"))
        Assert.Equal(ChartType.CountBar, v.Blocks(0).Layers(0).ChartType)
        Dim bar = DirectCast(v.PrimitiveChartControl.Charts(0).Series(0), NBarSeries)
        Assert.Equal(New Object() {2, 3}, bar.Values.ToArray())
    End Sub

    <Fact>
    Public Sub HistogramBarCountsIntoBins()
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Histgram, "x"))
        Dim shape = DirectCast(v.PrimitiveChartControl.Charts(0).Series(0), NShapeSeries)
        Assert.Equal(New Object() {2.0, 1.0, 0.0, 0.0, 2.0}, shape.YSizes.ToArray())

        ' Bins by width 4 over 1 to 10 are each 4 wide; adjusted bins over one value don't overflow.
        Using c = Closer()
            Dim byWidth = SummaryFilter.ApplyHistByWidth(Sheet(), "x", 4)
            Assert.Equal(New Object() {1, 5, 9}, DirectCast(byWidth.GetOneCol(0), Array).Cast(Of Object).ToArray())
            Assert.Equal(New Object() {5, 9, 13}, DirectCast(byWidth.GetOneCol(1), Array).Cast(Of Object).ToArray())
            Dim oneValue = SummaryFilter.ApplyHist(Sheet(), "x", 5, True, False, 4, 4)
            Assert.Equal(5, oneValue.GetOneCol(2).Length)
        End Using
    End Sub

    <Fact>
    Public Sub HistogramBubbleCountsPairs()
        ' Block (kind, name) of the matrix: X name, Y kind, from the engine's counts (a,q) 1, (a,p) 2,
        ' (b,q) 2 (sorted by name, then kind descending). A text column against x gives a box.
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Matrix, "name, kind, x"))
        Assert.Equal(ChartType.HistBubble, v.Blocks(3).Layers(0).ChartType)
        Assert.Equal(ChartType.Box, v.Blocks(6).Layers(0).ChartType)
        Dim bubbles = DirectCast(v.PrimitiveChartControl.Charts(3).Series(1), NShapeSeries)
        Assert.Equal(New Object() {0.0, 0.0, 1.0}, bubbles.XValues.ToArray())
        Assert.Equal(New Object() {1.0, 0.0, 1.0}, bubbles.Values.ToArray())
        Assert.Equal(bubbles.XSizes(1), bubbles.XSizes(2))
        Assert.True(bubbles.XSizes(0) < bubbles.XSizes(1))
    End Sub

    <Fact>
    Public Sub TransposedChartHasOneSeriesPerRow()
        Dim bs = Setting(BaseSetting.BaseChartType.Bar, "name", "x, y")
        bs.swapRowColumn = True
        Dim v = Viewer(bs)
        ' One layer per sheet row, each with that row's x and y.
        Assert.Equal(5, v.Blocks(0).Layers.Count)
        Assert.Equal("b", v.Blocks(0).Layers(1).YCol)
        Assert.Equal(New Object() {2.5, 20.0}, DirectCast(v.PrimitiveChartControl.Charts(0).Series(1), NBarSeries).Values.ToArray())
    End Sub
End Class

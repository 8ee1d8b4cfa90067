Imports Xunit
Imports VMStudio.ResultView

Public Class ChartLibTests

    Private Shared Function Sheet() As DataSheet
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "chartlib_sheet.csv")
        IO.File.WriteAllLines(path, New String() {
            "name,x,y,z,v,w,u",
            "a,1,2,3,4,5,1",
            "b,2,4,1,5,6,2",
            "c,3,1,2,6,4,1",
            "a,4,3,5,2,3,2",
            "b,5,5,4,3,7,1"})
        Dim ds As New DataSheet
        ds.ReadFile(path)
        Return ds
    End Function

    Private Shared Function Viewer(ByVal ds As DataSheet) As ChartViewer
        Dim v As New ChartViewer
        v.Size = New Size(400, 300)
        v.DataSheet = ds
        Return v
    End Function

    Private Shared Function Setting(ByVal ct As BaseSetting.BaseChartType, ByVal x As String, ByVal y As String, Optional ByVal z As String = "", Optional ByVal v As String = "", Optional ByVal w As String = "", Optional ByVal u As String = "") As BaseSetting
        Dim bs As New BaseSetting
        bs.ChartType = ct
        bs.xColNameStr = x : bs.yColNameStr = y : bs.zColNameStr = z
        bs.vColNameStr = v : bs.wColNameStr = w : bs.uColNameStr = u
        Return bs
    End Function

    <Fact>
    Public Sub EachChartTypeDraws()
        ' type, x, y, z, v, w, u, the layer type drawn
        Dim cases As Object()() = {
            New Object() {BaseSetting.BaseChartType.Bar, "name", "y,z", "", "", "", "", ChartType.Bar},
            New Object() {BaseSetting.BaseChartType.StackBar, "name", "y,z", "", "", "", "", ChartType.Bar},
            New Object() {BaseSetting.BaseChartType.FloatBar, "name", "y", "z", "", "", "", ChartType.FloatBar},
            New Object() {BaseSetting.BaseChartType.Line, "name", "y,z", "", "", "", "", ChartType.Line},
            New Object() {BaseSetting.BaseChartType.Area, "name", "y", "", "", "", "", ChartType.Area},
            New Object() {BaseSetting.BaseChartType.Point, "x", "y", "z", "", "", "", ChartType.Point},
            New Object() {BaseSetting.BaseChartType.Bubble, "x", "y", "z", "v", "", "u", ChartType.Bubble},
            New Object() {BaseSetting.BaseChartType.HighLow, "name", "y", "z", "", "", "", ChartType.HighLow},
            New Object() {BaseSetting.BaseChartType.Stock, "x", "y", "z", "v", "name", "", ChartType.Stock},
            New Object() {BaseSetting.BaseChartType.Pie, "name", "y", "", "", "", "", ChartType.Pie},
            New Object() {BaseSetting.BaseChartType.Polar, "x", "y", "", "", "", "", ChartType.Polar},
            New Object() {BaseSetting.BaseChartType.Radar, "y,z", "name", "", "", "", "", ChartType.Radar},
            New Object() {BaseSetting.BaseChartType.Surface, "x", "y", "z", "", "", "", ChartType.Surface}}
        For Each c In cases
            Dim v = Viewer(Sheet())
            v.CreateLayerByBaseSetting(Setting(c(0), c(1), c(2), c(3), c(4), c(5), c(6)))
            v.RedrawImmediate()
            Dim layer As ChartLayer = v.Blocks(0).Layers(0)
            Assert.Equal(CType(c(7), ChartType), layer.ChartType)
            Assert.True(v.PrimitiveChartControl.Charts(0).Series.Count > 0, c(0).ToString)
            v.Dispose()
        Next
    End Sub
End Class

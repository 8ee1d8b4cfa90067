' Draws stock candles through a Nevron stock series created in CreateSeries. InitStyle copies the
' candle properties declared here onto that series. SetData clears the series, refills it row by
' row from four price columns, feeds the y axis and chooses the x axis from the optional label
' column. ApplySelect must run after SetData, because it colours each candle from the open and
' close values that SetData stored and brightens the selected rows.
Imports Infragistics.Win.UltraWinDataSource
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Nevron.NChart
Imports Nevron.Standard

''' <summary>
''' 株価グラフのシリーズクラス
''' </summary>
Public Class StockSeries
    Inherits XYScatterSeries
    ''' <summary>
    ''' 終値を表示するか
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Property StockCloseValVisible() As Boolean = True
    ''' <summary>
    ''' キャンドル足の奥行き
    ''' </summary>
    ''' <remarks>0-100</remarks>
    <System.ComponentModel.DefaultValue(20)> _
    Public Property StockDepthPercent() As Integer = 20
    ''' <summary>
    ''' 下降キャンドルの色
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Red")> _
    Public Property StockDownColor() As System.Drawing.Color = System.Drawing.Color.Red
    ''' <summary>
    ''' 高値-安値のラインを表示するか
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Property StockHighLowLineVisible() As Boolean = True
    ''' <summary>
    ''' 始値を表示するか
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Property StockOpenValVisible() As Boolean = True
    ''' <summary>
    ''' スタイル
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(VMStudio.ResultView.StockType), "Bar")> _
    Public Property StockType() As StockType = VMStudio.ResultView.StockType.Bar
    ''' <summary>
    ''' 上昇キャンドルの色
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Blue")> _
    Public Property StockUpColor() As System.Drawing.Color = System.Drawing.Color.Blue
    ''' <summary>
    ''' キャンドル足の横幅
    ''' </summary>
    ''' <remarks>0.1-10</remarks>
    <System.ComponentModel.DefaultValue(80)> _
    Public Property StockWidth() As Integer = 80
    Public Sub New()
        MyBase.New()
    End Sub
    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As NSeriesCollection)
        _series = SeriesCollection.Add(SeriesType.Stock)
        XValSelectionMode = True
        TypeName = "ストックグラフ"
    End Sub
    Public Overrides Sub InitStyle()
        MyBase.InitStyle()
        Dim s As NStockSeries = _series
        ' EnumUtil.EnumConvert maps the local StockType value onto Nevron's CandleStyle
        ' enumeration.
        s.CandleStyle = EnumUtil.EnumConvert(Me.StockType, GetType(CandleStyle))
        s.CandleDepthPercent = StockDepthPercent
        s.ShowHighLow = StockHighLowLineVisible
        s.ShowOpen = StockOpenValVisible
        s.ShowClose = StockCloseValVisible
        s.UpLineProps.Color = StockUpColor
        s.DownLineProps.Color = StockDownColor
        ' The Nevron width is the property divided by ten, and / is floating division in Visual
        ' Basic, so the default 80 gives 8.0 and 85 gives 8.5.
        s.CandleWidth = StockWidth / 10
        ' The high-low line width is fixed at 2 and has no property of its own.
        s.HighLowLineProps.Width = 2
    End Sub
    ''' <summary>
    ''' データとプロパティから最終的な色を決定
    ''' </summary>
    Private Function GetColor(ByVal irow As Integer) As Color
        Dim s As NStockSeries = _series
        Dim openval As Double = s.OpenValues(irow)
        Dim closeval As Double = s.CloseValues(irow)
        Dim retcolor As Color
        ' A candle counts as rising only when close exceeds open: open 100 and close 105 take
        ' StockUpColor, while an unchanged 100/100 takes StockDownColor. An active series is then
        ' lightened by 0.2.
        If openval < closeval Then
            retcolor = StockUpColor
        Else
            retcolor = StockDownColor
        End If
        If Active Then
            retcolor = ColorUtil.GetBrightColor(retcolor, 0.2)
        End If
        Return retcolor
    End Function


    Public Overrides Sub ApplySelect(ByVal ds As Object)
        'SetDataのあとで呼ぶ
        Dim s As NStockSeries = _series
        ' The loop uses one fill effect per stored value. GetColor indexes OpenValues and
        ' CloseValues by the same i, which is why SetData has to run first.
        For i As Integer = 0 To s.Values.Count - 1
            Dim effects As NFillEffect = s.Appearance.FillEffects(i)
            Dim col As Color = GetColor(i)
            ' Without a data set, every candle keeps its up/down colour. ds.Selected is late-bound
            ' and is resolved at run time.
            If Not IsNothing(ds) Then
                If ds.Selected(i) Then
                    ' Selected rows are lightened by a further 0.5, on top of any 0.2 already
                    ' applied for an active series.
                    col = ColorUtil.GetBrightColor(col, 0.5)
                End If
            End If
            effects.Color = col
        Next
    End Sub
    Private Function EmptyData(ByVal nRow As Integer) As Array
        ' Builds the sequence 0..nRow-1 as doubles: nRow 3 gives {0, 1, 2}, and nRow 0 declares
        ' X(-1), an empty array.
        Dim X(nRow - 1) As Double
        For i As Integer = 0 To nRow - 1
            X(i) = i
        Next
        Return X

    End Function

    ''' <summary>
    ''' データセット、x,y,z,w,u軸の項目から設定
    ''' </summary>
    ''' <param name="ds">設定元データ</param>
    ''' <param name="XCol">X値のカラム文字</param>
    ''' <param name="YCol">Y値のカラム文字列</param>
    ''' <param name="ZCol">Z値のカラム文字列</param>
    ''' <param name="VCol">Value値のカラム文字列</param>
    ''' <param name="WCol">Label値のカラム文字列</param>
    ''' <param name="UCol">Mark値のカラム文字列</param>
    ''' <param name="xAxis"></param>
    ''' <param name="yAxis"></param>
    ''' <param name="zAXis"></param>
    ''' <remarks></remarks>
    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
        Dim s As NStockSeries = _series
        Dim nRow As Integer = ds.nrow()
        ' The base is given an empty X column so it does not take XCol as the x value. It runs
        ' before the check below, so its work has already been applied when that check returns
        ' False.
        MyBase.SetData(ds, "", YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
        '指定したカラムが一個でもなかったらの処理
        If XCol = "" Or YCol = "" Or ZCol = "" Or VCol = "" Then
            Return False
        End If
        'X,Y軸の設定
        Dim datax As IList = DSUtil.GetOneCol(ds, XCol)
        Dim datav As IList = DSUtil.GetOneCol(ds, YCol)
        Dim datacl As IList = DSUtil.GetOneCol(ds, ZCol)
        Dim dataop As IList = DSUtil.GetOneCol(ds, VCol)
        s.ShowClose = True
        s.ShowHighLow = True
        s.UseXValues = False
        ' Every value list is emptied before the refill, so a second SetData replaces the data
        ' rather than appending to it.
        s.Values.Clear()
        s.HighValues.Clear()
        s.LowValues.Clear()
        s.OpenValues.Clear()
        s.CloseValues.Clear()
        s.XValues.Clear()
        For i As Integer = 0 To nRow - 1
            ' Each row passes the ZCol, XCol, YCol and VCol values in that order, so every column
            ' must hold at least nRow entries.
            s.AddStock(datacl(i), datax(i), datav(i), dataop(i))
        Next
        yAxis.SetMinMaxVal(datacl, False)
        yAxis.SetMinMaxVal(datax, False)
        yAxis.SetMinMaxVal(datav, False)
        yAxis.SetMinMaxVal(dataop, False)

        If WCol <> "" Then
            Dim wcols As Array = StringUtil.ReadMultiCol(ds, WCol)
            Dim tmpw As String
            ' The runtime type of the first label decides the axis. Text labels such as A, B, C
            ' make a category axis spanning 0 to 2 with points at 0..nRow-1. Anything else is used
            ' as numeric X values.
            tmpw = (CType(wcols.GetValue(0), System.Object)).GetType().Name
            If tmpw = "String" Then
                xAxis.Type = ChartAxisType.Dimension
                xAxis.Labels = CType(wcols, String())
                xAxis.SetMinMaxRange(0, wcols.Length - 1, False, True, True)
                s.UseXValues = False
                s.XValues.Clear()
                For i As Integer = 0 To nRow - 1
                    s.XValues.Add(i)
                Next
            Else
                xAxis.Type = ChartAxisType.Numeric
                s.UseXValues = True
                s.XValues.Clear()
                s.XValues.FillFromEnumerable(wcols)
            End If
        Else
            ' Without a label column, candles are placed at 0..nRow-1 on a numeric axis.
            xAxis.Type = ChartAxisType.Numeric
            s.UseXValues = False
            s.XValues.Clear()
            For i As Integer = 0 To nRow - 1
                s.XValues.Add(i)
            Next
        End If
        If WCol <> "" Then
            ' The label column is read a second time and also attached as per-point labels.
            s.Labels().Clear()
            Dim wcols As Array = StringUtil.ReadMultiCol(ds, WCol)
            s.Labels.FillFromEnumerable(wcols)
        End If
        xAxis.Title = WCol
        ' The y title lists the four column names, so columns A, B, C, D give A/B/C/D.
        yAxis.Title = XCol & "/" & YCol & "/" & ZCol & "/" & VCol
        Return True
    End Function

    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Stock
    End Function
End Class

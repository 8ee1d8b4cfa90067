' Draws a 3D mesh surface from three numeric columns. SetData converts the columns to doubles,
' turns them with GridUtil.GetMeshValue into cells of a square grid with _numGrid cells per side,
' writes the cells into the Nevron mesh series and sets the axis ranges. Only then does it store
' the data set in _resultDS. InitStyle does nothing until that has happened; afterwards it scans
' the grid for its lowest and highest values and builds the colour palette between them.
' GenerateMesh is a separate path that builds a script to average and interpolate the columns and
' hands it to ScriptUtil.RunScript.
Imports System.Drawing
Imports System.Text
Imports Infragistics.Win.UltraWinDataSource
Imports Nevron.NChart
''' <summary>
''' 曲面グラフのシリーズクラス
''' </summary>
Public Class SurfaceSeries
    Inherits SeriesBase
    ''' <summary>
    ''' Stays Nothing until SetData finishes, and InitStyle uses it as the signal that the grid
    ''' holds data.
    ''' </summary>
    Private _resultDS = Nothing
    ''' <summary>
    ''' Grid size per side used by SetData: the default 20 gives a 20 by 20 mesh.
    ''' </summary>
    Private _numGrid As Integer = 20
    Private _xMin As Double
    Private _xMax As Double
    Private _yMin As Double
    Private _yMax As Double
    Private matrix(3, 3) As Double
    Private Sub SetRange()

    End Sub

    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides ReadOnly Property Dimension() As ChartDimension
        Get
            Return ChartDimension.Chart3D
        End Get
    End Property
    ''' <summary>
    ''' 配色パターン
    ''' </summary>       
    <System.ComponentModel.DefaultValue(GetType(VMStudio.ResultView.SurfaceColorStyle), "Thermography")> _
    Public Property SurfaceColorStyle() As SurfaceColorStyle = VMStudio.ResultView.SurfaceColorStyle.Thermography
    ''' <summary>
    ''' 枠線の設定
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(VMStudio.ResultView.SurfaceFrameStyle), "Mesh")> _
    Public Property SurfaceFrameStyle() As SurfaceFrameStyle = VMStudio.ResultView.SurfaceFrameStyle.Mesh
    ''' <summary>
    ''' 最大値の時の色
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "Red")> _
    Public Property SurfaceHighestColor() As System.Drawing.Color = System.Drawing.Color.Red
    ''' <summary>
    ''' 最小値の時の色
    ''' </summary>
    <System.ComponentModel.DefaultValue(GetType(System.Drawing.Color), "SkyBlue")> _
    Public Property SurfaceLowestColor() As System.Drawing.Color = System.Drawing.Color.SkyBlue
    ''' <summary>
    ''' 変化点を滑らかにするか
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Property SurfaceSmoothPalette() As Boolean = True
    ''' <summary>
    ''' 変化点の枠線を表示するか
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Property SurfacePaletteFrame() As Boolean = True
    ''' <summary>
    ''' 外観を何パーセント透かすか
    ''' </summary>
    <System.ComponentModel.DefaultValue(0)> _
    Public Property SurfaceTransparency() As Integer
    ''' <summary>
    ''' なめらかに描画するか
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
    Public Property SurfaceDrawFlat() As Boolean
    Public Overrides Sub InitStyle()
        ' Styling before SetData is skipped entirely, including the base styling.
        If IsNothing(_resultDS) = True Then Exit Sub
        MyBase.InitStyle()
        With CType(_series, NMeshSurfaceSeries)

            Dim maxval As Double
            Dim minval As Double
            ' The extremes start at the opposite limits, so the first grid value sets both.
            maxval = Double.MinValue
            minval = Double.MaxValue
            For j As Integer = 0 To .Data.GridSizeX - 1
                For i As Integer = 0 To .Data.GridSizeZ - 1
                    Dim val As Double = .Data.GetValueZ(j, i)
                    If maxval < val Then
                        maxval = val
                    End If
                    If val < minval Then
                        minval = val
                    End If
                Next
            Next

            ' The automatic palette is turned off so that the stops added below are used.
            .AutomaticPalette = False
            Dim palette As NPalette
            palette = .Palette
            palette.Clear()
            ' The step is one tenth of the span: with min 0 and max 50 it is 5.
            Dim range As Double = (maxval - minval) / 10.0
            Dim num As Integer = 0
            ' Thermography adds eleven stops at min + k*step for k = 0..10, so Violet sits at the
            ' minimum and DarkRed at the maximum. With min 0 and max 50 the stops fall at 0, 5,
            ' ..., 50.
            If SurfaceColorStyle = ResultView.SurfaceColorStyle.Thermography Then
                palette.Add(minval + range * num, Color.Violet)
                num += 1
                palette.Add(minval + range * num, Color.Blue)
                num += 1
                palette.Add(minval + range * num, Color.LightBlue)
                num += 1
                palette.Add(minval + range * num, Color.SkyBlue)
                num += 1
                palette.Add(minval + range * num, Color.LightGreen)
                num += 1
                palette.Add(minval + range * num, Color.GreenYellow)
                num += 1
                palette.Add(minval + range * num, Color.Yellow)
                num += 1
                palette.Add(minval + range * num, Color.Orange)
                num += 1
                palette.Add(minval + range * num, Color.Red)
                num += 1
                palette.Add(minval + range * num, Color.Crimson)
                num += 1
                palette.Add(minval + range * num, Color.DarkRed)
            ElseIf SurfaceColorStyle = ResultView.SurfaceColorStyle.Custom Then

                ' Custom uses just two stops, the lowest and highest colours at the data extremes.
                ' Any other style leaves the palette empty after Clear.
                palette.Add(minval, _SurfaceLowestColor)
                palette.Add(maxval, _SurfaceHighestColor)
            End If
            ' These lines read the auto-property backing fields, which hold the same values as the
            ' public properties. EnumUtil.EnumConvert maps the frame style onto Nevron's
            ' enumeration.
            .FrameStyle = EnumUtil.EnumConvert(_SurfaceFrameStyle, GetType(Nevron.NChart.SurfaceFrameStyle))
            .DrawFlat = _SurfaceDrawFlat
            .SmoothPalette = _SurfaceSmoothPalette
            .PaletteFrame = _SurfacePaletteFrame
            .FillEffect.SetTransparencyPercent(_SurfaceTransparency)
        End With
    End Sub
    Private Function GenerateMesh(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String) As Object
        ' A missing column name returns Nothing before any script is built.
        If XCol = "" Or YCol = "" Or ZCol = "" Then
            Return Nothing
        End If
        Dim sr1 As New StringBuilder()
        Dim sw1 As New System.IO.StringWriter(sr1)
        Dim sr2 As New StringBuilder()
        Dim sw2 As New System.IO.StringWriter(sr2)
        With sw1
            .WriteLine("cmdS = #begin")
            .WriteLine("x <- input$" & XCol & ";")
            .WriteLine("x <- input$" & XCol & ";")
            .WriteLine("y <- input$" & YCol & ";")
            .WriteLine("z <- input$" & ZCol & ";")
            ' The script averages x for each (y, z) pair and takes the row and column positions of
            ' that table. It keeps only the pairs that had data and interpolates a regular grid
            ' from them.
            .WriteLine("result <- tapply( x, list(y, z), mean );")
            .WriteLine("x <- as.vector(row(result));")
            .WriteLine("y <- as.vector(col(result));")
            .WriteLine("z <- as.vector(result);")
            .WriteLine("flag <- !is.na(z);")
            .WriteLine("xi <- x[flag];")
            .WriteLine("yi <- y[flag];")
            .WriteLine("zi <- z[flag];")
            .WriteLine("inter <- interp(xi, yi, zi);")
            .WriteLine("xo <- inter$x;")
            .WriteLine("yo <- inter$y;")
            .WriteLine("zo <- inter$z;")
            .WriteLine("rows <- as.vector(row(zo));")
            .WriteLine("cols <- as.vector(col(zo));")
            .WriteLine("xval <- as.double(xo[rows]);")
            .WriteLine("yval <- as.double(yo[cols]);")
            .WriteLine("zval <- as.vector(zo);")
            ' Cells the interpolation leaves empty are filled with the mean of the interpolated
            ' grid, so the output has no gaps.
            .WriteLine("zval[is.na(zval)] <- mean(zo, na.rm = T);")
            .WriteLine("zval <- as.double(zval);")
            ' The output frame carries grid indices and coordinates for each cell: xi, yi, x, y
            ' and z.
            .WriteLine("output <- data.frame(xi = rows, yi = cols, ")
            .WriteLine("   x = xval, y = yval, z = zval);")
            .WriteLine("#end;")
            .WriteLine("run_script(cmdS, ""s"", input, ?output);")
        End With
        sw1.Close()
        sw2.Close()
        Return ScriptUtil.RunScript(ds, sr1.ToString(), sr2.ToString())
    End Function
    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As NSeriesCollection)
        _series = SeriesCollection.Add(SeriesType.MeshSurface)
    End Sub
    Public Function GetValueArray(ByVal vals As Array) As Double()
        'Excelなどからコピーしてきた空白を含む文字列の項目を数値Doubleに変換
        Dim nsize As Integer = vals.Length
        Dim ret(nsize - 1) As Double
        For i As Integer = 0 To nsize - 1
            ' Val reads the leading number and ignores blanks, so " 1 2.5" gives 12.5 and text
            ' such as "abc" gives 0 instead of failing.
            ret(i) = Val(vals(i))
        Next
        Return ret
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
        Dim p As NMeshSurfaceSeries = _series
        ' Column names are not checked here. Each column goes through GetValueArray, so text cells
        ' become numbers.
        Dim XData() As Double = GetValueArray(DSUtil.GetOneCol(ds, XCol))
        Dim YData() As Double = GetValueArray(DSUtil.GetOneCol(ds, YCol))
        Dim ZData() As Double = GetValueArray(DSUtil.GetOneCol(ds, ZCol))
        Dim ngridx As Integer

        ngridx = _numGrid
        Dim tmpdata() As System.Array
        ' GetMeshValue returns five parallel arrays: two grid-index arrays followed by the x, y
        ' and z values of each cell.
        tmpdata = GridUtil.GetMeshValue(XData, YData, ZData, ngridx)
        Dim cols() As Integer
        Dim rows() As Integer
        Dim xvals() As Double
        Dim yvals() As Double
        Dim zvals() As Double
        cols = tmpdata(0)
        rows = tmpdata(1)
        xvals = tmpdata(2)
        yvals = tmpdata(3)
        zvals = tmpdata(4)

        Dim ndata As Integer = xvals.Length
        ' The old mesh is cleared and resized to ngridx by ngridx before refilling, so a second
        ' SetData replaces the surface.
        p.Data.Clear()
        p.Data.SetGridSize(ngridx, ngridx)

        For i As Integer = 0 To ndata - 1
            ' Cell i is placed at grid position (cols(i), rows(i)), and the loop relies on all
            ' five arrays having ndata entries.
            p.Data.SetValue(cols(i), rows(i), zvals(i), xvals(i), yvals(i))
        Next
        ' The input X range goes to the x axis, the input Y range to the depth z axis, and the
        ' surface heights to the vertical y axis.
        xAxis.SetMinMaxVal(xvals, False)
        zAXis.SetMinMaxVal(yvals, False)
        yAxis.SetMinMaxVal(zvals, False)
        ' The data set is stored only after the mesh is filled, which lets InitStyle run from this
        ' point on.
        _resultDS = ds

        Return True
    End Function
    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Surface
    End Function
End Class

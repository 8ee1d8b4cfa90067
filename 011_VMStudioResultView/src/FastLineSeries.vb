' Draws a line chart on top of the scatter base and sets up the Nevron line series from the
' LineType, LineWidth, LineColor and LineMultiMode properties. CreateSeries adds the line series,
' InitStyle styles it, and SetData fills it and sets the Y axis range for the multi-line mode. The
' group leader is always drawn overlapped and unclustered. For incremental drawing, ValuesClear
' sets maximumPointNo and resets currentPointNo, Resize sets the step size, and each TimerTick
' appends the next block of points until the Y column is used up.
Imports Nevron.NChart
Imports Nevron.GraphicsCore
Imports Nevron.Standard

Public Class FastLineSeries
    Inherits FastXYScatterSeries

    Private _dimension As ChartDimension = ChartDimension.Chart2D
    ''' <summary>
    ''' Styles not listed in the Select Case return the Boolean default, False.
    ''' </summary>
    Friend Overrides ReadOnly Property IsClustered() As Boolean
        Get
            If GroupLeader Then
                Return False
            End If
            Select Case _lineMultiMode
                Case MultiLineMode.Overlaped
                    Return True
                Case MultiLineMode.Stacked
                    Return True
                Case MultiLineMode.StackedPercent
                    Return True
                Case MultiLineMode.Series
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Marker styles with no matching case return the enum's default value, because the function
    ''' ends without an explicit Return.
    ''' </summary>
    Private Function GetLegendMark(ByVal mark As MarkerStyle) As LegendMarkShape
        Select Case mark
            Case MarkerStyle.Bar
                Return LegendMarkShape.Rectangle
            Case MarkerStyle.Cone
                Return LegendMarkShape.Triangle
            Case MarkerStyle.InvertedCone
                Return LegendMarkShape.InvertedTriangle
            Case MarkerStyle.Pyramid
                Return LegendMarkShape.Triangle
            Case MarkerStyle.InvertedPyramid
                Return LegendMarkShape.InvertedTriangle
            Case MarkerStyle.Cross
                Return LegendMarkShape.Cross
            Case MarkerStyle.Cylinder
                Return LegendMarkShape.Ellipse
            Case MarkerStyle.DiagonalCross
                Return LegendMarkShape.DiagonalCross
            Case MarkerStyle.Sphere
                Return LegendMarkShape.Ellipse
            Case MarkerStyle.Ellipse
                Return LegendMarkShape.Ellipse
            Case MarkerStyle.Star
                Return LegendMarkShape.Star
        End Select
    End Function

#Region "各属性"


    Private _lineType As LineType
    Private _linePattern As LinePattern
    <System.ComponentModel.DefaultValueAttribute(GetType(LineType), "Line")> _
    Public Property LineType() As LineType
        Get
            Return _lineType
        End Get
        Set(ByVal Value As LineType)
            _lineType = Value
        End Set
    End Property

    Private _lineWidth As Integer
    <System.ComponentModel.DefaultValueAttribute(2)> _
    Public Property LineWidth() As Integer
        Get
            Return _lineWidth
        End Get
        Set(ByVal Value As Integer)
            _lineWidth = Value
        End Set
    End Property
    Private _lineColor As Color
    <System.ComponentModel.DefaultValueAttribute(GetType(Color), "Black")> _
    Public Property LineColor() As Color
        Get
            Return _lineColor
        End Get
        Set(ByVal Value As Color)
            _lineColor = Value
        End Set
    End Property
    Private _lineMultiMode As MultiLineMode
    <System.ComponentModel.DefaultValueAttribute(GetType(MultiLineMode), "Overlaped")> _
    Public Property LineMultiMode() As MultiLineMode
        Get
            Return _lineMultiMode
        End Get
        Set(ByVal Value As MultiLineMode)
            _lineMultiMode = Value
        End Set
    End Property

    Public Overrides Sub InitStyle()
        MyBase.InitStyle()
        ' A group leader is forced to Overlaped. For other series, a LineMultiMode that EnumUtil
        ' cannot convert to the Nevron enum also falls back to Overlaped instead of failing
        ' styling.
        Dim line As NLineSeries = CType(Me._series, NLineSeries)
        '各設定の設定はココー
        '線の多重表示の設定
        If GroupLeader Then
            line.MultiLineMode = MultiLineMode.Overlaped
        Else
            Try
                line.MultiLineMode = CType(EnumUtil.EnumConvert(Me.LineMultiMode, GetType(Nevron.NChart.MultiLineMode)), Nevron.NChart.MultiLineMode)
            Catch ex As Exception
                line.MultiLineMode = MultiLineMode.Overlaped
            End Try
        End If

        '線の太さの設定
        line.DepthPercent = Me.LineWidth

        ' The colour is set here and again by SetSolidColor below. The 50 percent transparency is
        ' applied last, so it is what stays on the line fill.
        line.LineFillEffect.Color = Me.LineColor
        line.LineStyle = CType(EnumUtil.EnumConvert(Me.LineType, GetType(LineSeriesStyle)), LineSeriesStyle)
        line.Appearance.FillMode = AppearanceFillMode.Series
        line.LineFillEffect.SetSolidColor(Me.LineColor)
        line.LineFillEffect.SetTransparencyPercent(50)

        'マーカーの外枠の設定
        line.LineBorder.Pattern = CType(EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern)), Nevron.GraphicsCore.LinePattern)
        line.LineBorder.Color = Me.BorderColor
        line.LineBorder.Width = Me.BorderWidth
    End Sub

    '凡例の色
    Public Overrides Function GetLegendItems() As NLegendDataItemCollection
        ' Changes only the first item of the base collection, so the base must return at least one
        ' item. The legend line always has width 2, whatever LineWidth says.
        Dim k As NLegendDataItemCollection = MyBase.GetLegendItems()

        Dim item1 As NLegendDataItem = CType(k(0), NLegendDataItem)
        With item1
            If MarkerVisible = True Then
                .MarkShape = GetLegendMark(Me.MarkerStyle)
                .MarkFillEffect.Color = MarkerColor
            Else
                .MarkShape = LegendMarkShape.None
            End If


            .LineProps.Pattern = CType(EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern)), Nevron.GraphicsCore.LinePattern)
            .LineProps.Width = 2
            .LineProps.Color = _lineColor
        End With
        Return k
    End Function

    Public Overrides ReadOnly Property Dimension() As ChartDimension
        Get
            ' Depends only on LineMultiMode, so Series mode reports 3D even when SetData set
            ' _dimension to 2D.
            If Me.LineMultiMode = MultiLineMode.Series Then
                Return ChartDimension.Chart3D
            Else
                Return ChartDimension.Chart2D
            End If
        End Get
    End Property

#End Region


    '各プロパティを元にシリーズの作成
    Protected Overrides Sub CreateSeries(ByVal seriesCollection As NSeriesCollection)
        Me._series = seriesCollection.Add(SeriesType.Line)
        Dim multimode As String
        Select Case Me.LineMultiMode
            Case MultiLineMode.Series
                multimode = "3D"
            Case MultiLineMode.Stacked
                multimode = "積層"
            Case MultiLineMode.StackedPercent
                multimode = "割合"
        End Select
        Me.TypeName = "折れ線グラフ"
    End Sub

    '1列ごとタイプで値をセット
    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean

        ' The base fills the series first. Labels, Z values and the axis range below are applied
        ' on top of it, and the base result is returned unchanged.
        Dim result As Boolean = MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
        Dim line As NLineSeries = CType(Me._series, NLineSeries)

        'ラベルはココで設定
        If XCol <> "" AndAlso XCol.CompareTo("") <> 0 AndAlso xAxis.Type = ChartAxisType.Dimension Then
            line.Labels.Clear()
            line.Labels.FillFromEnumerable(xAxis.Labels)
        End If

        Dim arr As Array
        ' A non-empty Z column turns on Z values for the line.
        If ZCol <> "" Then
            line.UseZValues = True
            arr = DSUtil.GetOneCol(ds, ZCol)
            line.ZValues.FillFromEnumerable(arr)
            _dimension = ChartDimension.Chart3D
        Else
            _dimension = ChartDimension.Chart2D
        End If

        arr = DSUtil.GetOneCol(ds, YCol)

        ' Series and Overlaped scale to this column's own minimum and maximum. Stacked passes
        ' GroupLeader so the axis can account for stacked totals. StackedPercent fixes the axis at
        ' 0 to 1.
        Select Case LineMultiMode
            Case MultiLineMode.Series
                yAxis.SetMinMaxVal(arr, False)
            Case MultiLineMode.Overlaped
                yAxis.SetMinMaxVal(arr, False)
            Case MultiLineMode.Stacked
                yAxis.SetStackMinMaxVal(arr, GroupLeader)
            Case MultiLineMode.StackedPercent
                yAxis.SetMinMaxRange(0, 1, True, False, True)
        End Select

        Return result
    End Function


    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        ' Any other mode returns Nothing, the default for the enum.
        Select Case LineMultiMode
            Case MultiLineMode.Overlaped
                Return BaseSetting.BaseChartType.Line
            Case MultiLineMode.Series
                Return BaseSetting.BaseChartType.Line3D
            Case MultiLineMode.Stacked
                Return BaseSetting.BaseChartType.StackLine
            Case MultiLineMode.StackedPercent
                Return BaseSetting.BaseChartType.StackPercentLine
        End Select
    End Function

#Region "インクリメンタルのためのオーバーライド"

    Public Overrides Function IsIncremental() As Boolean
        Return isIncreamentFlag
    End Function

    Public Overrides Sub Resize()
        ' One step covers the length of the Y column as SetOneStepAmount works it out. Setting
        ' isDrawing to True restarts the drawing.
        SetOneStepAmount(oneCol_Y.Length)
        isDrawing = True
    End Sub

    Public Overrides Sub ValuesClear()
        Dim line As NXYScatterSeries = CType(Me._series, NXYScatterSeries)
        ' ValuesClear sets the upper limit that TimerTick checks, so it must use the current Y
        ' column.
        maximumPointNo = oneCol_Y.Length
        line.XValues.Clear()
        line.Values.Clear()
        currentPointNo = 0
    End Sub
    Public Overrides Sub TimerTick()
        Dim cnt As Integer
        Dim line As NXYScatterSeries = CType(Me._series, NXYScatterSeries)
        Try

            ' Adds a full step only while one fits below the last index; otherwise the rest is
            ' added and drawing stops. For example, with 10 points and a step of 4, the first tick
            ' adds 0 to 3 and the second adds 4 to 7. On the third tick 8 + 4 = 12 is more than 9,
            ' so it adds 8 and 9, sets currentPointNo to 10 and clears isDrawing.
            If currentPointNo + oneStepAmount <= maximumPointNo - 1 Then
                isDrawing = True
                For cnt = currentPointNo To currentPointNo + oneStepAmount - 1
                    If IsNothing(oneCol_X) Then
                        ' With no X column, X is the 1-based point number.
                        line.XValues.Add(cnt + 1)
                    Else
                        line.XValues.Add(oneCol_X(cnt))
                    End If
                    line.Values.Add(oneCol_Y(cnt))
                Next
                currentPointNo = currentPointNo + oneStepAmount
            Else
                For cnt = currentPointNo To maximumPointNo - 1
                    If IsNothing(oneCol_X) Then
                        line.XValues.Add(cnt + 1)
                    Else
                        line.XValues.Add(oneCol_X(cnt))
                    End If
                    line.Values.Add(oneCol_Y(cnt))
                Next
                currentPointNo = maximumPointNo
                isDrawing = False
            End If

        Catch ex As Exception
            ' Shows the error to the user, then throws it again so the caller's timer logic still
            ' sees the failure.
            MsgBox("XYScatterSeries/TimeTick:" + vbCr + ex.Message)
            Throw ex
        End Try
    End Sub
#End Region
End Class

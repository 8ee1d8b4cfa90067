' Base for XY scatter-type series on a Nevron chart. SetData fills the X and Y values from named
' columns of a late-bound data source and sets the axis types and ranges. SelectRegion,
' GetSelectScript and ApplySelect then turn a dragged rectangle into a point subset, a selection
' script and highlight colours. SetData must run first, because it stores the column names that
' GetSelectScript writes into the script. The protected XValSelectionMode switch makes both
' selection paths ignore Y and pick a vertical band of X values.
Imports Nevron.NChart
Imports Nevron.Standard
Imports Nevron.GraphicsCore

#Region " Abstract Class XYScatterSeries "
Public MustInherit Class XYScatterSeries

    Inherits Series

#Region " Member Variables "

    ''' <summary>
    ''' When True, both SelectRegion and GetSelectScript test only X, so every point between the
    ''' corners' X values is picked regardless of its Y.
    ''' </summary>
    Private _XValSelectionMode As Boolean = False

    Protected Property XValSelectionMode() As Boolean
        Get
            Return _XValSelectionMode
        End Get
        Set(ByVal Value As Boolean)
            _XValSelectionMode = Value
        End Set
    End Property

    ''' <summary>
    ''' SetData sets these only after its Y-column check passes, so they stay Nothing until a
    ''' SetData call succeeds.
    ''' </summary>
    Private _XColName As String
    Private _YColName As String

#End Region

#Region " Initializing Display "
    Private Sub Swap(ByRef i As ValueType, ByRef j As ValueType)
        Dim TempVal As Object
        TempVal = i
        i = j
        j = TempVal
    End Sub

    Public Overrides Sub InitStyle()
        MyBase.InitStyle()

        Dim ser As NXYScatterSeries = _series
    End Sub

#End Region

#Region " Selecting Data "
    ''' <summary>
    ''' Point i is matched to row i of ds, which is read late-bound through an indexed Selected.
    ''' Selected points get RealDataColor brightened halfway to white, e.g. blue (0,0,255) becomes
    ''' (128,128,255). Other points, and all points when ds is Nothing, get plain RealDataColor.
    ''' FillEffects needs an entry for every value.
    ''' </summary>
    Public Overrides Sub ApplySelect(ByVal ds As Object)

        Dim ser As NXYScatterSeries = _series
        Dim i As Integer

        For i = 0 To ser.Values.Count - 1
            Dim fe As NFillEffect = ser.Appearance.FillEffects(i)

            Dim col As Color

            '選択状況に応じた初期色指定
            If IsNothing(ds) = False Then
                If ds.Selected(i) Then
                    col = ColorUtil.GetBrightColor(RealDataColor, 0.5)
                Else
                    col = RealDataColor
                End If
            Else
                col = RealDataColor
            End If

            fe.Color = col
        Next

    End Sub
#End Region

#Region " Displaying Legend "
    ''' <summary>
    ''' Only the first legend item is recoloured, so the base collection must hold at least one
    ''' item.
    ''' </summary>
    Public Overrides Function GetLegendItems() As NLegendDataItemCollection
        Dim ldic As NLegendDataItemCollection = MyBase.GetLegendItems

        Dim ldi As NLegendDataItem
        ldi = ldic(0)

        ldi.MarkFillEffect.Color = MarkerColor

        Return ldic
    End Function
#End Region

#Region " Selected by the Mouse's Region "

    ''' <summary>
    ''' Filters use Greater and Less, so a point lying exactly on an edge of the rectangle is never
    ''' picked.
    ''' </summary>
    Public Overrides Function SelectRegion(ByVal p_from As NVector, ByVal p_to As NVector) As NDataSeriesSubset
        Dim ser As NXYScatterSeries = _series
        Dim from As NVector
        Dim [to] As NVector

        from = p_from
        [to] = p_to


        '正しい順序になるように入れ替え
        If from.X > [to].X Then
            Swap(from.X, [to].X)
        End If
        If from.Y > [to].Y Then
            Swap(from.Y, [to].Y)
        End If

        Dim FinalSubset As New NDataSeriesSubset
        Dim subset As NDataSeriesSubset
        Dim xval As NDataSeries = ser.XValues
        Dim yval As NDataSeries = ser.Values

        If XValSelectionMode Then

            'x値がfrom.xとto.xの間にあるデータを取り出す
            Dim XLower As NDataSeriesSubset = _
                        xval.Filter(Nevron.NChart.CompareMethod.Greater, from.X)
            Dim XHigher As NDataSeriesSubset = _
                        xval.Filter(Nevron.NChart.CompareMethod.Less, [to].X)

            subset = XLower
            subset.Intersect(XHigher)
        Else
            'x値がfrom.xとto.xの間にあるデータを取り出す
            Dim XLower As NDataSeriesSubset = _
                        xval.Filter(Nevron.NChart.CompareMethod.Greater, from.X)

            'yがfrom.yとto.yの間にあるデータを取り出す
            Dim YLower As NDataSeriesSubset = _
                        yval.Filter(Nevron.NChart.CompareMethod.Greater, from.Y)

            Dim XHigher As NDataSeriesSubset = _
                        xval.Filter(Nevron.NChart.CompareMethod.Less, [to].X)

            Dim YHigher As NDataSeriesSubset = _
                        yval.Filter(Nevron.NChart.CompareMethod.Less, [to].Y)


            ' All four strict bounds apply: with corners (1,1) and (3,2), the point (2,1.5) is
            ' picked and (3,1.5) is not.
            subset = XLower
            subset.Intersect(YLower)
            subset.Intersect(XHigher)
            subset.Intersect(YHigher)
        End If

        FinalSubset.Combine(subset)

        Return FinalSubset

    End Function

    ''' <summary>
    ''' The corners are passed in as given, without the reordering done in SelectRegion. The script
    ''' joins the X and Y conditions with "and", or uses only the X condition in X-only selection mode.
    ''' </summary>
    Public Overrides Function GetSelectScript(ByVal p_from As NVector, ByVal p_to As NVector, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAxis As ChartAxis) As String
        '軸選択文字列の取得
        Dim SelXStr As String = ScriptUtil.GetAxisSelectScript(_XColName, xAxis, p_from.X, p_to.X)
        Dim SelYStr As String = ScriptUtil.GetAxisSelectScript(_YColName, yAxis, p_from.Y, p_to.Y)
        Dim SelYPart As String = ""
        ' SelYStr is built in both modes but is only appended outside X-only mode.
        If Not XValSelectionMode Then
            SelYPart = "  and " & SelYStr & vbCrLf
        End If

        'スクリプトの作成
        Dim script As String = _
            "result = sel( " & vbCrLf & _
            "  " & SelXStr & vbCrLf & _
            SelYPart & _
            "  , table );" & vbCrLf

        Return script
    End Function

#End Region

#Region " Setting Data "
    ''' <summary>
    ''' MyBase.SetData runs before the YCol check, so an empty YCol returns False after the base
    ''' call has already happened. The X handling depends on the runtime type of the first X value:
    ''' a String gives a label axis with points at row positions, and anything else gives a numeric
    ''' axis filled from the column. Y is always loaded as numbers.
    ''' </summary>
    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
        MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)

        Dim ser As NXYScatterSeries = CType(_series, NXYScatterSeries)

        Dim data As Array

        Dim i As Integer

        If YCol = "" Then
            Return False
        End If
        _XColName = XCol
        _YColName = YCol
        '**********************************
        'Set X
        '**********************************
        If XCol <> "" Then

            data = StringUtil.ReadMultiCol(ds, XCol)
            ' An empty X column has no first element and takes the numeric branch.
            Select Case If(data.Length > 0, data(0).GetType.Name, "")
                Case "String"
                    xAxis.Type = ChartAxisType.Dimension
                    xAxis.Labels = CType(data, String())
                    ' Label i sits at position i, so three labels give an axis range of 0 to 2.
                    xAxis.SetMinMaxRange(0, data.Length - 1, False, True, True)

                    ser.UseXValues = False
                    ser.XValues.Clear()

                    'Fill X
                    Dim DSRowNum As Integer
                    ' The positions are counted from ds.nRow rather than the label count, so the
                    ' two are expected to match.
                    DSRowNum = ds.nRow
                    For i = 0 To DSRowNum - 1
                        ser.XValues.Add(i)
                    Next

                Case Else
                    xAxis.Type = ChartAxisType.Numeric

                    xAxis.SetMinMaxVal(data, False)

                    ser.UseXValues = True
                    ser.XValues.Clear()
                    ser.XValues.FillFromEnumerable(data)
            End Select

        Else  'Fill Integer
            xAxis.Type = ChartAxisType.Numeric

            ser.UseXValues = False
            ser.XValues.Clear()

            ' With no X column the positions are the row numbers as Doubles, e.g. 4 rows give 0,
            ' 1, 2 and 3.
            Dim nrow As Integer = ds.nRow
            Dim data2(nrow - 1) As Double

            For i = 0 To nrow - 1
                data2(i) = i
            Next

            ser.XValues.FillFromEnumerable(data2)
            xAxis.SetMinMaxVal(data2, False)
        End If

        '***********************
        'Refill Y
        '***********************
        ser.Values.Clear()

        data = StringUtil.ReadMultiCol(ds, YCol)

        yAxis.Type = ChartAxisType.Numeric
        ser.Values.FillFromEnumerable(data)

        ' The type check is exact, so only AreaSeries and LineSeries instances themselves skip
        ' setting the Y range here; a class derived from either still sets it.
        If (Not Me.GetType().Equals(GetType(AreaSeries))) AndAlso (Not Me.GetType().Equals(GetType(LineSeries))) Then
            yAxis.SetMinMaxVal(data, False)
        End If

        Return True
    End Function

    Public Overrides Sub Resize()
        'no need

    End Sub

#End Region

End Class
#End Region

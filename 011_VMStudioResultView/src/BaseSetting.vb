''' <summary>
''' Holds a chosen base chart type and comma-separated column names for up to six data roles, and
''' turns them into a list of BLayer property sets. CreateLayeres splits each column string, picks
''' the setting class that matches ChartType, fills in its columns and writes it into a new BLayer.
''' Multi-series types make one layer per Y or X column, and the other types make a single layer.
''' Set the column strings and ChartType, then call CreateLayeres, and only then read layeres, which
''' returns copies. Shared helpers map BaseChartType to and from its display string and to an
''' AdmitChartTypeEnum group.
''' </summary>
Public Class BaseSetting
    Public Enum BaseChartType
        Bar
        Bar3D
        StackBar
        StackPercentBar
        FloatBar
        Line
        Line3D
        StackLine
        StackPercentLine
        Area
        Area3D
        StackArea
        StackPercentArea
        Point
        Bubble
        HighLow
        Stock
        Polar
        Radar
        Pie
        Surface
        Histgram
        Matrix
        Multi
        Last
    End Enum
    Public Enum AdmitChartTypeEnum
        Admit2DCharts
        Admit3DCharts
        Admit3DScatter
        AdmitPolar
        AdmitRadar
        AdmitSurface
        AdmitPie
        AdmitMultiCharts
        AdmitHighLow
        AdmitStock
        AdmitAll
        AdmitNothing
    End Enum
    Public Enum AdmitSwapTypeEnum
        AdmitNormal
        AdmitSwap
        AdmitBoth
    End Enum

    ''' <summary>
    ''' Display names for each BaseChartType value, used by GetBaseChartTypeEnum and
    ''' GetBaseChartTypeStr; a string matches only if it equals one of these exactly.
    ''' </summary>
    Private Shared ReadOnly base_chart_type_bar As String = "棒グラフ"
    Private Shared ReadOnly base_chart_type_3d_bar As String = "３次元棒グラフ"
    Private Shared ReadOnly base_chart_type_stack_bar As String = "積層棒グラフ（数値）"
    Private Shared ReadOnly base_chart_type_stack_percent_bar As String = "積層棒グラフ（割合）"
    Private Shared ReadOnly base_chart_type_float_bar As String = "フロートバー"
    Private Shared ReadOnly base_chart_type_line As String = "折れ線グラフ"
    Private Shared ReadOnly base_chart_type_3d_line As String = "３次元折れ線グラフ"
    Private Shared ReadOnly base_chart_type_stack_line As String = "積層折れ線グラフ（数値）"
    Private Shared ReadOnly base_chart_type_stack_percent_line As String = "積層折れ線グラフ（割合）"
    Private Shared ReadOnly base_chart_type_area As String = "エリアチャート"
    Private Shared ReadOnly base_chart_type_3d_area As String = "３次元エリアチャート"
    Private Shared ReadOnly base_chart_type_stack_area As String = "積層エリアチャート（数値）"
    Private Shared ReadOnly base_chart_type_stack_percent_area As String = "積層エリアチャート（割合）"
    Private Shared ReadOnly base_chart_type_point As String = "散布図"
    Private Shared ReadOnly base_chart_type_bubble As String = "バブル"
    Private Shared ReadOnly base_chart_type_highlow As String = "HighLowチャート"
    Private Shared ReadOnly base_chart_type_stock As String = "ストック"
    Private Shared ReadOnly base_chart_type_polar As String = "ポーラーチャート"
    Private Shared ReadOnly base_chart_type_radar As String = "レーダーチャート"
    Private Shared ReadOnly base_chart_type_pie As String = "円グラフ"
    Private Shared ReadOnly base_chart_type_hist As String = "ヒストグラム"
    Private Shared ReadOnly base_chart_type_matrix As String = "マトリックス"
    Private Shared ReadOnly base_chart_type_multi As String = "マルチ"
    Private Shared ReadOnly base_chart_type_surface As String = "等高線"

    ''' <summary>
    ''' Read by CreateLayeres to choose a branch; it is only changed through the ChartType property,
    ''' which also refreshes m_admitChartType.
    ''' </summary>
    Private m_chartType As BaseChartType

    ''' <summary>
    ''' Column strings for the six roles X, Y, Z, V, W and U; each may list several columns
    ''' separated by commas, and none may be Nothing when CreateLayeres runs, because
    ''' getColNameArray calls Split on it.
    ''' </summary>
    Private m_XColNameStr As String = ""
    Private m_YColNameStr As String = ""
    Private m_ZColNameStr As String = ""
    Private m_VColNameStr As String = ""
    Private m_WColNameStr As String = ""
    Private m_UColNameStr As String = ""
    ''' <summary>
    ''' Changed through swapRowColumn, whose setter also rewrites m_admitSwapType; Init clears this
    ''' field directly and leaves the admit swap value as it was.
    ''' </summary>
    Private m_swapRowColumn As Boolean = False

    ''' <summary>
    ''' One flag per BaseChartType value before Last (24 entries), all set to 1 by the constructor
    ''' and exposed as the same array instance, so callers who change it change this object's state.
    ''' </summary>
    Private m_selectableChartType As Integer()
    ''' <summary>
    ''' Passed as the second constructor argument to every chart setting that CreateLayeres builds;
    ''' it is never negative.
    ''' </summary>
    Private m_idx As Integer = 0

    ''' <summary>
    ''' Group of chart types this setting belongs to; it starts as AdmitAll until ChartType is first
    ''' set.
    ''' </summary>
    Private m_admitChartType As AdmitChartTypeEnum = AdmitChartTypeEnum.AdmitAll
    ''' <summary>
    ''' Starts as AdmitBoth and is narrowed to AdmitNormal or AdmitSwap whenever swapRowColumn is
    ''' assigned.
    ''' </summary>
    Private m_admitSwapType As AdmitSwapTypeEnum = AdmitSwapTypeEnum.AdmitBoth

    ''' <summary>
    ''' Flag that is only stored and returned here; no logic in this class reads it.
    ''' </summary>
    Private m_isReSetting As Boolean = False

    ''' <summary>
    ''' Nevron chart style that is kept for callers; CreateLayeres does not use it.
    ''' </summary>
    Private m_style As Nevron.NChart.PredefinedChartStyle = Nevron.NChart.PredefinedChartStyle.Vertical
    ''' <summary>
    ''' BLayer objects from the last CreateLayeres call. This list is owned here, and outside code
    ''' only sees copies through layeres.
    ''' </summary>
    Private m_layeres As New ArrayList

    ''' <summary>
    ''' A negative idx is clamped to 0, so -3 gives m_idx = 0 and 2 stays 2.
    ''' </summary>
    Public Sub New(ByVal idx As Integer)
        m_swapRowColumn = False
        ' The size matches the number of BaseChartType values before Last.
        Dim count As Integer = 24
        ReDim m_selectableChartType(count - 1)
        Dim i As Integer
        For i = 0 To count - 1
            m_selectableChartType(i) = 1
        Next

        If idx >= 0 Then
            m_idx = idx
        Else
            m_idx = 0
        End If

    End Sub

    ''' <summary>
    ''' Removes the built layers only, and leaves the column strings, chart type and admit settings
    ''' in place.
    ''' </summary>
    Public Sub clear()
        m_layeres.Clear()
    End Sub

    ''' <summary>
    ''' Same as New(0).
    ''' </summary>
    Public Sub New()
        Me.New(0)
    End Sub

    ''' <summary>
    ''' Resets the column strings and the swap flag, but not ChartType, the layers or
    ''' m_admitSwapType.
    ''' </summary>
    Public Sub Init()
        m_XColNameStr = ""
        m_YColNameStr = ""
        m_ZColNameStr = ""
        m_VColNameStr = ""
        m_WColNameStr = ""
        m_UColNameStr = ""
        m_swapRowColumn = False
    End Sub
    ''' <summary>
    ''' Setting this also recomputes AdmitChartType. If a caller wants its own AdmitChartType, it
    ''' must assign it after ChartType, or this setter overwrites it.
    ''' </summary>
    Public Property ChartType() As BaseChartType
        Get
            Return m_chartType
        End Get
        Set(ByVal Value As BaseChartType)
            m_chartType = Value
            ' For example, Bar3D sets Admit3DCharts and Pie sets AdmitMultiCharts.
            m_admitChartType = BaseSetting.GetAdmitTypeEnum(Value)
        End Set
    End Property

    Public Property ChartStyle() As Nevron.NChart.PredefinedChartStyle
        Get
            Return m_style
        End Get
        Set(ByVal Value As Nevron.NChart.PredefinedChartStyle)
            m_style = Value
        End Set
    End Property

    ''' <summary>
    ''' Can be set on its own, and the next ChartType assignment replaces this value.
    ''' </summary>
    Public Property AdmitChartType() As AdmitChartTypeEnum
        Get
            Return m_admitChartType
        End Get
        Set(ByVal Value As AdmitChartTypeEnum)
            m_admitChartType = Value
        End Set
    End Property
    ''' <summary>
    ''' Shares its field with the swapRowColumn setter, so whichever is assigned last wins.
    ''' </summary>
    Public Property AdmitSwapType() As AdmitSwapTypeEnum
        Get
            Return m_admitSwapType
        End Get
        Set(ByVal Value As AdmitSwapTypeEnum)
            m_admitSwapType = Value
        End Set
    End Property

    ''' <summary>
    ''' Raw comma-separated X column list. CreateLayeres splits it, and some branches still pass
    ''' this whole raw string on unchanged.
    ''' </summary>
    Public Property xColNameStr() As String
        Get
            Return m_XColNameStr
        End Get
        Set(ByVal Value As String)
            m_XColNameStr = Value
        End Set
    End Property

    Public Property yColNameStr() As String
        Get
            Return m_YColNameStr
        End Get
        Set(ByVal Value As String)
            m_YColNameStr = Value
        End Set
    End Property

    Public Property zColNameStr() As String
        Get
            Return m_ZColNameStr
        End Get
        Set(ByVal Value As String)
            m_ZColNameStr = Value
        End Set
    End Property

    Public Property vColNameStr() As String
        Get
            Return m_VColNameStr
        End Get
        Set(ByVal Value As String)
            m_VColNameStr = Value
        End Set
    End Property

    Public Property wColNameStr() As String
        Get
            Return m_WColNameStr
        End Get
        Set(ByVal Value As String)
            m_WColNameStr = Value
        End Set
    End Property
    Public Property uColNameStr() As String
        Get
            Return m_UColNameStr
        End Get
        Set(ByVal Value As String)
            m_UColNameStr = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning True forces AdmitSwapType to AdmitSwap, and False forces AdmitNormal, so AdmitBoth
    ''' is only reachable by setting AdmitSwapType afterwards.
    ''' </summary>
    Public Property swapRowColumn() As Boolean
        Get
            Return m_swapRowColumn
        End Get
        Set(ByVal Value As Boolean)
            m_swapRowColumn = Value

            If Value = True Then
                Me.m_admitSwapType = AdmitSwapTypeEnum.AdmitSwap
            Else
                Me.m_admitSwapType = AdmitSwapTypeEnum.AdmitNormal
            End If


        End Set
    End Property

    ''' <summary>
    ''' Builds a new array of new BLayer objects, each filled from the stored layer's propList.
    ''' Changing the returned array or its hashtables leaves m_layeres untouched, while the value
    ''' objects stay the same references.
    ''' </summary>
    Public ReadOnly Property layeres() As BLayer()
        Get
            ' When there are no layers the upper bound is -1, which gives an empty array.
            Dim ar(m_layeres.Count - 1) As BLayer
            Dim layer As BLayer
            Dim layer2 As BLayer
            Dim i As Integer
            For i = 0 To m_layeres.Count - 1
                layer2 = New BLayer
                layer = CType(m_layeres.Item(i), BLayer)
                ' This may create an empty propList on the stored layer if it had none.
                copyLayer(layer, layer2)
                ar(i) = layer2
            Next
            Return ar
        End Get
    End Property

    ''' <summary>
    ''' Returns the live array rather than a copy.
    ''' </summary>
    Public ReadOnly Property selectableChartType() As Integer()
        Get
            Return m_selectableChartType
        End Get
    End Property

    Public Property isReSetting() As Boolean
        Get
            Return m_isReSetting
        End Get
        Set(ByVal Value As Boolean)
            m_isReSetting = Value
        End Set
    End Property


    ''' <summary>
    ''' Rebuilds m_layeres from the current chart type and column strings, dropping any layers from
    ''' an earlier call.
    ''' </summary>
    Public Function CreateLayeres() As Boolean
        ' Cleared first, so calling it twice does not double the layers.
        m_layeres.Clear()

        Dim ret As Boolean
        Dim ct As BaseSetting.BaseChartType
        Dim i As Integer
        Dim xColAr As String()
        Dim yColAr As String()
        Dim zColAr As String()
        Dim vColAr As String()
        Dim wColAr As String()
        Dim uColAr As String()
        ' Split always returns at least one element, so an empty string becomes one empty name.
        ' Each Length > 0 check below is therefore true whenever the string is not Nothing, and an
        ' empty Y string still yields one layer with an empty YCol.
        xColAr = Me.getColNameArray(m_XColNameStr)
        yColAr = Me.getColNameArray(m_YColNameStr)
        zColAr = Me.getColNameArray(m_ZColNameStr)
        vColAr = Me.getColNameArray(m_VColNameStr)
        wColAr = Me.getColNameArray(m_WColNameStr)
        uColAr = Me.getColNameArray(m_UColNameStr)
        ct = m_chartType


        ' Bar-type charts make one layer per Y column. For example, Y = "a, b" gives BarSetting(0,
        ' idx) with YCol "a" and BarSetting(1, idx) with YCol "b", and both get the same X.
        If ct = BaseSetting.BaseChartType.Bar Or _
            ct = BaseSetting.BaseChartType.StackBar Or _
            ct = BaseSetting.BaseChartType.Bar3D Or _
            ct = BaseSetting.BaseChartType.StackPercentBar Then
            Dim layer As BLayer
            For i = 0 To yColAr.Length - 1

                Dim bSet As New VMStudio.ResultView.BarSetting(i, m_idx)
                ' X is passed as the whole raw string, so "t, u" reaches XCol untrimmed and
                ' unsplit.
                If xColAr.Length > 0 Then
                    bSet.XCol = m_XColNameStr
                End If
                bSet.YCol = yColAr(i)

                ' Clustered for Bar, Stacked for StackBar, StackedPercent for StackPercentBar and
                ' Series for Bar3D.
                Dim mbm As VMStudio.ResultView.MultiBarMode
                If ct = BaseSetting.BaseChartType.Bar Then
                    mbm = VMStudio.ResultView.MultiBarMode.Clustered
                ElseIf ct = BaseSetting.BaseChartType.StackBar Then
                    mbm = VMStudio.ResultView.MultiBarMode.Stacked
                ElseIf ct = BaseSetting.BaseChartType.StackPercentBar Then
                    mbm = VMStudio.ResultView.MultiBarMode.StackedPercent
                ElseIf ct = BaseSetting.BaseChartType.Bar3D Then
                    mbm = VMStudio.ResultView.MultiBarMode.Series
                Else
                    mbm = VMStudio.ResultView.MultiBarMode.Stacked
                End If
                bSet.barMultiBarMode = mbm

                layer = New BLayer
                bSet.WritePropertyToLayer(layer)

                Me.m_layeres.Add(layer)
            Next
        ElseIf ct = BaseSetting.BaseChartType.FloatBar Then

            ' A float bar takes a single layer from the first Y and Z names plus the raw X string.
            Dim bSet As New VMStudio.ResultView.FloatBarSetting(0, m_idx)
            If xColAr.Length > 0 Then
                bSet.XCol = m_XColNameStr
            End If
            If yColAr.Length > 0 Then
                bSet.YCol = yColAr(0)
            End If
            If zColAr.Length > 0 Then
                bSet.ZCol = zColAr(0)
            End If


            Dim layer As BLayer = New BLayer
            bSet.WritePropertyToLayer(layer)

            Me.m_layeres.Add(layer)

        ElseIf ct = BaseSetting.BaseChartType.Line Or _
            ct = BaseSetting.BaseChartType.Line3D Or _
            ct = BaseSetting.BaseChartType.StackLine Or _
            ct = BaseSetting.BaseChartType.StackPercentLine Then
            Dim layer As BLayer
            ' Line types also make one layer per Y column. The branch condition guarantees that
            ' one of the four cases below assigns mlm: Overlaped, Series, Stacked or
            ' StackedPercent.
            For i = 0 To yColAr.Length - 1

                Dim lSet As New VMStudio.ResultView.LineSetting(i, m_idx)
                If xColAr.Length > 0 Then
                    lSet.XCol = m_XColNameStr
                End If
                lSet.YCol = yColAr(i)


                Dim mlm As VMStudio.ResultView.MultiLineMode
                If ct = BaseSetting.BaseChartType.Line Then
                    mlm = VMStudio.ResultView.MultiLineMode.Overlaped
                ElseIf ct = BaseSetting.BaseChartType.Line3D Then
                    mlm = VMStudio.ResultView.MultiLineMode.Series
                ElseIf ct = BaseSetting.BaseChartType.StackLine Then
                    mlm = VMStudio.ResultView.MultiLineMode.Stacked
                ElseIf ct = BaseSetting.BaseChartType.StackPercentLine Then
                    mlm = VMStudio.ResultView.MultiLineMode.StackedPercent
                End If
                lSet.lineMultiMode = mlm

                layer = New BLayer
                lSet.WritePropertyToLayer(layer)

                Me.m_layeres.Add(layer)
            Next

        ElseIf ct = BaseSetting.BaseChartType.StackArea Or _
        ct = BaseSetting.BaseChartType.Area Or _
        ct = BaseSetting.BaseChartType.StackPercentArea Or _
        ct = BaseSetting.BaseChartType.Area3D Then
            Dim layer As BLayer
            ' Area types follow the same per-Y pattern: StackArea gives Stacked, Area gives
            ' Cluster, StackPercentArea gives StackedPercent and Area3D gives Series.
            For i = 0 To yColAr.Length - 1

                Dim aSet As New VMStudio.ResultView.AreaSetting(i, m_idx)
                If xColAr.Length > 0 Then
                    aSet.XCol = m_XColNameStr
                End If
                aSet.YCol = yColAr(i)

                Dim mAm As VMStudio.ResultView.MultiAreaMode
                If ct = BaseSetting.BaseChartType.StackArea Then
                    mAm = VMStudio.ResultView.MultiAreaMode.Stacked
                ElseIf ct = BaseSetting.BaseChartType.Area Then
                    mAm = VMStudio.ResultView.MultiAreaMode.Cluster
                ElseIf ct = BaseSetting.BaseChartType.StackPercentArea Then
                    mAm = VMStudio.ResultView.MultiAreaMode.StackedPercent
                ElseIf ct = BaseSetting.BaseChartType.Area3D Then
                    mAm = VMStudio.ResultView.MultiAreaMode.Series
                End If
                aSet.areaMultiMode = mAm

                layer = New BLayer
                aSet.WritePropertyToLayer(layer)

                Me.m_layeres.Add(layer)
            Next
        ElseIf ct = BaseSetting.BaseChartType.Point Then
            ' A scatter plot makes one layer from the first X, Y, Z and W names.
            Dim pSet As New VMStudio.ResultView.PointSetting(0, m_idx)

            If xColAr.Length > 0 Then
                pSet.XCol = xColAr(0)
            End If
            If yColAr.Length > 0 Then
                pSet.YCol = yColAr(0)
            End If
            If zColAr.Length > 0 Then
                pSet.ZCol = zColAr(0)
            End If

            If vColAr.Length > 0 Then
                ' V takes the whole raw string here, not its first element.
                pSet.VCol = m_VColNameStr
            End If
            If wColAr.Length > 0 Then
                pSet.WCol = wColAr(0)
            End If
            Dim layer As BLayer = New BLayer
            pSet.WritePropertyToLayer(layer)

            Me.m_layeres.Add(layer)
        ElseIf ct = BaseSetting.BaseChartType.Bubble Then
            ' A bubble chart takes the first name of X, Y, Z, V and U.
            Dim bSet As New VMStudio.ResultView.BubbleSetting(0, m_idx)

            If xColAr.Length > 0 Then
                bSet.XCol = xColAr(0)
            End If

            If yColAr.Length > 0 Then
                bSet.YCol = yColAr(0)
            End If
            If zColAr.Length > 0 Then
                bSet.ZCol = zColAr(0)
            End If
            If vColAr.Length > 0 Then
                bSet.VCol = vColAr(0)
            End If

            If wColAr.Length > 0 Then
                ' W takes the whole raw string.
                bSet.WCol = m_WColNameStr
            End If


            If uColAr.Length > 0 Then
                bSet.UCol = uColAr(0)
            End If

            Dim layer As BLayer = New BLayer
            bSet.WritePropertyToLayer(layer)

            Me.m_layeres.Add(layer)

        ElseIf ct = BaseSetting.BaseChartType.Pie Then

            Dim layer As BLayer
            ' One pie layer per Y column, each indexed by its position i.
            For i = 0 To yColAr.Length - 1

                Dim pSet As New VMStudio.ResultView.PieSetting(i, m_idx)
                If xColAr.Length > 0 Then
                    pSet.XCol = m_XColNameStr
                End If
                pSet.YCol = yColAr(i)

                layer = New BLayer
                pSet.WritePropertyToLayer(layer)

                Me.m_layeres.Add(layer)
            Next
        ElseIf ct = BaseSetting.BaseChartType.Stock Then
            ' A stock chart takes the first X, Y, Z and V names, and the whole W string.
            Dim sSet As New VMStudio.ResultView.StockSetting(0, m_idx)

            If xColAr.Length > 0 Then
                sSet.XCol = xColAr(0)
            End If
            If yColAr.Length > 0 Then
                sSet.YCol = yColAr(0)
            End If
            If zColAr.Length > 0 Then
                sSet.ZCol = zColAr(0)
            End If

            If vColAr.Length > 0 Then
                sSet.VCol = vColAr(0)
            End If
            If wColAr.Length > 0 Then
                sSet.WCol = m_WColNameStr
            End If

            Dim layer As BLayer = New BLayer
            sSet.WritePropertyToLayer(layer)

            Me.m_layeres.Add(layer)
        ElseIf ct = BaseSetting.BaseChartType.HighLow Then
            ' A high-low chart takes the first X, Y and Z names, and the whole V string.
            Dim hlSet As New VMStudio.ResultView.HighLowSetting(0, m_idx)

            If xColAr.Length > 0 Then
                hlSet.XCol = xColAr(0)
            End If
            If yColAr.Length > 0 Then
                hlSet.YCol = yColAr(0)
            End If
            If zColAr.Length > 0 Then
                hlSet.ZCol = zColAr(0)
            End If

            If vColAr.Length > 0 Then
                hlSet.VCol = m_VColNameStr
            End If

            Dim layer As BLayer = New BLayer
            hlSet.WritePropertyToLayer(layer)

            Me.m_layeres.Add(layer)

        ElseIf ct = BaseSetting.BaseChartType.Polar Then
            ' A polar chart takes the first X and Y names, and the whole Z string.
            Dim polSet As New VMStudio.ResultView.PolarSetting(0, m_idx)

            If xColAr.Length > 0 Then
                polSet.XCol = xColAr(0)
            End If
            If yColAr.Length > 0 Then
                polSet.YCol = yColAr(0)
            End If
            If zColAr.Length > 0 Then
                polSet.ZCol = m_ZColNameStr
            End If

            Dim layer As BLayer = New BLayer
            polSet.WritePropertyToLayer(layer)

            Me.m_layeres.Add(layer)
        ElseIf ct = BaseSetting.BaseChartType.Radar Then

            Dim layer As BLayer
            ' Radar is driven by X, not Y. It makes one layer per X column, and every layer gets
            ' the whole Y string. For example, X = "p,q" gives RadarSetting(0) with p and
            ' RadarSetting(1) with q.
            For i = 0 To xColAr.Length - 1

                Dim radSet As New VMStudio.ResultView.RadarSetting(i, m_idx)
                If yColAr.Length > 0 Then
                    radSet.YCol = m_YColNameStr
                End If
                radSet.XCol = xColAr(i)

                layer = New BLayer
                radSet.WritePropertyToLayer(layer)

                Me.m_layeres.Add(layer)
            Next
        ElseIf ct = BaseSetting.BaseChartType.Matrix OrElse ct = BaseSetting.BaseChartType.Multi Then
        ElseIf ct = BaseSetting.BaseChartType.Histgram Then
            ' Matrix and Multi match the empty branch just above and add no layers. A histogram
            ' makes one layer per X column and uses no other role.
            Dim layer As BLayer
            For i = 0 To xColAr.Length - 1

                Dim histSet As New VMStudio.ResultView.HistSetting(i, m_idx)
                histSet.XCol = xColAr(i)

                layer = New BLayer
                histSet.WritePropertyToLayer(layer)

                Me.m_layeres.Add(layer)
            Next
        ElseIf ct = BaseSetting.BaseChartType.Surface Then
            Dim layer As BLayer

            ' A surface uses the first X, Y and Z names without length checks. Those index reads
            ' cannot go out of range, because Split always returns at least one element.
            Dim surfaceSet As New VMStudio.ResultView.SurfaceSetting(0, m_idx)
            surfaceSet.XCol = xColAr(0)
            surfaceSet.YCol = yColAr(0)
            surfaceSet.ZCol = zColAr(0)
            layer = New BLayer
            surfaceSet.WritePropertyToLayer(layer)

            Me.m_layeres.Add(layer)
        Else
            ' Any value not handled above, such as Last, raises an exception.
            Throw New Exception("CreateLayersが、すべてのグラフに対応していません")
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Copies every key/value pair from one layer's propList into another's, and creates an empty
    ''' hashtable on either side that has none.
    ''' </summary>
    Private Sub copyLayer(ByVal fromLayer As BLayer, ByVal toLayer As BLayer)
        Dim key As Object
        Dim value As Object
        ' The source layer can be changed here by giving it an empty propList.
        If fromLayer.propList Is Nothing Then
            fromLayer.propList = New Hashtable
        End If
        If toLayer.propList Is Nothing Then
            toLayer.propList = New Hashtable
        End If
        ' The enumeration covers exactly the entries of the source's propList.
        Dim en As IDictionaryEnumerator = fromLayer.propList.GetEnumerator
        While (en.MoveNext())
            key = en.Key
            value = en.Value
            ' Hashtable.Add throws if the target already holds the same key, so the target is
            ' expected to start without these keys.
            toLayer.propList.Add(key, value)
        End While

    End Sub

    ''' <summary>
    ''' Maps a display string back to its enum value. The comparison is exact and case-sensitive,
    ''' and any other string, including Nothing, gives Last.
    ''' </summary>
    Public Shared Function GetBaseChartTypeEnum(ByVal str As String) As BaseChartType
        Dim ct As BaseChartType
        ' Comparing with = on Strings treats Nothing as equal to an empty string, so Nothing only
        ' matches a display name that is empty.
        If str = base_chart_type_bar Then
            ct = BaseChartType.Bar
        ElseIf str = base_chart_type_3d_bar Then
            ct = BaseChartType.Bar3D
        ElseIf str = base_chart_type_stack_bar Then
            ct = BaseChartType.StackBar
        ElseIf str = base_chart_type_stack_percent_bar Then
            ct = BaseChartType.StackPercentBar
        ElseIf str = base_chart_type_float_bar Then
            ct = BaseChartType.FloatBar
        ElseIf str = base_chart_type_line Then
            ct = BaseChartType.Line
        ElseIf str = base_chart_type_3d_line Then
            ct = BaseChartType.Line3D
        ElseIf str = base_chart_type_stack_line Then
            ct = BaseChartType.StackLine
        ElseIf str = base_chart_type_stack_percent_line Then
            ct = BaseChartType.StackPercentLine
        ElseIf str = base_chart_type_area Then
            ct = BaseChartType.Area
        ElseIf str = base_chart_type_3d_area Then
            ct = BaseChartType.Area3D
        ElseIf str = base_chart_type_stack_area Then
            ct = BaseChartType.StackArea
        ElseIf str = base_chart_type_stack_percent_area Then
            ct = BaseChartType.StackPercentArea
        ElseIf str = base_chart_type_point Then
            ct = BaseChartType.Point
        ElseIf str = base_chart_type_bubble Then
            ct = BaseChartType.Bubble
        ElseIf str = base_chart_type_highlow Then
            ct = BaseChartType.HighLow
        ElseIf str = base_chart_type_stock Then
            ct = BaseChartType.Stock
        ElseIf str = base_chart_type_polar Then
            ct = BaseChartType.Polar
        ElseIf str = base_chart_type_radar Then
            ct = BaseChartType.Radar
        ElseIf str = base_chart_type_pie Then
            ct = BaseChartType.Pie
        ElseIf str = base_chart_type_hist Then
            ct = BaseChartType.Histgram
        ElseIf str = base_chart_type_matrix Then
            ct = BaseChartType.Matrix
        ElseIf str = base_chart_type_surface Then
            ct = BaseChartType.Surface
        ElseIf str = base_chart_type_multi Then
            ct = BaseChartType.Multi
        Else
            ' Last is used as the result for an unknown name.
            ct = BaseChartType.Last
        End If

        Return ct
    End Function

    ''' <summary>
    ''' Inverse of GetBaseChartTypeEnum for every value except Last, which matches no branch and
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function GetBaseChartTypeStr(ByVal ct As BaseChartType) As String
        Dim str As String
        If ct = BaseChartType.Area Then
            str = base_chart_type_area
        ElseIf ct = BaseChartType.Area3D Then
            str = base_chart_type_3d_area
        ElseIf ct = BaseChartType.Bar Then
            str = base_chart_type_bar
        ElseIf ct = BaseChartType.Bar3D Then
            str = base_chart_type_3d_bar
        ElseIf ct = BaseChartType.Bubble Then
            str = base_chart_type_bubble
        ElseIf ct = BaseChartType.FloatBar Then
            str = base_chart_type_float_bar
        ElseIf ct = BaseChartType.HighLow Then
            str = base_chart_type_highlow
        ElseIf ct = BaseChartType.Line Then
            str = base_chart_type_line
        ElseIf ct = BaseChartType.Line3D Then
            str = base_chart_type_3d_line
        ElseIf ct = BaseChartType.StackLine Then
            str = base_chart_type_stack_line
        ElseIf ct = BaseChartType.StackPercentLine Then
            str = base_chart_type_stack_percent_line
        ElseIf ct = BaseChartType.Pie Then
            str = base_chart_type_pie
        ElseIf ct = BaseChartType.Point Then
            str = base_chart_type_point
        ElseIf ct = BaseChartType.Polar Then
            str = base_chart_type_polar
        ElseIf ct = BaseChartType.Radar Then
            str = base_chart_type_radar
        ElseIf ct = BaseChartType.StackArea Then
            str = base_chart_type_stack_area
        ElseIf ct = BaseChartType.StackPercentArea Then
            str = base_chart_type_stack_percent_area
        ElseIf ct = BaseChartType.StackBar Then
            str = base_chart_type_stack_bar
        ElseIf ct = BaseChartType.StackPercentBar Then
            str = base_chart_type_stack_percent_bar
        ElseIf ct = BaseChartType.Stock Then
            str = base_chart_type_stock
        ElseIf ct = BaseChartType.Histgram Then
            str = base_chart_type_hist
        ElseIf ct = BaseChartType.Matrix Then
            str = base_chart_type_matrix
        ElseIf ct = BaseChartType.Multi Then
            str = base_chart_type_multi
        ElseIf ct = BaseChartType.Surface Then
            str = base_chart_type_surface
        End If

        ' str stays Nothing when ct is Last or any value outside the listed cases.
        Return str
    End Function


    ''' <summary>
    ''' Groups each chart type by the kind of chart it is compatible with. Pie, Matrix and Multi
    ''' share AdmitMultiCharts, and Point and Bubble share Admit3DScatter.
    ''' </summary>
    Public Shared Function GetAdmitTypeEnum(ByVal ct As BaseChartType) As AdmitChartTypeEnum
        ' When ct matches no branch, such as Last, ret keeps the default value 0, which is
        ' Admit2DCharts.
        Dim ret As AdmitChartTypeEnum
        If ct = BaseChartType.Area Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.Area3D Then
            ret = AdmitChartTypeEnum.Admit3DCharts
        ElseIf ct = BaseChartType.Bar Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.Bar3D Then
            ret = AdmitChartTypeEnum.Admit3DCharts
        ElseIf ct = BaseChartType.Bubble Then
            ret = AdmitChartTypeEnum.Admit3DScatter
        ElseIf ct = BaseChartType.FloatBar Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.HighLow Then
            ret = AdmitChartTypeEnum.AdmitHighLow
        ElseIf ct = BaseChartType.Line Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.Line3D Then
            ret = AdmitChartTypeEnum.Admit3DCharts
        ElseIf ct = BaseChartType.StackLine Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.StackPercentLine Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.Pie Then
            ret = AdmitChartTypeEnum.AdmitMultiCharts
        ElseIf ct = BaseChartType.Point Then
            ret = AdmitChartTypeEnum.Admit3DScatter
        ElseIf ct = BaseChartType.Polar Then
            ret = AdmitChartTypeEnum.AdmitPolar
        ElseIf ct = BaseChartType.Radar Then
            ret = AdmitChartTypeEnum.AdmitRadar
        ElseIf ct = BaseChartType.StackArea Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.StackPercentArea Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.StackBar Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.StackPercentBar Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.Stock Then
            ret = AdmitChartTypeEnum.AdmitStock
        ElseIf ct = BaseChartType.Histgram Then
            ret = AdmitChartTypeEnum.Admit2DCharts
        ElseIf ct = BaseChartType.Matrix Then
            ret = AdmitChartTypeEnum.AdmitMultiCharts
        ElseIf ct = BaseChartType.Multi Then
            ret = AdmitChartTypeEnum.AdmitMultiCharts
        ElseIf ct = BaseChartType.Surface Then
            ret = AdmitChartTypeEnum.AdmitSurface
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Splits a comma-separated list and trims each item. For example, " x , y,z " becomes {"x",
    ''' "y", "z"}. Empty items are kept, so "a,,b" gives three elements.
    ''' </summary>
    Private Function getColNameArray(ByVal colNameStr As String) As String()
        Dim i As Integer
        Dim s As String = ","
        Dim sp As Char() = s.ToCharArray
        ' This throws if colNameStr is Nothing.
        Dim ar As String() = colNameStr.Split(sp)
        For i = 0 To ar.Length - 1
            ' Trimming removes spaces around each name, so "a, b" yields "b" rather than " b".
            ar(i) = ar(i).Trim
        Next

        Return ar
    End Function
End Class

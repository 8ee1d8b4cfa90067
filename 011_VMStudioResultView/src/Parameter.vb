' Implements the dialog that edits one chart layer. SetLayer merges the caller's property table
' into a private layer. fillDialog then sets the chart-type combo text, which builds the matching
' parameter panel from a new setting filled from that private layer. When the chart type changes,
' the old panel's values are first written into the private layer, and its layer and group index
' are carried over, so edits survive the switch. OK and Retry write the current panel into the
' private layer, which callers read through Layer. The selected tab index is also kept across
' panel switches.
Imports System.IO

Public Class Parameter

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        InitIcon()
        m_isInitialized = False
    End Sub

    Private Sub InitIcon()
        ' The icon is loaded only if this file exists beside the executable. Otherwise the form
        ' keeps its default icon.
        Dim iconFile As String = Application.StartupPath & "\Viewer.ico"
        If (System.IO.File.Exists(iconFile)) Then
            Me.Icon = New Icon(iconFile)
        End If
    End Sub

    ''' <summary>
    ''' This stays False until initialize runs on the first SetLayer call.
    ''' </summary>
    Private m_isInitialized As Boolean
    ''' <summary>
    ''' This is the dialog's own layer, created once in initialize. All edits are written here.
    ''' </summary>
    Private m_layer As BLayer
    Private m_dataSheet As Object
    Private m_paramPanel As ParamBase
    ''' <summary>
    ''' Holds the selected tab so that a newly built panel can open on the same tab.
    ''' </summary>
    Private m_tabPageIndex As Integer

    ReadOnly Property Layer() As Object
        Get
            Return m_layer
        End Get
    End Property

    ''' <summary>
    ''' レイヤーの設定を行う
    ''' </summary>
    Sub SetLayer(ByVal layer As BLayer, ByVal dataSheet As Object)
        ' A missing layer is replaced by an empty one. The dialog then opens as a Bar chart with
        ' that setting's defaults.
        If (layer Is Nothing) Then
            layer = New BLayer
        End If

        If (layer.propList Is Nothing) Then
            layer.propList = New Hashtable
        End If

        If Not m_isInitialized Then
            initialize()
        End If
        ' A panel from an earlier call holds that layer's values, so it is dropped before this
        ' layer is copied and shown.
        If Not m_paramPanel Is Nothing Then m_paramPanel.Dispose() : m_paramPanel = Nothing

        ' copyLayer only adds or overwrites keys. Keys left in the dialog's layer from an earlier
        ' SetLayer remain when the new layer lacks them.
        copyLayer(layer, m_layer)
        m_dataSheet = dataSheet
        fillDialog(m_layer)

    End Sub

    ''' <summary>
    ''' ダイアログの各項目を設定する
    ''' </summary>
    Private Sub fillDialog(ByVal layer As BLayer)
        Dim layerSetting As New LayerSettingBase(0, 0)
        layerSetting.FillPropertyFromLayer(layer)

        ' A missing entry, or one that is not a ChartType (a boxed Integer, for example), falls
        ' back to Bar.
        Dim ct_obj As Object = m_layer.propList(LayerSettingBase.Key_ChartType)
        Dim ct As ChartType
        If ct_obj Is Nothing Or Not TypeOf ct_obj Is ChartType Then
            ct = ChartType.Bar
        Else
            ct = ct_obj
        End If
        Dim ct_str As String = getChartTypeString(ct)
        ' Setting Text raises TextChanged, which builds the parameter panel through
        ' switchParamPanel, even though the combo itself is hidden. The same text raises none, so
        ' the panel that SetLayer dropped is then built here.
        ChartTypeCombo.Text = ct_str
        If m_paramPanel Is Nothing Then ChartTypeCombo_TextChanged(ChartTypeCombo, EventArgs.Empty)
        ' The window title is built from the chart type name.
        Me.Text = String.Format("{0}の設定ダイアログ", ct_str)

    End Sub

    ''' <summary>
    ''' LayerのプロパティにダイアログデータをCopyする
    ''' </summary>
    Private Sub writePropertiesToLayer(ByVal layer As BLayer)
        ' With no panel built, nothing is written.
        If m_paramPanel Is Nothing Then Exit Sub
        m_paramPanel.WriteParamsToLayerSetting()
    End Sub

    ''' <summary>
    ''' BLayerを複製する
    ''' </summary>
    Private Sub copyLayer(ByVal fromLayer As BLayer, ByVal toLayer As BLayer)
        ' Missing tables are created first so that enumeration and assignment cannot hit Nothing.
        If fromLayer.propList Is Nothing Then fromLayer.propList = New Hashtable
        If toLayer.propList Is Nothing Then toLayer.propList = New Hashtable

        Dim propEnumerator As IDictionaryEnumerator = fromLayer.propList.GetEnumerator
        Do While propEnumerator.MoveNext
            Dim key As Object = propEnumerator.Key
            Dim value As Object = propEnumerator.Value
            ' Item assignment adds a new key or replaces an existing one. Keys found only in the
            ' target are kept.
            toLayer.propList.Item(key) = value
        Loop
    End Sub

    ''' <summary>
    ''' ダイアログが初めて開かれたときに初期化する
    ''' </summary>
    Private Sub initialize()
        If m_isInitialized Then Exit Sub
        m_layer = New BLayer()

        ' The combo is filled once with the names for enum values 0 to 15, in enum order.
        If Me.ChartTypeCombo.Items.Count = 0 Then
            For i As Integer = 0 To 15
                Dim ct_enum As ChartType = CType(i, ChartType)
                Me.ChartTypeCombo.Items.Add(getChartTypeString(ct_enum))
            Next
        End If

        m_isInitialized = True
    End Sub

    ''' <summary>
    ''' The getter refreshes the stored index from the live panel. The setter also works before any
    ''' panel exists, and its value is then applied on the next switch.
    ''' </summary>
    Public Property TabPageIndex() As Integer
        Get
            If Not IsNothing(m_paramPanel) Then
                m_tabPageIndex = m_paramPanel.TabPageIndex
            End If
            Return m_tabPageIndex
        End Get
        Set(ByVal Value As Integer)
            m_tabPageIndex = Value
            If Not IsNothing(m_paramPanel) Then
                m_paramPanel.TabPageIndex = m_tabPageIndex
            End If
        End Set
    End Property

#Region "イベント処理"
    Private Sub ExecButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExecButton.Click
        ' On a modal form, setting DialogResult closes the form with OK once this handler returns.
        Me.DialogResult = DialogResult.OK
        ' The pages' values are written into the panel's setting, and WritePropertyToLayer then
        ' copies that setting into m_layer, which Layer exposes.
        writePropertiesToLayer(m_layer)

        If Not m_paramPanel Is Nothing Then
            m_paramPanel.WriteParamsToLayerSetting()
            Dim prevLayerSetting As LayerSettingBase = m_paramPanel.GetLayerSetting
            If Not prevLayerSetting Is Nothing Then prevLayerSetting.WritePropertyToLayer(m_layer)
        End If

        Dim prevLayer As New BLayer
        copyLayer(m_layer, prevLayer)
    End Sub

    Private Sub CancellationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancellationButton.Click
        ' m_layer is not restored here. Values already written into it while switching chart types
        ' stay in it.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RetryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetryButton.Click
        Me.DialogResult = DialogResult.Retry
        writePropertiesToLayer(m_layer)

        If Not m_paramPanel Is Nothing Then
            m_paramPanel.WriteParamsToLayerSetting()
            Dim prevLayerSetting As LayerSettingBase = m_paramPanel.GetLayerSetting
            If Not prevLayerSetting Is Nothing Then prevLayerSetting.WritePropertyToLayer(m_layer)
        End If

        Dim prevLayer As New BLayer
        copyLayer(m_layer, prevLayer)

    End Sub

    Private Sub ChartTypeCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartTypeCombo.TextChanged
        Dim ct_str As String = ChartTypeCombo.Text
        Dim ct_enum As ChartType = getChartTypeEnum(ct_str)
        ' Text that maps to ChartType.Last is ignored, which leaves the current panel in place.
        If ct_enum = ChartType.Last Then Exit Sub

        switchParamPanel(ct_enum)
    End Sub

#End Region

    Private Sub switchParamPanel(ByVal ct As ChartType)
        Dim prevLayerIdx As Integer = 0
        Dim prevGroupIndex As Integer = 0

        ' The old panel is saved into m_layer first so the new panel can show its values. Its
        ' layer index and group index are kept as well, defaulting to 0 when no panel exists yet.
        If Not m_paramPanel Is Nothing Then
            m_paramPanel.WriteParamsToLayerSetting()
            Dim prevLayerSetting As LayerSettingBase = m_paramPanel.GetLayerSetting
            If Not prevLayerSetting Is Nothing Then
                prevLayerSetting.WritePropertyToLayer(m_layer)
                prevLayerIdx = prevLayerSetting.layerIdx
                prevGroupIndex = prevLayerSetting.GroupIndex
            End If
        End If

        '新しくつくるやつ
        Dim paramDialog As ParamBase
        Dim layerSetting As LayerSettingBase

        ' Each chart type pairs a panel class with a setting class built from the carried-over
        ' indices. Any chart type not listed here throws.
        If ct = ChartType.Bar Then
            paramDialog = New ParamNormalBar
            layerSetting = New BarSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.FloatBar Then
            paramDialog = New ParamFloatBar
            layerSetting = New FloatBarSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Line Then
            paramDialog = New ParamLine
            layerSetting = New LineSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Area Then
            paramDialog = New ParamArea
            layerSetting = New AreaSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Point Then
            paramDialog = New ParamPoint
            layerSetting = New PointSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Bubble Then
            paramDialog = New ParamBubble
            layerSetting = New BubbleSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.HighLow Then
            paramDialog = New ParamHighLow
            layerSetting = New HighLowSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Stock Then
            paramDialog = New ParamStock
            layerSetting = New StockSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Pie Then
            paramDialog = New ParamPie
            layerSetting = New PieSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Polar Then
            paramDialog = New ParamPolar
            layerSetting = New PolarSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Radar Then
            paramDialog = New ParamRadar
            layerSetting = New RadarSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Histgram Then
            paramDialog = New ParamHist
            layerSetting = New HistSetting(prevLayerIdx, prevGroupIndex)

        ElseIf ct = ChartType.Surface Then
            paramDialog = New ParamSurface
            layerSetting = New SurfaceSetting(prevLayerIdx, prevGroupIndex)

        Else
            Throw New Exception("実装されていないParamがあります")
        End If

        If Not paramDialog Is Nothing Then
            '書き換え（新しい画面に前の値を表示）
            paramDialog.Dock = DockStyle.Fill
            ' The setting is filled from m_layer, which now holds the previous panel's values.
            layerSetting.FillPropertyFromLayer(Me.m_layer)
            paramDialog.FillSettingItems(layerSetting)

            ' 余計な、以前のコントロールを開放する
            ParamPanel.Controls.Clear()
            ParamPanel.Controls.Add(paramDialog)
            If Not m_paramPanel Is Nothing Then m_paramPanel.Dispose()
            m_paramPanel = paramDialog
        End If

        'TabPage情報の同期
        m_paramPanel.TabPageIndex = m_tabPageIndex
        m_tabPageIndex = m_paramPanel.TabPageIndex
    End Sub

    ''' <summary>
    ''' チャートタイプ文字列を取得する
    ''' </summary>
    Private Function getChartTypeString(ByVal ct_enum As ChartType) As String
        ' The name comes from a throwaway LayerSettingBase, so the mapping lives in that class.
        Dim chartTypeStr As String
        Dim layerSetting As New LayerSettingBase(0, 0)
        chartTypeStr = layerSetting.GetChartTypeStr(ct_enum)
        Return chartTypeStr
    End Function

    ''' <summary>
    ''' チャートタイプ文字列を列挙子に変換する
    ''' </summary>
    Private Function getChartTypeEnum(ByVal ct_str As String) As ChartType
        ' This is the reverse mapping in the same class. Unmatched text is handled by the Last
        ' check in the TextChanged handler.
        Dim ct As ChartType
        Dim layerSetting As New LayerSettingBase(0, 0)
        ct = layerSetting.GetChartTypeEnum(ct_str)
        Return ct
    End Function

    ''' <summary>
    ''' プロパティをレイヤーにコピーする
    ''' </summary>
    Private Sub writeProperties()
        ' Runs the same write sequence as the OK button, but leaves the dialog result unchanged.
        writePropertiesToLayer(m_layer)

        If Not m_paramPanel Is Nothing Then
            m_paramPanel.WriteParamsToLayerSetting()
            Dim prevLayerSetting As LayerSettingBase = m_paramPanel.GetLayerSetting
            If Not prevLayerSetting Is Nothing Then prevLayerSetting.WritePropertyToLayer(m_layer)
        End If

        Dim prevLayer As New BLayer
        copyLayer(m_layer, prevLayer)
    End Sub

End Class

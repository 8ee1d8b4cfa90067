' Hosts a Nevron chart control inside a user control and builds its charts from a late-bound data
' sheet. Setting dialogs or a BaseSetting produce BLayer lists, and CreateLayer turns them into
' ChartLayer objects grouped under ChartBlock objects; alternatively a viewer-level or block-level
' draw tool renders the data. Mouse handlers pick the active block, layer, axis or legend by hit
' test, install a Nevron drag operation for the current mouse mode, and restore that mode on mouse
' up. Redraw requests are merged through a short timer into RedrawImmediate, while a second timer
' advances incremental scatter series. The chart state is saved and restored by XML serialization
' of the blocks and draw tool, optionally converted to INI-style text through XmlParse.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.Drawing.Design

Imports System.Xml.Serialization

Imports Nevron.GraphicsCore
Imports Nevron.NChart
Imports Nevron.Standard

''' <summary>
''' A user control whose whole area is one NChartControl. Viewer-wide state lives in fields here:
''' blocks, data sheet, active object, mouse mode and draw tool. Almost every action ends in Redraw,
''' which defers drawing through _redrawTimer instead of painting at once.
''' </summary>
Public Class ChartViewer

#Region "共有変数"

    '複数のチャートに各々番号を付記するためのカウンター変数
    Private Shared _chart_count As Integer = 0
    ''' <summary>
    ''' Set once in the constructor from the shared counter, so the first viewer created gets 1 and
    ''' the second gets 2. Nothing here decrements the counter.
    ''' </summary>
    Private _chart_id As Integer = 0

    '描画を手動で呼び出す場合に使用する変数
    Private WithEvents _timer As System.Windows.Forms.Timer

    'スキャッタープロット用のタイマー
    Private WithEvents TimerScatter As System.Windows.Forms.Timer
    'スキャッタープロットのチック時間
    Private PrevScatterTickTime As DateTime = DateTime.Now

    ''' <summary>
    ''' Raised at the end of right-button handling, after SetViewerMenu has rebuilt the menu items,
    ''' so a host can adjust them before the menu appears.
    ''' </summary>
    Public Event BeforePopupMenu As System.EventHandler

    Private _Frame As Nevron.Standard.NStandardFrame

#End Region

#Region "コンストラクタ/デストラクタ"
    ''' <summary>
    ''' ChartInit runs before the counter increment, so the chart control, timers and menu items all
    ''' exist before _chart_id is assigned. TimerScatter is created last and is started only by
    ''' scatterInit, when some layer has an incremental series.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'チャートの初期化
        ChartInit()
        '管理変数のリフレッシュ
        _chart_count = _chart_count + 1
        _chart_id = _chart_count

        'スキャッタータイマー
        TimerScatter = New System.Windows.Forms.Timer()
        ' TimerScatter_Tick compares the elapsed time against this interval to decide whether a
        ' tick is skipped.
        TimerScatter.Interval = 100
        'InitializeComponent() 呼び出しの後で初期化を追加
    End Sub
#End Region

#Region "コントロール宣言"

    ''チャートのメインコントロール
    Private WithEvents _MainChartControl As Nevron.NChart.NChartControl

#End Region

#Region "ChartViewer_Initialize"

    ''' <summary>
    ''' Builds the chart control and the default state in a fixed order. The control must exist
    ''' before Active is set, because Active sets BorderLevel, which edits the control's frame. It
    ''' must also exist before Blocks is assigned, because the Blocks setter binds the collection to
    ''' the control's Charts, Legends and Labels.
    ''' </summary>
    Private Sub ChartInit()

        '俺がいつも書いてやる
        components = New System.ComponentModel.Container

        'メインコントロールの準備
        Me._MainChartControl = New Nevron.NChart.NChartControl()
        ' Added to Controls so it is shown, and to components so it is disposed with the
        ' container.
        Me.Controls.Add(Me._MainChartControl)
        Me.components.Add(Me._MainChartControl)

        'そんな適当なことでいいの？という疑念を持ったらダメ
        With Me._MainChartControl.Settings
            ' OpenGL is only the starting device. SetIncremental switches to GDI while layers are
            ' incremental and back to OpenGL when they are not.
            .RenderDevice = RenderDevice.OpenGL
            .EnableAntialiasing = True
            .RenderSurface = RenderSurface.Window
        End With

        'あとは知らん
        Me.Active = False
        ' The current mode and the saved mode both start in cursor mode. MouseUp restores
        ' _mouseMode from _pushedMouseMode.
        Me._mouseMode = ChartMouseMode.CursorMode
        Me._pushedMouseMode = ChartMouseMode.CursorMode
        Me._SaveToFilePath = ""

        ' Resizing goes through ChartViewer_Resize and ResizeCallback rather than the default
        ' repaint on resize.
        Me.ResizeRedraw = False

        ' -1 means no data row is selected. MouseDown sets this from the hit test, and MouseUp
        ' reads it in cursor mode.
        Me._selDataIdx = -1

        'ブロックの作成
        Me.Blocks = New ChartBlockCollection
        ' The collection starts with one empty block, so ActiveBlock has a value in the menu and
        ' mouse code. At this point the Blocks setter passes a DataSheet that is still Nothing.
        Me.Blocks.Add(New ChartBlock)

        '一応名前つけとけよ
        Me.Name = "Chart"

        '描画タイマー作る
        InitTimer()

        ' The menu items are created once here; SetViewerMenu re-adds the right ones to ViewerMenu
        ' on each right click.
        InitMenuItem()

    End Sub

    '再描画用のタイマーの実体化
    Private Sub InitTimer()
        '再描画用のタイマーの準備
        Me._resizeTimer = New System.Windows.Forms.Timer
        ' The resize timer is started only when TimerTick is True. Its 10 ms delay lets several
        ' Resize events collapse into one ResizeCallback, which stops the timer itself.
        With Me._resizeTimer
            .Enabled = False
            .Interval = 10
        End With
        AddHandler _resizeTimer.Tick, AddressOf Me.ResizeCallback
        ' Redraw restarts this 30 ms timer on every call, so a burst of Redraw calls less than 30
        ' ms apart ends in a single RedrawImmediate.
        Me._redrawTimer = New System.Windows.Forms.Timer
        With Me._redrawTimer
            .Enabled = False
            .Interval = 30
        End With
        AddHandler _redrawTimer.Tick, AddressOf Me.RedrawCallback
    End Sub

#End Region

#Region "コントロールの共有変数とメソッド"

    'チャートのメインコントロール
    Public ReadOnly Property PrimitiveChartControl() As NChartControl
        Get
            ' Exposes the inner Nevron control for callers that need features not wrapped by the
            ' viewer.
            Return _MainChartControl
        End Get
    End Property

    ''チャートコントロールのマウスモード
    Private _mouseMode As ChartMouseMode
    ''' <summary>
    ''' Mode saved at mouse down. Temporary modes set during a click (LegendMove, None, ContextMenu)
    ''' are undone at mouse up by copying this value back.
    ''' </summary>
    Private _pushedMouseMode As ChartMouseMode

    ''' <summary>
    ''' Setting the mode does not rebuild the drag operation. InitMouseOperation, which runs on each
    ''' mouse down, applies it.
    ''' </summary>
    Public Property MouseMode() As ChartMouseMode
        Get
            Return _mouseMode
        End Get
        Set(ByVal Value As ChartMouseMode)
            _mouseMode = Value
        End Set
    End Property

    ''マウスモードに合わせたドラッグイベント
    Private _dragEvent As NInteractivityOperation
    ''' <summary>
    ''' Kept apart from _dragEvent only in DataSelect mode, so RemoveMouseOperation can detach
    ''' BeginSelectRegion from the same object it was attached to.
    ''' </summary>
    Private _zoomTool As NChartMouseTool

    ''初期化
    Public Sub InitMouseOperation()

        'いったん削除
        RemoveMouseOperation()

        'マウスモードに合わせた処理の追加
        Select Case _mouseMode
            ' Data selection uses a Nevron data zoom tool only for its drag events.
            ' BeginSelectRegion records the start point, and MouseUp selects the region and
            ' cancels the tool's operation so no zoom is applied. While any draw tool exists, no
            ' drag operation is added.
            Case ChartMouseMode.DataSelect
                If IsDataSelectable() Then
                    _zoomTool = New NDataZoomTool
                    _dragEvent = _zoomTool
                    AddHandler _zoomTool.BeginDrag, AddressOf BeginSelectRegion
                Else
                    _dragEvent = Nothing
                End If
            Case ChartMouseMode.DataZoom
                _dragEvent = New NDataZoomTool
            Case ChartMouseMode.Zoom
                _dragEvent = New NZoomDragOperation
            Case ChartMouseMode.Offset
                _dragEvent = New NOffsetDragOperation
                ' Offset and trackball drags first hide the active block's layers when wireframe
                ' mode is on; PostWireFrame in MouseUp shows them again.
                PreWireFrame()
            Case ChartMouseMode.TrackBall
                _dragEvent = New NTrackballDragOperation
                PreWireFrame()
            Case Else
                _dragEvent = Nothing
        End Select

        ' Modes that reach Case Else, such as None, CursorMode, LegendMove and ContextMenu, leave
        ' _dragEvent Nothing, so nothing is added to the control.
        If Not IsNothing(_dragEvent) Then
            With Me._MainChartControl
                .InteractivityOperations.Add(_dragEvent)
            End With
        End If

    End Sub

    ''削除
    Private Sub RemoveMouseOperation()

        ' Without a current drag operation there is nothing to detach or remove.
        If IsNothing(_dragEvent) Then
            Exit Sub
        End If

        ' The BeginDrag handler is detached only when _mouseMode is DataSelect at this point. The
        ' operation itself is removed from the control in every case that gets this far.
        Select Case _mouseMode
            Case ChartMouseMode.DataSelect
                If Not IsNothing(_zoomTool) Then
                    RemoveHandler _zoomTool.BeginDrag, AddressOf BeginSelectRegion
                End If
        End Select

        '削除
        _MainChartControl.InteractivityOperations.Remove(_dragEvent)

        'dispose
        _dragEvent = Nothing
        _zoomTool = Nothing

    End Sub

    ''データ選択可能かどうか
    Private Function IsDataSelectable() As Boolean
        ' Selection is refused whenever a draw tool exists, either on the viewer or on the active
        ' block. Only plain layer charts can select data points.
        If Not IsNothing(DrawTool) Then
            Return False
        End If
        If Not IsNothing(ActiveBlock) AndAlso Not IsNothing(ActiveBlock.DrawTool) Then
            Return False
        End If
        Return True
    End Function

    ''チャートからマウスカーソルを作る
    Private Function GetCursor(ByVal x As Integer, ByVal y As Integer) As Cursor
        ' A mode-specific cursor is returned only when the point hits a chart. Outside every
        ' chart, and in modes without a listed cursor such as TrackBall, the default cursor is
        ' returned.
        Dim hit As NHitTestResult = _MainChartControl.HitTest(x, y)
        If 0 <= hit.ChartIndex Then
            Select Case _mouseMode
                Case ChartMouseMode.None
                    Return Cursors.Arrow
                Case ChartMouseMode.DataSelect
                    Return Cursors.Cross
                Case ChartMouseMode.DataZoom
                    Return Cursors.Cross
                Case ChartMouseMode.Zoom
                    Return Cursors.Arrow
                Case ChartMouseMode.Offset
                    Return Cursors.Hand
                Case Else
                    Return Cursors.Default
            End Select
        Else
            Return Cursors.Default
        End If
    End Function

#End Region

#Region "チャート共通操作についてのメソッド"

    ''レイヤーのX軸設定
    Private Sub SetLayerAxis(ByVal layers As ChartLayerCollection, ByVal layer As ChartLayer)
        ' Polar, radar and surface layers keep the X axis they already have. Histograms always use
        ' block axis 2. Any other layer reuses the X axis of the first existing layer with the
        ' same X column. Failing that, it takes axis 2, unless some other layer already uses the
        ' primary X axis, in which case it takes axis 3.
        Select Case layer.ChartType
            Case ChartType.Polar
                ''独自軸なのでチェック対象外
                Return
            Case ChartType.Radar
                ''独自軸なのでチェック対象外
                Return
            Case ChartType.Surface
                ''サーフェスはハードコーディング
                Return
            Case ChartType.Histgram
                layer.XAxis = ActiveBlock.Axes(2)
            Case Else
                Dim xcol As String = layer.XCol
                Dim prim As Boolean = False
                Dim sec As Boolean = False
                ' Example: existing layers on columns A (primary X) and B (secondary X). A new
                ' layer on B takes B's axis at once. A new layer on C finds no match, sees prim
                ' set, and gets axis 3. The loop returns at the first column match, so flags set
                ' before that match are never used.
                For Each dupLayer As ChartLayer In layers
                    If dupLayer.XCol = xcol Then
                        layer.XAxis = dupLayer.XAxis
                        Return
                    Else
                        Select Case dupLayer.XAxis.Id
                            Case StandardAxis.PrimaryX : prim = True
                            Case StandardAxis.SecondaryX : sec = True
                        End Select
                    End If
                Next
                If Not prim Then
                    layer.XAxis = ActiveBlock.Axes(2)
                Else
                    layer.XAxis = ActiveBlock.Axes(3)
                End If

        End Select

    End Sub

    ''ワイヤーフレーム
    Private Sub PreWireFrame()

        ' Hides the active block's layers for an offset or trackball drag, but only in wireframe
        ' mode and only for plain layer charts. Any draw tool, or a pie, radar or polar active
        ' layer, leaves the chart visible.
        If Not _wireFrameMode Then
            'ワイヤーフレームモードでない場合は無視
            Return
        End If

        If Not IsNothing(DrawTool) Then
            Return
        End If

        ''描画中の場合
        If Not IsNothing(_blocks.ActiveBlock) Then
            Dim block As ChartBlock = _blocks.ActiveBlock
            Dim layer As ChartLayer = block.Layers.ActiveLayer
            If Not IsNothing(layer) Then
                Select Case layer.ChartType
                    Case ChartType.Pie
                        '円グラフである場合は無視する
                        Return
                    Case ChartType.Radar
                        Return
                    Case ChartType.Polar
                        Return
                End Select
            End If
            If Not IsNothing(block.DrawTool) Then
                Return
            End If
            ' Only the layer collection is hidden here; PostWireFrame sets it visible again.
            block.Layers.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Called from MouseUp after trackball and offset drags. It does not repeat PreWireFrame's
    ''' chart-type and draw-tool checks; it sets the layers visible whenever wireframe mode is on
    ''' and an active block exists.
    ''' </summary>
    Private Sub PostWireFrame(Optional ByVal offsetMode As Boolean = False)

        If Not _wireFrameMode Then
            'ワイヤーフレームモードでない場合は無視
            Return
        End If

        ''描画がある場合
        If Not IsNothing(_blocks.ActiveBlock) Then
            _blocks.ActiveBlock.Layers.Visible = True
        End If
    End Sub

    ''上書き描画できるタイプを指定
    Private Sub RestrictGraphType(ByVal bs As BaseSetting, Optional ByVal append As Boolean = False)

        '初期状態をセット
        bs.AdmitSwapType = BaseSetting.AdmitSwapTypeEnum.AdmitBoth
        ' Fills a BaseSetting's allowed swap types and chart types before the setting dialog
        ' opens. The defaults allow everything. A viewer draw tool or an empty block keeps the
        ' defaults, and a block draw tool keeps both swap types. Otherwise the group leader's
        ' chart type narrows the choices.
        bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitAll

        ''描画中の場合
        If Not IsNothing(DrawTool) Then
            bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitAll
            Return
        End If

        Dim block As ChartBlock = Blocks.ActiveBlock
        If IsNothing(block) Then
            Return
        End If

        If Not IsNothing(block.DrawTool) Then
            bs.AdmitSwapType = BaseSetting.AdmitSwapTypeEnum.AdmitBoth
            Return
        End If

        ' When appending, the last layer decides the allowed types. When reconfiguring, the next
        ' group leader after the active layer decides, or the previous leader if none follows. A
        ' pie first layer returns before any narrowing, so reconfiguring a pie keeps the defaults.
        Dim layerLeader As ChartLayer
        With block.Layers
            If .Count = 0 Then
                Return
            End If
            If append Then
                layerLeader = .Item(.Count - 1)
            Else
                Dim leaderIndex As Integer = .GetNextLeaderIndex(.ActiveLayer)
                If leaderIndex < 0 Then
                    leaderIndex = .GetPrevLeaderIndex(.ActiveLayer)
                End If
                If .Item(0).GetDetailedChartType = BaseSetting.BaseChartType.Pie Then
                    Return
                End If
                If leaderIndex < 0 Then
                    Return
                End If
                layerLeader = .Item(leaderIndex)
            End If
        End With

        '置き換え系統が可能なのがわかった
        bs.AdmitSwapType = BaseSetting.AdmitSwapTypeEnum.AdmitNormal

        ' Appending preselects the leader's detailed chart type in the dialog.
        If append Then
            bs.ChartType = layerLeader.GetDetailedChartType
        End If

        '増加設定不能なグラフタイプである場合
        Select Case layerLeader.ChartType
            Case ChartType.Pie
                bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitPie
                Return
            Case ChartType.Polar
                bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitPolar
                Return
            Case ChartType.Radar
                bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitRadar
                Return
            Case ChartType.Surface
                bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitSurface
                Return
            Case ChartType.HighLow
                bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitHighLow
                Return
            Case ChartType.Stock
                bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitStock
                Return
            Case Else
        End Select

        '3Dならスキップ
        Select Case layerLeader.ChartType
            Case ChartType.Point
                bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.Admit3DScatter
            Case ChartType.Bubble
                bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.Admit3DScatter
            Case Else
                Select Case layerLeader.Dimension
                    Case ChartDimension.Chart2D
                        bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.Admit2DCharts
                    Case Else
                        bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.Admit3DCharts
                End Select
        End Select

        '増加設定不能なグラフタイプである場合
        If append And layerLeader.Incremental Then
            bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitNothing
            Return
        End If

    End Sub

    ''設定内容を統合する文字列を処理
    Private Function MergeColName(ByVal colnameStr As String, ByVal colName As String) As String
        ' Builds a comma-plus-space list without duplicates. Examples: ("A, B", "B") returns "A,
        ' B"; ("A, B", "C") returns "A, B, C"; ("", "C") returns "C".
        If colnameStr = "" Then
            Return colName
        End If
        ' Turning ", " into "," before the split lets names match whether the list was joined with
        ' or without the space.
        Dim nameList() As String = colnameStr.Replace(", ", ",").Split(","c)
        If 0 <= Array.IndexOf(nameList, colName) Then
            Return colnameStr
        End If
        Return colnameStr & ", " & colName
    End Function

    ''元の設定を復元する
    Private Sub RebuildBaseSetting(ByVal bs As BaseSetting)

        ''描画中の場合
        If Not IsNothing(DrawTool) Then
            ' Fills a BaseSetting from the current chart, so the change dialog opens with its
            ' present type and columns. A viewer draw tool supplies the type and its columns as
            ' the X list. A block DataTransposeTool supplies the swapped X and Y lists. Any other
            ' block draw tool leaves the setting as it was.
            With DrawTool
                bs.ChartType = .ChartType
                bs.xColNameStr = Join(.ColNames, ", ")
            End With
            Return
        End If

        ''描画中の場合
        Dim block As ChartBlock = Blocks.ActiveBlock
        If IsNothing(block) Then
            Return
        End If

        ''描画中の場合
        If Not IsNothing(block.DrawTool) Then
            If block.DrawTool.GetType.Equals(GetType(DataTransposeTool)) Then
                Dim dtool As DataTransposeTool = CType(block.DrawTool, DataTransposeTool)
                bs.swapRowColumn = True
                bs.AdmitSwapType = BaseSetting.AdmitSwapTypeEnum.AdmitSwap
                bs.ChartType = dtool.ChartType
                bs.xColNameStr = Join(dtool.XColNames, ", ")
                bs.yColNameStr = Join(dtool.ColNames, ", ")
            End If
            Return
        End If

        Dim layerCollection As ChartLayerCollection = block.Layers
        If IsNothing(layerCollection) Then
            Return
        End If
        With layerCollection
            If .Count = 0 Then
                Return
            End If
            Dim layer As ChartLayer = .ActiveLayer
            ' Only the active layer's group is read. Its first layer gives the detailed chart
            ' type, which the setting keeps.
            Dim leaderIndex As Integer = .GetGroupLeaderIndex(layer)
            Dim depLayers() As ChartLayer = .GetGroup(leaderIndex)
            Dim llayer As ChartLayer = depLayers(0)
            Dim ltype As BaseSetting.BaseChartType = llayer.GetDetailedChartType
            If IsNothing(ltype) Then
                Return
            End If
            bs.ChartType = ltype

            ' For pie charts each block holds one pie. X is taken from the first layer of the last
            ' block, and every block's first-layer Y column is merged. Example: three pie blocks
            ' on Y columns P, Q and R give "P, Q, R".
            If ltype = BaseSetting.BaseChartType.Pie Then
                For i As Integer = 0 To Blocks.Count - 1
                    Dim cblock As ChartBlock = Blocks.Item(i)
                    bs.xColNameStr = cblock.Layers.Item(0).XCol
                    bs.yColNameStr = MergeColName(bs.yColNameStr, cblock.Layers.Item(0).YCol)
                Next
                Return
            End If

            ' The columns of every layer in the group are merged per axis role, with duplicates
            ' dropped by MergeColName.
            For i As Integer = 0 To depLayers.Length - 1
                Dim clayer As ChartLayer = depLayers(i)
                bs.xColNameStr = MergeColName(bs.xColNameStr, clayer.XCol)
                bs.yColNameStr = MergeColName(bs.yColNameStr, clayer.YCol)
                bs.zColNameStr = MergeColName(bs.zColNameStr, clayer.ZCol)
                bs.uColNameStr = MergeColName(bs.uColNameStr, clayer.UCol)
                bs.vColNameStr = MergeColName(bs.vColNameStr, clayer.VCol)
                bs.wColNameStr = MergeColName(bs.wColNameStr, clayer.WCol)
            Next
        End With
    End Sub

    ''リーダーのindexを返す
    Private Function GetTargetLeaderIndex() As Integer
        ' -1 means there is no active block or no active layer. CreateLayer treats a negative
        ' leader index in config mode as a plain add.
        Dim block As ChartBlock = Blocks.ActiveBlock
        If IsNothing(block) Then
            Return -1
        End If
        Dim layer As ChartLayer
        With block.Layers
            layer = .ActiveLayer
            If IsNothing(layer) Then
                Return -1
            End If
            Return .GetGroupLeaderIndex(layer)
        End With
    End Function

    ''グループの削除
    Private Sub RemoveActiveGroup(ByVal leaderIndex As Integer)

        ''描画中の場合
        If Not IsNothing(DrawTool) Then
            ' Removes the group being reconfigured before the new layers are built. A viewer draw
            ' tool, or a pie leader, resets the viewer to one empty block. A block draw tool
            ' clears that block's layers. Otherwise only the group starting at leaderIndex is
            ' removed.
            Blocks.Clear()
            Blocks.Add(New ChartBlock)
            DrawTool = Nothing
            Return
        End If

        ''現在のアクティブ描画オブジェクト
        Dim block As ChartBlock = Blocks.ActiveBlock
        If IsNothing(block) Then
            Return
        End If

        ''描画中の場合
        If block.Layers.Item(leaderIndex).ChartType = ChartType.Pie Then
            Blocks.Clear()
            Blocks.Add(New ChartBlock)
            DrawTool = Nothing
            Return
        End If

        If Not IsNothing(block.DrawTool) Then
            block.Layers.Clear()
            block.DrawTool = Nothing
            Return
        End If

        block.Layers.RemoveGroup(leaderIndex)
    End Sub

    ''基本設定クラスからViewerDataToolをつくる
    Private Sub CreateViewerDrawTool(ByVal bs As BaseSetting)
        ' Matrix and Multi charts are drawn by a viewer-level tool. All blocks are cleared first,
        ' and the tool alone holds the chosen columns. Example: xColNameStr "A, B" gives ColNames
        ' {"A", "B"}.
        _blocks.Clear()
        Dim tool As ViewerDataTool

        Select Case bs.ChartType
            Case BaseSetting.BaseChartType.Matrix
                tool = New MatrixTool
            Case BaseSetting.BaseChartType.Multi
                tool = New MultiTool
        End Select
        DrawTool = tool

        Dim list As String
        list = bs.xColNameStr.Replace(", ", ",")
        tool.ColNames = list.Split(",".ToCharArray)

    End Sub

    ''基本設定クラスからDataTransposeToolをつくる
    Private Sub CreateTransposeDrawTool(ByVal bs As BaseSetting)
        ' Row/column swap uses a DataTransposeTool on the active block, filled with the setting's
        ' X and Y column lists.
        Dim tool As New DataTransposeTool
        Dim xList As String = bs.xColNameStr.Replace(", ", ",")
        Dim yList As String = bs.yColNameStr.Replace(", ", ",")

        ' An empty list becomes a zero-length array, not the one-element array holding an empty
        ' string that Split would return.
        If xList = "" Then
            tool.XColNames = New String() {}
        Else
            tool.XColNames = xList.Split(",".ToCharArray)
        End If
        If yList = "" Then
            tool.ColNames = New String() {}
        Else
            tool.ColNames = yList.Split(",".ToCharArray)
        End If
        tool.ChartType = bs.ChartType

        ''表示レイヤーがある場合はクリアをかける
        If 0 < _blocks.ActiveBlock.Layers.Count Then
            _blocks.Clear()
            _blocks.Add(New ChartBlock)
        End If
        _blocks.ActiveBlock.DrawTool = tool
    End Sub


    ''グラフ設定ダイアログからレイヤーを生成する
    Private Function CreateFirstLayers(Optional ByVal append As Boolean = False, Optional ByVal config As Boolean = False) As Boolean

        ''レイヤーコレクションの取得
        Dim target_leader As Integer
        ' Runs the chart-setting dialog in one of three modes. Append adds layers, config replaces
        ' the active group, and neither starts a new chart. Returns False when the dialog is
        ' cancelled or nothing may be added, and True once the chart has been rebuilt.
        Dim layerCollection As ChartLayerCollection = ActiveBlock.Layers

        Dim title As String
        Dim bs As BaseSetting
        If append Then
            If layerCollection.Count = 0 Then
                bs = New BaseSetting
            Else
                ' When the block already has layers, the setting is built from the collection's
                ' CreatedLayerNum. In config mode it is built from the group index of the target
                ' leader.
                bs = New BaseSetting(layerCollection.CreatedLayerNum)
            End If
            title = "グラフの追加"
            RestrictGraphType(bs, True)
        ElseIf config Then
            title = "グラフの変更"
            ' The leader index is taken before the dialog opens. RemoveActiveGroup and CreateLayer
            ' later both use this same value.
            target_leader = GetTargetLeaderIndex()
            bs = New BaseSetting(layerCollection.GetGroupIndexByLeader(target_leader))
            RebuildBaseSetting(bs)
            bs.isReSetting = True
            RestrictGraphType(bs)
        Else
            bs = New BaseSetting
            title = "グラフの新規作成"
        End If

        ''制約が不可能なため描画不可能な場合
        If bs.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitNothing Then
            MsgBox("追加できません。", MsgBoxStyle.Critical, "エラー")
            Return False
        End If


        Dim dlg As New ChartBaseSettingDialog(bs)
        dlg.Text = title
        dlg.HelpFile = _helpPath
        dlg.HelpContextID = _helpContextID
        ' The dialog receives the sheet's row count and every column's title and type. _dataSheet
        ' is late-bound, so nRow, nCol, title and colType are resolved at run time.
        dlg.NumRows = _dataSheet.nRow
        Dim ncol As Integer = _dataSheet.nCol
        Dim namelist(ncol - 1) As String
        Dim typelist(ncol - 1) As Type
        Dim i As Integer
        For i = 0 To ncol - 1
            namelist(i) = _dataSheet.title(i)
            typelist(i) = _dataSheet.colType(i)
        Next
        dlg.SetColumns(namelist, typelist)
        Try

            '親フォームを基準としたダイアログ位置にする
            Dim result As DialogResult
            If Not IsNothing(Me.ParentForm) Then
                result = dlg.ShowDialog(Me.ParentForm)
            Else
                result = dlg.ShowDialog()
            End If
            If Not result = DialogResult.OK Then
                Return False
            End If

            ' The changed flag is set as soon as the user confirms, before any layers are rebuilt.
            _isChanged = True

            ' In config mode the old group is removed first, and CreateLayer then inserts the new
            ' layers at the same leader index.
            If config Then
                RemoveActiveGroup(target_leader)
            End If

            ' Or evaluates both comparisons. Matrix and Multi take the viewer-tool path, swapped
            ' data takes the transpose path, and everything else builds layers from bs.layeres.
            If bs.ChartType = BaseSetting.BaseChartType.Matrix _
                Or bs.ChartType = BaseSetting.BaseChartType.Multi Then
                CreateViewerDrawTool(bs)
                Return True
            End If

            If bs.swapRowColumn Then
                CreateTransposeDrawTool(bs)
                Return True
            End If

            Dim layers As BLayer() = bs.layeres
            CreateLayer(layers, append, config, target_leader)

            Return True

        Finally
            ' Runs on every exit, including the early returns, releasing the setting and disposing
            ' the dialog.
            bs.clear()
            bs = Nothing
            dlg.BaseSetting = Nothing
            dlg.Close()
            dlg.Dispose()
            dlg = Nothing
        End Try
    End Function

    ''基本設定クラスからレイヤーを生成する
    Private Function CreateFirstLayersByBaseSetting(ByVal bs As BaseSetting, _
    Optional ByVal append As Boolean = False, Optional ByVal config As Boolean = False, Optional ByVal showDialog As Boolean = False) As Boolean
        ''レイヤーコレクションの取得
        Dim layerCollection As ChartLayerCollection = ActiveBlock.Layers


        ' Takes the same three paths as CreateFirstLayers but without a dialog. For plain layers,
        ' CreateLayeres is called on the setting before its layeres are read. The function always
        ' returns True.
        If bs.ChartType = BaseSetting.BaseChartType.Matrix Or bs.ChartType = BaseSetting.BaseChartType.Multi Then
            CreateViewerDrawTool(bs)
        ElseIf bs.swapRowColumn Then
            CreateTransposeDrawTool(bs)
        Else 'Chartの読み込み
            bs.CreateLayeres()
            Dim layers As BLayer() = bs.layeres
            CreateLayer(layers, append)
        End If

        Return True

    End Function

    ''全ての全体再描画
    Private Sub PrepareAllRedraw()
        ' With a viewer tool, the tool is only marked changed, so RedrawImmediate's call to its
        ' Redraw sees the flag. Otherwise every block prepares a full redraw.
        If Not IsNothing(DrawTool) Then
            DrawTool.Changed = True
        Else
            For Each block As ChartBlock In Blocks
                block.PrepareAllRedraw()
            Next
        End If
    End Sub

    ''インクリメンタルを再定義する
    Private Sub SetIncremental()
        ' Every layer gets the same flag from Incremental(), and the render device follows it: GDI
        ' while incremental, OpenGL otherwise. A viewer with no layers keeps its current device.
        If Not IsNothing(_blocks) Then
            For Each block As ChartBlock In _blocks
                If Not IsNothing(block.Layers) Then
                    For Each layer As ChartLayer In block.Layers
                        layer.Incremental = Incremental()
                        With _MainChartControl.Settings
                            If layer.Incremental And .RenderDevice = RenderDevice.OpenGL Then
                                .RenderDevice = RenderDevice.GDI
                            ElseIf Not layer.Incremental And .RenderDevice = RenderDevice.GDI Then
                                .RenderDevice = RenderDevice.OpenGL
                            End If
                        End With
                    Next
                End If
            Next
        End If
    End Sub

#End Region

#Region "メニューについての処理"
    ''' <summary>
    ''' A hit counts as an object only if it reached a legend, a series or an axis; a hit on empty
    ''' chart area does not.
    ''' </summary>
    Private Function IsGraphObject(ByVal hit As NHitTestResult) As Boolean
        If 0 <= hit.LegendIndex Then
            Return True
        End If
        If 0 <= hit.SeriesIndex Then
            Return True
        End If
        If 0 <= hit.AxisIndex Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Gives right clicks one pixel of tolerance. It tests the four diagonal neighbours (-1,-1),
    ''' (-1,1), (1,-1) and (1,1) in that order and returns the first one that hits an object. The
    ''' Abs(i) = Abs(j) test skips the straight neighbours, and the centre is excluded explicitly.
    ''' </summary>
    Private Function GetNearestObject(ByVal x As Integer, ByVal y As Integer) As NHitTestResult
        '手動再描画時には呼ばない
        If Not IsNothing(_dataSheet) Then
            ' Sheets with more than 1000 rows skip the extra hit tests, and the caller keeps the
            ' direct hit.
            If _dataSheet.nRow > 1000 Then
                Return Nothing
            End If
        End If
        Dim cwidth As Integer = 1
        For i As Integer = -1 * cwidth To cwidth
            For j As Integer = -1 * cwidth To cwidth
                If Math.Abs(i) = Math.Abs(j) AndAlso Not (i = 0 And j = 0) Then
                    Dim hit As NHitTestResult = _MainChartControl.HitTest(x + i, y + j)
                    If IsGraphObject(hit) Then
                        Return hit
                    End If
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Escape undoes the current mode's effect. DataSelect deselects all rows; Zoom, Offset and
    ''' TrackBall reset the active block's zoom, margin or rotation. DataZoom and other modes do
    ''' nothing.
    ''' </summary>
    Private Sub ResetActiveBlock()
        Select Case _mouseMode
            Case ChartMouseMode.DataSelect
                'データのデセレクト
                If Not IsNothing(_dataSheet) Then
                    _dataSheet.SetNoActiveRow()
                    Redraw()
                End If
            Case ChartMouseMode.DataZoom
            Case ChartMouseMode.Zoom
                If Not IsNothing(Blocks.ActiveBlock) Then
                    Blocks.ActiveBlock.ResetZoom()
                    Redraw()
                End If
            Case ChartMouseMode.Offset
                If Not IsNothing(Blocks.ActiveBlock) Then
                    Blocks.ActiveBlock.ResetMargin()
                    Redraw()
                End If
            Case ChartMouseMode.TrackBall
                If Not IsNothing(Blocks.ActiveBlock) Then
                    Blocks.ActiveBlock.ResetRotation()
                    Redraw()
                End If
        End Select
    End Sub

#End Region

#Region "_mainControl"

#Region "_MainChartControlについてのイベントハンドル"

    ''' <summary>
    ''' Chooses the active object from a hit test, then sets up the drag operation and, for a right
    ''' click, the context menu. _pushedMouseMode is saved first, so the temporary modes set below
    ''' can be reverted at mouse up.
    ''' </summary>
    Private Sub _MainChartControl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles _MainChartControl.MouseDown

        '最後に操作した自分をメインの操作対象とする
        If Not IsNothing(_toolbar) Then
            _toolbar.TargetViewer = Me
        End If
        _pushedMouseMode = _mouseMode


        '2014/11/07
        '3Dモードでシングルタイプの非ドローモードに対する処理
        If e.Button = MouseButtons.Left And Me.Blocks.Count = 1 Then
            ' With a single block, a left drag in trackball or offset mode skips hit testing and
            ' selection entirely, so the active object stays as it was while rotating or panning.
            If (_mouseMode = ChartMouseMode.TrackBall Or _mouseMode = ChartMouseMode.Offset) Then
                GoTo REGION_CONTEXT
            End If
        End If

        ''''キー操作が現在選択中のタイプのオブジェクト以外を指している場合'''
        Dim hit As NHitTestResult = _MainChartControl.HitTest(e.X, e.Y)

        ''右クリックメニュー表示時のチャートヒット判定の猶予
        If e.Button = MouseButtons.Right Then
            ' The neighbour hit replaces the direct one only when it found a legend, a series or
            ' an axis.
            Dim nearHit As NHitTestResult = GetNearestObject(e.X, e.Y)
            If Not IsNothing(nearHit) Then
                hit = nearHit
            End If
        End If

        ''レジェンドについて'
        If 0 <= hit.LegendIndex Then
            ' LegendIndex is used as a block index, pairing each legend with one block.
            ActiveObject = _blocks.Item(hit.LegendIndex).Legend
            _targetLegend = ActiveObject

            ' And is a bitwise test on the button flags, converted to Boolean, so any press that
            ' includes the left button starts the legend drag.
            If e.Button And MouseButtons.Left Then
                '移動のモードに入る'
                _mouseMode = ChartMouseMode.LegendMove
                _click_X = e.X
                _click_Y = e.Y
                AddHandler _MainChartControl.MouseMove, AddressOf _MainChartControl_LegendMove
            End If

        ElseIf 0 <= hit.ChartIndex Then

            Dim block As ChartBlock = _blocks.Item(hit.ChartIndex)
            block.Active = True

            'データ選択については特に関与しない
            If 0 <= hit.SeriesIndex Then
                Dim layer As ChartLayer = block.GetLayerBySeries(hit.Series)
                If Not IsNothing(layer) Then
                    ActiveObject = layer
                End If
            ElseIf 0 <= hit.AxisIndex Then
                Dim axis As ChartAxis = block.Axes.Item(hit.AxisIndex)
                ActiveObject = axis
            Else
                ActiveObject = Nothing
            End If

        Else
            ' A click outside every chart switches to None, so no drag operation is installed.
            _mouseMode = ChartMouseMode.None
            ActiveObject = Nothing
        End If

        'データ選択については行だけでなく列もサポートする
        _selDataIdx = -1 'デフォルトは選択しない
        ' The row index is kept only when it lies in 0..nRow-1; any other value leaves -1.
        If Not IsNothing(Me.DataSheet) Then
            Dim selIdx As Integer = hit.DataPointIndex
            If 0 <= selIdx And selIdx < Me.DataSheet.nRow Then
                _selDataIdx = selIdx
            End If
        End If

' Reached directly by the trackball/offset shortcut; every path through the handler ends here.
REGION_CONTEXT:
        'コントロールドラッグ
        If e.Button And MouseButtons.Left Then
            ' A left press builds the operation for the current mode. Any other button first drops
            ' to None, so no drag operation is installed.
            InitMouseOperation()
        Else
            _mouseMode = ChartMouseMode.None
            InitMouseOperation()
        End If

        'コンテクストメニュー表示
        If e.Button And MouseButtons.Right Then
            ' ContextMenu mode lasts until mouse up, which restores the saved mode.
            _mouseMode = ChartMouseMode.ContextMenu
            SetViewerMenu()
            Redraw()

            'メニューイベント用のイベント補足
            RaiseEvent BeforePopupMenu(Me, New System.EventArgs())
        End If
        ' Forwards the event, so handlers on the viewer itself see presses on the chart.
        OnMouseDown(e)

    End Sub

    ''' <summary>
    ''' Attached on a left press over a legend. It detaches itself when a move arrives with no
    ''' button pressed, but still moves the legend for that event unless MouseUp has already cleared
    ''' _targetLegend.
    ''' </summary>
    Private Sub _MainChartControl_LegendMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        'コントロールドラッグ
        If e.Button = MouseButtons.None Then
            RemoveHandler _MainChartControl.MouseMove, AddressOf _MainChartControl_LegendMove
        End If
        If _targetLegend Is Nothing Then
            Exit Sub
        End If

        'delete legend move limmitation
        If _targetLegend.NevronLegend Is Nothing Then
            Exit Sub
        End If

        ' Alignment is forced to left and top, so the percentage position set below is measured
        ' from the top-left corner.
        If _targetLegend.NevronLegend.HorzAlign <> HorzAlign.Left Then
            _targetLegend.NevronLegend.HorzAlign = HorzAlign.Left
        End If

        If _targetLegend.NevronLegend.VertAlign <> VertAlign.Top Then
            _targetLegend.NevronLegend.VertAlign = VertAlign.Top
        End If

        ' The pointer becomes a percentage of the viewer's size, clamped to 5..95. Example: X 450
        ' on a 500-pixel-wide viewer gives 90; X 490 gives 98, which is clamped to 95.
        Dim newX As Double = CDbl(e.X) / Me.Width * 100
        Dim newY As Double = CDbl(e.Y) / Me.Height * 100
        If newX < 5 Then
            newX = 5
        ElseIf 95 < newX Then
            newX = 95
        End If
        If newY < 5 Then
            newY = 5
        ElseIf 95 < newY Then
            newY = 95
        End If
        _targetLegend.SetPositionByAbsVal(New PointF(newX, newY))
        _click_X = e.X
        _click_Y = e.Y
        Redraw()
    End Sub


    ''' <summary>
    ''' Applies the result of the drag or click for the mode active during it, then restores the
    ''' saved mode and redraws. Nothing is applied while a draw tool exists, because
    ''' IsDataSelectable is then False.
    ''' </summary>
    Private Sub MainChartControl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles _MainChartControl.MouseUp

        If IsDataSelectable() Then
            Dim clayer As ChartLayer

            '描画のデータ選択
            clayer = _blocks.ActiveBlock.Layers.ActiveLayer

            Select Case _mouseMode
                Case ChartMouseMode.DataSelect
                    'データのセレクト
                    If Not IsNothing(_dragEvent) Then

                        region_end.x = e.X
                        region_end.y = e.Y
                        region_end.z = 0

                        If Not IsNothing(clayer) Then
                            If clayer.IsSelectable Then
                                clayer.SelectRegion(region_start, region_end)
                            End If
                        End If

                        Redraw()
                        CType(_dragEvent, NChartMouseTool).CancelOperation()
                        region_enable = False
                    End If
                Case ChartMouseMode.LegendMove
                    'イベントから削除
                    RemoveHandler _MainChartControl.MouseMove, AddressOf _MainChartControl_LegendMove
                    _targetLegend = Nothing
                Case ChartMouseMode.DataZoom
                Case ChartMouseMode.TrackBall
                    ' Shows the layers again after a wireframe drag.
                    PostWireFrame()
                Case ChartMouseMode.Offset
                    PostWireFrame(True)
                Case Else
            End Select

            ' A cursor-mode click toggles the clicked row. Without Ctrl, every row is cleared
            ' first, so the row becomes the only selected one, or nothing stays selected if it was
            ' already selected. With Ctrl, the other rows are kept. A click that hit no row clears
            ' the selection unless Ctrl is held. The test is for equality, so Ctrl+Shift counts as
            ' no Ctrl.
            If _mouseMode = ChartMouseMode.CursorMode Then
                If Not IsNothing(_dataSheet) And Not IsNothing(clayer) Then
                    If clayer.IsSelectable Then
                        Dim selDataIndex As Integer = _selDataIdx
                        If 0 <= selDataIndex And selDataIndex < _dataSheet.nRow Then
                            Dim selected As Boolean = Not _dataSheet.Selected(selDataIndex)
                            If Not ModifierKeys = Keys.Control Then
                                _dataSheet.SetNoActiveRow()
                            End If
                            _dataSheet.Selected(selDataIndex) = selected
                        Else
                            If Not ModifierKeys = Keys.Control Then
                                _dataSheet.SetNoActiveRow()
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Undoes the LegendMove, None or ContextMenu mode set during MouseDown.
        _mouseMode = _pushedMouseMode

        Me.OnMouseUp(e)
        Redraw()

    End Sub

    ''' <summary>
    ''' Chart-control key events reach this handler through the forwarded OnKeyUp. Only Escape is
    ''' acted on.
    ''' </summary>
    Private Sub ChartViewer_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Select Case e.KeyData
            Case Keys.Escape
                ResetActiveBlock()
            Case Else
        End Select
        Exit Sub
    End Sub

#End Region

#Region "範囲選択"
    ''' <summary>
    ''' Selection-rectangle state shared by the region handlers and MouseUp. region_enable stays
    ''' True from the start of a drag until the selection is applied.
    ''' </summary>
    Private region_enable As Boolean
    Private region_start As NVector
    Private region_end As NVector
    ''' <summary>
    ''' The last pointer position seen while dragging a legend.
    ''' </summary>
    Private _click_X As Integer
    Private _click_Y As Integer
    ''' <summary>
    ''' Starts a selection rectangle of zero size at the drag start point. With Ctrl, the layer
    ''' keeps its existing selection, so the new region adds to it. Without Ctrl, the selection is
    ''' reset and the chart redrawn.
    ''' </summary>
    Private Sub BeginSelectRegion(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(_blocks.ActiveBlock.Layers.ActiveLayer) Then
            Exit Sub
        End If

        Dim args As NDragEventArgs = CType(e, NDragEventArgs)

        region_enable = True
        region_start.x = args.X
        region_start.y = args.Y
        region_start.z = 0

        region_end.x = args.X
        region_end.y = args.Y
        region_end.z = 0

        If (ModifierKeys And Keys.Control) = Keys.Control Then
            _blocks.ActiveBlock.Layers.ActiveLayer.PreserveSelectInfo()
        Else
            _blocks.ActiveBlock.Layers.ActiveLayer.ResetSelectInfo()
            Redraw()
        End If

    End Sub

    ''' <summary>
    ''' While a region is active, moves the rectangle's end, reselects from the fixed start point
    ''' and redraws each time.
    ''' </summary>
    Private Sub DoSelectRegion(ByVal sender As Object, ByVal e As System.EventArgs)

        If IsNothing(_blocks.ActiveBlock.Layers.ActiveLayer) Then
            Exit Sub
        End If

        If region_enable Then
            Dim args As NDragEventArgs = CType(e, NDragEventArgs)
            region_end.x = args.X
            region_end.y = args.Y

            If Not IsNothing(_blocks.ActiveBlock.Layers.ActiveLayer) Then
                _blocks.ActiveBlock.Layers.ActiveLayer.SelectRegion(region_start, region_end)
            End If

            Redraw()
        End If

    End Sub

    ''' <summary>
    ''' Ends the region without selecting again, then redraws.
    ''' </summary>
    Private Sub EndSelectRegion(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(_blocks.ActiveBlock.Layers.ActiveLayer) Then
            Exit Sub
        End If

        region_enable = False
        Redraw()
    End Sub
#End Region

    ''チャートのリサイズ
    Private Sub ChartViewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' With TimerTick on, layout waits for the 10 ms resize timer, so consecutive resizes lead
        ' to one layout. Otherwise the layout runs at once.
        If _timer_tick Then
            _resizeTimer.Start()
        Else
            ResizeCallback(Nothing, Nothing)
        End If
    End Sub
    Private Sub _MainChartControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MainChartControl.GotFocus
        Me.OnGotFocus(e)
    End Sub
    Private Sub _MainChartControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles _MainChartControl.LostFocus
        Me.OnLostFocus(e)
    End Sub
    Private Sub ChartViewer_ControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs) Handles MyBase.ControlRemoved
    End Sub

    ''アスペクト比の確認
    Private Sub CheckAspectRatio()
        ' Passes width divided by height to the blocks; an 800 by 400 viewer gives 2.0. The
        ' division is in Double, so a zero height gives Infinity, or NaN when the width is also
        ' zero, rather than an exception.
        If Not IsNothing(_blocks) Then _
        _blocks.SetAspectRatio(CDbl(Me.Width) / CDbl(Me.Height))
    End Sub

    ''スキャッターの初期化
    Private Sub scatterInit(ByVal calledFromRedraw As Boolean)
        '描画にかかった時間を調べて、倍程度の時間にする
        If Not IsNothing(_blocks) Then
            ' Starts the scatter timer when any layer's series is incremental. When the call does
            ' not come from a redraw, an incremental series that is not drawing is first resized
            ' and its values cleared. Exit For leaves only the current block's layer loop, so
            ' later blocks are still checked. Starting a running timer again has no effect.
            For Each block As ChartBlock In _blocks
                If Not IsNothing(block.Layers) Then
                    For Each layer As ChartLayer In block.Layers
                        If Not IsNothing(layer.Series) Then
                            If layer.Series.IsIncremental() Then
                                If (Not layer.Series.isDrawing AndAlso Not calledFromRedraw) Then
                                    layer.Series.Resize()
                                    layer.Series.ValuesClear()
                                End If
                                Me.TimerScatter.Start()
                                Exit For

                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''リサイズ時に呼ばれるタイマー
    Private Sub ResizeCallback(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stops its own timer first, so one burst of resizes gives one layout. It then sizes the
        ' chart control to fill the viewer, updates the aspect ratio, repaints, and resets idle
        ' incremental series through scatterInit(False).
        If Not IsNothing(_resizeTimer) Then
            _resizeTimer.Stop()
        End If
        If Not IsNothing(_MainChartControl) Then
            With _MainChartControl
                .Bounds = New Rectangle(0, 0, Me.Width, Me.Height)
            End With
            CheckAspectRatio()
            _MainChartControl.Refresh()
        End If
        scatterInit(False)
    End Sub

#Region "プロパティ"

#Region "Menus"

    ''' <summary>
    ''' Created once in InitMenuItem and reused; SetViewerMenu decides which items are shown.
    ''' </summary>
    Private WithEvents MenuItemPrefDlg As MenuItem
    Private WithEvents MenuItemActiveObj As MenuItem
    Private WithEvents MenuItemCreateObj As MenuItem
    Private WithEvents MenuItemConfigData As MenuItem
    Private WithEvents MenuItemAddObj As MenuItem
    Private WithEvents MenuItemRemoveObj As MenuItem
    Private WithEvents MenuItemLayerMove As MenuItem

    ''' <summary>
    ''' Layers open their own property dialog; axes and legends open the general dialog focused on
    ''' that object. The type is checked by comparing class names as strings.
    ''' </summary>
    Private Sub MenuItemActiveObj_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemActiveObj.Click
        If Not IsNothing(ActiveObject) Then
            If ActiveObject.GetType().Name = "ChartLayer" Then
                ShowLayerDialog()
            Else
                ShowGeneralSettingDialog(ActiveObject)
            End If
        End If
    End Sub

    Private Sub MenuItemAddObj_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemAddObj.Click
        ShowFirstDialog(True)
    End Sub

    Private Sub MenuItemCreateObj_Click(ByVal sendre As Object, ByVal e As EventArgs) Handles MenuItemCreateObj.Click
        ShowFirstDialog()
    End Sub

    Private Sub MenuItemConfigData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemConfigData.Click
        ShowActiveGroupDialog()
    End Sub

    Private Sub MenuItemRemoveObj_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemRemoveObj.Click

        ' No active object yields Nothing, which VB's string comparison treats as equal to "", so
        ' the handler stops here.
        Dim target As String = GetActiveObjectName(False)

        If target = "" Then
            Return
        End If

        ' Only Yes removes anything. The whole group of the active layer goes, then Compile runs
        ' on the block collection before the redraw.
        If MsgBox(target & "を削除してよろしいですか？", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Information, "確認") = MsgBoxResult.Yes Then

            With _blocks.ActiveBlock.Layers
                Dim groupLeaderIdx As Integer = .GetGroupLeaderIndex(.ActiveLayer)
                .RemoveGroup(groupLeaderIdx)

                _blocks.Compile()
                Redraw()
            End With
        End If
    End Sub

    Private Sub MenuItemPrefDlg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuItemPrefDlg.Click
        ShowGeneralSettingDialog()
    End Sub
    ''' <summary>
    ''' The captions here are fixed, but SetViewerMenu replaces MenuItemActiveObj's text for each
    ''' selected object.
    ''' </summary>
    Private Sub InitMenuItem()
        MenuItemActiveObj = New MenuItem("オブジェクトの設定")
        MenuItemCreateObj = New MenuItem("クリアしてチャートレイヤーを作成")
        MenuItemAddObj = New MenuItem("チャートレイヤーの追加")
        MenuItemConfigData = New MenuItem("このチャートレイヤーの再設定")
        MenuItemRemoveObj = New MenuItem("このチャートレイヤーを削除")
        MenuItemLayerMove = New MenuItem("重ね順の変更")
        MenuItemPrefDlg = New MenuItem("共通設定")
    End Sub

    ''アクティブオブジェクトの名称を返す
    Private Function GetActiveObjectName(Optional ByVal full As Boolean = False) As String

        ' Returns the name of the active layer, axis or legend, using the layer's FullName when
        ' full is True, and "" for any other object type. With no active object, the function ends
        ' without a Return and yields Nothing.
        If Not IsNothing(ActiveObject) Then
            Select Case (ActiveObject.GetType().Name)
                Case "ChartLayer"
                    'お前なんってめんどくさい名前なんだよ
                    Dim act As ChartLayer = ActiveObject
                    If full Then
                        Return act.FullName
                    End If
                    Return act.Name

                Case "ChartAxis"
                    Dim act As ChartAxis = ActiveObject
                    Return act.Name

                Case "ChartLegend"
                    Dim act As ChartLegend = ActiveObject
                    Return act.Name

            End Select
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the context menu on each right click, choosing among three cases. With a viewer
    ''' draw tool: reconfigure, plus create when nothing is named. With a layer selected: its
    ''' settings, remove (only with more than one group and no block draw tool), and reconfigure.
    ''' With nothing named: add (only without a block draw tool) and create. A selected axis or
    ''' legend then adds its own settings item, and common settings always comes last.
    ''' </summary>
    Private Sub SetViewerMenu()
        Dim menucount As Integer = 0
        Dim isFirstAdded As Boolean = False
        Dim isDrawing As Boolean
        Dim ObjName As String = ""

        With ViewerMenu.MenuItems
            .Clear()

            ''実行中のレイヤーないのAXISないのLEGENDナイの
            ObjName = GetActiveObjectName(False)

            '執筆中ならTRUE
            isDrawing = False
            ' A block-level draw tool counts as drawing and hides the add and remove items.
            If Not IsNothing(Blocks.ActiveBlock.DrawTool) Then
                isDrawing = True
            End If

            If Not IsNothing(DrawTool) Then
                .Add(MenuItemConfigData)
                If ObjName = "" Then
                    .Add(MenuItemCreateObj)
                End If
            ElseIf ObjName <> "" Then
                If ActiveObject.GetType().Name = "ChartLayer" Then
                    .Add(MenuItemActiveObj)
                    MenuItemActiveObj.Text = GetActiveObjectName(True) & "の設定"
                    Dim groupNum As Integer
                    Dim groupLeaderIdx As Integer
                    With Blocks.ActiveBlock.Layers
                        '一番上の階層ならば不可能にする
                        groupLeaderIdx = .GetGroupLeaderIndex(ActiveObject)
                        groupNum = .GetGroupNum()
                    End With
                    ' With a single group the remove item is not offered.
                    If 1 < groupNum And Not isDrawing Then
                        .Add(MenuItemRemoveObj)
                    End If
                    .Add(MenuItemConfigData)
                End If
            Else
                ' Add is disabled, not hidden, when the active layer is exclusive. The enabled
                ' state is set even when the item is left out of the menu.
                MenuItemAddObj.Enabled = IsNothing(Blocks.ActiveBlock.Layers.ActiveLayer) OrElse Not Blocks.ActiveBlock.Layers.ActiveLayer.IsExclusive
                If Not isDrawing Then
                    .Add(MenuItemAddObj)
                End If
                .Add(MenuItemCreateObj)
            End If

            If ObjName <> "" AndAlso ActiveObject.GetType().Name <> "ChartLayer" Then
                .Add(MenuItemActiveObj)
                MenuItemActiveObj.Text = ObjName & "の設定"
            End If

            .Add(MenuItemPrefDlg)

        End With

    End Sub

#End Region

#Region "基本設定"

    ''アクティブブロック
    Friend ReadOnly Property ActiveBlock() As ChartBlock
        Get
            ' Nothing until Blocks has been assigned.
            If Not IsNothing(_blocks) Then
                Return _blocks.ActiveBlock
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property BaseSetting() As BaseSetting
        Get
            Return _baseSetting
        End Get
    End Property

    ''初期時の描画要素
    Private _baseSetting As BaseSetting

    ''ブロックコレクション
    Private _blocks As ChartBlockCollection
    ''' <summary>
    ''' Assigning a collection binds it to this control's Charts, Legends and Labels and to the
    ''' current data sheet; this is how deserialized blocks are attached in ReadFromString. The
    ''' setter dereferences the new value, so it must not be Nothing.
    ''' </summary>
    Public Property Blocks() As ChartBlockCollection
        Get
            Return _blocks
        End Get
        Set(ByVal value As ChartBlockCollection)
            _blocks = value
            _blocks.NevronCharts = _MainChartControl.Charts
            _blocks.NevronLegends = _MainChartControl.Legends
            _blocks.NevronLabels = _MainChartControl.Labels
            _blocks.DataSheet = Me.DataSheet
        End Set
    End Property

    ''データセット
    Private _dataSheet As Object

    ''' <summary>
    ''' Late-bound: code here calls nRow, nCol, title, colType, Selected, SetNoActiveRow and dsName
    ''' on it at run time. Setting it passes the sheet to the blocks first, so Blocks must already
    ''' be assigned; the constructor does that.
    ''' </summary>
    Public Property DataSheet() As Object
        Get
            Return _dataSheet
        End Get
        Set(ByVal v As Object)
            Dim newObj As Object = v
            _blocks.DataSheet = newObj
            _dataSheet = newObj
        End Set
    End Property

    ''ツールバー
    Public Property Toolbar() As ChartToolBar
        Get
            Return _toolbar
        End Get
        Set(ByVal Value As ChartToolBar)
            _toolbar = Value
        End Set
    End Property
    Private _toolbar As ChartToolBar

    ''コントロールのメニュー内で選択中のレイヤー数
    Private _ActiveLayer As ChartLayer

    ''' <summary>
    ''' Late-bound: whatever is assigned must expose an Active property. The previous object is
    ''' deactivated before the new one is activated, so at most one object is marked active through
    ''' this property.
    ''' </summary>
    Public Property ActiveObject() As Object
        Get
            Return _ActiveObject
        End Get
        Set(ByVal Value As Object)

            '現在のアクティブオブジェクトを非アクティブに
            If Not IsNothing(_ActiveObject) Then
                _ActiveObject.Active = False
            End If

            _ActiveObject = Value

            If Not IsNothing(_ActiveObject) Then
                _ActiveObject.Active = True
            End If
        End Set
    End Property
    Private _ActiveObject As Object = Nothing

    Private _Active As Boolean = False
    ''透過型のプロパティ
    Public Property Active() As Boolean
        Get
            Return _Active
        End Get
        Set(ByVal Value As Boolean)
            _Active = Value
            If Value Then
                BorderLevel = 3
            Else
                BorderLevel = 0
            End If
            If Value And Not IsNothing(_toolbar) Then
                _toolbar.TargetViewer = Me
            End If
        End Set
    End Property

    Private _BorderLevel As Integer = 0
    Public Property BorderLevel() As Integer
        Get
            Return _BorderLevel
        End Get
        Set(ByVal Value As Integer)
            ' Clamped to 0..3, so -1 becomes 0 and 5 becomes 3. Levels 1 and 2 both draw blue, the
            ' border width is always 2, and the control repaints at once.
            If Value < 0 Then
                Value = 0
            ElseIf 3 < Value Then
                Value = 3
            End If
            _BorderLevel = Value
            Dim frame As Nevron.Standard.NStandardFrame
            frame = _MainChartControl.Background.StandardFrame
            frame.Border.Width = 2
            Select Case Value
                Case 0
                    frame.Border.Color = Color.Gray
                Case 1
                    frame.Border.Color = Color.Blue
                Case 2
                    frame.Border.Color = Color.Blue
                Case 3
                    frame.Border.Color = Color.Red
            End Select
            _MainChartControl.Refresh()
        End Set
    End Property

    Private _AdditionalMenus() As MenuItem

    ''ドラッグイベント時のターゲットレジェンド
    Private _targetLegend As ChartLegend = Nothing

    ''データ選択時の選択データインデクス
    Private _selDataIdx As Integer

    ''' <summary>
    ''' Row index hit by the latest mouse down, or -1.
    ''' </summary>
    Public ReadOnly Property SelDataIdx() As Integer
        Get
            Return _selDataIdx
        End Get
    End Property


    ''データ変換器
    Public Property DrawTool() As ViewerDataTool
        Get
            ' Viewer-level tool. While it is set, RedrawImmediate lets it decide whether the
            ' blocks draw, and data selection and wireframe hiding are disabled.
            Return _drawTool
        End Get
        Set(ByVal Value As ViewerDataTool)
            _drawTool = Value
        End Set
    End Property
    Private _drawTool As ViewerDataTool

    ''描画内容が変更されているかどうか
    Private _isChanged As Boolean = False
    ''' <summary>
    ''' Set by dialogs that change the chart. The only place in this class that clears it is the
    ''' hidden-dialog path of ShowGeneralSettingDialog.
    ''' </summary>
    Public ReadOnly Property IsChanged() As Boolean
        Get
            Return _isChanged
        End Get
    End Property

    ''データ読み込みのロードを行ったかどうか
    Private _isLoaded As Boolean = False
    Public ReadOnly Property IsLoadedChart() As Boolean
        Get
            ' Becomes True only after Read has finished loading a file.
            Return _isLoaded
        End Get
    End Property

#Region "属性無視"

    ''ワイヤーフレームモード
    Private _wireFrameMode As Boolean = True

    ''ワイヤーフレームモード
    <XmlIgnore()> _
    Public Property WireFrameMode() As Boolean
        Get
            Return _wireFrameMode
        End Get
        Set(ByVal Value As Boolean)
            _wireFrameMode = Value
        End Set
    End Property

    ''ヘルプ情報
    Private _helpPath As String = ""
    Private _helpContextID As Integer = 0

    <XmlIgnore()> _
    Public Property HelpFile() As String
        Get
            Return _helpPath
        End Get
        Set(ByVal Value As String)
            _helpPath = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public Property HelpContextID() As Integer
        Get
            Return _helpContextID
        End Get
        Set(ByVal Value As Integer)
            _helpContextID = Value
        End Set
    End Property

    ''' <summary>
    ''' Row threshold for incremental drawing: with the default, a sheet of 5000 rows or more is
    ''' incremental, and a negative value turns incremental off. It is read in SetIncremental, so a
    ''' change takes effect at the next layer creation or read.
    ''' </summary>
    Private _IncrementalRowMin As Integer = 5000
    <XmlIgnore()> _
    Public Property IncrementalRowMin() As Integer
        Get
            Return _IncrementalRowMin
        End Get
        Set(ByVal value As Integer)
            _IncrementalRowMin = value
        End Set
    End Property
#End Region

    ''リサイズ/描画用のタイマー
    Private _resizeTimer As System.Windows.Forms.Timer
    Private _redrawTimer As System.Windows.Forms.Timer
    Private _icon As Drawing.Icon

    ''リサイズ時に使われるプロパティ。リサイズのタイミングと描画のタイミングの適正化をはかる
    Private _timer_tick As Boolean = False
    ''' <summary>
    ''' Chooses deferred layout on resize through the resize timer.
    ''' </summary>
    <XmlIgnore()> _
    Public Property TimerTick() As Boolean
        Get
            Return _timer_tick
        End Get
        Set(ByVal Value As Boolean)
            _timer_tick = Value
        End Set
    End Property

#End Region

#Region "保存ファイルパス"

    ''データ保存場所
    Private _SaveToFilePath As String
    '重要でない文字列設定はXMLからインポートしない

#End Region

#Region "内部メソッド"

    ''インクリメンタル描画するmリスト数を返す
    Private Function Incremental() As Boolean
        ' With the default threshold of 5000: 4999 rows gives False and 5000 gives True. No data
        ' sheet gives False.
        If IsNothing(_dataSheet) Then
            Return False
        End If
        If _IncrementalRowMin < 0 Then
            Return False
        End If
        If _dataSheet.nRow < _IncrementalRowMin Then
            Return False
        End If
        Return True
    End Function

#End Region

#End Region

#End Region

#Region "メソッド"

#Region "描画"

    ''グラフの再描画
    Public Sub Redraw(Optional ByVal allRedraw = False)

        '全体再描画
        If CBool(allRedraw) Then
            ' allRedraw is untyped and converted with CBool, so True or any nonzero number
            ' requests a full redraw.
            PrepareAllRedraw()
        End If

        ' Disabling and then enabling restarts the 30 ms countdown, so repeated calls postpone
        ' drawing until 30 ms pass without another call.
        _redrawTimer.Enabled = False
        _redrawTimer.Enabled = True

    End Sub
    ''リサイズ時に呼ばれるタイマー
    Private Sub RedrawCallback(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stopped first, so the timer fires once per burst.
        _redrawTimer.Enabled = False

        ''refresh
        RedrawImmediate()

    End Sub
    Public Sub RedrawImmediate(Optional ByVal allRedraw = False)
        ' The Static flag belongs to this instance and makes a nested call return at once. Finally
        ' clears it even if drawing throws, then calls scatterInit(True), which starts the scatter
        ' timer without clearing any series.
        Static isRedrawing As Boolean = False
        If isRedrawing Then
            Return
        End If
        Try
            isRedrawing = True

            '全体再描画
            If CBool(allRedraw) Then
                PrepareAllRedraw()
            End If

            ''コントロールの大きさオプション
            If Not IsNothing(_drawTool) Then
                ' A viewer tool decides whether the blocks need drawing. Only a True result
                ' redraws them and updates the aspect ratio; otherwise only the control is
                ' refreshed.
                If _drawTool.Redraw(_dataSheet, _blocks) Then
                    _blocks.Redraw()
                    CheckAspectRatio()
                End If
            Else
                _blocks.Redraw()
            End If
            _MainChartControl.Refresh()
        Finally
            isRedrawing = False
            scatterInit(True)
        End Try
    End Sub


#End Region

#Region "チャートレイヤーの生成"

    ''Layerリストを読み込んでビューワ配列に配置する
    Sub CreateLayer(ByVal blayers() As BLayer, _
    Optional ByVal append As Boolean = False, Optional ByVal config As Boolean = False, Optional ByVal leaderIndex As Integer = -1)

        ''''''''''まずはAppendかどうか
        If Not append And Not config Then
            '新規チャート
            _blocks.Clear()
            ' A new chart (neither append nor config) starts from one empty block.
            _blocks.Add(New ChartBlock)
        ElseIf Not IsNothing(_blocks.ActiveBlock.DrawTool) Then
            'データ変換コントロールがある場合
            '新規チャート

            ''データ変換コントロールの場合'
            _blocks.Add(New ChartBlock)
            ' A block holding a draw tool gets no layers. New layers go into a new block and are
            ' added, not inserted.
            config = False
        End If

        ' Config without a valid leader, such as -1 from GetTargetLeaderIndex, falls back to
        ' adding.
        If config And leaderIndex < 0 Then
            config = False
            leaderIndex = 0
        End If

        Dim preSeriesCount As Integer = 0
        Dim layerIndex As Integer
        Dim blayer As BLayer
        Dim lastLayer As ChartLayer
        Dim preStyle As PredefinedChartStyle

        For layerIndex = 0 To blayers.Length - 1
            blayer = blayers(layerIndex)

            Dim clayer As ChartLayer = New ChartLayer

            ' Each layer takes a shallow copy of its BLayer's property table, so adding or
            ' removing keys on the layer does not change the BLayer's table.
            clayer.PropertyBag.Hash = CType(blayer.propList.Clone, Hashtable)

            ' Exclusive layers never share a block. An exclusive new layer opens a new block when
            ' the active block is not empty, and any layer that follows an exclusive one does too.
            ' Each new block restarts grouping and turns off config insertion. Example: an
            ' exclusive layer and then a normal one, added to an empty block, give two blocks that
            ' each start with a group leader.
            If clayer.IsExclusive And 0 < _blocks.ActiveBlock.Layers.Count Then
                _blocks.Add(New ChartBlock)
                preSeriesCount = 0
                config = False
            Else
                lastLayer = _blocks.ActiveBlock.Layers.ActiveLayer
                If Not IsNothing(lastLayer) Then
                    If lastLayer.IsExclusive Then
                        _blocks.Add(New ChartBlock)
                        preSeriesCount = 0
                        config = False
                    End If
                End If
            End If

            ' The axis is chosen against the layers already in the target block, after any switch
            ' to a new block.
            SetLayerAxis(ActiveBlock.Layers, clayer)


            ''Layerの抱える変数の数によりグループリーダーオプションを設定する
            If preSeriesCount = 0 Then
                clayer.GroupLeader = True
            Else
                clayer.GroupLeader = False
            End If

            ' In config mode the layers are inserted from leaderIndex on, keeping their order. The
            ' block's chart style is saved and restored around each insert. Dimension is set to
            ' None first, so the final assignment of the layers' dimension always changes the
            ' value.
            If config Then
                ''修正時
                If config And Not (_blocks.ActiveBlock Is Nothing) Then
                    preStyle = _blocks.ActiveBlock.ChartStyle
                End If
                _blocks.ActiveBlock.Layers.Insert(leaderIndex + layerIndex, clayer)

                If config And Not (_blocks.ActiveBlock Is Nothing) Then
                    _blocks.ActiveBlock.ChartStyle = preStyle
                    _blocks.ActiveBlock.Dimension = ChartDimension.None
                    _blocks.ActiveBlock.Dimension = _blocks.ActiveBlock.Layers.Dimension
                End If
            Else
                _blocks.ActiveBlock.Layers.Add(clayer)
            End If

            preSeriesCount += 1
        Next


        ' Incremental mode and the render device are refreshed for all layers after the whole
        ' batch.
        SetIncremental()

    End Sub

    Sub CreateLayerByBaseSetting(ByVal bs As BaseSetting, _
    Optional ByVal append As Boolean = False)
        ' Kept for the BaseSetting property before the chart is built from it.
        Me._baseSetting = bs
        CreateFirstLayersByBaseSetting(bs, append)
    End Sub

#End Region

#Region "グラフ、軸、レジェンドの設定"
    ''' <summary>
    ''' Opens the common settings dialog for the active block, focused on targetObj. OK applies and
    ''' closes; Yes applies, redraws at once and reopens through the label. With several blocks,
    ''' every block receives the edited block's common properties. With showDialog False, the dialog
    ''' runs hidden against the first block, and the changed flag is cleared.
    ''' </summary>
    Sub ShowGeneralSettingDialog(Optional ByVal targetObj As Object = Nothing, Optional ByVal showDialog As Boolean = True)
        Dim prop As New OptionDialog
        prop.Block = _blocks.ActiveBlock
        prop.ActiveObject = targetObj
        If showDialog Then
            If 1 < _blocks.Count Then
Do_Apply:
                Dim result As DialogResult = prop.ShowDialog(Me.ParentForm, True)
                If result = DialogResult.OK Then
                    '全てのブロックに対してコピー
                    Dim i As Integer
                    Dim u As BlockUtil
                    ' A new BlockUtil is made for each block; the loop also copies onto the edited
                    ' block itself.
                    For i = 0 To _blocks.Count - 1
                        u = New BlockUtil
                        u.CopyBlockCommonProps(prop.Block, _blocks.Item(i))
                    Next
                    Redraw()
                    _isChanged = True
                ElseIf result = DialogResult.Yes Then
                    '全てのブロックに対してコピー
                    Dim i As Integer
                    Dim u As BlockUtil
                    For i = 0 To _blocks.Count - 1
                        u = New BlockUtil
                        u.CopyBlockCommonProps(prop.Block, _blocks.Item(i))
                    Next
                    RedrawImmediate()
                    _isChanged = True
                    GoTo Do_Apply
                End If
            Else
Do_ApplySingle:
                Dim result As DialogResult = prop.ShowDialog(Me.ParentForm, True)
                If result = DialogResult.OK Then
                    Redraw()
                    _isChanged = True
                ElseIf result = DialogResult.Yes Then
                    RedrawImmediate()
                    _isChanged = True
                    GoTo Do_ApplySingle
                End If
            End If
        Else
            prop.Visible = False
            prop.Block = _blocks.Item(0)
            Dim result As DialogResult = prop.ShowDialog(Me.ParentForm, False)
            Redraw()
            _isChanged = False
        End If
    End Sub


    ''' <summary>
    ''' Retry (適用) applies the change and reopens the dialog, reading the active layer again on each
    ''' pass. OK applies and closes; anything else closes.
    ''' </summary>
    Sub ShowLayerDialog()

        While True
            Dim result As DialogResult
            Dim clayer As ChartLayer = _blocks.ActiveBlock.Layers.ActiveLayer
            If Not IsNothing(Me.ParentForm) Then
                result = clayer.ShowPropertyDialog(Me.ParentForm)
            Else
                result = clayer.ShowPropertyDialog(Nothing)
            End If
            If result = DialogResult.OK Then
                Redraw()
                _isChanged = True
                Exit While
            ElseIf result = DialogResult.Retry Then
                ' Retry redraws at once rather than through the timer, so the change is visible
                ' before the dialog reopens.
                RedrawImmediate()
                _isChanged = True
            Else
                Exit While
            End If
        End While

    End Sub


#End Region

#Region "再設定ダイアログ"

    ''' <summary>
    ''' Reconfigures the active group through CreateFirstLayers in config mode. Without a data sheet
    ''' it does nothing and returns False, the default value of result.
    ''' </summary>
    Function ShowActiveGroupDialog() As Boolean

        Dim result As Boolean

        If Not IsNothing(Me.DataSheet) Then
            result = CreateFirstLayers(, True)

            If Not result Then
                Return False
            End If

            Redraw()
            _isChanged = True
        End If

        Return result
    End Function

    ''' <summary>
    ''' Unlike ShowActiveGroupDialog, this returns True when there is no data sheet and does not set
    ''' _isChanged itself; CreateFirstLayers sets it when the user presses OK.
    ''' </summary>
    Function ShowFirstDialog(Optional ByVal append As Boolean = False) As Boolean
        If Not IsNothing(Me.DataSheet) Then
            Dim result As Boolean = CreateFirstLayers(append)

            If Not result Then
                Return False
            End If

            Redraw()
        End If

        Return True
    End Function
#End Region

#Region "イメージの操作"

    ''' <summary>
    ''' These values are cast directly to PixelFormat in SaveToImageFile.
    ''' </summary>
    Public Enum ViewerPixelFormat
        Format16bpp = &H21005
        Format24bpp = &H21808
        Format32bpp = &H22009
    End Enum

    ''指定サイズでのクリップボード保存
    Sub CopyToClipboard(ByVal pixel As Drawing.Imaging.PixelFormat, ByVal gray As Boolean, ByVal imageSize As System.Drawing.Size)
        Dim imgEx As NImageExport
        imgEx = _MainChartControl.ImageExport
        ' Exports at the requested size instead of the control's current size.
        imgEx.CopyToClipboard(imageSize, pixel, gray)
    End Sub

    ''現在のサイズでのクリップボード保存
    Sub CopyToClipboard(ByVal pixel As Drawing.Imaging.PixelFormat, ByVal gray As Boolean)
        Dim imgEx As NImageExport
        imgEx = _MainChartControl.ImageExport
        imgEx.CopyToClipboard(_MainChartControl.Size, pixel, gray)
    End Sub

    ''指定サイズでの保存
    Sub SaveToImageFile(ByVal filename As String, ByVal pixelFormat As ViewerPixelFormat, _
    ByVal imageFormat As Drawing.Imaging.ImageFormat, ByVal quality As Integer, ByVal grayScale As Boolean)
        Dim imgEx As NImageExport
        imgEx = _MainChartControl.ImageExport
        ''Imageのプロパティに記録されたサイズにて保存
        imgEx.SaveToImageFile(filename, CType(pixelFormat, Drawing.Imaging.PixelFormat), imageFormat, quality, grayScale)
    End Sub

    ''指定サイズでの保存
    Sub SaveToImageFile(ByVal filename As String, ByVal pixelFormat As ViewerPixelFormat, _
    ByVal imageFormat As Drawing.Imaging.ImageFormat, ByVal quality As Integer, ByVal grayScale As Boolean, ByVal imageSize As Size)
        Dim imgEx As NImageExport
        imgEx = _MainChartControl.ImageExport
        imgEx.SaveToImageFile(filename, imageSize, CType(pixelFormat, Drawing.Imaging.PixelFormat), imageFormat, quality, grayScale)
    End Sub

    ''' <summary>
    ''' The border is dropped to level 0 while the dialog runs, so the export does not carry the red
    ''' active frame, then restored afterwards.
    ''' </summary>
    Public Sub ShowSaveImageDialog()
        Dim dlg As New SaveImageDialog
        Dim temp As Integer
        temp = _BorderLevel
        BorderLevel = 0
        dlg.ShowDialog(_MainChartControl.ImageExport, _MainChartControl.Size, Me.ParentForm)
        BorderLevel = temp
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Same border handling as the save dialog, for printing.
    ''' </summary>
    Public Sub ShowPrintImageDialog()
        Dim dlg As New PrintImageDialog
        Dim temp As Integer
        temp = _BorderLevel
        BorderLevel = 0
        dlg.ShowDialog(_MainChartControl.PrintManager, Me.ParentForm)
        BorderLevel = temp
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' The extension is matched case-insensitively, and .jpg and .jpeg both give JPEG. Any other
    ''' extension leaves the function returning Nothing.
    ''' </summary>
    Private Function GetExtensionParam(ByVal fname As String) As Drawing.Imaging.ImageFormat
        Select Case LCase(Path.GetExtension(fname))
            Case ".bmp"
                Return Drawing.Imaging.ImageFormat.Bmp
            Case ".png"
                Return Drawing.Imaging.ImageFormat.Png
            Case ".gif"
                Return Drawing.Imaging.ImageFormat.Gif
            Case ".jpg", ".jpeg"
                Return Drawing.Imaging.ImageFormat.Jpeg
            Case ".wmf"
                Return Drawing.Imaging.ImageFormat.Wmf
        End Select
    End Function

    ''' <summary>
    ''' Saves at 32 bpp, quality 100 and in color, with the format taken from the file extension.
    ''' The parameter order is height, then width.
    ''' </summary>
    Public Sub SaveSpecifiedFile(ByVal fname As String, ByVal height As Integer, ByVal width As Integer)
        Dim asz As New Size
        asz.Height = height
        asz.Width = width
        SaveToImageFile( _
            fname, _
            ChartViewer.ViewerPixelFormat.Format32bpp, _
            GetExtensionParam(fname), _
            100, _
            False, _
            asz)
    End Sub

#End Region

#Region "データの保存と復元"

    ''' <summary>
    ''' Serialization root. Blocks are written as a Blocks element of Block items, and the tool as a
    ''' MatrixTool or MultiTool element chosen by its runtime type. XmlSerializer needs the public
    ''' parameterless constructor.
    ''' </summary>
    <Serializable()> Public Class ChartViewerParameter
        <XmlArrayItem(GetType(ChartBlock), ElementName:="Block"), _
        XmlArray(ElementName:="Blocks")> Public blocks As ChartBlockCollection
        <XmlElement(GetType(MatrixTool), ElementName:="MatrixTool"), _
        XmlElement(Type:=GetType(MultiTool), ElementName:="MultiTool")> Public tool As ViewerDataTool

        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Clears ActiveObject before serializing, which leaves nothing selected after the save, then
    ''' serializes _blocks and _drawTool under a Chart root. In INI style, XmlParse converts the XML
    ''' text using ViewerIndex.
    ''' </summary>
    Private Function SaveToString(Optional ByVal IniStyle As Boolean = False, Optional ByVal ViewerIndex As Integer = 0) As String

        Dim builder As New StringBuilder

        Dim writer As New StringWriter(builder)
        ''OFFする
        ActiveObject = Nothing
        '上記プロパティの再度の呼び出しにより諸々のTagが消える
        _para = New ChartViewerParameter
        _para.blocks = _blocks
        _para.tool = _drawTool
        If IniStyle Then
            Dim serializer As New System.Xml.Serialization.XmlSerializer( _
                                GetType(ChartViewerParameter), _
                                New XmlRootAttribute("Chart"))
            serializer.Serialize(writer, _para)
            ' The first writer is closed and a fresh builder replaces the XML, so only the
            ' converted text is returned; the second writer is closed after the If.
            writer.Close()

            Dim buffer As String = builder.ToString
            builder = New StringBuilder
            writer = New StringWriter(builder)
            Dim x2i As New XmlParse

            buffer = x2i.ConvertXmlToIni(buffer, ViewerIndex)
            writer.Write(buffer)

        Else
            Dim serializer As New System.Xml.Serialization.XmlSerializer( _
                                GetType(ChartViewerParameter), _
                                New XmlRootAttribute("Chart"))
            serializer.Serialize(writer, _para)
        End If

        writer.Close()

        Return builder.ToString
    End Function

    '有効なデータかどうか
    Private Function isDataPrepared(ByVal ds As Object) As Boolean
        ' Checks every column returned by DSUtil.GetOneCol for an element that is Nothing;
        ' Array.IndexOf with Nothing finds the first null entry, and any such entry makes the data
        ' not ready. A sheet with no columns counts as ready.
        If IsNothing(ds) Then
            Return False
        End If

        Dim incol As Integer = ds.nCol
        Dim i As Integer
        Dim ary As Array
        Dim anyData As Object
        For i = 0 To incol - 1
            ary = DSUtil.GetOneCol(ds, i)
            If IsNothing(ds) Then
                Return False
            End If
            anyData = Nothing
            If 0 <= Array.IndexOf(ary, anyData) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Blocks the calling thread, polling every 300 ms, until isDataPrepared passes. A Nothing
    ''' sheet never passes.
    ''' </summary>
    Private Sub WaitForData()
        Do Until isDataPrepared(_dataSheet)
            Threading.Thread.Sleep(300)
        Loop
    End Sub

    Private Function ReadFromString(ByVal Input As String, _
    Optional ByVal IniStyle As Boolean = False, Optional ByVal ViewerIndex As Integer = 0) As String

        ' Reverse of SaveToString: INI text is converted back to XML first. The old blocks are
        ' cleared and disposed before the deserialized ones are assigned through Blocks, which
        ' binds them to the chart control and the data sheet. RespectParameter and a full
        ' immediate redraw follow. The function returns no value.
        If IniStyle Then
            Dim chkout As String
            Dim x2i As New XmlParse
            chkout = x2i.ConvertIniToXml(Input, ViewerIndex)
            Input = chkout
        End If

        Dim reader As New StringReader(Input)
        Dim serializer As New System.Xml.Serialization.XmlSerializer( _
                                GetType(ChartViewerParameter), _
                                New XmlRootAttribute("Chart"))
        ' Deserialize returns Object, converted implicitly to ChartViewerParameter.
        _para = serializer.Deserialize(reader)
        Blocks.Clear()
        Blocks.Dispose()
        Blocks = _para.blocks
        DrawTool = _para.tool
        SetIncremental()

        Blocks.RespectParameter()

        RedrawImmediate(True)

    End Function

    <XmlElement(ElementName:="Viewer")> _
    Private _para As ChartViewerParameter

    ''' <summary>
    ''' Header of one process-icon parameter section, one field per line, keyed by keyNo.
    ''' </summary>
    Private Function GetVMSHeader(ByVal keyNo As Integer) As String
        Dim header As New StringBuilder
        With header
            .Append("##======== Parameter for Process Icon ========" & vbCrLf)
            .Append("## グラフ表示" & vbCrLf)
            .Append("function=グラフ表示" & vbCrLf)
            .Append("key=" & keyNo.ToString & vbCrLf)
            .Append("icon_name=グラフ表示" & vbCrLf)
            .Append("memo=グラフ表示" & vbCrLf)
        End With
        Return header.ToString
    End Function

    ''' <summary>
    ''' Builds one plot command line. Example: dsName "D", name "Chart3" and key 3 give plot("D",
    ''' vmsViewerNo, "Chart3", 3); followed by a line break.
    ''' </summary>
    Private Function GetVMSPlotString(ByVal keyNo As Integer) As String
        Return "plot(""" + Me.DataSheet.dsName + """, vmsViewerNo, """ + _
        Me.Name + """, " + keyNo.ToString + ");" + vbCrLf
    End Function

#Region "TextBaseで保存する(Appendオプション追加)"
    ''' <summary>
    ''' Writes SaveToString's text in Shift-JIS. Append adds to an existing file; otherwise the file
    ''' is created or overwritten. Errors are shown in a message box and not rethrown, and Finally
    ''' closes the writer even after the Return.
    ''' </summary>
    Public Sub Save(ByVal filename As String, Optional ByVal IniStyle As Boolean = False, Optional ByVal ViewerIndex As Integer = 0, Optional ByVal append As Boolean = False)

        Dim writer As StreamWriter
        Try
            Dim fs As FileStream
            If append Then
                fs = New FileStream(filename, FileMode.Append)
            Else
                fs = New FileStream(filename, FileMode.Create)
            End If
            writer = New StreamWriter(fs, System.Text.Encoding.GetEncoding("shift-jis"))
            writer.Write(SaveToString(IniStyle, ViewerIndex))
            Return
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        Finally
            If Not IsNothing(writer) Then
                writer.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reads the whole file as Shift-JIS. On an open or read error a message is shown and the
    ''' viewer is left unchanged. _isLoaded becomes True only after ReadFromString finishes.
    ''' </summary>
    Public Sub Read(ByVal filename As String, Optional ByVal IniStyle As Boolean = False, Optional ByVal ViewerIndex As Integer = 0)
        Dim reader As StreamReader
        Dim Input As String
        Try
            Dim fs As New FileStream(filename, FileMode.Open)
            reader = New StreamReader(fs, System.Text.Encoding.GetEncoding("shift-jis"))
            Input = reader.ReadToEnd
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
            Return
        Finally
            If Not IsNothing(reader) Then
                reader.Close()
            End If
        End Try

        ReadFromString(Input, IniStyle, ViewerIndex)

        _isLoaded = True

    End Sub
#End Region

#Region "XML -> VERMES String -> Viewer の装置群"
    ''' <summary>
    ''' Produces one plot command and one header-plus-INI section per output item, numbering them
    ''' from keyNo and leaving keyNo one past the last key used. A viewer draw tool gives a single
    ''' item. Otherwise a block with a draw tool gives one item, and each layer of a plain block
    ''' gives its own. Example: starting at 4 with one block of two layers gives keys 4 and 5 and
    ''' leaves keyNo at 6.
    ''' </summary>
    Public Function GetParameter(ByRef keyNo As Integer, ByRef cmdStr As String) As String

        'データの書き込み
        Dim content As String = SaveToString(True)

        Dim sb_head As New StringBuilder
        Dim sb_cmd As New StringBuilder
        Dim x2i As New XmlParse

        Dim preEna As Boolean = False
        Dim preName As Boolean = False

        ' A default or empty name is replaced by "Chart" plus the key for the plot commands and
        ' set back to "Chart" before returning, even if it was empty. The INI content was already
        ' produced above, under the old name.
        If Me.Name = "Chart" Or Me.Name = "" Then
            Me.Name = "Chart" & keyNo.ToString
            preName = True
        End If

        If Not IsNothing(DrawTool) Then
            sb_cmd.Append(GetVMSPlotString(keyNo))
            sb_head.Append(GetVMSHeader(keyNo))
            sb_head.Append(x2i.TrimIniString(content, -1, -1, False))
            sb_head.Append(vbCrLf)
            '印字アイコンのplotタグを作成してletnumberしておく
            keyNo += 1

        Else
            Dim blockNum As Integer = _blocks.Count

            For i As Integer = 0 To blockNum - 1
                Dim block As ChartBlock = Blocks.Item(i)

                If Not IsNothing(block.DrawTool) Then
                    sb_cmd.Append(GetVMSPlotString(keyNo))
                    sb_head.Append(GetVMSHeader(keyNo))
                    sb_head.Append(x2i.TrimIniString(content, i, -1, False))
                    sb_head.Append(vbCrLf)
                    '印字アイコンのplotタグを作成してletnumberしておく
                    keyNo += 1
                    ' Draw-tool blocks skip their layer loop.
                    GoTo NEXT_BLOCK
                End If

                Dim layerNum As Integer = block.Layers.Count
                For j As Integer = 0 To layerNum - 1
                    'カンマ付加処理
                    sb_cmd.Append(GetVMSPlotString(keyNo))
                    sb_head.Append(GetVMSHeader(keyNo))
                    ' TrimIniString extracts the section for block i and layer j. The last
                    ' argument is True for every layer after the first.
                    sb_head.Append(x2i.TrimIniString(content, i, j, (0 < j)))
                    sb_head.Append(vbCrLf)
                    '印字アイコンのplotタグを作成してletnumberしておく
                    keyNo += 1
                Next

NEXT_BLOCK:
            Next
        End If

        cmdStr = sb_cmd.ToString()
        Dim result As String = sb_head.ToString()

        If preName Then
            Me.Name = "Chart"
        End If

        Return result
    End Function
    '''SaveToString Optionの位置に注意'''

    Public Function Plot(ByVal ifoFile As String) As Boolean
        ' Reads a parameter file as Shift-JIS and plots it. A read failure returns False;
        ' otherwise the result of PlotByString is returned.
        Dim reader As StreamReader
        Dim Contents As String

        Dim j As Integer = 0
        Try
            reader = New StreamReader(ifoFile, System.Text.Encoding.GetEncoding("shift-jis"))
            Contents = reader.ReadToEnd
        Catch ex As Exception
            Return False
        Finally
            If Not IsNothing(reader) Then
                reader.Close()
            End If
        End Try

        Return PlotByString(Contents)
    End Function

    ''' <summary>
    ''' Appends the chart described by paramStr through a text merge. The current chart is saved as
    ''' INI, the new section is numbered as the next layer of the last block, and the combined text
    ''' is read back. Pie content goes into a new block unless the last block is empty. Example:
    ''' last block 0 with 2 layers numbers the section as block 0, layer 2; for a pie, block 1,
    ''' layer 0.
    ''' </summary>
    Public Function PlotByString(ByVal paramStr As String) As Boolean

        Dim content As String

        '文字列の取得
        Dim oldContent As String = SaveToString(True)

        'Stringの作成
        Dim blockNum As Integer = _blocks.Count
        ' Requires at least one block; Item(blockNum - 1) is the last block.
        Dim lastLayerNum As Integer = _blocks.Item(blockNum - 1).Layers.Count
        Dim lastLayer As ChartLayer
        If 0 < lastLayerNum Then
            lastLayer = _blocks.Item(blockNum - 1).Layers.Item(lastLayerNum - 1)
        End If

        lastLayerNum += 1

        Dim x2i As New XmlParse
        content = x2i.SupplementIniString(paramStr, blockNum - 1, lastLayerNum - 1)

        '円グラフであるかどうかの確認

        If Regex.IsMatch(content, "\.Properties\(ChartType\)=Pie") AndAlso 1 < lastLayerNum Then
            blockNum += 1
            lastLayerNum = 1
            content = x2i.SupplementIniString(paramStr, blockNum - 1, lastLayerNum - 1)
        End If

        oldContent += content

        ReadFromString(oldContent, True)

        Return True
    End Function

#End Region

#End Region

#End Region

#Region "コントロールイベント再描画"

    ''' <summary>
    ''' Each handler in this region re-raises an inner chart control event as the viewer's own, so
    ''' hosts can subscribe to the viewer without reaching the inner control.
    ''' </summary>
    Private Sub _MainChartControl_BackColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.BackColorChanged
        Me.OnBackColorChanged(e)
    End Sub

    Private Sub _MainChartControl_BackgroundImageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.BackgroundImageChanged
        Me.OnBackgroundImageChanged(e)
    End Sub

    Private Sub _MainChartControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.Click
        Me.OnClick(e)
    End Sub

    Private Sub _MainChartControl_ContextMenuChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.ContextMenuChanged
        Me.OnContextMenuChanged(e)
    End Sub

    Private Sub _MainChartControl_CursorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.CursorChanged
        Me.OnCursorChanged(e)
    End Sub

    Private Sub _MainChartControl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.DoubleClick
        Me.OnDoubleClick(e)
    End Sub

    Private Sub _MainChartControl_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _MainChartControl.DragDrop
        Me.OnDragDrop(e)

    End Sub

    Private Sub _MainChartControl_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _MainChartControl.DragEnter
        Me.OnDragEnter(e)

    End Sub

    Private Sub _MainChartControl_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.DragLeave
        Me.OnDragLeave(e)

    End Sub

    Private Sub _MainChartControl_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _MainChartControl.DragOver
        Me.OnDragOver(e)

    End Sub

    Private Sub _MainChartControl_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.Enter
        Me.OnEnter(e)

    End Sub

    Private Sub _MainChartControl_FontChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.FontChanged
        Me.OnFontChanged(e)

    End Sub

    Private Sub _MainChartControl_ForeColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.ForeColorChanged
        Me.OnForeColorChanged(e)
    End Sub

    Private Sub _MainChartControl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _MainChartControl.KeyPress
        Me.OnKeyPress(e)

    End Sub

    ''' <summary>
    ''' Forwarding key events is how Escape pressed inside the chart reaches ChartViewer_KeyUp.
    ''' </summary>
    Private Sub _MainChartControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _MainChartControl.KeyDown
        Me.OnKeyDown(e)

    End Sub

    Private Sub _MainChartControl_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _MainChartControl.KeyUp
        Me.OnKeyUp(e)

    End Sub

    Private Sub _MainChartControl_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.Leave
        Me.OnLeave(e)

    End Sub

    Private Sub _MainChartControl_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.MouseEnter
        Me.OnMouseEnter(e)

    End Sub

    Private Sub _MainChartControl_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.MouseLeave
        Me.OnMouseLeave(e)

    End Sub

    Private Sub _MainChartControl_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.MouseHover
        Me.OnMouseHover(e)

    End Sub

    ''' <summary>
    ''' Forwarded in addition to the legend-drag handler attached in MouseDown; both run for the
    ''' same move.
    ''' </summary>
    Private Sub _MainChartControl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _MainChartControl.MouseMove
        Me.OnMouseMove(e)

    End Sub

    Private Sub _MainChartControl_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _MainChartControl.MouseWheel
        Me.OnMouseWheel(e)

    End Sub

    Private Sub _MainChartControl_Move(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.Move
        Me.OnMove(e)

    End Sub

    ''' <summary>
    ''' The chart control's paint arguments are passed on unchanged, so viewer Paint handlers draw
    ''' with the inner control's Graphics.
    ''' </summary>
    Private Sub _MainChartControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles _MainChartControl.Paint
        Me.OnPaint(e)

    End Sub

    Private Sub _MainChartControl_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles _MainChartControl.QueryContinueDrag
        Me.OnQueryContinueDrag(e)

    End Sub

    Private Sub _MainChartControl_RightToLeftChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.RightToLeftChanged
        Me.OnRightToLeftChanged(e)

    End Sub

    Private Sub m_MainChartControl_SystemColorsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _MainChartControl.SystemColorsChanged
        Me.OnSystemColorsChanged(e)

    End Sub

#End Region

#Region "スキャッター関連"

    ''時間になったら書くための変数
    Const timeDuration As Integer = 10
    ''' <summary>
    ''' Each viewer keeps its own last-tick time. With Interval 100, an elapsed time of 85 ms
    ''' gives 95 and the tick is skipped, while 92 ms gives 102 and it runs.
    ''' </summary>
    Private Sub TimerScatter_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerScatter.Tick
        If Not IsNothing(PrevScatterTickTime) Then
            Dim durms As Double = DateTime.Now.Subtract(PrevScatterTickTime).TotalMilliseconds
            durms += timeDuration
            If durms < Me.TimerScatter.Interval Then
                Exit Sub
            End If
        End If
        ' While an incremental series is drawing, it advances one step per tick. Once one has
        ' finished, the timer stops, and that series gets its final style and has its incremental
        ' flag cleared; other series in the same tick still advance.
        If Not IsNothing(_blocks) Then
            For Each block As ChartBlock In _blocks
                If Not IsNothing(block.Layers) Then
                    For Each layer As ChartLayer In block.Layers
                        If Not IsNothing(layer.Series) Then
                            If layer.Series.IsIncremental() Then
                                If layer.Series.isDrawing Then
                                    layer.Series.TimerTick()
                                Else
                                    Me.TimerScatter.Stop()
                                    layer.Series.InitStyle()
                                    ' Clearing isIncreamentFlag needs the FastXYScatterSeries
                                    ' type, so the series is converted to it.
                                    Dim series As FastXYScatterSeries = layer.Series
                                    series.isIncreamentFlag = False
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If

        ' Each tick that is not skipped schedules a timed redraw and also refreshes the control at
        ' once, then records the time that the next tick's skip check uses.
        Redraw()
        Me._MainChartControl.Refresh()

        PrevScatterTickTime = DateTime.Now
    End Sub

#End Region


End Class

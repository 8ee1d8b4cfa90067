' Lays out up to devN chart controls side by side, each in its own OneChartPanelControl, with a
' draggable splitter between neighbours. Initialize must run first, because it creates the base
' panel and the two lists that every later add, delete, getter and setter shares. In normal mode
' each new chart is docked Left inside the remaining fill panel, nesting one level deeper per
' chart. In fill mode the last panel is split instead: its chart moves left and the new chart
' takes the fill space. m_chartPanels is kept in left-to-right order, and splitter i in
' m_LRsplitters sits right of panel i; splitter drags are passed on to a caller-supplied delegate.
Imports VMStudio.ResultView

''' <summary>
''' チャート表示用カスタムコントロール
''' </summary>
''' <remarks></remarks>
Public Class ChartStepControl
    Inherits System.Windows.Forms.UserControl

#Region "定義＆変数"

    Private m_isFillMode As Boolean  '埋め込みモード（false:上から積み上げ/true:左から埋める）
    ''' <summary>
    ''' Upper limit on the number of listed panels, checked by AddChartPanel. In normal mode, the
    ''' add made when devN-1 panels exist fills the remaining space with no splitter.
    ''' </summary>
    Private m_devN As Integer   '画面分割数（項目数）

    ''' <summary>
    ''' OneChartPanelControl entries in left-to-right order, indexed by GetChartAt, SetChartAt,
    ''' DeleteChartAt and SetEachChartWidth. Panels that only contain other panels are not listed.
    ''' </summary>
    Private m_chartPanels As ArrayList
    ''' <summary>
    ''' In fill mode, and in normal mode once all devN slots are used, there is one fewer splitter
    ''' than panels. While normal mode is still filling, every listed panel has a splitter after it.
    ''' </summary>
    Private m_LRsplitters As ArrayList     ' 左右の分割線
    ''' <summary>
    ''' Only stored and returned by SetUDSplitter and GetUDSplitter; nothing else here uses it.
    ''' </summary>
    Private m_UDsplitter As Object     ' 上下ビュー表示モード時に設定される上下方向の分割線
    ''' <summary>
    ''' In normal mode, this is the Fill-docked panel that receives the next chart. It starts as the
    ''' base panel and moves to each new nested placeholder.
    ''' </summary>
    Private m_spacePanel As OneChartPanelControl  '空パネル

    ' 分割線マウス操作時に実行されるデリゲート
    Delegate Sub LRSplitterAdjustDelegate(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs, ByVal myControl As Windows.Forms.Control)
    ''' <summary>
    ''' Invoked from LRSplitter_SplitterMoved on every left-right splitter move.
    ''' </summary>
    Private m_spMoveDelegate As LRSplitterAdjustDelegate

    ''' <summary>
    ''' Fill mode puts its first chart panel inside this panel, and it is cleared again when the
    ''' last remaining panel is deleted.
    ''' </summary>
    Private m_basePanel As OneChartPanelControl   ' ベースとなるパネル。コントロールのSCollectionには反映されない

#End Region

#Region "コンストラクタ"

    Public Sub New()
        MyBase.New()

        ''This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

#Region "初期化"

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <param name="devN">画面分割数</param>
    ''' <remarks></remarks>
    Public Sub Initialize(ByVal devN As Integer, ByVal isFillMode As Boolean)

        ' Until this runs the lists are Nothing. DeleteSpacePanel checks for that, but the other
        ' members index the lists directly.
        Me.m_isFillMode = isFillMode
        m_devN = devN

        '　パネル配列作成
        m_chartPanels = New ArrayList()

        ' 分割線保持用内部オブジェクト
        Me.m_LRsplitters = New ArrayList()

        ' 空パネルの作成
        Dim pnl As OneChartPanelControl

        ' The same panel starts as both the base panel and the space panel. Normal mode then moves
        ' m_spacePanel inward, while m_basePanel stays the outermost panel.
        pnl = New OneChartPanelControl
        pnl.Dock = DockStyle.Fill
        Me.Controls.Add(pnl)

        Me.m_spacePanel = pnl
        Me.m_basePanel = pnl

    End Sub

#End Region

#Region "チャートの追加、削除、閲覧"

    ''' <summary>
    ''' チャートパネルの追加
    ''' </summary>
    ''' <param name="newChart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddChartPanel(ByVal newChart As Control) As Boolean
        '　件数オーバーしている場合、何もしない
        If m_chartPanels.Count >= m_devN Then
            Return False
        End If

        ' Whichever panel receives the chart, the chart fills it.
        newChart.Dock = System.Windows.Forms.DockStyle.Fill

        If m_isFillMode Then
            Return addChartPanelForFillMode(newChart)
        Else
            Return addChartPanelForNormalMode(newChart)
        End If
    End Function

    ''' <summary>
    ''' チャートパネルの追加(「左から順にチャートを埋める」モード)
    ''' </summary>
    ''' <param name="newChart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function addChartPanelForFillMode(ByVal newChart As Control) As Boolean
        Dim thisCtl As Control
        Dim lastCtl As Control

        ' 最後につけ加えている ctlDataViewerPanel 内にcontrolを追加する

        '最後の要素を取り出す
        If m_chartPanels.Count = 0 Then
            lastCtl = m_basePanel
            ' 最初の追加ならば最後に「空」パネル(dataviewer)を追加してしまう
            ' (空パネルだけ押し出すようにする)
            Dim secondCtl As OneChartPanelControl
            secondCtl = New OneChartPanelControl
            secondCtl.Dock = DockStyle.Fill
            secondCtl.SetChart(newChart)
            lastCtl.Controls.Add(secondCtl)

            Me.m_chartPanels.Add(secondCtl)
        Else
            ' Later charts split the last listed panel. For example, with [S1, P1(B)] listed,
            ' adding C turns P1 into a container [S2(B) | splitter | P2(C)] and the list becomes
            ' [S1, S2, P2].
            lastCtl = CType(m_chartPanels.Item(m_chartPanels.Count - 1), Control)
            Dim lastCtlpnlDataView As OneChartPanelControl
            lastCtlpnlDataView = CType(lastCtl, OneChartPanelControl)
            thisCtl = lastCtlpnlDataView.GetChart()
            Dim solidPanel As OneChartPanelControl
            Dim secondCtl As OneChartPanelControl
            Dim rsprt As Splitter
            solidPanel = New OneChartPanelControl
            rsprt = New Splitter
            secondCtl = New OneChartPanelControl

            solidPanel.Dock = DockStyle.Fill
            rsprt.Dock = DockStyle.Left
            LRSplitterInitialize(rsprt)
            secondCtl.Dock = DockStyle.Left

            solidPanel.SetChart(newChart)
            ' The old chart is fetched and handed to secondCtl before lastCtl is cleared below.
            secondCtl.SetChart(thisCtl)

            lastCtl.Controls.Clear()
            ' Docking is applied from the end of the collection first, so secondCtl (added last)
            ' takes the left edge, the splitter sits next to it and solidPanel fills the rest.
            lastCtl.Controls.Add(solidPanel)    ' パネルlastCtlに"solidPanel"を追加
            lastCtl.Controls.Add(rsprt)
            lastCtl.Controls.Add(secondCtl)

            ' lastCtl now only holds other panels, so it leaves the list and its two chart panels
            ' replace it in left-to-right order.
            Me.m_chartPanels.RemoveAt(m_chartPanels.Count - 1)  ' 最後を削除してしまう
            Me.m_chartPanels.Add(secondCtl)
            Me.m_chartPanels.Add(solidPanel)
            Me.m_LRsplitters.Add(rsprt)
        End If

        Return True

    End Function

    ''' <summary>
    ''' チャートパネルの追加(デフォルトの「空白を埋める」モード)
    ''' </summary>
    ''' <param name="newChart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function addChartPanelForNormalMode(ByVal newChart As Control) As Boolean
        Dim spaceCtl As Windows.Forms.Control
        spaceCtl = m_spacePanel

        ' 空のスペースパネルが存在しない場合、エラー
        If spaceCtl Is Nothing Then
            MessageBox.Show("ベースとなるパネルが設定されていません")
        End If

        ' Every add except the one into the last slot nests a Left panel, a splitter and a Fill
        ' placeholder inside the current space panel. For example, with devN = 3, A and B each add
        ' a panel and a splitter, and C then fills B's placeholder with no splitter.
        If m_chartPanels.Count <> Me.m_devN - 1 Then
            Dim rsprt As Splitter
            Dim solidPanel As OneChartPanelControl
            Dim reserectionPanel As OneChartPanelControl
            solidPanel = New OneChartPanelControl
            rsprt = New Splitter
            reserectionPanel = New OneChartPanelControl

            solidPanel.Dock = DockStyle.Left
            rsprt.Dock = DockStyle.Left
            LRSplitterInitialize(rsprt)
            solidPanel.SetChart(newChart)
            reserectionPanel.Dock = DockStyle.Fill
            ' The placeholder starts 1 pixel wide, matching the MinExtra of 1 that
            ' LRSplitterInitialize gives each splitter.
            reserectionPanel.Width = 1

            ' パネルspaceCtlに追加
            '　呼び出し先の最後にsolidPanelとsplitter、空白のreserectionPanelを順に追加する
            spaceCtl.Controls.Add(reserectionPanel)
            spaceCtl.Controls.Add(rsprt)
            spaceCtl.Controls.Add(solidPanel)

            '　reserectionPanelの追加
            Me.m_chartPanels.Add(solidPanel)
            Me.m_LRsplitters.Add(rsprt)
            ' The next chart goes into the new placeholder, so each chart sits one nesting level
            ' deeper than the one before it.
            Me.m_spacePanel = reserectionPanel
        Else
            '　既定数表示されている場合は順に追加していく
            Dim solidPanel As OneChartPanelControl
            solidPanel = New OneChartPanelControl

            ' The last slot takes all remaining space. m_spacePanel is not moved, so it still
            ' refers to the panel that now holds this chart.
            solidPanel.Dock = DockStyle.Fill

            solidPanel.SetChart(newChart)
            spaceCtl.Controls.Add(solidPanel)

            Me.m_chartPanels.Add(solidPanel)
        End If

        Return True
    End Function

    ''' <summary>
    ''' 保持しているコントロールの削除（クリア）
    ''' </summary>
    ''' <param name="idx"></param>
    ''' <returns></returns>
    ''' <remarks>削除されたかのbool値が返る</remarks>
    Public Function DeleteChartAt(ByVal idx As Integer) As Boolean
        Dim thisControl As OneChartPanelControl
        '　件数オーバーしている場合、何もしない
        If idx >= m_chartPanels.Count Then
            Return False
        End If
        ' 指定パネル内のチャートをクリア
        thisControl = CType(m_chartPanels.Item(idx), OneChartPanelControl)
        thisControl.ClearChart()

        Return True
    End Function

    ''' <summary>
    ''' 子どものレイアウト更新を行う
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateChildren()
        Dim chartView As ChartViewer
        Dim ctlDv As OneChartPanelControl
        Dim obj As Object

        For i As Integer = 0 To m_chartPanels.Count - 1
            ctlDv = CType(m_chartPanels.Item(i), OneChartPanelControl)
            obj = ctlDv.GetChart()
            ' Only ChartViewer contents are redrawn; empty panels and other control types are
            ' skipped.
            If Not obj Is Nothing And TypeOf obj Is ChartViewer Then
                chartView = CType(ctlDv.GetChart(), ChartViewer)
                If Not chartView Is Nothing Then
                    chartView.Redraw(False)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 空パネルの削除
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>対象があればtrue、なければfalseを返す</remarks>
    Public Function DeleteSpacePanel() As Boolean
        ' Both variants scan from the last panel leftward for panels whose GetChart is Nothing.
        ' They return False only when the list is missing or an entry is Nothing, and True
        ' otherwise, even when nothing was removed.
        If Not m_isFillMode Then
            Return deleteSpacePanelForNomalMode()
        Else
            Return deleteSpacePanelForFillMode()
        End If
    End Function

    ''' <summary>
    ''' 空パネルの削除(デフォルトのモードの場合)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function deleteSpacePanelForNomalMode() As Boolean
        Dim thisControl As OneChartPanelControl

        If m_chartPanels Is Nothing Then Return False

        ' チャートパネルが削除されたならば、削除処理を行う
        For i As Integer = Me.m_chartPanels.Count - 1 To 0 Step -1
            thisControl = CType(m_chartPanels.Item(i), OneChartPanelControl)
            If thisControl Is Nothing Then
                Return False
            End If

            If thisControl.GetChart Is Nothing Then
                ' Empty panel in the final, splitter-less slot: it becomes the space panel again
                ' so the next add fills it, and the scan continues leftward.
                If i = Me.m_devN - 1 Then
                    m_spacePanel = thisControl
                    m_chartPanels.RemoveAt(i)
                ElseIf i < m_chartPanels.Count - 1 Then
                    thisControl.Parent.Controls.Remove(CType(m_LRsplitters.Item(i), Splitter))
                    thisControl.Parent.Controls.Remove(thisControl)
                    m_chartPanels.RemoveAt(i)
                    m_LRsplitters.RemoveAt(i)
                    Exit For
                Else
                    m_spacePanel = CType(thisControl.Parent, OneChartPanelControl)
                    thisControl.Parent.Controls.Clear() ' 残った空パネルは削除
                    m_chartPanels.RemoveAt(i)   ' 対象となる空パネルを削除
                    m_LRsplitters.RemoveAt(i)
                    Exit For
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 空のパネルの削除(「左から順に埋める」モードの場合)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function deleteSpacePanelForFillMode() As Boolean
        Dim thisControl As OneChartPanelControl

        If m_chartPanels Is Nothing Then Return False

        ' チャートパネルが削除されたならば、削除処理を行う
        For i As Integer = Me.m_chartPanels.Count - 1 To 0 Step -1
            thisControl = CType(m_chartPanels.Item(i), OneChartPanelControl)
            If thisControl Is Nothing Then
                Return False
            End If

            If thisControl.GetChart Is Nothing Then

                ' A middle panel goes together with the splitter to its right. The scan keeps
                ' going, so several empty middle panels can be removed in one call.
                If i < m_chartPanels.Count - 1 Then
                    thisControl.Parent.Controls.Remove(CType(m_LRsplitters.Item(i), Splitter))
                    thisControl.Parent.Controls.Remove(thisControl)
                    m_chartPanels.RemoveAt(i)
                    m_LRsplitters.RemoveAt(i)
                ElseIf i = 0 Then
                    m_basePanel.Controls.Clear()
                    m_chartPanels.RemoveAt(i)
                Else
                    ' ひとつまえのchildPanelを取り出し
                    ' （次の要素を削除する際に可能なように）
                    Dim prevToThisPanel As OneChartPanelControl
                    Dim prevToThisChart As ChartViewer
                    ' An empty last panel collapses back into the container that was
                    ' split for it. The container is cleared, gets the left neighbour's chart
                    ' back, and replaces both panels in the list. With panels [A, B, empty] the
                    ' result is [A, container holding B], and the splitter between B and the empty
                    ' panel is dropped.
                    prevToThisPanel = CType(m_chartPanels.Item(i - 1), OneChartPanelControl)
                    If prevToThisPanel Is Nothing Then
                        Return False
                    End If
                    prevToThisChart = CType(prevToThisPanel.GetChart, ChartViewer)

                    Dim delPanel As OneChartPanelControl
                    ' 削除対象のパネルの一つ前の親のコントロールを取り出す
                    delPanel = CType(thisControl.Parent, OneChartPanelControl)
                    If delPanel Is Nothing Then
                        Return False
                    End If

                    thisControl.Parent.Controls.Clear() ' 削除対象パネルを呼び出し元から削除
                    delPanel.SetChart(prevToThisChart)  ' 呼び出し元にチャートの張り替え

                    ' After the two removals and the Add, index i-1 holds delPanel, so the next
                    ' iteration re-checks the container just inserted.
                    m_chartPanels.RemoveAt(i)   ' 自身を削除
                    m_chartPanels.RemoveAt(i - 1)    ' 前のchartControlを削除
                    m_chartPanels.Add(delPanel)      ' 呼び出し元チャート用チャートコントロールを追加する

                    ' NOTE:ひとつ前のパネルに埋め込む形をとるため、前とのスプリッタは削除する
                    m_LRsplitters.RemoveAt(i - 1)

                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' ベースパネルの取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBase() As Windows.Forms.Control
        ' Returns this control itself, not m_basePanel.
        Return Me
    End Function

    ''' <summary>
    ''' 所持するチャートコントロールの数を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChartNum() As Integer
        Dim ctlDv As OneChartPanelControl
        Dim cnt As Integer

        ' Counts only panels whose HasChart is set, so emptied panels that are still listed make
        ' the result lower than the panel count.
        cnt = 0
        For i As Integer = 0 To m_chartPanels.Count - 1
            ctlDv = CType(m_chartPanels.Item(i), OneChartPanelControl)
            If ctlDv.HasChart Then
                cnt += 1
            End If
        Next

        Return cnt
    End Function

    ''' <summary>
    ''' 指定位置にあるチャートコントロールを返す
    ''' </summary>
    ''' <param name="idx"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChartAt(ByVal idx As Integer) As Windows.Forms.Control
        Dim thisControl As OneChartPanelControl
        Dim chartObj As System.Object

        '　件数オーバーしている場合、何もしない
        If idx >= m_chartPanels.Count Then
            Return Nothing
        End If
        thisControl = CType(m_chartPanels.Item(idx), OneChartPanelControl)
        chartObj = thisControl.GetChart

        ' Empty panels and non-ChartViewer content skip this Return, and the function then yields
        ' Nothing.
        If chartObj IsNot Nothing And TypeOf chartObj Is ChartViewer Then
            Return CType(chartObj, ChartViewer)
        End If
    End Function

    ''' <summary>
    ''' チャートコントロールの設定
    ''' </summary>
    ''' <param name="idx"></param>
    ''' <param name="chart"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetChartAt(ByVal idx As Integer, ByVal chart As Windows.Forms.Control) As Boolean
        Dim thisControl As OneChartPanelControl

        '　件数オーバーしている場合、何もしない
        If idx >= m_chartPanels.Count Then
            Return False
        End If
        thisControl = CType(m_chartPanels.Item(idx), OneChartPanelControl)
        ' Nothing clears the panel's chart instead of setting one; the layout and both lists stay
        ' unchanged either way.
        If chart Is Nothing Then
            thisControl.ClearChart()
        Else
            thisControl.SetChart(chart)
        End If

        Return True
    End Function

    ''' <summary>
    ''' チャートコントロールを全てクリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearCharts()
        Dim ctlDv As OneChartPanelControl
        ' Panels and splitters stay where they are; only the charts inside them are cleared.
        For i As Integer = 0 To m_chartPanels.Count - 1
            ctlDv = CType(m_chartPanels.Item(i), OneChartPanelControl)
            ctlDv.ClearChart()
        Next
    End Sub

    ''' <summary>
    ''' 管理しているチャートビューが引数のシートと一致するものがあるかどうかを返す
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CheckReferSheet(ByVal dataSheet As vmstudioDataViewer.ctlVmsDataViewer) As Boolean
        Dim chartView As ChartViewer
        Dim ctlDv As OneChartPanelControl

        For i As Integer = 0 To m_chartPanels.Count - 1
            ctlDv = CType(m_chartPanels.Item(i), OneChartPanelControl)
            chartView = CType(ctlDv.GetChart(), ChartViewer)
            If Not chartView Is Nothing Then
                ' The data sheet is matched by reference, so a distinct sheet instance never
                ' matches; panels without a chart are skipped.
                If chartView.DataSheet Is dataSheet Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

#End Region

#Region "スプリッター制御"

    ''' <summary>
    ''' スプリッターが動かされたときの処理を行うデリゲートを指定する
    ''' </summary>
    ''' <param name="d"></param>
    ''' <remarks></remarks>
    Public Sub SetLRsplitterMovedDelegate(ByVal d As LRSplitterAdjustDelegate)
        ' Must be set before any left-right splitter is dragged, since LRSplitter_SplitterMoved
        ' invokes it without checking for Nothing.
        m_spMoveDelegate = d
    End Sub

    ' スプリッタ設定関数
    Public Function SetUDSplitter(ByVal sp As Splitter) As Boolean
        m_UDsplitter = sp

        Return True
    End Function

    Public Function GetUDSplitter() As Splitter
        Return m_UDsplitter
    End Function

    ''' <summary>
    ''' 指定されたスプリッタの管理番号を取得する
    ''' </summary>
    ''' <param name="sp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSplitterIdx(ByVal sp As Splitter) As Integer
        For i As Integer = 0 To m_LRsplitters.Count - 1
            ' Matched by reference; -1 means sp is not one of the left-right splitters, for
            ' example the up-down splitter.
            If CType(m_LRsplitters.Item(i), Object) Is sp Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' チャート幅を取得する
    ''' </summary>
    ''' <param name="outArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChartWidths(ByVal outArray As ArrayList) As Boolean
        Dim ctlDv As OneChartPanelControl

        ' Appends one width per listed panel, left to right, without clearing outArray first.
        For i As Integer = 0 To m_chartPanels.Count - 1
            ctlDv = CType(m_chartPanels.Item(i), OneChartPanelControl)
            outArray.Add(ctlDv.Width)
        Next

    End Function

    ''' <summary>
    ''' 全てのスプリッタ設定変更
    ''' </summary>
    ''' <param name="wid">設定幅</param>
    ''' <remarks></remarks>
    Public Sub SetAllChartWidth(ByVal wid As Integer)
        Dim rsprt As Splitter
        For i As Integer = 0 To m_LRsplitters.Count - 1
            rsprt = CType(m_LRsplitters.Item(i), Splitter)
            ' A Splitter's SplitPosition sizes the control it is docked against, here the
            ' Left-docked panel to its left. Every chart except the one that fills the remaining
            ' space therefore gets width wid.
            rsprt.SplitPosition = wid
        Next
    End Sub

    ''' <summary>
    ''' スプリッタ位置を動かす
    ''' </summary>
    ''' <param name="idx">対象スプリッタ番号</param>
    ''' <param name="wid">設定幅</param>
    ''' <remarks></remarks>
    Public Sub MoveSplitter(ByVal idx As Integer, ByVal wid As Integer)
        Dim rsprt As Splitter

        ' idx is a splitter index, as returned by GetSplitterIdx; values at or past the splitter
        ' count are ignored.
        If (idx >= m_LRsplitters.Count) Then
            Return
        End If

        rsprt = CType(m_LRsplitters.Item(idx), Splitter)
        If wid = rsprt.SplitPosition Then
            Return
        End If
        rsprt.SplitPosition = wid
    End Sub

    ''' <summary>
    ''' チャート幅の変更
    ''' </summary>
    ''' <param name="idx">対象チャート番号</param>
    ''' <param name="wid">設定幅</param>
    ''' <remarks></remarks>
    Public Sub SetEachChartWidth(ByVal idx As Integer, ByVal wid As Integer)
        Dim ctlDv As OneChartPanelControl

        If idx >= m_chartPanels.Count Then
            Return
        End If
        ' Indexes m_chartPanels, so panel idx is the one to the left of splitter idx used by
        ' MoveSplitter.
        ctlDv = CType(m_chartPanels.Item(idx), OneChartPanelControl)
        If wid = ctlDv.Width Then
            Return
        End If
        ctlDv.Width = wid
    End Sub

    ''' <summary>
    ''' チャートの左右の幅が変更された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LRSplitter_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)

        ' The caller's delegate receives the moved splitter, the event arguments and this control,
        ' and it runs before the clean-up below.
        Me.m_spMoveDelegate.Invoke(sender, e, Me)
        ' 右端はチャート未設定なため、幅の計算に問題あり。
        ' 右端の高さを０にする。
        Dim ctlTmp As OneChartPanelControl
        ' The last listed panel is the one checked; it is collapsed only when it holds no chart.
        ctlTmp = CType(m_chartPanels.Item(m_chartPanels.Count - 1), OneChartPanelControl)
        If Not ctlTmp.HasChart Then
            Dim tmpHeight As Object
            tmpHeight = ctlTmp.Height()
            ' Only the width is set to 0; the current height is kept.
            ctlTmp.Size = New Size(0, tmpHeight)
        End If

    End Sub

    ''' <summary>
    ''' 左右スプリッタの初期設定処理
    ''' </summary>
    ''' <param name="sp"></param>
    ''' <remarks></remarks>
    Private Sub LRSplitterInitialize(ByVal sp As Splitter)
        ' MinExtra of 1 lets a drag shrink the area beyond the splitter down to one pixel.
        sp.MinExtra = 1
        sp.Width = ChartsViewerControl.SP_WID
        ' Every splitter made by the add methods routes its moves through
        ' LRSplitter_SplitterMoved, and from there to m_spMoveDelegate.
        AddHandler sp.SplitterMoved, AddressOf LRSplitter_SplitterMoved
    End Sub

#End Region


End Class

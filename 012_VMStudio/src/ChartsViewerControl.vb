Imports VMStudio.ResultView

''' <summary>
''' チャート表示領域。ResultViewer が作成して操作する。
''' チャートは DevNum 個ずつ ChartStepControl（一行）に並び、行は上から積み上がる。
''' </summary>
Public Class ChartsViewerControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Callback type that ResultViewer supplies through SetChangeViewModeDelegate; AddChart asks
    ''' for showBoth and the "graph only" menu asks for showOnlyChart.
    ''' </summary>
    Public Delegate Sub ChangeViewModeDelegate(ByVal mode As ViewMode)

    ' チャートに追加メニューを付けるかどうか（全チャートセット共通）
    Public Shared m_addMenu As Boolean = True
    Public Shared ReadOnly ParamDevNumStr As String = "ChartDevNum"
    ''' <summary>
    ''' Splitter thickness in pixels, used both as the height of each row splitter and as the gap
    ''' subtracted in AdjustSplitterLocation.
    ''' </summary>
    Public Shared SP_WID As Integer = 4

    ''' <summary>
    ''' Bookkeeping for every added control: AddChart and DeleteChart must succeed here before
    ''' m_charts changes, and each entry's ChartContent holds the magnify state that Relayout reads.
    ''' </summary>
    Public m_chartViewerList As New clsChartViewers

    ''' <summary>
    ''' Charts per row; starts at 2 and ChangeDevNum keeps it at 1 or more, so the integer divisions
    ''' in Relayout and AdjustSplitterLocation never divide by zero.
    ''' </summary>
    Private m_devNum As Integer = 2
    ''' <summary>
    ''' Row-major order: the chart at index i goes to row i \ m_devNum.
    ''' </summary>
    Private m_charts As New ArrayList       ' 表示順のチャート
    Private m_steps As New ArrayList        ' ChartStepControl（行）
    Private m_toolbar As ChartToolBar
    Private m_dvp As vmsDataViewerPanel.clsDataViewerPanel
    Private m_changeViewMode As ChangeViewModeDelegate
    Private m_current As ChartViewer
    Private m_helpPath As String = ""
    Private m_helpContextID As Integer = 0
    ''' <summary>
    ''' Remembered so charts created after TimerTick start in timer mode too.
    ''' </summary>
    Private m_timerTick As Boolean = False

    Private Shared ReadOnly MENU_MAGNIFY As String = "拡大表示"
    Private Shared ReadOnly MENU_DEVNUM As String = "分割数の変更"
    Private Shared ReadOnly MENU_ONLY_CHART As String = "グラフのみ表示"
    Private Shared ReadOnly MENU_DELETE As String = "チャートの削除"

    Public Sub Initialize(ByVal toolbar As ChartToolBar)
        m_toolbar = toolbar
        ' With no charts Relayout still builds one empty row that fills the control.
        Relayout()
    End Sub

    Public Sub SetDataViewerPanel(ByVal dvp As vmsDataViewerPanel.clsDataViewerPanel)
        m_dvp = dvp
    End Sub

    Public Sub SetChangeViewModeDelegate(ByVal d As ChangeViewModeDelegate)
        m_changeViewMode = d
    End Sub

    Public ReadOnly Property DevNum() As Integer
        Get
            Return m_devNum
        End Get
    End Property

    Public ReadOnly Property CurrentChart() As ChartViewer
        Get
            Return m_current
        End Get
    End Property

    ' 一行あたりのチャート数を変更し、並べ直す
    Public Sub ChangeDevNum(ByVal devNum As Integer)
        ' Zero or negative counts are ignored, so the layout keeps its current count.
        If devNum < 1 Then Return
        m_devNum = devNum
        Relayout()
    End Sub

    Public Sub SetHelpInfo(ByVal helpPath As String, ByVal helpContextID As Integer)
        m_helpPath = helpPath
        m_helpContextID = helpContextID
        ' Charts created later get the stored path and ID in CreateNewChart.
        For Each chart As ChartViewer In GetChartList()
            chart.HelpFile = helpPath
            chart.HelpContextID = helpContextID
        Next
    End Sub

    ' 以降、チャートのリサイズはタイマー経由で描画する
    Public Sub TimerTick()
        m_timerTick = True
        For Each chart As ChartViewer In GetChartList()
            chart.TimerTick = True
        Next
    End Sub

    ' データシートを対象とするチャートを作る。toDisplay なら設定ダイアログを出し、キャンセルなら Nothing
    ' params（ScriptEnvDefinition.txt の __Viewer_ 行）を受け取るチャートのメンバーはない
    Public Function CreateNewChart(ByVal dataSheet As vmstudioDataViewer.ctlVmsDataViewer, ByVal toDisplay As Boolean, ByVal params As Hashtable) As ChartViewer
        ' The new chart takes the toolbar, help settings and timer mode held by this control
        ' before any dialog runs.
        Dim chart As New ChartViewer
        chart.DataSheet = dataSheet
        chart.Toolbar = m_toolbar
        chart.HelpFile = m_helpPath
        chart.HelpContextID = m_helpContextID
        chart.TimerTick = m_timerTick
        ' The settings dialog appears only when toDisplay is True; on cancel the chart is disposed
        ' and never added.
        If toDisplay AndAlso Not chart.ShowFirstDialog() Then
            chart.Dispose()
            Return Nothing
        End If
        Return chart
    End Function

    Public Function AddChart(ByVal chart As Control, ByVal toDisplay As Boolean) As Boolean
        ' If the list refuses the chart, nothing else changes and False is returned.
        If Not m_chartViewerList.AddChartToList(chart, New ChartContent) Then
            Return False
        End If
        m_charts.Add(chart)
        ' Other control types are still laid out, but they get no handlers and never become
        ' current; GetChartList also leaves them out of saving, help and timer updates.
        If TypeOf chart Is ChartViewer Then
            Dim cv As ChartViewer = chart
            AddHandler cv.BeforePopupMenu, AddressOf chart_BeforePopupMenu
            AddHandler cv.MouseDown, AddressOf chart_MouseDown
            If toDisplay Then SetCurrent(cv)
        End If
        If Not m_changeViewMode Is Nothing Then m_changeViewMode.Invoke(ViewMode.showBoth)
        ' Runs after the view-mode callback.
        Relayout()
        Return True
    End Function

    Public Function DeleteChart(ByVal idx As Integer, ByVal toDisplay As Boolean) As Boolean
        If idx < 0 Or idx >= m_charts.Count Then
            Return False
        End If
        ' An index outside 0 to Count - 1 returns False without touching anything.
        Return DeleteChart(CType(m_charts(idx), Control), toDisplay)
    End Function

    Public Function DeleteChart(ByVal chart As Control, ByVal toDisplay As Boolean) As Boolean
        If Not m_chartViewerList.RemoveChartFromList(chart) Then
            Return False
        End If
        m_charts.Remove(chart)
        If chart Is m_current Then
            m_current = Nothing
        End If
        ' The layout is rebuilt without the chart before it is disposed, so no row still holds it.
        Relayout()
        chart.Dispose()
        Return True
    End Function

    Public Function GetChartList() As ArrayList
        ' Returns a new list of only the ChartViewer items, so callers such as
        ' RemoveChartReferingDeletedSheet can delete charts while looping over it.
        Return New ArrayList(m_charts.ToArray().OfType(Of ChartViewer)().ToArray())
    End Function

    ' パラメタファイル（INI）をチャート chartName に描画する。なければ新しく作る
    Public Function Plot(ByVal paramFilePath As String, ByVal chartName As String, ByVal sheet As vmstudioDataViewer.ctlVmsDataViewer, ByVal params As Hashtable) As ChartViewer
        Dim chart As ChartViewer = m_chartViewerList.SearchChart(chartName)
        If chart Is Nothing Then
            ' toDisplay is False here, so no dialog opens and the result is never Nothing; the
            ' name is set before AddChart registers the chart.
            chart = CreateNewChart(sheet, False, params)
            chart.Name = chartName
            AddChart(chart, True)
        End If
        ' A newly created chart stays in the view even when plotting fails and Nothing is
        ' returned.
        If Not chart.Plot(paramFilePath) Then
            Return Nothing
        End If
        Return chart
    End Function

    Public Sub UpdateChartsSelectedState(ByVal sender As Object)
        m_chartViewerList.UpdateDataSelectedState()
    End Sub

    Public Sub RemoveChartReferingDeletedSheet(ByVal dataSheet As vmstudioDataViewer.ctlVmsDataViewer)
        For Each chart As ChartViewer In GetChartList()
            If chart.DataSheet Is dataSheet Then
                DeleteChart(chart, False)
            End If
        Next
    End Sub

    Public Sub UpdateChartReferingSortedSheet(ByVal dataSheet As vmstudioDataViewer.ctlVmsDataViewer)
        For Each chart As ChartViewer In GetChartList()
            If chart.DataSheet Is dataSheet Then
                chart.DataSheet = dataSheet
                chart.Redraw(True)
            End If
        Next
    End Sub

    ' 全チャートの設定を一つのファイルへ。先頭に「DataSheet<番号>=シート名」、続いて各チャートの INI
    Public Function SaveResult(ByVal path As String, ByVal groupIdx As Integer) As Boolean
        If path Is Nothing Then Return False
        Dim charts As ArrayList = GetChartList()
        Dim head As New System.Text.StringBuilder
        For i As Integer = 0 To charts.Count - 1
            ' The key index is groupIdx + i. Example: groupIdx 3 with two charts writes
            ' DataSheet3, ChartName3, DataSheet4 and ChartName4, the numbers LoadResult later
            ' passes to Read.
            head.Append("DataSheet" & (groupIdx + i) & "=" & charts(i).DataSheet.dsName & vbCrLf)
            head.Append("ChartName" & (groupIdx + i) & "=" & charts(i).Name & vbCrLf)
        Next
        ' WriteAllText replaces any existing file, and each chart's Save then writes into that
        ' same file.
        System.IO.File.WriteAllText(path, head.ToString(), System.Text.Encoding.GetEncoding("shift-jis"))
        For i As Integer = 0 To charts.Count - 1
            CType(charts(i), ChartViewer).Save(path, True, groupIdx + i, True)
        Next
        ' With no charts the header file is still written, but False is returned.
        Return charts.Count > 0
    End Function

    ' チャートごとに rootDir\<チャート名>.ini へ保存
    Public Function SaveResultOne(ByVal rootDir As String, ByVal groupIdx As Integer) As Boolean
        Dim charts As ArrayList = GetChartList()
        For Each chart As ChartViewer In charts
            chart.Save(System.IO.Path.Combine(rootDir, chart.Name & ".ini"), True, groupIdx)
        Next
        Return charts.Count > 0
    End Function

    ' SaveResult のファイルからチャートを作り直す
    Public Function LoadResult(ByVal path As String) As Boolean
        ' Reads the key lines that SaveResult writes.
        If Not System.IO.File.Exists(path) Then Return False
        Dim settings As New SortedList
        Dim names As New Hashtable
        For Each line As String In System.IO.File.ReadAllLines(path, System.Text.Encoding.GetEncoding("shift-jis"))
            Dim kv() As String = Split(line, "=", 2)
            ' "DataSheet" and "ChartName" both have 9 characters, so Substring(9) leaves the
            ' index. Example: "DataSheet12=S1" stores sheet S1 under key 12; keys that are not
            ' numeric are skipped.
            If kv.Length = 2 AndAlso kv(0).StartsWith("DataSheet") AndAlso IsNumeric(kv(0).Substring(9)) Then
                Dim s As New ChartInitSetting
                s.dataSheetName = kv(1)
                settings(CInt(kv(0).Substring(9))) = s
            ElseIf kv.Length = 2 AndAlso kv(0).StartsWith("ChartName") Then
                names(kv(0).Substring(9)) = kv(1)
            End If
        Next
        ' SortedList yields the integer keys in ascending order, so charts are rebuilt in saved
        ' index order.
        For Each idx As Integer In settings.Keys
            Dim s As ChartInitSetting = settings(idx)
            ' The sheet is found by name in the data viewer panel set through SetDataViewerPanel.
            Dim chart As ChartViewer = CreateNewChart(m_dvp.search_by_name(s.dataSheetName), False, Nothing)
            chart.Read(path, True, idx)
            ' ChartName keys were kept as strings, so the integer index is converted to find the
            ' name.
            chart.Name = names(idx.ToString())
            AddChart(chart, True)
        Next
        Return settings.Count > 0
    End Function

    ' 行の高さとチャート幅を均等にする
    Public Sub AdjustSplitterLocation()
        ' Skips the calculation when there are no rows or the control has no size.
        If m_steps.Count = 0 Or Me.Width < 1 Or Me.Height < 1 Then Return
        ' Example: Height 404 with 3 rows gives (404 - 4 * 2) \ 3 = 132; the Fill row takes
        ' whatever height is left.
        Dim h As Integer = (Me.Height - SP_WID * (m_steps.Count - 1)) \ m_steps.Count
        ' Example: Width 604 with 2 charts per row gives (604 - 4) \ 2 = 300.
        Dim w As Integer = (Me.Width - SP_WID * (m_devNum - 1)) \ m_devNum
        For Each stp As ChartStepControl In m_steps
            If stp.Dock = DockStyle.Top Then stp.Height = h
            stp.SetAllChartWidth(w)
        Next
    End Sub

    ' 終了時：拡大表示中のフォームを通知なしで閉じ、データシートの参照を外す
    Public Sub Terminate()
        ' Loops over a copy because closing a form can remove it from m_magnifyForms.
        For Each f As ChartMagnifyForm In m_magnifyForms.ToArray()
            f.terminating = True
            f.Close()
        Next
        m_dvp = Nothing
    End Sub

#Region "レイアウト"

    ' チャートを m_charts の順に行へ並べ直す
    Private Sub Relayout()
        ' Layout is suspended while every row is torn down and rebuilt, then resumed before sizes
        ' are set.
        Me.SuspendLayout()
        For Each stp As ChartStepControl In m_steps
            ' Each old row is emptied before disposal; the charts are placed again from m_charts
            ' below.
            stp.ClearCharts()
            stp.Dispose()
        Next
        Me.Controls.Clear()
        m_steps.Clear()
        ' Rounds up. Example: 5 charts with 2 per row gives (5 + 1) \ 2 = 3 rows, and chart 4
        ' lands in row 4 \ 2 = 2.
        Dim stepCount As Integer = Math.Max(1, (m_charts.Count + m_devNum - 1) \ m_devNum)
        For r As Integer = 0 To stepCount - 1
            Dim stp As New ChartStepControl
            stp.Initialize(m_devNum, False)
            stp.SetLRsplitterMovedDelegate(AddressOf LRSplitterMoved)
            m_steps.Add(stp)
        Next
        For i As Integer = 0 To m_charts.Count - 1
            Dim chart As Control = m_charts(i)
            Dim cc As ChartContent = m_chartViewerList.GetChartContent(chart)
            ' 拡大表示中のチャートはダミーが場所を取る
            If cc.isPopuped Then chart = cc.dummyObj
            CType(m_steps(i \ m_devNum), ChartStepControl).AddChartPanel(chart)
        Next
        ' 後から追加したものが先にドッキングされる：最後の行が残りを埋める
        For r As Integer = stepCount - 1 To 0 Step -1
            Dim stp As ChartStepControl = m_steps(r)
            If r = stepCount - 1 Then
                stp.Dock = DockStyle.Fill
            Else
                stp.Dock = DockStyle.Top
                Dim sp As New Splitter
                sp.Dock = DockStyle.Top
                sp.Height = SP_WID
                stp.SetUDSplitter(sp)
                Me.Controls.Add(sp)
            End If
            Me.Controls.Add(stp)
        Next
        Me.ResumeLayout()
        ' Runs after ResumeLayout so the new rows get equal heights and widths.
        AdjustSplitterLocation()
    End Sub

    ' 一つの行の左右分割線が動いたら、他の行の同じ分割線も揃える
    Private Sub LRSplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs, ByVal myControl As Control)
        ' The position of the moved splitter within its own row chooses which splitter moves in
        ' the other rows.
        Dim idx As Integer = CType(myControl, ChartStepControl).GetSplitterIdx(sender)
        For Each stp As ChartStepControl In m_steps
            If Not stp Is myControl Then
                stp.MoveSplitter(idx, CType(sender, Splitter).SplitPosition)
            End If
        Next
    End Sub

    Private Sub ChartsViewerControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        AdjustSplitterLocation()
    End Sub

#End Region

#Region "チャートの選択とメニュー"

    Private Sub SetCurrent(ByVal chart As ChartViewer)
        ' Clears the active flag on the previous chart only when a different chart takes over.
        If Not m_current Is Nothing And Not m_current Is chart Then
            m_current.Active = False
        End If
        m_current = chart
        chart.Active = True
    End Sub

    Private Sub chart_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        SetCurrent(sender)
    End Sub

    Private Sub chart_BeforePopupMenu(ByVal sender As Object, ByVal e As System.EventArgs)
        ' m_addMenu is Shared, so one setting controls the extra items for every instance.
        If Not m_addMenu Then Return
        Dim chart As ChartViewer = sender
        With chart.ViewerMenu.MenuItems
            .Add("-")
            .Add(MENU_MAGNIFY, AddressOf menu_Click)
            .Add(MENU_DEVNUM, AddressOf menu_Click)
            .Add(MENU_ONLY_CHART, AddressOf menu_Click)
            .Add(MENU_DELETE, AddressOf menu_Click)
        End With
        ' Making this chart current is what lets menu_Click act on it.
        SetCurrent(chart)
    End Sub

    Private Sub menu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim chart As ChartViewer = m_current
        If chart Is Nothing Then Return
        ' The clicked item is matched by its text against the menu constants.
        Select Case CType(sender, MenuItem).Text
            Case MENU_MAGNIFY
                MagnifyChart(chart)
            Case MENU_DEVNUM
                Dim dlg As New DevNumChangeDialog
                dlg.devNum = m_devNum
                dlg.ShowDialog(Me.ParentForm)
                ' ChangeDevNum runs only when the dialog value differs, and it ignores values
                ' below 1.
                If dlg.devNum <> m_devNum Then ChangeDevNum(dlg.devNum)
            Case MENU_ONLY_CHART
                If Not m_changeViewMode Is Nothing Then m_changeViewMode.Invoke(ViewMode.showOnlyChart)
            Case MENU_DELETE
                DeleteChart(chart, True)
        End Select
    End Sub

#End Region

#Region "拡大表示"

    Private m_magnifyForms As New ArrayList

    ' チャートを拡大フォームへ移し、元の場所にはダミーを置く
    Public Function MagnifyChart(ByVal chart As ChartViewer) As ChartMagnifyForm
        Dim cc As ChartContent = m_chartViewerList.GetChartContent(chart)
        ' Returns Nothing for a chart not in the list or one already magnified.
        If cc Is Nothing OrElse cc.isPopuped Then Return Nothing
        Dim dummy As New Label
        dummy.Text = MENU_MAGNIFY & "中: " & chart.Name
        cc.dummyObj = dummy
        cc.isPopuped = True
        ' Relayout puts the dummy label in the chart's row slot before the chart goes to the form.
        Relayout()
        Dim form As New ChartMagnifyForm
        form.SetChartMagnifyCloseDelegate(AddressOf MagnifyClosed)
        form.SetChart(chart)
        m_magnifyForms.Add(form)
        form.Show(Me.ParentForm)
        Return form
    End Function

    ' 拡大フォームが閉じたらチャートを元の場所へ戻す
    Private Sub MagnifyClosed(ByVal chart As Control, ByRef form As ChartMagnifyForm)
        m_magnifyForms.Remove(form)
        Dim cc As ChartContent = m_chartViewerList.GetChartContent(chart)
        If cc Is Nothing Then Return
        ' With the flag cleared, Relayout places the chart itself back in its slot in place of the
        ' dummy.
        cc.isPopuped = False
        cc.dummyObj = Nothing
        ' The chart gets this control's toolbar back before it returns to the layout.
        CType(chart, ChartViewer).Toolbar = m_toolbar
        Relayout()
        SetCurrent(chart)
    End Sub

#End Region

End Class

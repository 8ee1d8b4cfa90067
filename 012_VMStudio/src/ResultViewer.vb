' Hosts a data-sheet panel and a chart set side by side in one user control, with a splitter
' between them and a chart toolbar above the charts. A host calls Init with its information files
' and form, loads sheets with ReadFile, then builds charts with addChart, Plot or LoadResult, and
' calls Terminate at the end; Reset rebuilds both parts in place. Viewer keys read from the script
' environment file by ExtractViewerProperty are kept in m_chartParams and passed to chart creation
' and to Plot. Handlers for sheet row selection, sorting and deletion pass those events on to the
' chart set, and ChangeViewMode switches between sheet-only, chart-only and both, remembering the
' splitter position.
Imports System.Runtime.InteropServices
Imports VMStudio.ResultView
Imports System.Text

Public Class ResultViewer
    Inherits System.Windows.Forms.UserControl

    Private WithEvents m_toolbar As VMStudio.ResultView.ChartToolBar
    Dim m_cvc As ChartsViewerControl
    Dim m_dvp As vmsDataViewerPanel.clsDataViewerPanel
    ' チャートのパラメタ
    Private m_dataSheets As ArrayList
    Private m_systemInfoFile As String
    Public m_myInfoFile As String
    Private m_groupIdx As Integer

    Private m_dataSheetsVisible As Boolean ' データシートを表示するかどうか
    Private m_splitter As System.Windows.Forms.Splitter
    ''' <summary>
    ''' Splitter position saved before a single-part view; -1 means nothing is saved yet, and
    ''' showBoth then falls back to a quarter of the control width.
    ''' </summary>
    Private m_spPos As Integer = -1
    ''' <summary>
    ''' Starts as showBoth, so the first ChangeViewMode(showBoth) returns without touching the
    ''' splitter.
    ''' </summary>
    Private m_mode As ViewMode = ViewMode.showBoth
    Private m_dataAreaVisibleButton As System.Windows.Forms.ToolBarButton
    Private m_infoCopyButton As System.Windows.Forms.ToolBarButton
    Public m_addMenuToSheet As Boolean = True
    Private m_defaultFontName As String = "MS UI Gothic"                'データシートのデフォルトフォント
    Private m_deafultFontStyle As String = "Regular"
    Private m_defaultFontSize As Integer = 9
    Public m_doHandling As Boolean = False
    ' データシートを操作中にチャートが隠れないように前面表示するかどうか
    Public m_dispFrontScrn As Boolean = False
    ''' <summary>
    ''' Held as Object and used late-bound, so setting TopMost on it works for any form passed to
    ''' Init.
    ''' </summary>
    Private m_frmResult As Object
    ''' <summary>
    ''' Read by removeChartReferingDeletedSheet; Terminate raises it only while closeAllViewers
    ''' runs.
    ''' </summary>
    Private m_terminatingAllSheets As Boolean = False               '終了動作中は、セットやチャートの削除はさせない
    Private Shared ReadOnly ParamDataSheetsVisibleStr As String = "DataSheetVisible"

    ' データシートに追加するメニューに対する識別子
    Private Shared MENU_CREATE_CHART As String = "新規チャート作成"
    ''' <summary>
    ''' Both menu identifiers must match the menu item text exactly, since added_menu_click chooses
    ''' its action by comparing the clicked item's text with them.
    ''' </summary>
    Private Shared MENU_DISP_FRONT As String = "常に手前に表示"

    Private m_xGap As Integer
    Private m_yGap As Integer

    ' ヘルプ用
    Private m_HelpPath As String = ""
    Private m_HelpContextID As Integer = 0
    ''' <summary>
    ''' Key/value pairs from ExtractViewerProperty; it stays Nothing when the files or the viewer
    ''' keys are absent, and Nothing is then passed on to the chart set.
    ''' </summary>
    Private m_chartParams As Hashtable
    ''' <summary>
    ''' The ANSI entry point is named, so the help file path is marshalled as an ANSI string.
    ''' </summary>
    Private Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" ( _
        ByVal hwndCaller As Integer, _
        ByVal pszFile As String, _
        ByVal uCommand As Integer, _
        ByVal dwData As Integer) As Integer


    Public Sub New()
        MyBase.New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        initialize()
    End Sub

    ' 初期化
    Private Sub initialize()
        ' Layout is suspended so the docking below is applied once, after every control has been
        ' added.
        Me.SuspendLayout()
        ' データシート用パネル構築
        m_dvp = New vmsDataViewerPanel.clsDataViewerPanel
        m_dvp.Dock = DockStyle.Left
        Dim newSplitter As New Splitter()
        newSplitter.Dock = DockStyle.Left

        Dim chartPanel As New Panel()
        chartPanel.Dock = DockStyle.Fill

        ' チャート用ツールバー作成
        Dim toolbar As New ChartToolBar()
        toolbar.AddCustomButton(ChartToolBar.CustomIcon.Separator, ToolBarButtonStyle.PushButton, "")
        m_dataAreaVisibleButton = toolbar.AddCustomButton(ChartToolBar.CustomIcon.SettingBack, ToolBarButtonStyle.PushButton, "データシート表示")
        m_infoCopyButton = toolbar.AddCustomButton(ChartToolBar.CustomIcon.Info, ToolBarButtonStyle.PushButton, "情報コピー")
        m_toolbar = toolbar
        ' The toolbar keeps its three custom buttons, whose image indexes m_toolbar_ButtonClick
        ' reads to pick an action.
        initializeToolBar(m_toolbar)
        ' チャート表示領域構築
        m_cvc = New ChartsViewerControl()
        m_cvc.Initialize(toolbar)
        initializeChartViewer(m_cvc)
        m_cvc.Dock = DockStyle.Fill

        ' In Windows Forms, the last control added is docked first: the sheet panel takes the left
        ' edge, the splitter sits to its right, and the chart panel fills what remains; inside it,
        ' the toolbar docks on top and the charts fill below.
        chartPanel.Controls.Add(m_cvc)
        chartPanel.Controls.Add(toolbar)
        ViewPanel.Controls.Add(chartPanel)
        ViewPanel.Controls.Add(newSplitter)
        ViewPanel.Controls.Add(m_dvp)
        ' The width is divided as a Double and rounded back to Integer, e.g. a width of 800 gives
        ' 200.
        newSplitter.SplitPosition = Me.Width / 4
        m_splitter = newSplitter

        m_systemInfoFile = "C:\Work\vms\ResultViewerControl\ResultViewer\MyTestData\systemInformationsForActiveX.txt"
        m_myInfoFile = "C:\Work\vms\ResultViewerControl\ResultViewer\MyTestData\myInfo.txt"

        ' Reset reaches this line too, so any sheet list kept earlier is replaced by an empty one.
        m_dataSheets = New ArrayList
        ' そのタイミングでのサイズ差を記録し、サイズ変更時に適応させる
        Me.m_xGap = Me.Width - Me.ViewPanel.Width
        Me.m_yGap = Me.Height - Me.ViewPanel.Height

        m_groupIdx = 0
        Me.m_spPos = -1
        Me.ResumeLayout()
    End Sub

    Private Sub InitPanel()
        ' Reads the file paths and flags that Init set just before, and passes this control so the
        ' panel can call back into it.
        m_dvp.loadObject(m_systemInfoFile, m_dispFrontScrn, "", False, m_myInfoFile, _
        CType(Me, Object), Me.m_doHandling)
    End Sub

    ' 追加メニュー表示するかどうか
    Public Sub toAddMenuToChart(ByVal toAdd As Boolean)
        If m_cvc Is Nothing Then
            Return
        End If
        ' This is a shared field of ChartsViewerControl, so the setting holds for every chart set,
        ' yet it is skipped while this control has none.
        ChartsViewerControl.m_addMenu = toAdd
    End Sub

    ''' <summary>
    ''' The sheet goes through panel, but loading and display use m_dvp, so callers pass m_dvp; the
    ''' panel is made visible even when adding fails, and the viewer body is returned, or Nothing.
    ''' </summary>
    Private Function AddOneSheetToPanel(ByVal panel As vmsDataViewerPanel.clsDataViewerPanel, _
                                        ByVal sheetPath As String, ByVal sheetName As String, _
                                        ByVal sheetAttr As String, _
                                        Optional ByVal IsMadeByScript As Integer = 0) As vmstudioDataViewer.ctlVmsDataViewer
        Dim prop As vmstudioDataViewer.clsViewerInfo
        prop = panel.add_one_sheetX(sheetPath, sheetName, sheetAttr, IsMadeByScript, m_defaultFontName, m_defaultFontSize.ToString(), Me.m_deafultFontStyle)
        m_dvp.loadViewer(sheetName)
        m_dvp.dispMe(Nothing)
        m_dvp.Visible = True
        If IsNothing(prop) Then
            Return Nothing
        End If
        Return prop.body
    End Function

    ' 結果出力コントロールとしてのインターフェイス
    ' 初期化
    Public Sub Init(ByVal sysInfo As String, ByVal myInfo As String, ByVal realForm As Form, ByVal dispFrontScrn As Boolean, ByVal doHandling As Boolean)
        ' The fields are set before InitPanel because loadObject reads them, and m_frmResult must
        ' be set before a front-display menu click reaches it.
        m_systemInfoFile = sysInfo
        m_myInfoFile = myInfo
        m_doHandling = doHandling
        m_dispFrontScrn = dispFrontScrn
        m_frmResult = realForm
        InitPanel()
        ' Viewer settings are read after the panel loads; a missing file or key leaves
        ' m_chartParams as Nothing.
        m_chartParams = ExtractViewerProperty(sysInfo)
    End Sub

    ' 再初期化
    Public Sub [Reset]()
        ' ユーザーコントロールの再生成
        m_cvc.Dispose()
        ' 親クラスの中にあるパネル（データシート用パネル）の再生成
        m_dvp.Dispose()
        ' パネル内のコントロールを一新
        ViewPanel.Controls.Clear()

        ' 初期化
        initialize()
    End Sub

    ' 終了時の処理（チャート用スレッド解放等）
    Public Sub Terminate()
        ' この操作でチャートは消えないが、元データは消える
        If m_cvc IsNot Nothing Then
            ' The chart set is cleared first, so if closing the sheets raises deletion events,
            ' there are no charts left for them to update.
            m_cvc.Terminate()
        End If

        If m_dvp IsNot Nothing Then
            '終了中は、セットやチャートの削除はなし！
            m_terminatingAllSheets = True
            m_dvp.closeAllViewers()
            m_terminatingAllSheets = False
        End If
        ' Both parts are Nothing after this, so methods that use them without a check, such as
        ' Plot, SaveResult and TimerTick, must not be called until Reset.
        m_cvc = Nothing
        m_dvp = Nothing
    End Sub

    ' データシート読み込み
    '   sheetPath:  データシートファイルのフルパス
    '   sheetName： データシート表示名（data sheet <sheetName>）
    Public Function ReadFile(ByVal sheetPath As String, ByVal sheetName As String, ByVal attrs As String) As vmstudioDataViewer.ctlVmsDataViewer
        Dim dataSheet As vmstudioDataViewer.ctlVmsDataViewer
        dataSheet = AddOneSheetToPanel(m_dvp, sheetPath, sheetName, attrs, 0)
        ' The result is added even when it is Nothing, so the list count matches the number of
        ' calls.
        m_dataSheets.Add(dataSheet)
        Return dataSheet
    End Function

    ' データシート読み込み
    '   sheetPath:  データシートファイルのフルパス
    '   sheetName： データシート表示名（data sheet <sheetName>）
    Public Function ReadFile(ByVal sheetPath As String, ByVal sheetName As String, ByVal pattrs As String, ByVal useFileName As Boolean) As vmstudioDataViewer.ctlVmsDataViewer
        If useFileName Then
            ' With useFileName set, the given sheetName is ignored; a path ending in data.csv
            ' names the sheet data.
            sheetName = System.IO.Path.GetFileNameWithoutExtension(sheetPath)
        End If

        ' An empty attribute string asks getAttrs to infer column types from the file; files other
        ' than .csv give an empty string again.
        If pattrs.CompareTo("") = 0 Then
            Dim attrs As String = getAttrs(sheetPath)
            pattrs = attrs
        End If
        'Failed to read..., ok, cancel, 2回目以降表示なし
        vmstudioDataViewer.ctlVmsDataViewer.showErrDlg = False
        ' The shared showErrDlg flag of the viewer class is cleared before every read through this
        ' overload, and nothing here sets it back.
        Return ReadFile(sheetPath, sheetName, pattrs)
    End Function

    ' データシートが１枚以上あるなら、その１枚目を対象とするチャート設定率のダイアログを表示し、設定があればチャートを作成する
    Public Function ShowFirstDialog(ByVal dataSheet As vmstudioDataViewer.ctlVmsDataViewer) As Boolean
        Dim res As Object
        ' This is the addChart overload that returns the chart, called with an empty name; False
        ' means no chart set, no chart created, or the add was refused.
        res = addChart(dataSheet, True)
        If res Is Nothing Then
            Return False
        End If
        Return True
    End Function

    ' 現在黒いているチャートの設定をファイルに保存
    '   path:   フルパスで保存ファイル
    Public Function SaveResult(ByVal path As String) As Boolean
        Dim res As Boolean
        ' m_groupIdx is only ever set to 0 in this class, so the chart set always receives group
        ' 0.
        res = m_cvc.SaveResult(path, m_groupIdx)
        If Not res Then
            Return False
        End If
        Return True
    End Function

    Public Function SaveResultOne(ByVal rootDir As String) As Boolean
        Dim res As Boolean
        res = m_cvc.SaveResultOne(rootDir, m_groupIdx)
        If Not res Then
            Return False
        End If
        Return True
    End Function

    ' 保存されている全てのチャート設定を読み込み、画面へチャートが作成される
    '   path:   フルパスで保存ファイル
    Public Function LoadResult(ByVal path As String) As Boolean
        Return m_cvc.LoadResult(path)
    End Function

    Public Function SetParamByBaseSetting(ByVal chart As ChartViewer, ByVal bs As BaseSetting, ByVal append As Boolean) As Boolean
        ' Layers come from the base setting; append is passed through unchanged.
        chart.CreateLayerByBaseSetting(bs, append)
        Dim axis As ChartAxis
        ' This is the third axis of the first block; its text is laid along the axis only for the
        ' parallel-axis style, and the method returns True in every case.
        axis = chart.Blocks(0).Axes(2)
        If Not axis Is Nothing And bs.ChartStyle = PredefinedChartStyle.ParallelAxis Then
            axis.TextLayout = ChartAxisTextLayout.Axis
        End If
        Return True

    End Function

    ' チャートに関するパラメタを文字列にして返す
    '   返答:   文字列　改行コード付き
    Public Function GetParamStr() As String
        Dim builder As New StringBuilder()
        ' Writes the two keys that SetParameter reads back, e.g. a device count of 3 with sheets
        ' hidden gives "<ParamDevNumStr>=3" and "DataSheetVisible=False", each ending in CRLF.
        builder.Append(ChartsViewerControl.ParamDevNumStr & "=" & m_cvc.DevNum.ToString() & vbCrLf)
        builder.Append(ParamDataSheetsVisibleStr & "=" & m_dataSheetsVisible.ToString() & vbCrLf)
        Return builder.ToString()
    End Function

    ' チャートに関するパラメタを設定する
    '   chartDevNum:    系列数
    '   dataSheetVisible:"Yes","No"
    Public Function SetParameter(ByVal ifoFile As String) As Boolean
        ' Any failing step is skipped and execution goes on, so a missing or non-numeric count
        ' leaves devNum at 0, the count change is skipped, and the method still returns True.
        On Error Resume Next
        Dim retParam As String
        Dim iReader As vmstudioDataViewer.clsInfoReader
        iReader = New vmstudioDataViewer.clsInfoReader()
        Dim devNum As Integer
        iReader.read_info_file(ifoFile)
        retParam = iReader.get_full_content_by_name(ChartsViewerControl.ParamDevNumStr)
        devNum = Convert.ToInt32(retParam)
        If (devNum) > 0 Then
            m_cvc.ChangeDevNum(devNum)
        End If

        retParam = iReader.get_full_content_by_name(ParamDataSheetsVisibleStr)

        ' Only "no" or "false", in any case, hide the sheets; a missing, empty or other value
        ' counts as visible, so the "False" written by GetParamStr reads back as hidden.
        If LCase(retParam) = "no" Or LCase(retParam) = "false" Then
            m_dataSheetsVisible = False
        Else
            m_dataSheetsVisible = True
        End If

        iReader = Nothing
        Return True
    End Function

    Public Function Plot(ByVal paramFilePath As String, ByVal chartName As String, ByVal sheetName As String) As VMStudio.ResultView.ChartViewer
        Dim vInfo As vmstudioDataViewer.clsViewerInfo
        ' Returns Nothing when no sheet has this name.
        vInfo = m_dvp.search_vInfo_by_name(sheetName)

        If vInfo Is Nothing Then
            Return Nothing
        End If

        If vInfo.body Is Nothing Then
            ' The same vInfo is checked again after loading, so the load must fill in its body; if
            ' it is still Nothing, no chart is drawn.
            GetPanel().loadViewer(sheetName)   ' 再度、本体読み込みを試みる
            If vInfo.body Is Nothing Then
                Return Nothing
            End If
        End If

        Return m_cvc.Plot(paramFilePath, chartName, vInfo.body, m_chartParams)

    End Function

    ' データシートを含んだパネルを取得
    Public Function GetPanel() As vmsDataViewerPanel.clsDataViewerPanel
        Return m_dvp
    End Function

    ' チャート用一式を取得（全然ダイアログ類を持っている）
    Public Function GetChartSet() As ChartsViewerControl
        Return m_cvc
    End Function

    Public Sub AdjustScrn()
        If m_splitter IsNot Nothing Then
        End If
        If m_cvc IsNot Nothing Then
            ' Only the chart set's own splitter is adjusted here.
            m_cvc.AdjustSplitterLocation()
        End If
    End Sub

    Public Property SplitterPosition() As Integer
        Get
            ' Reads and writes the splitter directly; in a single-part view, a value set here is
            ' replaced when showBoth restores m_spPos.
            Return m_splitter.SplitPosition
        End Get
        Set(ByVal value As Integer)
            m_splitter.SplitPosition = value
        End Set
    End Property

    Public Sub RemoveInfoButton()
        ' After the button is removed, the field is cleared, so a second call returns here.
        If Me.m_toolbar Is Nothing Or Me.m_infoCopyButton Is Nothing Then Return
        m_toolbar.Buttons().Remove(Me.m_infoCopyButton)
        Me.m_infoCopyButton = Nothing
    End Sub


    Public Sub SetHelpInfo(ByVal helpPath As String, ByVal helpContextID As Integer)
        ' The path is kept for ShowHelp, and the chart set gets the same values if it exists yet.
        m_HelpPath = helpPath
        m_HelpContextID = helpContextID
        If Not IsNothing(m_cvc) Then
            m_cvc.SetHelpInfo(helpPath, helpContextID)
        End If
    End Sub


    Public Sub TimerTick()
        m_cvc.TimerTick()
    End Sub

    ' データシートから新しくチャートを作成し、ダイアログを利用した設定を行い、成功なら追加
    ' infoFile: デフォルト設定ファイル
    Public Function addChart(ByVal dataSheet As vmstudioDataViewer.ctlVmsDataViewer, ByVal infoFile As String, ByVal plotName As String, ByVal toDisplay As Boolean) As Boolean
        If m_cvc Is Nothing Then
            Return False
        End If
        Dim chart As ChartViewer
        ' The chart is created from the sheet, its settings are read from infoFile, and it is
        ' renamed before it is added; False comes back if any step fails.
        chart = m_cvc.CreateNewChart(dataSheet, toDisplay, m_chartParams)
        If chart Is Nothing Then
            Return False
        End If
        chart.Read(infoFile, True)
        chart.Name = plotName
        Return m_cvc.AddChart(chart, True)
    End Function

    ' データシートから新しくチャートを作成し、ダイアログを利用した設定を行い、成功なら追加
    Public Function addChart(ByVal dataSheet As vmstudioDataViewer.ctlVmsDataViewer, ByVal toDisplay As Boolean, Optional ByVal chartName As String = "") As ChartViewer
        ' A call such as addChart(sheet, True) binds to this overload, giving an unnamed chart, or
        ' Nothing when the chart set is missing or refuses it.
        Dim chart As ChartViewer
        If m_cvc Is Nothing Then
            Return Nothing
        End If
        chart = m_cvc.CreateNewChart(dataSheet, toDisplay, m_chartParams)
        If chart Is Nothing Then
            Return Nothing
        End If
        chart.Name = chartName
        Dim res As Boolean
        res = m_cvc.AddChart(chart, True)
        If Not res Then
            Return Nothing
        End If
        Return chart
    End Function

    Public Function addControl(ByVal chart As Control, ByVal toDisplay As Boolean) As Object
        If m_cvc Is Nothing Then
            ' The result is Object, so a missing chart set gives a boxed False, while otherwise
            ' the chart set's result is returned.
            Return False
        End If
        Return m_cvc.AddChart(chart, True)
    End Function

    ' チャートの名前を指定し、消去する
    Public Sub removeChart(ByVal chartName As String)
        Dim chart As ChartViewer
        ' Charts are found by name; an unknown name returns silently, with nothing deleted.
        chart = m_cvc.m_chartViewerList.SearchChart(chartName)
        If chart Is Nothing Then
            Return
        End If
        m_cvc.DeleteChart(chart, True)
    End Sub


    Public Sub saveChart(ByVal chartName As String, ByVal fname As String, ByVal height As Integer, ByVal width As Integer)
        Dim chart As ChartViewer
        chart = m_cvc.m_chartViewerList.SearchChart(chartName)
        If chart Is Nothing Then
            Return
        End If
        ' Height comes before width in the call, matching the parameter order of this method.
        chart.SaveSpecifiedFile(fname, height, width)
    End Sub


    Private Sub deleteChart(ByVal chartIdx As Integer)
        If m_cvc Is Nothing Then
            Return
        End If
        Dim res As Boolean
        ' Deletes by list index, unlike removeChart; a refusal is reported to the user only by a
        ' message.
        res = m_cvc.DeleteChart(chartIdx, True)
        If Not res Then
            MessageBox.Show("削除できませんでした")
        End If
    End Sub

    ' チャートの系列数変更を実行
    Private Sub devNumTranse(ByVal newDevNum As Integer)
        m_cvc.ChangeDevNum(newDevNum)
    End Sub

    ' 入力データシート（複数可）が選択されている状態をチャートの見出しなどに反映させる
    ' senderはsheetlistのイベントデリゲート経由で渡されるので、ctlVmsDataVieuerである必要がある
    Private Sub updateChartsSelectedState(ByVal sender As Object, _
                                          ByVal e As System.EventArgs)
        Dim dataSheet As vmstudioDataViewer.ctlVmsDataViewer
        ' A sender of another type makes CType throw; a Nothing sender shows the message, yet the
        ' call below still runs.
        dataSheet = CType(sender, vmstudioDataViewer.ctlVmsDataViewer)
        If dataSheet Is Nothing Then
            MsgBox("行選択のイベントが正しく設定されていません")
        End If
        ' The original sender is passed on, not the cast dataSheet.
        m_cvc.UpdateChartsSelectedState(sender)
    End Sub

    ' データシートが削除される
    ' このときに、それを入力としているチャートを削除
    Private Sub removeChartReferingDeletedSheet(ByVal sender As Object, _
                                      ByVal e As System.EventArgs)
        '終了中は、セットやチャートの削除はなし！
        If m_terminatingAllSheets Then
            Return
        End If

        Dim dataSheet As vmstudioDataViewer.ctlVmsDataViewer
        dataSheet = CType(sender, vmstudioDataViewer.ctlVmsDataViewer)
        If dataSheet Is Nothing Then
            MsgBox("dataSheet削除のイベントが正しく設定されていません")
        End If
        ' Charts whose input is the deleted sheet are removed by the chart set.
        m_cvc.RemoveChartReferingDeletedSheet(dataSheet)
    End Sub

    ' データシートがソートされたとき、それを入力とするチャートを更新する（入力が古い可能性）
    Public Sub updateChartReferingSortedSheet(ByVal sender As Object, _
                                      ByVal e As System.EventArgs)
        Dim dataSheet As vmstudioDataViewer.ctlVmsDataViewer
        dataSheet = CType(sender, vmstudioDataViewer.ctlVmsDataViewer)
        If dataSheet Is Nothing Then
            MsgBox("dataSheetソートイベントが正しく設定されていません")
        End If
        ' Charts built on this sheet are refreshed, since their input order has changed.
        m_cvc.UpdateChartReferingSortedSheet(dataSheet)
    End Sub

    ' 表示する内容を上下分割によるデータシートとチャートを両方、チャートのみ、データシットのみに分ける
    Public Sub ChangeViewMode(ByVal mode As ViewMode)
        ' An unchanged mode returns early, so the saved splitter position is not overwritten.
        If mode = m_mode Then
            Return
        End If
        If mode = ViewMode.showOnlyChart Then
            ' The current position is saved before collapsing so that showBoth can restore it. Coming
            ' from sheet-only, the position saved then is kept.
            If m_mode <> ViewMode.showOnlySheet Then m_spPos = m_splitter.SplitPosition
            ' MinExtra is dropped to 0 so the splitter can reach 0 and hide the sheet panel.
            m_splitter.MinExtra = 0
            m_splitter.SplitPosition = 0
            m_splitter.Enabled = False
            m_dvp.Visible = False
            m_cvc.Visible = True
            m_toolbar.Visible = True
            ' The toolbar click handler picks the mode from the button's Pushed state, so it is
            ' kept pushed whenever charts alone are shown, including when the chart set calls in
            ' through the delegate.
            If Not Me.m_dataAreaVisibleButton.Pushed Then
                Me.m_dataAreaVisibleButton.Pushed = True
            End If
        ElseIf mode = ViewMode.showOnlySheet Then
            m_splitter.MinExtra = 0
            ' Coming from chart-only, the position saved on entering that mode is kept.
            If m_mode <> ViewMode.showOnlyChart Then m_spPos = m_splitter.SplitPosition
            m_dvp.Visible = True
            m_cvc.Visible = False
            m_toolbar.Visible = False
            ' With the splitter at the full panel width, the sheet panel covers the whole area;
            ' Form1_Resize repeats this whenever the control is resized.
            m_splitter.SplitPosition = ViewPanel.Width
            m_splitter.Enabled = False
        Else

            m_splitter.Enabled = True
            m_dvp.Visible = True
            m_cvc.Visible = True
            m_toolbar.Visible = True
            ' A 5-pixel minimum for the chart side comes back with the two-part view.
            m_splitter.MinExtra = 5
            If m_spPos = -1 Then
                ' With nothing saved, a quarter of the control width is used, e.g. 200 for a width
                ' of 800.
                m_splitter.SplitPosition = Me.Width / 4
            Else
                m_splitter.SplitPosition = m_spPos
            End If
        End If

        m_mode = mode
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Only sheet-only mode needs the splitter to follow the new width; the other modes keep
        ' their position.
        If m_mode = ViewMode.showOnlySheet Then
            If m_splitter IsNot Nothing Then
                m_splitter.SplitPosition = ViewPanel.Width
            End If
        End If

    End Sub

    Private Sub insertButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ' 行データ上で右クリックするとメニューを表示する機能のため
    Public Sub added_menu_click(ByVal sender As Object, ByVal sheet As vmstudioDataViewer.ctlVmsDataViewer)
        ' Errors are skipped, so a sender with no text property or a form that was never set does
        ' nothing.
        On Error Resume Next
        If sender.text = ResultViewer.MENU_CREATE_CHART Then
            addChart(sheet, True)
        ElseIf sender.text = MENU_DISP_FRONT Then
            ' The sheet's own front setting is copied and applied to the host form's TopMost.
            m_dispFrontScrn = sheet.showFrontScrn
            m_frmResult.TopMost = m_dispFrontScrn

        End If
    End Sub

    ' The panel hands on its 常に手前に表示 here (clsDataViewerPanel.showFrontScrn). Init has already
    ' taken the screen definition's setting, so the form still opens on top for Timer1's span.
    Public Sub showFrontScrn(ByVal disp As Boolean)
        ' TopMost is written only when the value changes.
        If disp = m_dispFrontScrn Then Return
        m_dispFrontScrn = disp
        m_frmResult.TopMost = m_dispFrontScrn
    End Sub

    Private Sub m_toolbar_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles m_toolbar.ButtonClick
        Dim iconInfo As ChartToolBar.CustomIcon

        ' The image index is read as a CustomIcon, so the action depends on the icon each button
        ' was created with in initialize.
        iconInfo = e.Button.ImageIndex
        Select Case iconInfo
            Case ChartToolBar.CustomIcon.SettingBack
                If e.Button.Pushed Then
                    ' Pushed means the sheet panel is hidden; releasing the button brings both
                    ' parts back.
                    ChangeViewMode(ViewMode.showOnlyChart)
                Else
                    ChangeViewMode(ViewMode.showBoth)
                End If
            Case ChartToolBar.CustomIcon.Info
                Dim chart As ChartViewer = m_cvc.CurrentChart
                If chart Is Nothing Then
                    Return
                End If
                Dim str As String
                ' The chart's parameter text goes to the clipboard, and the True argument keeps it
                ' there after the application exits.
                str = chart.GetParameter(1, Nothing)
                Clipboard.SetDataObject(str, True)
                ' The button is released only when a chart was current; with no chart, the return
                ' above leaves it as it is.
                e.Button.Pushed = False
        End Select
    End Sub

#Region "help"
    ' ＦＩサーバーヘルプを呼び出します
    Private Sub ShowHelp()
        Dim strHelpFile As String
        strHelpFile = m_HelpPath

        ' With no help path set, F1 does nothing.
        If "" = strHelpFile Then
            Exit Sub
        End If

        ' The window handle is narrowed to Int32 to fit the declared signature, and the stored
        ' context ID goes as the data argument.
        HtmlHelp(Me.Handle.ToInt32(), m_HelpPath, &HF, m_HelpContextID)
    End Sub

    ' ＦＩサーバーＯＣＸのヘルプを呼び出します(F1 Key )
    Private Sub ResultViewer_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        Call ShowHelp()
    End Sub

#End Region

    Private Sub initializeChartViewer(ByVal cvc As ChartsViewerControl)
        ' The chart set gets this sheet panel and a delegate to ChangeViewMode, so it can switch
        ' views itself.
        cvc.SetDataViewerPanel(m_dvp)
        Dim dele As ChartsViewerControl.ChangeViewModeDelegate
        dele = AddressOf ChangeViewMode
        cvc.SetChangeViewModeDelegate(dele)
    End Sub

    Private Sub initializeToolBar(ByVal toolbar As ChartToolBar)
        ' 追加分来の位置調整
        toolbar.Dock = DockStyle.Top
    End Sub

    Private Function getAttrs(ByVal fn As String) As String
        Dim ext As String = System.IO.Path.GetExtension(fn)
        ' The extension check is case-sensitive, so ".CSV" gets an empty string as well.
        If ext <> ".csv" Then Return ""

        ' The reader is opened before the Try, so an open failure reaches the caller rather than
        ' the message box.
        Dim sr As New System.IO.StreamReader(fn)
        Dim builder As New System.Text.StringBuilder
        Try
            Dim vals() As String
            Dim lineNo As Integer = 0
            Dim i As Integer
            Dim ncol As Integer = 0
            Dim tmp As String = ","
            Dim seper() As Char = tmp.ToCharArray
            ' Lines are split on commas only, with no quote handling. The first line fixes the
            ' column count and marks every column "I", and its values are never type-checked.
            ' Later lines re-test columns not yet "S": a value that is not an Int32 but parses
            ' as Double gives "D", anything else gives "S". A column never goes back to "I".
            ' Example: lines "a,b,c", "1,2.5,x" and "3,4,5" give "IDS".
            While sr.Peek > 0
                Dim body = sr.ReadLine
                Dim cols() As String = body.Split(seper)
                If lineNo = 0 Then
                    ncol = cols.Length
                    ReDim vals(ncol - 1)
                    For i = 0 To ncol - 1
                        vals(i) = "I"
                    Next
                Else
                    ' A later line with fewer fields than the first throws here; the outer Catch
                    ' shows its message, and an empty string is returned, because nothing has been
                    ' appended yet.
                    For i = 0 To ncol - 1
                        If vals(i).CompareTo("S") <> 0 Then
                            Dim tmpval As String = cols(i)
                            Dim dtemp As Double
                            Dim itemp As Integer
                            Try
                                itemp = Convert.ToInt32(tmpval)
                            Catch
                                Try
                                    dtemp = Convert.ToDouble(tmpval)
                                    vals(i) = "D"
                                Catch ex As Exception
                                    vals(i) = "S"
                                End Try
                            End Try
                        End If
                    Next
                End If

                lineNo += 1
            End While

            ' One letter per column, in column order; an empty file gives an empty string.
            For i = 0 To ncol - 1
                builder.Append(vals(i))
            Next

        Catch ex As Exception
            MsgBox("ファイル読み込みに失敗しました")
        Finally
            sr.Close()
        End Try

        Return builder.ToString
    End Function

    ' sys.infoの中に書かれているなにゆえ、情報を直接ので、ロード操作2つ手向く必要がある
    Private Function ExtractViewerProperty(ByVal sysInfoFile As String) As Hashtable
        ' スクリプト関係の定義（間接的にgc.infoのようなグラフ情報が格納されるフォルダを取得するため）
        Dim viewerParams As Hashtable = Nothing
        If Not System.IO.File.Exists(sysInfoFile) Then
            Return Nothing
        End If

        Dim reader As System.IO.StreamReader
        Dim sysRoot As String = ""
        Dim line As String
        Try
            ' The file is read as Shift-JIS; only the line right after an exact
            ' "==systemUserRoot==" line is taken, as the root folder.
            reader = New System.IO.StreamReader(sysInfoFile, System.Text.Encoding.GetEncoding("shift-jis"))
            While reader.Peek > 0
                If reader.ReadLine() = "==systemUserRoot==" Then
                    sysRoot = reader.ReadLine()
                    Exit While
                End If
            End While
        Catch ex As Exception
            Trace.WriteLine(Date.Now & ": ExtractViewerProperty でエラー" & vbCrLf & ex.Message)
        Finally
            If Not IsNothing(reader) Then
                reader.Close()
                reader = Nothing
            End If
        End Try

        ' No marker, or a read error, ends the search with Nothing.
        If sysRoot = "" Then
            Return Nothing
        End If

        sysRoot = sysRoot & "\ScriptEnvDefinition.txt"
        If Not System.IO.File.Exists(sysRoot) Then
            Return Nothing
        End If

        viewerParams = Nothing
        reader = Nothing
        Try
            reader = New System.IO.StreamReader(sysRoot, System.Text.Encoding.GetEncoding("shift-jis"))
            While reader.Peek > 0
                line = reader.ReadLine()
                line = Trim(line)
                ' A line must be longer than the nine-character prefix, so a bare "__Viewer_" is
                ' skipped.
                If line.Length > "__Viewer_".Length Then
                    If line.Substring(0, "__Viewer_".Length) = "__Viewer_" Then
                        'ビューワーの系列を設定する
                        Dim datas() As String
                        ' The split is made at the first "=" only, e.g. "__Viewer_A=1=2" gives key
                        ' "A" and value "1=2"; a later line with the same key replaces the earlier
                        ' value.
                        datas = Split(line.Substring("__Viewer_".Length), "=", 2)
                        If Not IsNothing(datas) Then
                            If datas.Length = 2 Then
                                If IsNothing(viewerParams) Then
                                    viewerParams = New Hashtable
                                End If
                                viewerParams(datas(0)) = datas(1)
                            End If
                        End If

                    End If
                End If

            End While
        Catch ex As Exception
            Trace.WriteLine(Date.Now & ": ExtractViewerProperty でエラー" & vbCrLf & ex.Message)
        Finally
            If Not IsNothing(reader) Then
                reader.Close()
                reader = Nothing
            End If
        End Try

        ' Nothing when no viewer line was found, otherwise every key read.
        Return viewerParams
    End Function
End Class

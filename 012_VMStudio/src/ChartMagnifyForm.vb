' Hosts one chart control in an enlarged window, with a toolbar docked above it inside ViewPanel.
' SetChart moves the chart into the panel. For a ChartViewer it also links the toolbar, sets up
' mouse handling and presses the toolbar button that matches the viewer's mouse mode. When the
' form closes, it hands the chart and itself to the delegate registered through
' SetChartMagnifyCloseDelegate, unless terminating was set beforehand. ViewPanel keeps the size
' gap to the form that the constructor measured, so it grows and shrinks with the window.
Imports VMStudio.ResultView

''' <summary>
''' チャート拡大表示用フォーム
''' </summary>
''' <remarks></remarks>
Public Class ChartMagnifyForm
    Inherits System.Windows.Forms.Form

#Region "クラス変数/デリゲートの定義"
    ' メンバー変数
    Private m_chart As Control
    ''' <summary>
    ''' Measured once, after InitializeComponent. For example, with a 600-pixel form and a 584-pixel
    ''' ViewPanel the gap is 16, so resizing the form to 800 makes the panel 784.
    ''' </summary>
    Private m_xGap As Integer ' 幅の差分
    Private m_yGap As Integer ' 高さの差分

    ' ツールバー制御用オブジェクト
    Private m_toolbar As ChartToolBar

    ' チャート拡大Form要求制御デリゲート
    Public Delegate Sub ChartMagnifyCloseDelegate(ByVal chart As Control, ByRef form As ChartMagnifyForm)
#End Region

#Region "ユーザインタフェース"

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' アイコンの描画
        InitIcon()

        m_xGap = Me.Width - ViewPanel.Width
        m_yGap = Me.Height - ViewPanel.Height

    End Sub

    Private Sub ChartMagnifyForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' While both gaps are still 0, as they are before the constructor measures them, the panel
        ' is left alone.
        If m_xGap = 0 And m_yGap = 0 Then
            Return
        End If

        ' フォームサイズに合わせてパネルサイズを変更
        ViewPanel.Width = Me.Width - m_xGap
        ViewPanel.Height = Me.Height - m_yGap
    End Sub

#End Region

#Region "チャート設定"

    Public Function SetChart(ByVal chart As Control) As Boolean
        ' The toolbar is created on the first call and reused afterwards. Controls.Clear detaches
        ' the previous chart and the toolbar before both are added again.
        If m_toolbar Is Nothing Then
            ' ツールバーオブジェクトの作成
            m_toolbar = New ChartToolBar()
            m_toolbar.Dock = System.Windows.Forms.DockStyle.Top
        End If
        ViewPanel.Controls.Clear()

        m_chart = chart
        m_chart.Dock = DockStyle.Fill
        ' WinForms docks from the end of the Controls collection first, so the toolbar added after
        ' the chart takes the top edge and the chart fills what remains.
        Me.ViewPanel.Controls.Add(chart)
        Me.ViewPanel.Controls.Add(m_toolbar)

        If TypeOf chart Is ChartViewer Then
            Dim cv As ChartViewer

            cv = chart
            cv.Toolbar = m_toolbar

            '　クリックにてマウスの状態をパン移動に設定
            Dim orgMouseMode As ChartMouseMode
            Dim newMouseMode As ChartToolBar.CustomIcon

            ' InitMouseOperation runs while the mode is temporarily Offset, and the original mode
            ' is then put back, so the viewer keeps the mode it came with.
            orgMouseMode = cv.MouseMode
            cv.MouseMode = ChartMouseMode.Offset
            cv.InitMouseOperation()
            cv.MouseMode = orgMouseMode

            ' ボタンを設定
            Select Case orgMouseMode
                Case ChartMouseMode.Offset
                    newMouseMode = ChartToolBar.CustomIcon.MoveView
                Case ChartMouseMode.DataZoom
                    newMouseMode = ChartToolBar.CustomIcon.ZoomUp
                Case ChartMouseMode.Zoom
                    newMouseMode = ChartToolBar.CustomIcon.ZoomView
                Case ChartMouseMode.DataSelect
                    newMouseMode = ChartToolBar.CustomIcon.DataSelect
                Case ChartMouseMode.TrackBall
                    newMouseMode = ChartToolBar.CustomIcon.RotateView
                Case ChartMouseMode.CursorMode
                    newMouseMode = ChartToolBar.CustomIcon.NormalCursor
                Case Else
                    newMouseMode = ChartToolBar.CustomIcon.MoveView
            End Select
            m_toolbar.SetPushedState(newMouseMode)

            ' チャートパネル名をタイトルに設定
            If chart.Name.CompareTo("") <> 0 Then
                Me.Text = chart.Name
            End If

            ' チャート更新のためアクティブにする
            cv.Active = True
        End If

        Return True
    End Function

    Public Sub RedrawChart()
        Dim cv As ChartViewer

        ' Does nothing when no chart has been set or the chart is not a ChartViewer.
        If m_chart Is Nothing Then Return

        cv = TryCast(m_chart, ChartViewer)
        If cv Is Nothing Then Return

        ' チャートの再描画
        cv.Redraw(False)
    End Sub

    Public Sub SetChartMagnifyCloseDelegate(ByVal d As ChartMagnifyCloseDelegate)
        m_delegate = d
    End Sub

    Private Sub ChartMagnifyForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' チャートフォームクローズリクエスト通知
        If Not m_terminating Then
            If Not m_delegate Is Nothing Then
                ' The chart is handed over before Controls.Clear below detaches it from this form;
                ' the form itself is passed ByRef.
                m_delegate.Invoke(m_chart, Me)
            End If
        End If
        Me.Controls.Clear()

        Me.Finalize()   ' NOTE:ねんのため
    End Sub

    Public Property terminating() As Boolean
        Get
            Return m_terminating
        End Get
        Set(ByVal Value As Boolean)
            m_terminating = Value
        End Set
    End Property

    Public Sub SetFormTitle(ByVal title As String)
        ' An empty title keeps the current caption.
        If title.Length = 0 Then Return
        Me.Text = title
    End Sub

#End Region

#Region "バックグラウンド画像出力"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim v As ChartViewer

        v = m_chart
        v.SaveToImageFile("C:\Documents and Settings\K.Tanaka\デスクトップ\Test\aaa.png", ChartViewer.ViewerPixelFormat.Format32bpp, System.Drawing.Imaging.ImageFormat.Png, 100, False)
    End Sub

#End Region

#Region "private関数"

	''' <summary>
	''' フォームアイコンを描画します
	''' </summary>
	''' <remarks></remarks>
	Private Sub InitIcon()
		' アイコン描画
		Dim icoPath As String = System.Windows.Forms.Application.StartupPath + "\" + "Viewer.ico"
		' The icon is taken from Viewer.ico in the startup folder only if that file exists;
		' otherwise the form keeps its default icon.
		If System.IO.File.Exists(icoPath) Then
			Me.Icon = New System.Drawing.Icon(icoPath)
		End If

	End Sub

    ''' <summary>
    ''' Read through the terminating property and checked only in ChartMagnifyForm_Closed.
    ''' </summary>
    Dim m_terminating As Boolean = False

    Private m_delegate As ChartMagnifyCloseDelegate
#End Region

End Class

Partial Class ChartViewer
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing AndAlso Not IsNothing(_MainChartControl) Then
            '他のツールバーがターゲットになっている可能性があるため
            If Not IsNothing(_toolbar) Then
                _toolbar.TargetViewer = Nothing
            End If

            ''イベント購読自体は、以下のプロパティのSetterにてnull処理させると勝手にやってくれる
            Toolbar = Nothing
            Me.MenuItemPrefDlg = Nothing
            Me.MenuItemActiveObj = Nothing
            Me.MenuItemAddObj = Nothing
            Me.MenuItemConfigData = Nothing
            Me.MenuItemCreateObj = Nothing
            Me.MenuItemPrefDlg = Nothing
            Me.MenuItemRemoveObj = Nothing

            ''依存オブジェクトのdispose()および参照解放
            If Not IsNothing(ViewerMenu) Then
                ViewerMenu.MenuItems.Clear()
                Me.ContextMenu = Nothing
                ViewerMenu = Nothing
            End If

            If Not IsNothing(_blocks) Then
                _blocks.Dispose()
                _blocks = Nothing
            End If

            _AdditionalMenus = Nothing
            _ActiveObject = Nothing
            _ActiveLayer = Nothing
            _baseSetting = Nothing
            _dataSheet = Nothing
            _dragEvent = Nothing
            _drawTool = Nothing
            _Frame = Nothing
            _icon = Nothing
            ' A timer still running would tick into the disposed viewer.
            _resizeTimer.Stop() : _redrawTimer.Stop() : TimerScatter.Stop()
            _resizeTimer = Nothing
            _redrawTimer = Nothing
            _targetLegend = Nothing
            _toolbar = Nothing
            _zoomTool = Nothing

            region_start = New NVector
            region_end = New NVector

            'チャートコントロールのdispose
            _MainChartControl.Dispose()
            components.Remove(_MainChartControl)
            Me.Controls.Remove(_MainChartControl)
            _MainChartControl = Nothing

            'チャートの親コントロールの参照を解消
            Me.Parent = Nothing
        End If

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Public WithEvents ViewerMenu As System.Windows.Forms.ContextMenu

    ' メモ:   以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ViewerMenu = New ContextMenu

        Me.Name = "ChartViewer"
        Me.ContextMenu = Me.ViewerMenu
    End Sub

End Class

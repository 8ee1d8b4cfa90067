' A toolbar that drives a ChartViewer. It builds its buttons from a fixed icon list, takes their
' tooltips from a hint table and routes each click by icon. Icons in the operation group select
' the viewer's mouse mode and behave like radio buttons, falling back to the normal-cursor button
' when none stays pushed. The other icons (save, print, planar view) run one action and pop back
' up at once. Assigning a viewer through TargetViewer re-enables the buttons and replays the
' pushed one, or the normal-cursor button, through the click path so the viewer's mouse mode
' matches the toolbar.
Imports System.Windows.Forms

Partial Public Class ChartToolBar

	' グループにするボタンの定義
	' グループは各部では１つのボタンが選択されている状態を保証する
	' ただし、カーソルボタンは別
	Private WithEvents _viewer As ChartViewer

	''' <summary>
	''' Values from Open onward start at 0 and are used directly as image indexes into the icon
	''' list. None and Separator are negative, and a button without an image reports -1, which reads
	''' as Separator.
	''' </summary>
	Public Enum CustomIcon
		None = -2
		Separator = -1

		'アイコン画像がある項目
		Open
		Save
		Exchange
		Print
		Setting
		Draw
		Add
		RotateL
		RotateR
		RotateU
		RotateD
		ZoomUp
		ZoomDown
		TurnR
		TurnL
		MoveR
		MoveL
		MoveU
		MoveD
		ExtendX
		ExtendY
		ExtendZ
		DeflationX
		DeflationY
		DeflationZ
		Solid
		Solid2
		Planar
		RotateView
		Unknown1
		Unknown2
		ZoomView
		MoveView
		Mark
		SettingBack
		SettingColor
		SettingGeneral
		DataSelect

		' 追加: 2004/08/24
		Info	'イメージ不明
		NormalCursor	'イメージ不明
	End Enum

	Private Structure CustomIconHint
		Dim iconIndex As CustomIcon
		Dim message As String
		Public Sub New(ByVal i As CustomIcon, ByVal m As String)
			iconIndex = i
			message = m
		End Sub
	End Structure

	''' <summary>
	''' Tooltip text per icon, searched by GetIconHint. Icons not listed here get an empty tooltip.
	''' </summary>
	Private CustomButtonHints() As CustomIconHint = _
		New CustomIconHint() { _
		 New CustomIconHint(CustomIcon.Save, "画像保存"), _
		 New CustomIconHint(CustomIcon.Print, "印刷"), _
		 New CustomIconHint(CustomIcon.DataSelect, "領域選択"), _
		 New CustomIconHint(CustomIcon.ZoomView, "サイズ変更"), _
		 New CustomIconHint(CustomIcon.ZoomUp, "拡大"), _
		 New CustomIconHint(CustomIcon.MoveView, "移動"), _
		 New CustomIconHint(CustomIcon.Planar, "平面表示"), _
		 New CustomIconHint(CustomIcon.RotateView, "回転"), _
		 New CustomIconHint(CustomIcon.NormalCursor, "データ選択"), _
		 New CustomIconHint(CustomIcon.SettingBack, "グラフのみ表示"), _
		 New CustomIconHint(CustomIcon.Info, "描画パラメータ取得") _
		 }

	Public Sub New()
		MyBase.New()

		' この呼び出しは、フォーム デザイナで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化処理を追加します。
		InitToolbar()
		' InitToolbar must run first because MaintToolbar walks the button collection it fills.
		' With no viewer yet, every button ends up disabled.
		MaintToolbar()
	End Sub

	''' <summary>
	''' This is the mouse-mode group. ButtonClick sends these icons to OperationButtonHandler and
	''' all others to NormalButtonHandler.
	''' </summary>
	Private OperationButtons() As CustomIcon = _
		New CustomIcon() {CustomIcon.DataSelect, CustomIcon.ZoomView, _
		 CustomIcon.ZoomUp, CustomIcon.MoveView, CustomIcon.RotateView, _
		 CustomIcon.NormalCursor}

	'　ToolBarにツールチップとイメージを設定する
	Private Sub InitToolbar()
		Me.ImageList = Me.IconList
		Me.Buttons.Clear()
		Me._modes = New ArrayList

		' The order of this list is the order of the toolbar buttons. Separator entries become
		' separator-style buttons with no image.
		Me._modes.AddRange( _
			New CustomIcon() { _
								CustomIcon.Save, _
								CustomIcon.Print, _
								CustomIcon.Separator, _
								CustomIcon.NormalCursor, _
								CustomIcon.DataSelect, _
								CustomIcon.MoveView, _
								CustomIcon.ZoomUp, _
								CustomIcon.ZoomView, _
								CustomIcon.Planar, _
								CustomIcon.RotateView _
								} _
							)

		'Buttonコレクションにボタンを追加する
		Dim tooBt As ToolBarButton
		Dim Icon As CustomIcon
		For Each Icon In _modes
			tooBt = New ToolBarButton
			tooBt.ToolTipText = Me.GetIconHint(Icon)

			If Icon = CustomIcon.Separator Then
				tooBt.Style = ToolBarButtonStyle.Separator
			Else
				tooBt.ImageIndex = Icon
				' Every image button is a toggle button, and the handlers read its Pushed value as
				' the state after the click.
				tooBt.Style = ToolBarButtonStyle.ToggleButton
				tooBt.Pushed = False
			End If

			Me.Buttons.Add(tooBt)
		Next
	End Sub

	'　ToolBarボタンの配置、押下状態等再設定を行う
	Private Sub MaintToolbar()
		Dim delToolButtons As New ArrayList
		Dim toolBt As ToolBarButton
		Dim defaultDataButton As ToolBarButton
		Dim index As Integer
		Dim pushFlag As Boolean

		Me.SuspendLayout()
		' The pushed-button record is reset here and rebuilt by the clicks replayed below.
		Me._btnPushed = Nothing
		pushFlag = False
		'Buttonコレクション中のImageIndexが無効なものは削除
		For Each toolBt In Me.Buttons
			' Buttons are enabled only while a viewer is attached.
			If IsNothing(Me._viewer) Then
				toolBt.Enabled = False
			Else
				Select Case toolBt.ImageIndex
					Case CustomIcon.RotateView
						toolBt.Enabled = True
					Case Else
						toolBt.Enabled = True
				End Select
			End If

			' A button that is still pushed and enabled is fed back through OnButtonClick, which
			' raises ButtonClick, so a newly attached viewer gets the matching mouse mode.
			If toolBt.Pushed And toolBt.Enabled Then
				Me.OnButtonClick(New System.Windows.Forms.ToolBarButtonClickEventArgs(toolBt))
				pushFlag = True
			End If
		Next

		' When no button was replayed, the normal-cursor button goes through the same path.
		' OperationButtonHandler then pushes it, because no other operation button is down.
		If Not pushFlag Then
			defaultDataButton = Nothing
			For index = 0 To Me.Buttons.Count - 1
				If Me.Buttons(index).ImageIndex = CustomIcon.NormalCursor Then
					defaultDataButton = Me.Buttons(index)
					Exit For
				End If
			Next
			If Not IsNothing(defaultDataButton) Then
				Me.OnButtonClick(New System.Windows.Forms.ToolBarButtonClickEventArgs(defaultDataButton))
			End If
		End If
		Me.ResumeLayout()

		delToolButtons = Nothing


	End Sub

	Friend Property TargetViewer() As ChartViewer
		Get
			Return Me._viewer
		End Get

		Set(ByVal Val As ChartViewer)

			'変更された時だけあらためて設定をする
			If Me._viewer Is Val Then Exit Property

			Me._viewer = Val
			Me.MaintToolbar()
		End Set
	End Property

	'　アイコン番号からToolTipに使用する文字列を返す
	Private Function GetIconHint(ByVal iconIndex As CustomIcon) As String
		Dim hint As CustomIconHint
		' This is a linear search returning the first matching message. Separator and unlisted
		' icons get an empty string.
		For Each hint In CustomButtonHints
			If hint.iconIndex = iconIndex Then
				Return hint.message
			End If
		Next
		Return ""
	End Function

	Private Sub ChartToolBar_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs) Handles MyBase.ButtonClick
		' The image index is cast back to the icon enum. A button without an image reads as
		' Separator, which is not in the group, so it goes to NormalButtonHandler.
		If 0 <= Array.IndexOf(OperationButtons, CType(e.Button.ImageIndex, CustomIcon)) Then
			OperationButtonHandler(e)
		Else
			NormalButtonHandler(e)
		End If

	End Sub
	Private Sub NormalButtonHandler(ByVal e As ToolBarButtonClickEventArgs)
		Dim index As Integer, myImageIndex As Integer
		index = Me.Buttons.IndexOf(e.Button)

		If 0 <= index And index < Me.Buttons.Count And Not IsNothing(Me._viewer) Then
			' Actions fire only when the click left the button pushed, and each action releases it
			' straight away, so these act as one-shot buttons. A click that leaves the button
			' released does nothing.
			If e.Button.Pushed Then
				myImageIndex = e.Button.ImageIndex
				If myImageIndex = CustomIcon.Planar Then
					'平面
					e.Button.Pushed = False
					Me._viewer.ActiveBlock.SetPlanarView()
					Me._viewer.Redraw(False)
				ElseIf myImageIndex = CustomIcon.Save Then
					e.Button.Pushed = False
					Me._viewer.ShowSaveImageDialog()
				ElseIf myImageIndex = CustomIcon.Print Then
					'印刷
					e.Button.Pushed = False
					Me._viewer.ShowPrintImageDialog()
				End If
			End If
		End If

		Return
	End Sub

	'　マウスカーソルの選択変更、およびマウスカーソルで動作するコマンドの変更に
	'  対応する処理
	Private Sub OperationButtonHandler(ByVal e As ToolBarButtonClickEventArgs)
		Dim index As Integer
		Dim toolBt As ToolBarButton
		Dim dummyFlag As Boolean

		' 強制的にマウスカーソルを通常に。
		If Not IsNothing(Me._btnPushed) Then
			' Releasing the previously recorded button first keeps the operation buttons acting as
			' a radio group.
			Me._btnPushed.Pushed = False
		End If
		toolBt = Nothing
		' The normal-cursor button is looked up as the fallback for when no group button stays
		' down.
		For index = 0 To Me.Buttons.Count - 1
			If Me.Buttons(index).ImageIndex = CustomIcon.NormalCursor Then
				toolBt = Me.Buttons(index)
				Exit For
			End If
		Next
		' ボタンが押下された状態なら状態を切り替える
		If e.Button.Pushed Then
			Me._btnPushed = e.Button
		Else
			'マウスカーソルが切り替わらないならNormalCursorにする
			dummyFlag = False
			' The click released a button. If another operation button is still down, the cursor
			' is left alone; otherwise the normal-cursor button is pushed. For example, clicking
			' MoveView again to raise it leaves no group button down, so NormalCursor is pushed
			' and the mode becomes CursorMode.
			For index = 0 To Me.Buttons.Count - 1
				If Array.IndexOf(OperationButtons, CType(Me.Buttons(index).ImageIndex, CustomIcon)) >= 0 Then
					If Me.Buttons(index).Pushed Then
						dummyFlag = True
						Exit For
					End If
				End If
			Next
			If Not dummyFlag Then
				toolBt.Pushed = True
			End If
			Me._btnPushed = toolBt
		End If

		index = Me.Buttons.IndexOf(e.Button)
		If 0 <= index And index < Me.Buttons.Count And Not IsNothing(Me._viewer) Then
			' Here the pushed button may be NormalCursor, pushed just above.
			If Not IsNothing(Me._btnPushed) AndAlso Me._btnPushed.Pushed Then
				' マウスカーソルに依存するコマンドの読み替え
				Select Case Me._btnPushed.ImageIndex
					Case CustomIcon.DataSelect
						Me._viewer.MouseMode = ChartMouseMode.DataSelect
					Case CustomIcon.MoveView
						Me._viewer.MouseMode = ChartMouseMode.Offset
					Case CustomIcon.RotateView
						Me._viewer.MouseMode = ChartMouseMode.TrackBall
					Case CustomIcon.ZoomView
						Me._viewer.MouseMode = ChartMouseMode.Zoom
					Case CustomIcon.ZoomUp
						Me._viewer.MouseMode = ChartMouseMode.DataZoom
					Case CustomIcon.NormalCursor
						Me._viewer.MouseMode = ChartMouseMode.CursorMode
				End Select
			Else
				' 通常状態にする
				Me._viewer.MouseMode = ChartMouseMode.None
			End If
		End If
	End Sub

	'　ボタンの追加(パブリックメソッド)
	Public Function AddCustomButton(ByVal buttonIndex As CustomIcon, Optional ByVal style As ToolBarButtonStyle = ToolBarButtonStyle.PushButton, Optional ByVal toopTipText As String = "") As ToolBarButton
		Dim toolBt As New ToolBarButton

		' Custom buttons are appended after the built-in ones and are not added to the icon list.
		' An empty tooltip argument falls back to GetIconHint.
		If buttonIndex = CustomIcon.Separator Then
			toolBt.Style = ToolBarButtonStyle.Separator
		Else
			toolBt.ImageIndex = buttonIndex
			If toopTipText = "" Then
				toolBt.ToolTipText = Me.GetIconHint(buttonIndex)
			Else
				toolBt.ToolTipText = toopTipText
			End If
			toolBt.Style = ToolBarButtonStyle.ToggleButton
			toolBt.Pushed = False
		End If

		Me.Buttons.Add(toolBt)

		' The new button is returned so the caller can adjust it further.
		AddCustomButton = toolBt
	End Function

	'指定されたアイコンのボタンを押下状態に移行する
	Public Sub SetPushedState(ByVal customIcon As CustomIcon)
		Dim toolBt As ToolBarButton = Nothing
		Dim index As Integer

		' Every button is released first, including non-operation ones. Then the first button with
		' the requested icon is pushed and recorded; the viewer's mouse mode is not changed here.
		For index = 0 To Me.Buttons.Count - 1
			toolBt = Me.Buttons(index)
			If toolBt.Pushed Then
				toolBt.Pushed = False
			End If
		Next

		toolBt = Nothing
		For index = 0 To Me.Buttons.Count - 1
			If Me.Buttons(index).ImageIndex = customIcon Then
				toolBt = Me.Buttons(index)
				Exit For
			End If
		Next

		If Not IsNothing(toolBt) Then
			toolBt.Pushed = True
		End If
		' If no button has the icon, nothing stays pushed and the record is cleared.
		Me._btnPushed = toolBt
	End Sub

	Private Structure MouseModeSet
		Dim Mode As ChartMouseMode
		Dim ImageIndex As Integer
		Public Sub New(ByVal md As ChartMouseMode, ByVal index As Integer)
			Me.Mode = md
			Me.ImageIndex = index
		End Sub
	End Structure

	''' <summary>
	''' The icon sequence that InitToolbar turns into buttons, in order.
	''' </summary>
	Private _modes As Collections.ArrayList
	''' <summary>
	''' The operation button currently treated as pushed. MaintToolbar clears it, and
	''' OperationButtonHandler and SetPushedState set it.
	''' </summary>
	Private _btnPushed As ToolBarButton = Nothing


End Class

' Lets the user edit a layer's marker visibility, style, size and color. The constructor fills the
' style combo box from the LayerSetting label constants. FillData copies the current LayerSetting
' values into the controls, and WriteParamsToLayerSetting copies the controls back, so FillData is
' meant to run before the user edits and WriteParamsToLayerSetting afterwards. The size track bar
' and the size text box are kept in step by two handlers.
Option Explicit On 
Option Strict On

''' <summary>
''' Scatterグラフの書式設定　マーカー設定画面
''' </summary>
Public Class MarkerPropertyPage

    ''' <summary>
    ''' The LayerSetting passed to the constructor is edited directly: WriteParamsToLayerSetting
    ''' changes this object.
    ''' </summary>
    Dim m_layerSetting As LayerSetting
    Const m_title As String = "マーカー"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal layerSetting As LayerSetting)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_layerSetting = layerSetting
        ' Runs only from the constructor, so each style label appears once in the combo box, in
        ' the order it is added.
        initItems()
    End Sub

	''' <summary>
	''' タイトルを取得
	''' </summary>
	Public ReadOnly Property title() As String
		Get
			Return m_title
		End Get
	End Property

    ''' <summary>
    ''' アイテムの追加
    ''' </summary>
    Private Sub initItems()
        'マーカーのスタイル
		markerStyleCombo.Items.Add(LayerSetting.marker_style_bar)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_cone)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_cross)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_cylinder)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_diagonal_cross)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_ellipse)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_inverted_cone)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_inverted_pyramid)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_pyramid)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_sphere)
		markerStyleCombo.Items.Add(LayerSetting.marker_style_star)
    End Sub

	''' <summary>
	''' データをフォームに表示
	''' </summary>
	Public Function FillData() As Boolean
		'マーカーの表示の初期化
		showMarkerCheck.Checked = m_layerSetting.layerMarkerVisible
		'マーカーのスタイルを初期化
		markerStyleCombo.Text = LayerSetting.GetMarkerStyleStr(m_layerSetting.layerMarkerStyle)
		'マーカーの大きさの初期化
		markerSizeTrack.Value = CInt(m_layerSetting.layerMarkerSize)
		' The color goes both to the text box, which serves as a preview, and to the dialog.
		' WriteParamsToLayerSetting later reads the color from the dialog, not from the text box.
		markerColorTextBox.BackColor = m_layerSetting.layerDataColor
		markerColorDialog.Color = m_layerSetting.layerDataColor
		Return True
	End Function

	''' <summary>
	''' LayerSettingにデータを取り込む
	''' </summary>
	Public Overridable Function WriteParamsToLayerSetting() As Boolean
		'マーカーの設定を取り込む
		m_layerSetting.layerMarkerVisible = showMarkerCheck.Checked
		' The style is recovered from the combo box text, so the labels added in initItems must be
		' ones that GetMarkerStyleEnum recognises.
		m_layerSetting.layerMarkerStyle = LayerSetting.GetMarkerStyleEnum(markerStyleCombo.Text)
		m_layerSetting.layerMarkerSize = markerSizeTrack.Value
		m_layerSetting.layerDataColor = markerColorDialog.Color
		Return True
	End Function

	''' <summary>
	''' サイズのトラックバーが変わったらtextboxの値も変更
	''' </summary>
	Private Sub markerSizeTrack_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles markerSizeTrack.ValueChanged
		Dim _size As Integer = markerSizeTrack.Value
		markerSizeTextBox.Text = _size.ToString()
	End Sub

	''' <summary>
	''' サイズのテキストボックスが変わったらトラックバーの値も変更
	''' </summary>
	Private Sub markerSizeTextBox_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles markerSizeTextBox.ValueChanged
		Dim _sizeStr As String = markerSizeTextBox.Text
        Dim _size As Integer
		Try
			' Text that is not an integer, or a number outside 0 to 100 such as 150, reaches the
			' Catch block. There a message is shown and the box is reset to the track bar's
			' current value, for example 30.
			_size = Convert.ToInt32(_sizeStr)
            If _size < 0 Or _size > 100 Then
                Throw New Exception
            End If
		Catch
			MsgBox("入力データが正しくありません")
			markerSizeTextBox.Text = markerSizeTrack.Value.ToString()
			_size = CInt(markerSizeTrack.Value.ToString())
		End Try

		' The value is clamped to 0 to 100, pushed to the track bar, and written back to the text
		' box in normalised form, so " 42" becomes "42".
		If _size < 0 Then
			_size = 0
		ElseIf 100 < _size Then
			_size = 100
		End If
		markerSizeTrack.Value = _size
		markerSizeTextBox.Text = _size.ToString()
	End Sub

	''' <summary>
	''' マーカーの色を選択するボタン
	''' </summary>
	Private Sub markerColorButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles markerColorButton.Click
		' The dialog result is not checked, so the preview takes whatever Color the dialog holds
		' when it closes.
		markerColorDialog.ShowDialog(Me.ParentForm)
        Me.markerColorTextBox.BackColor = markerColorDialog.Color
	End Sub

    Private Sub showMarkerCheck_CheckedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles showMarkerCheck.CheckedValueChanged
        ' Unchecking the box disables the whole marker group box, so style, size and color cannot
        ' be changed while markers are hidden.
        Me.MarkerSettingGroupBox.Enabled = Me.showMarkerCheck.Checked
    End Sub

End Class

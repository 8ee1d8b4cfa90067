' Holds the line-chart formatting of one layer on top of the scatter settings it inherits: whether
' Z values are used, the line type, width and color, and the multi-line display mode.
' WritePropertyToLayer stores these fields in the layer's property list under the Key_ constants.
' FillPropertyFromLayer reads them back by the same keys, after the base class has read its own
' part. GetLineTypeEnum and GetLineTypeStr convert between the LineType enum and the four Japanese
' display labels.
Option Explicit On 
Option Strict On

''' <summary>
''' 折れ線グラフの書式設定
''' </summary>
Public Class LineSetting
	Inherits ScatterSetting

	''' <summary>Z座標値を使うか</summary>
	Protected m_useZVal As Boolean
	''' <summary>Z座標値を使うか</summary>
    Public Const Key_LineUseZVal As String = "Use_LineUseZVal"

	''' <summary>ラインのタイプ</summary>
	Protected m_lineType As LineType = LineType.Tape
	''' <summary>ラインのタイプ　key</summary>
    Public Const Key_LineType As String = "LineType"
	''' <summary>ラインの大きさ</summary>
	Protected m_lineWidth As Integer = 50
	''' <summary>ラインの大きさ　key</summary>
    Public Const Key_LineWidth As String = "LineWidth"
	''' <summary>ラインの色</summary>
	Protected m_lineColor As Color = getColor(BorderColorTable)
	''' <summary>ラインの色　key</summary>
    Public Const Key_LineColor As String = "LineColor"

	''' <summary>複数線の表示形式</summary>
	Protected m_multiLineMode As MultiLineMode

	''' <summary>折れ線グラフタイプ　ライン</summary>
	Public Const line_type_line As String = "ライン"
	''' <summary>折れ線グラフタイプ　テープ</summary>
	Public Const line_type_tape As String = "テープ"
	''' <summary>折れ線グラフタイプ　チューブ</summary>
	Public Const line_type_tube As String = "チューブ"
	''' <summary>折れ線グラフタイプ　楕円</summary>
	Public Const line_type_ellipsoid As String = "楕円"
	''' <summary>複数線の表示形式　key</summary>
    Public Shared ReadOnly Key_MultiLineMode As String = "LineMultiMode"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        ' The base constructor runs first, and the chart type is then set to Line, replacing
        ' whatever chart type the base constructor assigned.
        MyBase.New(idx, groupIdx)
        Me.ChartType = VMStudio.ResultView.ChartType.Line
    End Sub

	''' <summary>
	''' Z座標値を使うか
	''' </summary>
	Public Property useZVal() As Boolean
		Get
			Return m_useZVal
		End Get
		Set(ByVal Value As Boolean)
			m_useZVal = Value
		End Set
	End Property

	''' <summary>
	''' ラインのタイプ
	''' </summary>
	Public Property lineType() As LineType
		Get
			Return m_lineType
		End Get
		Set(ByVal Value As LineType)
			m_lineType = Value
		End Set
	End Property

	''' <summary>
	''' ラインの大きさ
	''' </summary>
	Public Property lineWidth() As Integer
		Get
			Return m_lineWidth
		End Get
		Set(ByVal Value As Integer)
			m_lineWidth = Value
		End Set
	End Property

	''' <summary>
	''' ラインの色
	''' </summary>
	Public Property lineColor() As Color
		Get
			Return m_lineColor
		End Get
		Set(ByVal Value As Color)
			m_lineColor = Value
		End Set
	End Property

	''' <summary>
	''' 複数線の表示形式
	''' </summary>
	Public Property lineMultiMode() As MultiLineMode
		Get
			Return m_multiLineMode
		End Get
		Set(ByVal Value As MultiLineMode)
			m_multiLineMode = Value
		End Set
	End Property

	''' <summary>
	''' レイヤのプロパティを探し、書きこみ
	''' </summary>
	Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
		' The base properties are written first, but their result is not checked, so this method
		' returns True in every case.
		MyBase.WritePropertyToLayer(layer)

		With layer.propList
			.Item(Key_LineUseZVal) = useZVal
			'線の書式
			.Item(Key_LineType) = m_lineType
			.Item(Key_LineWidth) = m_lineWidth
			.Item(Key_LineColor) = m_lineColor
			'複数線の表示形式
			.Item(Key_MultiLineMode) = m_multiLineMode
		End With

		Return True
	End Function

	''' <summary>
	''' LayerのプロパティからLayerSettingにデータを取り込む
	''' </summary>
	Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        ' If the base class cannot read its part, none of the line fields are touched and False is
        ' returned at once.
        If (Not MyBase.FillPropertyFromLayer(layer)) Then
            Return False
        End If

		Dim resObj As Object
		With layer.propList
			' Z座標を使うか
			resObj = .Item(Key_LineUseZVal)
			' A missing or non-Boolean entry resets Z use to False. For the entries below, a
			' missing or wrongly typed value leaves the current value in place, for example the
			' default width 50 or the default type Tape.
			If (resObj Is Nothing Or (Not TypeOf resObj Is Boolean)) Then
				m_useZVal = False
			Else
				m_useZVal = CBool(resObj)
			End If
			'ラインのタイプ
			resObj = .Item(Key_LineType)
			If (resObj Is Nothing Or (Not TypeOf resObj Is LineType)) Then
				'nothing
			Else
				lineType = CType(resObj, LineType)
			End If
			'ラインの大きさ
			resObj = .Item(Key_LineWidth)
			' Only a boxed Integer is accepted, so a width stored as another numeric type, such as
			' a Long, is ignored and the previous width is kept.
			If (resObj Is Nothing Or (Not TypeOf resObj Is Integer)) Then
				'nothing
			Else
				m_lineWidth = CInt(resObj)
			End If
			'ラインの色
			resObj = .Item(Key_LineColor)
			If (resObj Is Nothing Or (Not TypeOf resObj Is Color)) Then
				'nothing
			Else
				lineColor = CType(resObj, Color)
			End If

			'複数線の表示形式
			resObj = .Item(Key_MultiLineMode)
			If (resObj Is Nothing Or (Not TypeOf resObj Is MultiLineMode)) Then
				'nothing
			Else
				lineMultiMode = CType(resObj, MultiLineMode)
			End If
		End With

		Return True
	End Function

	''' <summary>
	''' 折れ線のグラフスタイルを取得する
	''' </summary>
	Public Function GetLineTypeEnum(ByVal str As String) As LineType
		' A label that matches none of the four constants falls back to Line. For example, "テープ"
		' gives Tape, while "Tape" written in Latin letters gives Line.
		Dim res As LineType = LineType.Line
		If str = line_type_ellipsoid Then
			res = LineType.Ellipsoid
		ElseIf str = line_type_line Then
			res = LineType.Line
		ElseIf str = line_type_tape Then
			res = LineType.Tape
		ElseIf str = line_type_tube Then
			res = LineType.Tube
		End If

		Return res
	End Function
	Public Function GetLineTypeStr(ByVal lt As LineType) As String
		' Any LineType value other than the four named ones also maps to the line label, which
		' matches the Line fallback of GetLineTypeEnum.
		Dim res As String = line_type_line
		If lt = LineType.Ellipsoid Then
			res = line_type_ellipsoid
		ElseIf lt = LineType.Line Then
			res = line_type_line
		ElseIf lt = LineType.Tape Then
			res = line_type_tape
		ElseIf lt = LineType.Tube Then
			res = line_type_tube
		End If

		Return res
	End Function

End Class

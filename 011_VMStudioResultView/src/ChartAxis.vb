' ChartAxis holds the settings for one chart axis and pushes them onto an attached Nevron NAxis.
' Most property setters raise the _changed flag, and Redraw copies the settings to the axis only
' when an axis is attached and that flag is set. Column data goes in through SetMinMaxVal or
' SetStackMinMaxVal. Both funnel into SetMinMaxRange, which pads the range and widens a running
' _dataMin/_dataMax. When AutoMin or AutoMax is on and an axis is attached, the Min and Max
' getters return that running range. The expected order is: attach NevronAxis, feed every column,
' call Redraw, and call Clear before loading new data.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Xml.Serialization

Imports Nevron.NChart

Public Class ChartAxis
    Private _axis As Nevron.NChart.NAxis
    Private _changed As Boolean
    ''' <summary>
    ''' When True, Redraw multiplies tick lengths and line widths by 1.3 so the selected axis stands
    ''' out.
    ''' </summary>
    Private _active As Boolean = False
    Private _id As Integer
    Private _positionOffset As Single 'グラフ中心位置からのオフセット
    Private _visible As Boolean
    Private _type As ChartAxisType = ChartAxisType.Numeric
    Private _style As ChartAxisStyle = ChartAxisStyle.Line
    Private _width As Single
    Private _color As Color = Drawing.Color.Black
    Private _borderWidth As Single
    Private _borderColor As Color = Drawing.Color.Black
    Private _textFormat As ChartAxisTextFormat
    Private _textLayout As ChartAxisTextLayout
    Private _autoMin As Boolean
    Private _autoMax As Boolean
    Private _Min As Single
    Private _Max As Single
    ''' <summary>
    ''' Running per-row sums for stacked data, built up across successive SetStackMinMaxVal calls.
    ''' </summary>
    Dim _stackArray() As Double
    ''' <summary>
    ''' Padded data range accumulated over every SetMinMaxRange call since the last Clear. It only
    ''' ever widens.
    ''' </summary>
    Dim _dataMin As Single
    Dim _dataMax As Single
    ''' <summary>
    ''' Stays False until the first range is recorded, so the first call overwrites
    ''' _dataMin/_dataMax instead of comparing against their initial zeros.
    ''' </summary>
    Dim _isCheckedMinMax As Boolean = False
    Private _autoTickStyle As Boolean 'True:自動Tick設定
    Private _tickInnerLength As Single
    Private _tickOuterLength As Single
    Private _tickMinerLength As Single
    Private _tickInnerColor As Color = Drawing.Color.Black
    Private _tickOuterColor As Color = Drawing.Color.Black
    Private _tickMinerColor As Color = Drawing.Color.Black
    Private _Labels() As String
    Private _Title As String = ""
    Private _TitleVisible As Boolean = True
    ''' <summary>
    ''' Distance of the title from the axis. Redraw turns it into an X or Y offset whose sign
    ''' depends on the axis and _chartStyle.
    ''' </summary>
    Private _TitlePosition As Single = 30
    Private _font As SimpleFont
    Private _chartStyle As PredefinedChartStyle

    ''' <summary>
    ''' Raised by the Active setter, and only when it is set to True.
    ''' </summary>
    Public Event Activate As System.EventHandler

    ''' <summary>
    ''' Reads each DefaultValueAttribute by reflection and assigns it through the public setter.
    ''' Setters such as TitlePosition therefore get their attribute value, while properties without
    ''' the attribute keep their field initializers.
    ''' </summary>
    Public Sub New()
        '全てプロパティ初期値をセット
        Dim _Pros() As PropertyInfo = [GetType]().GetProperties()
        For Each pro As PropertyInfo In _Pros
            If pro.CanRead And pro.CanWrite Then
                Dim atr As DefaultValueAttribute
                ' TypeDescriptor exposes the property's attribute collection. Indexing it by type
                ' yields Nothing when the property carries no DefaultValue, and that case is
                ' skipped.
                atr = CType(TypeDescriptor.GetProperties(Me)(pro.Name).Attributes(GetType(DefaultValueAttribute)), DefaultValueAttribute)
                Dim name As String = pro.Name
                If Not IsNothing(atr) Then
                    pro.SetValue(Me, atr.Value, Nothing)
                End If
            End If
        Next

        _font = New SimpleFont
        _font.Size = 9
        ' The default-value assignments above went through setters that set _changed, so it is
        ' reset here to leave a fresh axis unchanged.
        _changed = False
    End Sub

    ''' <summary>
    ''' Rebuilds the Nevron label list from _Labels with a blank entry at each end, so three labels
    ''' become five entries. With no _Labels the list stays empty, which makes Redraw turn automatic
    ''' labels on.
    ''' </summary>
    Private Sub SetLabels()
        If IsNothing(_axis) Then Exit Sub
        _axis.Labels.Clear()
        If IsNothing(_Labels) Then Exit Sub
        _axis.Labels.Add("")
        For cnt As Integer = 0 To _Labels.Length - 1
            _axis.Labels.Add(_Labels(cnt))
        Next
        _axis.Labels.Add("")
    End Sub

    ''' <summary>
    ''' Passes straight to the attached NAxis, so NevronAxis must be set before this is called.
    ''' </summary>
    Friend Function ConvertModelToScaleCoordinate(ByVal modelValue As Single, ByVal ClampToRuler As Boolean) As Single
        Return _axis.ConvertModelToScaleCoordinate(modelValue, ClampToRuler)
    End Function
    ''' <summary>
    ''' 列データの最大、最小値をセットする
    ''' </summary>
    ''' <param name="values">列データ</param>
    ''' <remarks></remarks>
    Friend Sub SetMinMaxVal(ByVal values As System.Array, Optional ByVal maxOnly As Boolean = False)
        If Not _autoMax And Not _autoMin Then
            Exit Sub
        End If
        Dim maxTemp As Double
        Dim minTemp As Double
        If 0 < values.Length Then
            Dim tmp As Double = Val(values(0))
            maxTemp = tmp
            If maxOnly Then
                minTemp = 0
            Else
                minTemp = tmp
            End If
        End If
        If maxOnly = True And 0 < minTemp Then
            minTemp = 0
        End If
        For cnt As Integer = 0 To values.Length - 1
            Dim tmp As Double = Val(values(cnt))
            ' In maxOnly mode a value can still lower the minimum, but only if it is negative.
            If (maxOnly = False) Or (tmp < 0) Then
                If (tmp < minTemp) Then
                    minTemp = tmp
                End If
            End If
            If (maxTemp < tmp) Then
                maxTemp = tmp
            End If
        Next
        SetMinMaxRange(minTemp, maxTemp, maxOnly)
    End Sub
    ''' <summary>
    ''' 列データ毎に列を参照するため値をセットする
    ''' </summary>
    ''' <param name="value">列データー</param>
    ''' <remarks></remarks>
    Friend Sub SetStackMinMaxVal(ByVal value As System.Array, Optional ByVal needInit As Boolean = False)
        If IsNothing(value) Then Exit Sub
        If needInit Then
            ReDim _stackArray(value.Length - 1)
        End If
        For cnt As Integer = 0 To _stackArray.Length - 1
            _stackArray(cnt) += Val(value(cnt))
        Next
        SetMinMaxVal(_stackArray, True)
    End Sub
    ''' <summary>
    ''' 四捨五入
    ''' </summary>
    ''' <param name="value">四捨五入する値</param>
    ''' <param name="digit">残す桁数</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ExcellentRound(ByVal value As Double, ByVal digit As Integer) As Double
        If value = 0 Then
            Return 0
        End If
        Dim tmp As Integer
        tmp = Math.Floor(Math.Log10(Math.Abs(value)))
        value /= 10 ^ tmp
        value = Math.Round(value, digit - 1)
        value *= 10 ^ tmp
        Return value
    End Function
    ''' <summary>
    ''' 軸の目盛りを調整する
    ''' </summary>
    ''' <param name="minVal">列データの中の最小</param>
    ''' <param name="maxVal">列データの中の最大</param>
    ''' <remarks></remarks>
    Friend Sub SetMinMaxRange(ByVal minVal As Double, ByVal maxVal As Double, _
                        Optional ByVal maxOnly As Boolean = False, _
                        Optional ByVal needMaxInflate As Boolean = True, _
                        Optional ByVal needMinInflate As Boolean = True)
        '次元軸は自動調整をしない
        If _type <> ChartAxisType.Dimension Then
            'グラフの上下に隙間を作る
            Dim rang As Double
            rang = maxVal - minVal
            If rang <= 0 Then rang = 10
            If needMaxInflate Then maxVal += rang * 0.1
            If needMinInflate AndAlso ((maxOnly = False) Or (minVal < 0)) Then minVal -= rang * 0.1
        End If
        If _isCheckedMinMax = False Then
            _dataMin = CType(minVal, Single)
            _dataMax = CType(maxVal, Single)
            _isCheckedMinMax = True
        Else
            If minVal < _dataMin Then
                _dataMin = CType(minVal, Single)
            End If
            If _dataMax < maxVal Then
                _dataMax = CType(maxVal, Single)
            End If
        End If
    End Sub
    ''' <summary>
    ''' データクリヤ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        If Not IsNothing(_axis) Then
            _axis.Labels.Clear()
            _axis.Title = ""
            _Labels = Nothing
            If _isCheckedMinMax Then
                _dataMin = 0
                _dataMax = 0
                _isCheckedMinMax = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' 軸の再描画
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Redraw()
        If Not IsNothing(_axis) And _changed Then
            _changed = False
            Dim scale As Single = IIf(_active, 1.3, 1)
            SetLabels()
            ' A logarithmic axis cannot show values at or below zero. After the message, _type is
            ' switched to Numeric for good, so the Type property also reads Numeric from then on.
            If _type = ChartAxisType.Logarithmic And (Min <= 0) Then
                MsgBox("0以下のデータを対数軸で描画する事はできません。" & vbNewLine & "数値軸として表示します。")
                _type = ChartAxisType.Numeric
            End If
            ' Automatic scaling is turned off on the Nevron side because Min and Max already
            ' supply the auto-computed data range when AutoMin or AutoMax is on.
            _axis.NumericScale.AutoMax = False
            _axis.NumericScale.AutoMin = False
            If _type = ChartAxisType.Dimension Then
                ' A dimension axis gets one extra unit on each side, so Min 0 and Max 9 are drawn
                ' from -1 to 10.
                _axis.NumericScale.Max = Max + 1
                _axis.NumericScale.Min = Min - 1
            ElseIf _type = ChartAxisType.Numeric Then
                _axis.NumericScale.Max = Max
                _axis.NumericScale.Min = Min
            ElseIf _type = ChartAxisType.Logarithmic Then
                _axis.LogarithmicScale.AutoMin = AutoMin
                _axis.LogarithmicScale.AutoMax = AutoMax
                _axis.LogarithmicScale.Max = Max
                _axis.LogarithmicScale.Min = Min
            End If
            Select Case _type
                Case ChartAxisType.Dimension
                    _axis.ScaleMode = AxisScaleMode.Numeric
                Case ChartAxisType.Numeric
                    _axis.ScaleMode = AxisScaleMode.Numeric
                Case ChartAxisType.DateTime
                    _axis.ScaleMode = AxisScaleMode.DateTime
                Case ChartAxisType.Logarithmic
                    _axis.ScaleMode = AxisScaleMode.Logarithmic
            End Select
            ' Nevron generates numeric labels only when no custom labels were loaded by SetLabels.
            Dim autoLabels As Boolean = _axis.Labels.Count = 0
            Select Case _type
                Case ChartAxisType.Dimension
                    _axis.NumericScale.AutoLabels = autoLabels
                Case Else
                    _axis.NumericScale.AutoLabels = autoLabels
            End Select
            If _type = ChartAxisType.Numeric And (_autoMin = False Or _autoMax = False) Then
            End If
            ' Automatic tick style uses fixed lengths of 0.5, 1 and 1 in the axis colour.
            ' Otherwise the user's lengths and colours apply. Either way the lengths are
            ' multiplied by the active scale.
            If _autoTickStyle Then
                _axis.MinorTickLength = 0.5 * scale
                _axis.InnerTickLength = 1 * scale
                _axis.OuterTickLength = 1 * scale
                _axis.MinorTickLine.Color = _color
                _axis.InnerTickLine.Color = _color
                _axis.OuterTickLine.Color = _color
            Else
                _axis.MinorTickLength = _tickMinerLength * scale
                _axis.InnerTickLength = _tickInnerLength * scale
                _axis.OuterTickLength = _tickOuterLength * scale
                _axis.MinorTickLine.Color = _tickMinerColor
                _axis.InnerTickLine.Color = _tickInnerColor
                _axis.OuterTickLine.Color = _tickOuterColor
            End If
            _axis.MinorTickLine.Width = _borderWidth * scale
            _axis.InnerTickLine.Width = _borderWidth * scale
            _axis.OuterTickLine.Width = _borderWidth * scale
            ' A dimension axis steps one unit per major tick. Once the span reaches 10000, the
            ' step becomes span\1000 and custom labels are dropped: 0..25000 gives a step of 25.
            If _type = ChartAxisType.Dimension Then
                _axis.NumericScale.AutoMinorTicks = False
                _axis.NumericScale.MajorTickMode = MajorTickModeNumeric.[CustomStep]
                If 10000 <= (Max - Min) Then
                    _axis.NumericScale.CustomStep = CType((Max - Min), Long) \ 1000
                    _axis.Labels.Clear()
                Else
                    _axis.NumericScale.CustomStep = 1
                End If
            Else
                _axis.NumericScale.AutoMinorTicks = True
                _axis.NumericScale.MajorTickMode = MajorTickModeNumeric.AutoNumber
            End If
            _axis.AxisStyle = _style
            _axis.SetPredefinedTextLayout(_textLayout)
            _axis.ValueFormat.Format = _textFormat
            ' In Line style the axis is drawn only as its border, whose width is Width*scale*8, so
            ' the default 0.1 gives 0.8, or 1.04 when active. Bar and Tube styles use Width as the
            ' axis thickness and fill it with the axis colour.
            If _style = ChartAxisStyle.Line Then
                _axis.Border.Width = _width * scale * 8
                _axis.Border.Color = _color
            Else
                _axis.Border.Width = _borderWidth * scale
                _axis.Border.Color = Drawing.Color.Black
                _axis.Width = _width
                _axis.FillEffect.Color = _color
                _axis.FillEffect.SetSolidColor(_color)
            End If
            ' A hidden title is made fully transparent rather than emptied, so its text is still
            ' whatever was last assigned.
            If _TitleVisible Then
                _axis.TitleText.FillEffect.SetTransparencyPercent(0)
                _axis.Title = _Title
            Else
                _axis.TitleText.FillEffect.SetTransparencyPercent(100)
            End If

            ' Places the title TitlePosition away from the axis in the direction that points away
            ' from the plot for each axis and chart style. For example, PrimaryX in Vertical style
            ' gets (0, 30) and PrimaryY gets (-30, 0). Radar and Polar axes keep their existing
            ' offset.
            Dim ax As StandardAxis = _axis.AxisId
            Dim TitlePos As Single = _TitlePosition
            Dim neg As Single = -TitlePos
            Dim xPos As Single = 0
            Dim yPos As Single = 0
            Dim isValid As Boolean = True
            If ax = StandardAxis.PrimaryX Then
                '縦：下
                If _chartStyle = PredefinedChartStyle.Vertical Then
                    yPos = TitlePos
                    '横:左
                ElseIf _chartStyle = PredefinedChartStyle.HorizontalLeft Then
                    xPos = neg
                    '横:右
                Else
                    xPos = TitlePos
                End If
            ElseIf ax = StandardAxis.SecondaryX Then
                '縦：上
                If _chartStyle = PredefinedChartStyle.Vertical Then
                    yPos = neg
                    '横：左
                ElseIf _chartStyle = PredefinedChartStyle.HorizontalLeft Then
                    xPos = TitlePos
                    '横：右
                Else
                    xPos = neg
                End If
            ElseIf ax = StandardAxis.PrimaryY Then
                '縦：左
                If _chartStyle = PredefinedChartStyle.Vertical Then
                    xPos = neg
                    '横：上
                ElseIf _chartStyle = PredefinedChartStyle.HorizontalLeft Then
                    yPos = TitlePos
                    '横：下
                Else
                    yPos = TitlePos
                End If
            ElseIf ax = StandardAxis.SecondaryY Then
                '縦：右
                If _chartStyle = PredefinedChartStyle.Vertical Then
                    xPos = TitlePos
                    '横：下
                ElseIf _chartStyle = PredefinedChartStyle.HorizontalLeft Then
                    yPos = neg
                    '横：上
                Else
                    yPos = neg
                End If
            ElseIf ax = StandardAxis.Depth Then
                '３Ｄの場合
                If _chartStyle = PredefinedChartStyle.Vertical Then
                    yPos = TitlePos
                ElseIf _chartStyle = PredefinedChartStyle.HorizontalLeft Then
                    yPos = TitlePos
                Else
                    yPos = TitlePos
                End If
            Else
                isValid = False
            End If
            If isValid Then _axis.TitleText.Offset = New PointF(xPos, yPos)

            ' Tick labels and title share the same font.
            _axis.Text.Font = _font.RealFont
            _axis.TitleText.Font = _font.RealFont
            _axis.Visible = _visible
        End If
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Attaching an axis copies its AxisId into Id and makes it visible, but it does not set
    ''' _changed. It also makes the auto Min and Max getters start returning the data range.
    ''' </summary>
    Friend Property NevronAxis() As Nevron.NChart.NAxis
        Get
            Return _axis
        End Get
        Set(ByVal value As Nevron.NChart.NAxis)
            _axis = value
            If Not IsNothing(_axis) Then
                _id = _axis.AxisId
                _axis.Visible = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Display name chosen by Id, covering every StandardAxis member.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Select Case Id
                Case StandardAxis.PrimaryX
                    Return "X軸"
                Case StandardAxis.PrimaryY
                    Return "Y軸"
                Case StandardAxis.SecondaryX
                    Return "X2軸"
                Case StandardAxis.SecondaryY
                    Return "Y2軸"
                Case StandardAxis.Depth
                    Return "Z軸"
                Case StandardAxis.Radar
                    Return "レーダー軸"
                Case StandardAxis.Polar
                    Return "ポーラー軸"
            End Select
        End Get
    End Property
    <XmlIgnore()> _
    Public Property Changed() As Boolean
        Get
            Return _changed
        End Get
        Set(ByVal value As Boolean)
            _changed = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this to either value marks the axis changed, so Redraw recomputes the 1.3 scale.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(ByVal value As Boolean)
            _active = value
            If _active Then RaiseEvent Activate(Me, New EventArgs)
            _changed = True
        End Set
    End Property
    ''' <summary>
    ''' Written as the XML attribute "ID".
    ''' </summary>
    <XmlAttribute("ID")> _
    Public Property Id() As StandardAxis
        Get
            Return _id
        End Get
        Set(ByVal value As StandardAxis)
            _id = value
            _changed = True
        End Set
    End Property
    <DefaultValue(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal value As Boolean)
            _visible = value
            _changed = True
        End Set
    End Property
    <DefaultValue(GetType(ChartAxisType), "Numeric")> _
    Public Property Type() As ChartAxisType
        Get
            Return _type
        End Get
        Set(ByVal value As ChartAxisType)
            If _type <> value Then
            End If
            _type = value
            _changed = True
        End Set
    End Property
    <DefaultValue("")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
            _changed = True
        End Set
    End Property

    Public Property TitleVisible() As Boolean
        Get
            Return _TitleVisible
        End Get
        Set(ByVal value As Boolean)
            _TitleVisible = value
            _changed = True
        End Set
    End Property
    <DefaultValue(30)> _
    Public Property TitlePosition() As Single
        Get
            Return _TitlePosition
        End Get
        Set(ByVal value As Single)
            _TitlePosition = value
            _changed = True
        End Set
    End Property
    <DefaultValue(0)> _
    Public Property PositionOffset() As Single
        Get
            Return _positionOffset
        End Get
        Set(ByVal value As Single)
            _positionOffset = value
            _changed = True
        End Set
    End Property
    ''' <summary>
    ''' Colour values are not serialized directly. ColorName carries the colour to XML by name.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Color() As Color
        Get
            Return _color
        End Get
        Set(ByVal value As Color)
            _color = value
            _changed = True
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the colour from its name with Color.FromName. Unlike Color, this setter does not
    ''' mark the axis changed.
    ''' </summary>
    <DefaultValue("Black")> _
    <System.ComponentModel.BrowsableAttribute(False)> _
    Public Property ColorName() As String
        Get
            Return _color.Name
        End Get
        Set(ByVal value As String)
            _color = Drawing.Color.FromName(value)
        End Set
    End Property
    <DefaultValue(0.1F)> _
    Public Property Width() As Single
        Get
            Return _width
        End Get
        Set(ByVal value As Single)
            _width = value
            _changed = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property BorderColor() As Color
        Get
            Return _borderColor
        End Get
        Set(ByVal value As Color)
            _borderColor = value
            _changed = True
        End Set
    End Property
    <DefaultValue("Black")> _
    <System.ComponentModel.BrowsableAttribute(False)> _
    Public Property BorderColorName() As String
        Get
            Return _borderColor.Name
        End Get
        Set(ByVal value As String)
            _borderColor = Drawing.Color.FromName(value)
        End Set
    End Property
    <DefaultValue(2)> _
    Public Property BorderWidth() As Single
        Get
            Return _borderWidth
        End Get
        Set(ByVal value As Single)
            _borderWidth = value
            _changed = True
        End Set
    End Property
    <DefaultValue(GetType(ChartAxisStyle), "Line")> _
    Public Property Style() As ChartAxisStyle
        Get
            Return _style
        End Get
        Set(ByVal value As ChartAxisStyle)
            _style = value
            _changed = True
        End Set
    End Property
    <DefaultValue(GetType(ChartAxisTextFormat), "DefaultFormat")> _
    Public Property TextFormatting() As ChartAxisTextFormat
        Get
            Return _textFormat
        End Get
        Set(ByVal value As ChartAxisTextFormat)
            _textFormat = value
            _changed = True
        End Set
    End Property
    <DefaultValue(GetType(ChartAxisTextLayout), "Horizontal")> _
    Public Property TextLayout() As ChartAxisTextLayout
        Get
            Return _textLayout
        End Get
        Set(ByVal value As ChartAxisTextLayout)
            _textLayout = value
            _changed = True
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property AutoMin() As Boolean
        Get
            Return _autoMin
        End Get
        Set(ByVal value As Boolean)
            _autoMin = value
            _changed = True
        End Set
    End Property
    <DefaultValue(True)> _
    Public Property AutoMax() As Boolean
        Get
            Return _autoMax
        End Get
        Set(ByVal value As Boolean)
            _autoMax = value
            _changed = True
        End Set
    End Property
    ''' <summary>
    ''' With AutoMin on and an axis attached, this returns the accumulated data minimum. Otherwise
    ''' it returns the stored value. Assignments are kept even while auto is on and take effect once
    ''' auto is turned off.
    ''' </summary>
    <DefaultValue(0.0F)> _
    Public Property Min() As Single
        Get
            If _autoMin And Not IsNothing(_axis) Then
                Return _dataMin
            End If
            Return _Min
        End Get
        Set(ByVal value As Single)
            _Min = value
            _changed = True
        End Set
    End Property
    ''' <summary>
    ''' Mirrors Min: with AutoMax on and an axis attached, this returns the accumulated data
    ''' maximum, otherwise the stored value.
    ''' </summary>
    <DefaultValue(0.0F)> _
    Public Property Max() As Single
        Get
            If _autoMax And Not IsNothing(_axis) Then
                Return _dataMax
            End If
            Return _Max
        End Get
        Set(ByVal value As Single)
            _Max = value
            _changed = True
        End Set
    End Property
    <DefaultValue(True)> _
    Public Property AutoTickStyle() As Boolean
        Get
            Return _autoTickStyle
        End Get
        Set(ByVal value As Boolean)
            _autoTickStyle = value
            _changed = True
        End Set
    End Property

    <DefaultValue(1.0F)> _
    Public Property TickOuterLength() As Single
        Get
            Return _tickOuterLength
        End Get
        Set(ByVal value As Single)
            _tickOuterLength = value
            _changed = True
        End Set
    End Property
    <DefaultValue(1.0F)> _
    Public Property TickInnerLength() As Single
        Get
            Return _tickInnerLength
        End Get
        Set(ByVal value As Single)
            _tickInnerLength = value
            _changed = True
        End Set
    End Property
    <DefaultValue(0.5F)> _
    Public Property TickMinerLength() As Single
        Get
            Return _tickMinerLength
        End Get
        Set(ByVal value As Single)
            _tickMinerLength = value
            _changed = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property TickOuterColor() As Color
        Get
            Return _tickOuterColor
        End Get
        Set(ByVal value As Color)
            _tickOuterColor = value
            _changed = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property TickInnerColor() As Color
        Get
            Return _tickInnerColor
        End Get
        Set(ByVal value As Color)
            _tickInnerColor = value
            _changed = True
        End Set
    End Property
    <XmlIgnore()> _
    Public Property TickMinerColor() As Color
        Get
            Return _tickMinerColor
        End Get
        Set(ByVal value As Color)
            _tickMinerColor = value
            _changed = True
        End Set
    End Property
    ''' <summary>
    ''' String mirror of TickOuterColor for serialization. Unlike ColorName, it does marks the axis
    ''' changed.
    ''' </summary>
    <DefaultValue("Black")> _
    <System.ComponentModel.BrowsableAttribute(False)> _
    Public Property TickOuterColorNaem() As String
        Get
            Return _tickOuterColor.Name
        End Get
        Set(ByVal value As String)
            _tickOuterColor = Color.FromName(value)
            _changed = True
        End Set
    End Property
    <System.ComponentModel.BrowsableAttribute(False)> _
    <DefaultValue("Black")> _
    Public Property TickInnerColorName() As String
        Get
            Return _tickInnerColor.Name
        End Get
        Set(ByVal value As String)
            _tickInnerColor = Color.FromName(value)
            _changed = True
        End Set
    End Property
    <DefaultValue("Black")> _
    <System.ComponentModel.BrowsableAttribute(False)> _
    Public Property TickMinerColorName() As String
        Get
            Return _tickMinerColor.Name
        End Get
        Set(ByVal value As String)
            _tickMinerColor = Color.FromName(value)
            _changed = True
        End Set
    End Property
    ''' <summary>
    ''' Stores the given SimpleFont reference as is. Redraw reads its RealFont for both labels and
    ''' title.
    ''' </summary>
    Public Property Font() As SimpleFont
        Get
            Return _font
        End Get
        Set(ByVal value As SimpleFont)
            _font = value
            _changed = True
        End Set
    End Property

    '-----------------------------------------------------------------
    '   System.ComponentModel 無視
    '-----------------------------------------------------------------
    <XmlIgnoreAttribute()> _
    Public Property Labels() As String()
        Get
            Return _Labels
        End Get
        Set(ByVal value As String())
            If IsNothing(value) Then
                _Labels = value
            Else
                _Labels = CType(value.Clone(), String())
            End If
            Changed = True
        End Set
    End Property
    ''' <summary>
    ''' Not serialized. It decides only which way Redraw offsets the title.
    ''' </summary>
    <XmlIgnoreAttribute()> _
    Public Property ChartStyle() As PredefinedChartStyle
        Get
            Return _chartStyle
        End Get
        Set(ByVal value As PredefinedChartStyle)
            _chartStyle = value
            Changed = True
        End Set
    End Property
#End Region

End Class

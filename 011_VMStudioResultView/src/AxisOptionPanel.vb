' Edits one chart axis through a form panel. InitControls fills the type, style, label-format and
' label-direction combos from parallel ComboItem tables, then forces the check-box handlers to run
' once. A caller assigns Axis, calls ReadProperty to copy the axis values into the controls, and
' calls WriteProperty to copy the edited controls back, checking and clamping the range and the
' title position on the way. Event handlers enable or disable dependent controls as check boxes
' change and collect colors and fonts through dialogs. They also prune the axis-type list so that
' a category axis and a value axis cannot be swapped. Between the read and the write, colors are
' held in the BackColor of labels.
Option Strict Off

Imports Nevron.NChart

Public Class AxisOptionPanel

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' InitControls fills controls that InitializeComponent creates, so it must run after it.
        InitControls()
    End Sub 'New

    ''' <summary>
    ''' Each table pairs a chart enum value with the text its combo shows. The number in parentheses
    ''' is the upper bound, so (3) holds four entries. A combo's SelectedIndex is used directly as a
    ''' position in its table.
    ''' </summary>
    Private ChartAxisTypes() As ComboItem = New ComboItem(3) _
        {New ComboItem(ChartAxisType.Dimension, "カテゴリ軸"), _
        New ComboItem(ChartAxisType.Numeric, "数値軸"), _
        New ComboItem(ChartAxisType.Logarithmic, "対数軸"), _
        New ComboItem(ChartAxisType.DateTime, "時間軸")}

    Private ChartAxisStyles() As ComboItem = New ComboItem(2) _
        {New ComboItem(ChartAxisStyle.Line, "直線"), _
        New ComboItem(ChartAxisStyle.Bar, "棒状"), _
        New ComboItem(ChartAxisStyle.Tube, "チューブ")}

    Private ChartAxisTextFormats() As ComboItem = New ComboItem(7) _
        {New ComboItem(ChartAxisTextFormat.DefaultFormat, "デフォルト"), _
        New ComboItem(ChartAxisTextFormat.Currency, "通貨表示"), _
        New ComboItem(ChartAxisTextFormat.Scientific, "指数表示"), _
        New ComboItem(ChartAxisTextFormat.Percentage, "％表示"), _
        New ComboItem(ChartAxisTextFormat.DateOnly, "日付表示"), _
        New ComboItem(ChartAxisTextFormat.LongDate, "日付表示（長い）"), _
        New ComboItem(ChartAxisTextFormat.Time, "時刻表示"), _
        New ComboItem(ChartAxisTextFormat.DateTime, "日付時刻表示")}

    Private ChartAxisTextLayouts() As ComboItem = New ComboItem(5) _
        {New ComboItem(ChartAxisTextLayout.Horizontal, "横方向"), _
        New ComboItem(ChartAxisTextLayout.Vertical, "縦方向"), _
        New ComboItem(ChartAxisTextLayout.TiltedAscending, "斜め45度"), _
        New ComboItem(ChartAxisTextLayout.TiltedDescending, "逆斜め45度"), _
        New ComboItem(ChartAxisTextLayout.Staggered2, "2個おきに互い違い"), _
        New ComboItem(ChartAxisTextLayout.Staggered3, "3個おきに互い違い")}

    ''' <summary>
    ''' This table is not bound to any combo; ReadProperty only looks up the axis Id here to get the
    ''' caption, so the Id must be one of these seven values for the lookup index to be valid.
    ''' </summary>
    Private ChartStandardAxes() As ComboItem = New ComboItem(6) _
        {New ComboItem(StandardAxis.PrimaryX, "X軸"), _
        New ComboItem(StandardAxis.PrimaryY, "Y軸"), _
        New ComboItem(StandardAxis.Depth, "Z軸"), _
        New ComboItem(StandardAxis.SecondaryX, "X2軸"), _
        New ComboItem(StandardAxis.SecondaryY, "Y2軸"), _
        New ComboItem(StandardAxis.Radar, "レーダー軸"), _
        New ComboItem(StandardAxis.Polar, "ポーラー軸")}

    ''' <summary>
    ''' comboList and comboItemList are parallel: InitControls fills entry i of one from entry i of
    ''' the other.
    ''' </summary>
    Private comboList() As ComboBox
    Private comboItemList()() As ComboItem
    Private _axis As ChartAxis
    Private _caption As String
    ''' <summary>
    ''' Holds the font being edited. ReadProperty loads it, the font dialog replaces it, ApplyFont
    ''' shows it and WriteProperty stores it back on the axis.
    ''' </summary>
    Private _font As SimpleFont

    Private Sub InitAllCheckBox()
        For Each chk As CheckBox In New CheckBox() {Me.CheckAxisVisible, Me.CheckAxisMaxAuto, Me.CheckAxisMinAuto, Me.CheckAutoTickStyle}
            ' Setting Checked to its current value raises no CheckedChanged. Toggling true then
            ' false therefore runs each handler at least once and leaves every box cleared, with
            ' its dependent controls in the matching enabled state.
            chk.Checked = True
            chk.Checked = False
        Next chk
    End Sub

    Private Sub InitComboByList(ByVal combo As ComboBox, ByVal list() As ComboItem)
        ' Clearing first keeps a repeated call from adding the entries twice.
        combo.Items.Clear()
        For i As Integer = 0 To list.Length - 1
            combo.Items.Add(list(i))
        Next i
    End Sub

    Private Sub InitControls()
        comboList = New ComboBox() {Me.ComboAxisType, Me.ComboAxisStyle, Me.ComboAxisLabelFormat, Me.ComboAxisLabeDirection}
        comboItemList = New ComboItem()() {Me.ChartAxisTypes, Me.ChartAxisStyles, Me.ChartAxisTextFormats, Me.ChartAxisTextLayouts}

        For i As Integer = 0 To comboList.Length - 1
            InitComboByList(comboList(i), comboItemList(i))
        Next i
        InitAllCheckBox()
    End Sub

    ''' <summary>
    ''' Does a linear search and returns the table position, or -1 when the value is absent; Equals
    ''' on boxed enums matches only the same enum type and value. For example, ChartAxisStyle.Bar in
    ''' ChartAxisStyles gives 1. Assigning -1 to SelectedIndex clears the selection.
    ''' </summary>
    Private Function IndexOf(ByVal items() As ComboItem, ByVal value As System.Enum) As Integer
        For i As Integer = 0 To items.Length - 1
            If items(i).value.Equals(value) Then Return i
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' The label's BackColor is both the visible swatch and the stored color that WriteProperty
    ''' reads back; Cancel leaves it unchanged.
    ''' </summary>
    Private Sub SetLabelColor(ByVal lab As Label)
        Dim dlg As New ColorDialog
        dlg.Color = lab.BackColor
        If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            lab.BackColor = dlg.Color
        End If
        dlg.Dispose()
    End Sub

    Private Sub ChangeCtlEnables(ByVal ctls() As Control, ByVal flag As Boolean)
        For Each ctl As Control In ctls
            ctl.Enabled = flag
        Next ctl
    End Sub

    ''' <summary>
    ''' Runs when a range box loses focus. Empty text becomes "0" through implicit conversion under
    ''' Option Strict Off. When parsing fails, a message appears and focus returns to the box; value
    ''' stays 0, so the size check does not also fire. The check reads _axis.Type, so Axis must be
    ''' set first.
    ''' </summary>
    Private Sub CheckNumeric(ByVal text As TextBox)
        If text.Text = "" Then
            text.Text = 0
        Else
            Dim value As Single
            Try
                value = Single.Parse(text.Text)
            Catch ex As Exception
                MsgBox("有効な数値を指定してください。", MsgBoxStyle.Critical)
                text.Focus()
            End Try
            ' Only a category axis limits the magnitude, to 10^12; for example 2E12 or -2E12 is
            ' rejected.
            If Me._axis.Type = ChartAxisType.Dimension And (10 ^ 12 < Math.Abs(value)) Then
                MsgBox("値が大きすぎます。", MsgBoxStyle.Critical)
                text.Focus()
            End If
        End If
    End Sub

    Private Sub ApplyFont()
        ' For example, a size of 9 produces text ending in " , 9pt".
        Dim s As String = Me._font.Name & " , " & Me._font.Size.ToString & "pt"
        Me.LabelFontName.Text = s
    End Sub

    Public Property Axis() As ChartAxis
        Get
            Return Me._axis
        End Get
        Set(ByVal Value As ChartAxis)
            ' The setter only stores the reference and adjusts the title-position controls; the
            ' values reach the controls only when ReadProperty is called.
            Me._axis = Value
            ' Polar and radar axes take no title position, so its box and labels are disabled for
            ' them.
            If _axis.Id = StandardAxis.Polar Or _axis.Id = StandardAxis.Radar Then
                TextBoxAxisTitlePos.Enabled = False
                LabelAxisTitlePos.Enabled = False
                LabelAxisTitlePosHelp.Enabled = False
            Else
                TextBoxAxisTitlePos.Enabled = True
                LabelAxisTitlePos.Enabled = True
                LabelAxisTitlePosHelp.Enabled = True
            End If
        End Set
    End Property

    Public ReadOnly Property Caption() As String
        Get
            Return Me._caption
        End Get
    End Property

    Public Property SelectedTabIndex() As Integer
        Get
            Return Me.TabAxis.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            ' Writes through the designer's backing field _TabAxis, which is the same control the
            ' getter reads as TabAxis.
            Me._TabAxis.SelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' ToString returns name so that the combos display the text. The structure's default Equals
    ''' compares both fields, which the type-list pruning relies on.
    ''' </summary>
    Private Structure ComboItem

        Public value As System.Enum
        Public name As String

        Public Sub New(ByVal v As System.Enum, ByVal n As String)
            value = v
            name = n
        End Sub

        Public Overrides Function ToString() As String
            Return name
        End Function

    End Structure 'ComboItem

#Region " Control Event "

    Private Sub CheckAutoTickStyle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckAutoTickStyle.CheckedChanged
        ' The manual tick length, color and button controls are usable only while automatic tick
        ' style is off.
        ChangeCtlEnables(New Control() {Me.LabelTickInner, Me.LabelTickInnerColor, Me.LabelTickInnerWidth, _
            Me.LabelTickOuter, Me.LabelTickOuterColor, Me.LabelTickOuterWidth, _
            Me.LabelTickMinor, Me.LabelTickMinorColor, Me.LabelTickMinorWidth, _
            Me.NumericTickInner, Me.NumericTickOuter, Me.NumericTickMinor, _
            Me.ButtonColorTickInner, Me.ButtonColorTickOuter, Me.ButtonColorTickMinor}, _
        Not Me.CheckAutoTickStyle.Checked)
    End Sub

    Private Sub ComboAxisStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboAxisStyle.SelectedIndexChanged
        Dim index As Integer = ComboAxisStyle.SelectedIndex
        ' SelectedIndex is -1 when the selection is cleared, so the bounds check guards the table
        ' lookup.
        If index < 0 Or Me.ChartAxisStyles.Length <= index Then
            Return
        End If
        Dim item As ComboItem = Me.ChartAxisStyles(index)
        Dim flag As Boolean
        If item.value.Equals(ChartAxisStyle.Line) Then
            flag = True
        Else
            flag = True
        End If
        Me.LabelAxisColor.Enabled = flag
        Me.LabelAxisColorSample.Enabled = flag
        Me.ButtonAxisColorChange.Enabled = flag
        Me.LabelWidth.Enabled = flag
        Me.NumericAxisWidth.Enabled = flag
    End Sub

    Private Sub ComboAxisType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboAxisType.SelectedIndexChanged
        ' Mono raises this event again from Items.Remove, before the entry is gone.
        Static pruning As Boolean
        If pruning Then Return
        ' The flag is cleared only at the end, so every nested raise caused by the removals below
        ' returns at once.
        pruning = True
        Dim defItem As ComboItem = Me.ComboAxisType.SelectedItem
        Dim str As String

        ' Choosing the category axis leaves it as the only entry; choosing any other type drops
        ' the category entry. After the first selection, the list therefore holds either one item
        ' or three.
        If defItem.value.Equals(ChartAxisType.Dimension) Then
            ' For a category axis the range is given in label indexes, and the range group is
            ' disabled.
            str = "範囲 (表示するラベルのインデックスの範囲を指定します)"
            Me.GroupAxisRange.Enabled = False
            ' Walks from the end so that removing an item does not shift the indexes still to be
            ' visited.
            For idx As Integer = Me.ComboAxisType.Items.Count - 1 To 0 Step -1
                Dim item As Object = Me.ComboAxisType.Items(idx)
                ' Compares the whole structure, value and name, with the selected item, so only
                ' the selected entry survives.
                If Not defItem.Equals(item) Then
                    Me.ComboAxisType.Items.Remove(item)
                End If
            Next idx
        Else
            str = "範囲"
            Me.GroupAxisRange.Enabled = True
            For idx As Integer = Me.ComboAxisType.Items.Count - 1 To 0 Step -1
                Dim item As ComboItem = Me.ComboAxisType.Items(idx)
                If item.value.Equals(ChartAxisType.Dimension) Then
                    Me.ComboAxisType.Items.Remove(item)
                End If
            Next idx
        End If
        Me.GroupAxisRange.Text = str
        pruning = False

    End Sub

    Private Sub ButtonAxisColorChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAxisColorChange.Click
        SetLabelColor(Me.LabelAxisColorSample)
    End Sub

    Private Sub ButtonColorTickOuter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColorTickOuter.Click
        SetLabelColor(Me.LabelTickOuterColor)
    End Sub

    Private Sub ButtonColorTickInner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColorTickInner.Click
        SetLabelColor(Me.LabelTickInnerColor)
    End Sub

    Private Sub ButtonColorTickMinor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonColorTickMinor.Click
        SetLabelColor(Me.LabelTickMinorColor)
    End Sub

    Private Sub CheckAxisVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckAxisVisible.CheckedChanged
        ' Hiding the axis disables the whole tab of axis settings.
        ChangeCtlEnables(New Control() {Me.TabAxis}, _
            Me.CheckAxisVisible.Checked)
    End Sub

    Private Sub CheckAxisMaxAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckAxisMaxAuto.CheckedChanged
        ' The maximum box is editable only when the automatic maximum is off; the minimum handler
        ' below follows the same rule.
        ChangeCtlEnables(New Control() {Me.TextMaxValue}, _
            Not Me.CheckAxisMaxAuto.Checked)
    End Sub

    Private Sub CheckAxisMinAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckAxisMinAuto.CheckedChanged
        ChangeCtlEnables(New Control() {Me.TextMinValue}, _
            Not Me.CheckAxisMinAuto.Checked)
    End Sub

    Private Sub TextMinValue_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextMinValue.LostFocus
        ' Validates on focus loss rather than per keystroke, so partial input while typing raises
        ' no message.
        CheckNumeric(Me.TextMinValue)
    End Sub

    Private Sub TextMaxValue_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextMaxValue.LostFocus
        CheckNumeric(Me.TextMaxValue)
    End Sub

    Private Sub ButtonChangeFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChangeFont.Click
        Dim dlg As New FontDialog
        ' Together with the lines below, these settings limit the dialog to face, style and size;
        ' color and effects are not offered.
        dlg.AllowScriptChange = False
        dlg.AllowSimulations = False
        dlg.AllowVectorFonts = False
        dlg.AllowVerticalFonts = False
        dlg.ShowColor = False
        dlg.ShowEffects = False
        dlg.ShowApply = False

        ' The dialog starts from the current font; Cancel leaves _font untouched.
        dlg.Font = Me._font.RealFont
        If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
            Me._font.RealFont = dlg.Font
            Me.ApplyFont()
        End If
        dlg.Dispose()
    End Sub

#End Region

#Region " Read/Write Propereties "

    Public Sub ReadProperty()
        ' Axis must be set first. Assigning controls here raises their handlers, so selecting the
        ' axis type prunes the type list and setting the check boxes updates the enabled states.
        With Me._axis
            Me._caption = Me.ChartStandardAxes(IndexOf(Me.ChartStandardAxes, .Id)).name

            'Style() 
            Me.CheckAxisVisible.Checked = .Visible
            ' The index comes from the full four-entry table, so it matches the combo position
            ' only while the combo still holds all four entries.
            Me.ComboAxisType.SelectedIndex = IndexOf(Me.ChartAxisTypes, .Type)
            Me.ComboAxisStyle.SelectedIndex = IndexOf(Me.ChartAxisStyles, .Style)
            Me.LabelAxisColorSample.BackColor = .Color 'Color
            Me.NumericAxisWidth.Value = .Width 'Width

            ' Tick ============================================================================================'

            Me.CheckAutoTickStyle.Checked = .AutoTickStyle '目盛りを自動で設定する
            Me.NumericTickOuter.Value = .TickOuterLength
            Me.NumericTickInner.Value = .TickInnerLength
            Me.NumericTickMinor.Value = .TickMinerLength
            Me.LabelTickOuterColor.BackColor = .TickOuterColor
            Me.LabelTickInnerColor.BackColor = .TickInnerColor
            Me.LabelTickMinorColor.BackColor = .TickMinerColor
            'Make rangees()

            Me.CheckAxisMaxAuto.Checked = .AutoMax
            Me.CheckAxisMinAuto.Checked = .AutoMin
            ' Min and Max become text through implicit conversion.
            Me.TextMinValue.Text = .Min
            Me.TextMaxValue.Text = .Max

            ' Title ===========================================================================================
            Me.TextBoxAxisTitle.Text = .Title
            Me.CheckAxisTitleVisible.Checked = .TitleVisible
            ' 軸のタイトル位置をマイナス値で返してくるのでプラス値に変換して表示する
            If .TitlePosition < 0 Then
                .TitlePosition = .TitlePosition * -1
            End If
            Me.TextBoxAxisTitlePos.Text = .TitlePosition.ToString()

            'Font() =======================================================================
            Me._font = .Font
            Me.ApplyFont()

            'Label()===================================================================
            Me.ComboAxisLabelFormat.SelectedIndex = IndexOf(Me.ChartAxisTextFormats, .TextFormatting)
            Me.ComboAxisLabeDirection.SelectedIndex = IndexOf(Me.ChartAxisTextLayouts, .TextLayout)
        End With
    End Sub

    Public Sub WriteProperty()
        ' Type is written before the range block because the clamping below tests .Type.
        With Me._axis
            'Style()
            .Type = CType(CType(Me.ComboAxisType.SelectedItem, ComboItem).value, ChartAxisType)
            .Style = CType(CType(Me.ComboAxisStyle.SelectedItem, ComboItem).value, ChartAxisStyle)
            .Visible = Me.CheckAxisVisible.Checked
            .Color = Me.LabelAxisColorSample.BackColor()
            .Width = Me.NumericAxisWidth.Value 'Width

            ' Tick ============================================================================================'

            .AutoTickStyle = Me.CheckAutoTickStyle.Checked '目盛りを自動で設定する
            .TickOuterLength = Me.NumericTickOuter.Value
            .TickInnerLength = Me.NumericTickInner.Value
            .TickMinerLength = Me.NumericTickMinor.Value
            .TickOuterColor = Me.LabelTickOuterColor.BackColor
            .TickInnerColor = Me.LabelTickInnerColor.BackColor
            .TickMinerColor = Me.LabelTickMinorColor.BackColor
            'Make rangees()

            Me._axis.AutoMax = Me.CheckAxisMaxAuto.Checked
            Me._axis.AutoMin = Me.CheckAxisMinAuto.Checked
            'textMin 最小値と最大値の設定
            Dim min As Single
            ' Unparseable text keeps the axis's current value for that end of the range.
            If Not Single.TryParse(Me.TextMinValue.Text, min) Then min = .Min
            Dim max As Single
            If Not Single.TryParse(Me.TextMaxValue.Text, max) Then max = .Max
            ' A category axis with labels clamps each end to a valid label index. For example,
            ' with 5 labels, a min of -2 becomes 0 and a max of 9 becomes 4.
            If .Type = ChartAxisType.Dimension AndAlso .Labels IsNot Nothing Then
                If min < 0 Or .Labels.Length <= min Then
                    min = 0
                End If
                If .Labels.Length <= max Or max < 0 Then
                    max = .Labels.Length - 1
                End If
            End If
            ' An empty or inverted range, such as min 3 and max 3, switches both ends to
            ' automatic. The typed min and max are still stored.
            If max <= min Then
                .AutoMax = True
                .AutoMin = True
            End If

            .Min = min
            .Max = max

            'Font() =======================================================================
            .Font = Me._font

            'Label()===================================================================
            If Me.ComboAxisLabelFormat.SelectedIndex >= 0 Then .TextFormatting = CType(CType(Me.ComboAxisLabelFormat.SelectedItem, ComboItem).value, ChartAxisTextFormat)
            If Me.ComboAxisLabeDirection.SelectedIndex >= 0 Then .TextLayout = CType(CType(Me.ComboAxisLabeDirection.SelectedItem, ComboItem).value, ChartAxisTextLayout)

            ' Title ===========================================================================================
            .Title = Me.TextBoxAxisTitle.Text
            .TitleVisible = Me.CheckAxisTitleVisible.Checked
            Dim tmp As Single
            Try
                ' If conversion fails, the current title position is kept. The value is then
                ' stored as its absolute value, matching the positive figure ReadProperty shows.
                tmp = Convert.ToSingle(Me.TextBoxAxisTitlePos.Text)
            Catch ex As Exception
                tmp = .TitlePosition
            End Try
            If tmp < 0 Then
                tmp = tmp * -1
            End If
            .TitlePosition = tmp

            .Active = True
            .Active = False
        End With
    End Sub

#End Region

End Class

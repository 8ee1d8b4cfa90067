Partial Class AxisOptionPanel
    Inherits System.Windows.Forms.UserControl

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub 'Dispose

    Friend WithEvents TabAxis As System.Windows.Forms.TabControl
    Friend WithEvents PageAxisStyle As System.Windows.Forms.TabPage
    Friend WithEvents GroupStyle As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonAxisColorChange As System.Windows.Forms.Button
    Friend WithEvents NumericAxisWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboAxisStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ComboAxisType As System.Windows.Forms.ComboBox
    Friend WithEvents LabelWidth As System.Windows.Forms.Label
    Friend WithEvents LabelStyle As System.Windows.Forms.Label
    Friend WithEvents LabelType As System.Windows.Forms.Label
    Friend WithEvents PageAxisTick As System.Windows.Forms.TabPage
    Friend WithEvents GroupAxisRange As System.Windows.Forms.GroupBox
    Friend WithEvents LabelAxisMinValue As System.Windows.Forms.Label
    Friend WithEvents LabelAxisMaxValue As System.Windows.Forms.Label
    Friend WithEvents CheckAxisMinAuto As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAxisMaxAuto As System.Windows.Forms.CheckBox
    Friend WithEvents GroupAxisTick As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonColorTickMinor As System.Windows.Forms.Button
    Friend WithEvents LabelTickMinorColor As System.Windows.Forms.Label
    Friend WithEvents NumericTickMinor As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelTickMinorWidth As System.Windows.Forms.Label
    Friend WithEvents ButtonColorTickInner As System.Windows.Forms.Button
    Friend WithEvents LabelTickInnerColor As System.Windows.Forms.Label
    Friend WithEvents NumericTickInner As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelTickInnerWidth As System.Windows.Forms.Label
    Friend WithEvents ButtonColorTickOuter As System.Windows.Forms.Button
    Friend WithEvents LabelTickOuterColor As System.Windows.Forms.Label
    Friend WithEvents NumericTickOuter As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelTickOuterWidth As System.Windows.Forms.Label
    Friend WithEvents LabelTickInner As System.Windows.Forms.Label
    Friend WithEvents LabelTickOuter As System.Windows.Forms.Label
    Friend WithEvents PageAxisLabel As System.Windows.Forms.TabPage
    Friend WithEvents GroupDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents ComboAxisLabeDirection As System.Windows.Forms.ComboBox
    Friend WithEvents ComboAxisLabelFormat As System.Windows.Forms.ComboBox
    Friend WithEvents LabelAxisLabelDirection As System.Windows.Forms.Label
    Friend WithEvents LabelAxisLabelFormat As System.Windows.Forms.Label
    Friend WithEvents GroupFont As System.Windows.Forms.GroupBox
    Friend WithEvents LabelFontName As System.Windows.Forms.Label
    Friend WithEvents ButtonChangeFont As System.Windows.Forms.Button
    Friend WithEvents LabelAxisColorSample As System.Windows.Forms.Label
    Friend WithEvents LabelAxisColor As System.Windows.Forms.Label
    Friend WithEvents CheckAxisVisible As System.Windows.Forms.CheckBox
    Friend WithEvents TextMinValue As System.Windows.Forms.TextBox
    Friend WithEvents TextMaxValue As System.Windows.Forms.TextBox
    Friend WithEvents CheckAutoTickStyle As System.Windows.Forms.CheckBox
    Friend WithEvents LabelTickMinor As System.Windows.Forms.Label
    Friend WithEvents TextBoxAxisTitlePos As System.Windows.Forms.TextBox
    Friend WithEvents GroupAxisTitle As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxAxisTitle As System.Windows.Forms.TextBox
    Friend WithEvents LabelAxisTitlePos As System.Windows.Forms.Label
    Friend WithEvents LabelAxisTitlePosHelp As System.Windows.Forms.Label
    Friend WithEvents CheckAxisTitleVisible As System.Windows.Forms.CheckBox
    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabAxis = New System.Windows.Forms.TabControl()
        Me.PageAxisStyle = New System.Windows.Forms.TabPage()
        Me.GroupStyle = New System.Windows.Forms.GroupBox()
        Me.LabelAxisColorSample = New System.Windows.Forms.Label()
        Me.ButtonAxisColorChange = New System.Windows.Forms.Button()
        Me.NumericAxisWidth = New System.Windows.Forms.NumericUpDown()
        Me.ComboAxisStyle = New System.Windows.Forms.ComboBox()
        Me.ComboAxisType = New System.Windows.Forms.ComboBox()
        Me.LabelWidth = New System.Windows.Forms.Label()
        Me.LabelAxisColor = New System.Windows.Forms.Label()
        Me.LabelStyle = New System.Windows.Forms.Label()
        Me.LabelType = New System.Windows.Forms.Label()
        Me.PageAxisTick = New System.Windows.Forms.TabPage()
        Me.GroupAxisRange = New System.Windows.Forms.GroupBox()
        Me.TextMaxValue = New System.Windows.Forms.TextBox()
        Me.TextMinValue = New System.Windows.Forms.TextBox()
        Me.LabelAxisMinValue = New System.Windows.Forms.Label()
        Me.LabelAxisMaxValue = New System.Windows.Forms.Label()
        Me.CheckAxisMinAuto = New System.Windows.Forms.CheckBox()
        Me.CheckAxisMaxAuto = New System.Windows.Forms.CheckBox()
        Me.GroupAxisTick = New System.Windows.Forms.GroupBox()
        Me.CheckAutoTickStyle = New System.Windows.Forms.CheckBox()
        Me.ButtonColorTickMinor = New System.Windows.Forms.Button()
        Me.LabelTickMinorColor = New System.Windows.Forms.Label()
        Me.NumericTickMinor = New System.Windows.Forms.NumericUpDown()
        Me.LabelTickMinorWidth = New System.Windows.Forms.Label()
        Me.ButtonColorTickInner = New System.Windows.Forms.Button()
        Me.LabelTickInnerColor = New System.Windows.Forms.Label()
        Me.NumericTickInner = New System.Windows.Forms.NumericUpDown()
        Me.LabelTickInnerWidth = New System.Windows.Forms.Label()
        Me.ButtonColorTickOuter = New System.Windows.Forms.Button()
        Me.LabelTickOuterColor = New System.Windows.Forms.Label()
        Me.NumericTickOuter = New System.Windows.Forms.NumericUpDown()
        Me.LabelTickOuterWidth = New System.Windows.Forms.Label()
        Me.LabelTickMinor = New System.Windows.Forms.Label()
        Me.LabelTickInner = New System.Windows.Forms.Label()
        Me.LabelTickOuter = New System.Windows.Forms.Label()
        Me.PageAxisLabel = New System.Windows.Forms.TabPage()
        Me.GroupAxisTitle = New System.Windows.Forms.GroupBox()
        Me.CheckAxisTitleVisible = New System.Windows.Forms.CheckBox()
        Me.TextBoxAxisTitle = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxAxisTitlePos = New System.Windows.Forms.TextBox()
        Me.LabelAxisTitlePos = New System.Windows.Forms.Label()
        Me.LabelAxisTitlePosHelp = New System.Windows.Forms.Label()
        Me.GroupFont = New System.Windows.Forms.GroupBox()
        Me.LabelFontName = New System.Windows.Forms.Label()
        Me.ButtonChangeFont = New System.Windows.Forms.Button()
        Me.GroupDisplay = New System.Windows.Forms.GroupBox()
        Me.ComboAxisLabeDirection = New System.Windows.Forms.ComboBox()
        Me.ComboAxisLabelFormat = New System.Windows.Forms.ComboBox()
        Me.LabelAxisLabelDirection = New System.Windows.Forms.Label()
        Me.LabelAxisLabelFormat = New System.Windows.Forms.Label()
        Me.CheckAxisVisible = New System.Windows.Forms.CheckBox()
        Me.TabAxis.SuspendLayout()
        Me.PageAxisStyle.SuspendLayout()
        Me.GroupStyle.SuspendLayout()
        CType(Me.NumericAxisWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageAxisTick.SuspendLayout()
        Me.GroupAxisRange.SuspendLayout()
        Me.GroupAxisTick.SuspendLayout()
        CType(Me.NumericTickMinor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericTickInner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericTickOuter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageAxisLabel.SuspendLayout()
        Me.GroupAxisTitle.SuspendLayout()
        Me.GroupFont.SuspendLayout()
        Me.GroupDisplay.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabAxis
        '
        Me.TabAxis.Controls.Add(Me.PageAxisStyle)
        Me.TabAxis.Controls.Add(Me.PageAxisTick)
        Me.TabAxis.Controls.Add(Me.PageAxisLabel)
        Me.TabAxis.Location = New System.Drawing.Point(0, 32)
        Me.TabAxis.Name = "TabAxis"
        Me.TabAxis.SelectedIndex = 0
        Me.TabAxis.Size = New System.Drawing.Size(360, 288)
        Me.TabAxis.TabIndex = 3
        '
        'PageAxisStyle
        '
        Me.PageAxisStyle.Controls.Add(Me.GroupStyle)
        Me.PageAxisStyle.Location = New System.Drawing.Point(4, 21)
        Me.PageAxisStyle.Name = "PageAxisStyle"
        Me.PageAxisStyle.Size = New System.Drawing.Size(352, 263)
        Me.PageAxisStyle.TabIndex = 0
        Me.PageAxisStyle.Text = "スタイル"
        '
        'GroupStyle
        '
        Me.GroupStyle.Controls.Add(Me.LabelAxisColorSample)
        Me.GroupStyle.Controls.Add(Me.ButtonAxisColorChange)
        Me.GroupStyle.Controls.Add(Me.NumericAxisWidth)
        Me.GroupStyle.Controls.Add(Me.ComboAxisStyle)
        Me.GroupStyle.Controls.Add(Me.ComboAxisType)
        Me.GroupStyle.Controls.Add(Me.LabelWidth)
        Me.GroupStyle.Controls.Add(Me.LabelAxisColor)
        Me.GroupStyle.Controls.Add(Me.LabelStyle)
        Me.GroupStyle.Controls.Add(Me.LabelType)
        Me.GroupStyle.Location = New System.Drawing.Point(8, 8)
        Me.GroupStyle.Name = "GroupStyle"
        Me.GroupStyle.Size = New System.Drawing.Size(336, 240)
        Me.GroupStyle.TabIndex = 4
        Me.GroupStyle.TabStop = False
        Me.GroupStyle.Text = "スタイル"
        '
        'LabelAxisColorSample
        '
        Me.LabelAxisColorSample.BackColor = System.Drawing.Color.White
        Me.LabelAxisColorSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelAxisColorSample.Location = New System.Drawing.Point(104, 112)
        Me.LabelAxisColorSample.Name = "LabelAxisColorSample"
        Me.LabelAxisColorSample.Size = New System.Drawing.Size(72, 24)
        Me.LabelAxisColorSample.TabIndex = 10
        Me.LabelAxisColorSample.Text = "表示色"
        Me.LabelAxisColorSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAxisColorChange
        '
        Me.ButtonAxisColorChange.Location = New System.Drawing.Point(184, 112)
        Me.ButtonAxisColorChange.Name = "ButtonAxisColorChange"
        Me.ButtonAxisColorChange.Size = New System.Drawing.Size(72, 24)
        Me.ButtonAxisColorChange.TabIndex = 9
        Me.ButtonAxisColorChange.Text = "色設定"
        '
        'NumericAxisWidth
        '
        Me.NumericAxisWidth.DecimalPlaces = 1
        Me.NumericAxisWidth.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericAxisWidth.Location = New System.Drawing.Point(104, 160)
        Me.NumericAxisWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericAxisWidth.Name = "NumericAxisWidth"
        Me.NumericAxisWidth.Size = New System.Drawing.Size(88, 19)
        Me.NumericAxisWidth.TabIndex = 7
        Me.NumericAxisWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ComboAxisStyle
        '
        Me.ComboAxisStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAxisStyle.Location = New System.Drawing.Point(104, 72)
        Me.ComboAxisStyle.Name = "ComboAxisStyle"
        Me.ComboAxisStyle.Size = New System.Drawing.Size(120, 20)
        Me.ComboAxisStyle.TabIndex = 5
        '
        'ComboAxisType
        '
        Me.ComboAxisType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAxisType.Location = New System.Drawing.Point(104, 32)
        Me.ComboAxisType.Name = "ComboAxisType"
        Me.ComboAxisType.Size = New System.Drawing.Size(120, 20)
        Me.ComboAxisType.TabIndex = 4
        '
        'LabelWidth
        '
        Me.LabelWidth.Location = New System.Drawing.Point(24, 160)
        Me.LabelWidth.Name = "LabelWidth"
        Me.LabelWidth.Size = New System.Drawing.Size(72, 16)
        Me.LabelWidth.TabIndex = 3
        Me.LabelWidth.Text = "軸の太さ"
        Me.LabelWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAxisColor
        '
        Me.LabelAxisColor.Location = New System.Drawing.Point(24, 112)
        Me.LabelAxisColor.Name = "LabelAxisColor"
        Me.LabelAxisColor.Size = New System.Drawing.Size(72, 24)
        Me.LabelAxisColor.TabIndex = 2
        Me.LabelAxisColor.Text = "軸の色"
        Me.LabelAxisColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelStyle
        '
        Me.LabelStyle.Location = New System.Drawing.Point(24, 72)
        Me.LabelStyle.Name = "LabelStyle"
        Me.LabelStyle.Size = New System.Drawing.Size(72, 16)
        Me.LabelStyle.TabIndex = 1
        Me.LabelStyle.Text = "軸の形状"
        Me.LabelStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelType
        '
        Me.LabelType.Location = New System.Drawing.Point(24, 32)
        Me.LabelType.Name = "LabelType"
        Me.LabelType.Size = New System.Drawing.Size(72, 16)
        Me.LabelType.TabIndex = 0
        Me.LabelType.Text = "軸タイプ"
        Me.LabelType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PageAxisTick
        '
        Me.PageAxisTick.Controls.Add(Me.GroupAxisRange)
        Me.PageAxisTick.Controls.Add(Me.GroupAxisTick)
        Me.PageAxisTick.Location = New System.Drawing.Point(4, 21)
        Me.PageAxisTick.Name = "PageAxisTick"
        Me.PageAxisTick.Size = New System.Drawing.Size(352, 263)
        Me.PageAxisTick.TabIndex = 1
        Me.PageAxisTick.Text = "目盛"
        Me.PageAxisTick.Visible = False
        '
        'GroupAxisRange
        '
        Me.GroupAxisRange.Controls.Add(Me.TextMaxValue)
        Me.GroupAxisRange.Controls.Add(Me.TextMinValue)
        Me.GroupAxisRange.Controls.Add(Me.LabelAxisMinValue)
        Me.GroupAxisRange.Controls.Add(Me.LabelAxisMaxValue)
        Me.GroupAxisRange.Controls.Add(Me.CheckAxisMinAuto)
        Me.GroupAxisRange.Controls.Add(Me.CheckAxisMaxAuto)
        Me.GroupAxisRange.Location = New System.Drawing.Point(8, 136)
        Me.GroupAxisRange.Name = "GroupAxisRange"
        Me.GroupAxisRange.Size = New System.Drawing.Size(336, 88)
        Me.GroupAxisRange.TabIndex = 1
        Me.GroupAxisRange.TabStop = False
        Me.GroupAxisRange.Text = "範囲"
        '
        'TextMaxValue
        '
        Me.TextMaxValue.Location = New System.Drawing.Point(72, 56)
        Me.TextMaxValue.Name = "TextMaxValue"
        Me.TextMaxValue.Size = New System.Drawing.Size(88, 19)
        Me.TextMaxValue.TabIndex = 8
        Me.TextMaxValue.Text = "0"
        '
        'TextMinValue
        '
        Me.TextMinValue.Location = New System.Drawing.Point(72, 24)
        Me.TextMinValue.Name = "TextMinValue"
        Me.TextMinValue.Size = New System.Drawing.Size(88, 19)
        Me.TextMinValue.TabIndex = 7
        Me.TextMinValue.Text = "0"
        '
        'LabelAxisMinValue
        '
        Me.LabelAxisMinValue.Location = New System.Drawing.Point(16, 24)
        Me.LabelAxisMinValue.Name = "LabelAxisMinValue"
        Me.LabelAxisMinValue.Size = New System.Drawing.Size(48, 16)
        Me.LabelAxisMinValue.TabIndex = 6
        Me.LabelAxisMinValue.Text = "最小値"
        Me.LabelAxisMinValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAxisMaxValue
        '
        Me.LabelAxisMaxValue.Location = New System.Drawing.Point(16, 56)
        Me.LabelAxisMaxValue.Name = "LabelAxisMaxValue"
        Me.LabelAxisMaxValue.Size = New System.Drawing.Size(48, 16)
        Me.LabelAxisMaxValue.TabIndex = 4
        Me.LabelAxisMaxValue.Text = "最大値"
        Me.LabelAxisMaxValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckAxisMinAuto
        '
        Me.CheckAxisMinAuto.Location = New System.Drawing.Point(176, 24)
        Me.CheckAxisMinAuto.Name = "CheckAxisMinAuto"
        Me.CheckAxisMinAuto.Size = New System.Drawing.Size(56, 16)
        Me.CheckAxisMinAuto.TabIndex = 3
        Me.CheckAxisMinAuto.Text = "自動"
        '
        'CheckAxisMaxAuto
        '
        Me.CheckAxisMaxAuto.Location = New System.Drawing.Point(176, 56)
        Me.CheckAxisMaxAuto.Name = "CheckAxisMaxAuto"
        Me.CheckAxisMaxAuto.Size = New System.Drawing.Size(56, 16)
        Me.CheckAxisMaxAuto.TabIndex = 1
        Me.CheckAxisMaxAuto.Text = "自動"
        '
        'GroupAxisTick
        '
        Me.GroupAxisTick.Controls.Add(Me.CheckAutoTickStyle)
        Me.GroupAxisTick.Controls.Add(Me.ButtonColorTickMinor)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickMinorColor)
        Me.GroupAxisTick.Controls.Add(Me.NumericTickMinor)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickMinorWidth)
        Me.GroupAxisTick.Controls.Add(Me.ButtonColorTickInner)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickInnerColor)
        Me.GroupAxisTick.Controls.Add(Me.NumericTickInner)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickInnerWidth)
        Me.GroupAxisTick.Controls.Add(Me.ButtonColorTickOuter)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickOuterColor)
        Me.GroupAxisTick.Controls.Add(Me.NumericTickOuter)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickOuterWidth)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickMinor)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickInner)
        Me.GroupAxisTick.Controls.Add(Me.LabelTickOuter)
        Me.GroupAxisTick.Location = New System.Drawing.Point(8, 8)
        Me.GroupAxisTick.Name = "GroupAxisTick"
        Me.GroupAxisTick.Size = New System.Drawing.Size(336, 120)
        Me.GroupAxisTick.TabIndex = 0
        Me.GroupAxisTick.TabStop = False
        Me.GroupAxisTick.Text = "目盛"
        '
        'CheckAutoTickStyle
        '
        Me.CheckAutoTickStyle.Location = New System.Drawing.Point(16, 16)
        Me.CheckAutoTickStyle.Name = "CheckAutoTickStyle"
        Me.CheckAutoTickStyle.Size = New System.Drawing.Size(168, 24)
        Me.CheckAutoTickStyle.TabIndex = 15
        Me.CheckAutoTickStyle.Text = "自動で目盛を設定"
        '
        'ButtonColorTickMinor
        '
        Me.ButtonColorTickMinor.Location = New System.Drawing.Point(208, 112)
        Me.ButtonColorTickMinor.Name = "ButtonColorTickMinor"
        Me.ButtonColorTickMinor.Size = New System.Drawing.Size(56, 24)
        Me.ButtonColorTickMinor.TabIndex = 14
        Me.ButtonColorTickMinor.Text = "色変更"
        Me.ButtonColorTickMinor.Visible = False
        '
        'LabelTickMinorColor
        '
        Me.LabelTickMinorColor.BackColor = System.Drawing.Color.Black
        Me.LabelTickMinorColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTickMinorColor.Location = New System.Drawing.Point(272, 112)
        Me.LabelTickMinorColor.Name = "LabelTickMinorColor"
        Me.LabelTickMinorColor.Size = New System.Drawing.Size(48, 24)
        Me.LabelTickMinorColor.TabIndex = 13
        Me.LabelTickMinorColor.Visible = False
        '
        'NumericTickMinor
        '
        Me.NumericTickMinor.DecimalPlaces = 1
        Me.NumericTickMinor.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericTickMinor.Location = New System.Drawing.Point(136, 112)
        Me.NumericTickMinor.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericTickMinor.Name = "NumericTickMinor"
        Me.NumericTickMinor.Size = New System.Drawing.Size(56, 19)
        Me.NumericTickMinor.TabIndex = 12
        Me.NumericTickMinor.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericTickMinor.Visible = False
        '
        'LabelTickMinorWidth
        '
        Me.LabelTickMinorWidth.Location = New System.Drawing.Point(104, 112)
        Me.LabelTickMinorWidth.Name = "LabelTickMinorWidth"
        Me.LabelTickMinorWidth.Size = New System.Drawing.Size(32, 16)
        Me.LabelTickMinorWidth.TabIndex = 11
        Me.LabelTickMinorWidth.Text = "太さ :"
        Me.LabelTickMinorWidth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelTickMinorWidth.Visible = False
        '
        'ButtonColorTickInner
        '
        Me.ButtonColorTickInner.Location = New System.Drawing.Point(208, 80)
        Me.ButtonColorTickInner.Name = "ButtonColorTickInner"
        Me.ButtonColorTickInner.Size = New System.Drawing.Size(56, 24)
        Me.ButtonColorTickInner.TabIndex = 10
        Me.ButtonColorTickInner.Text = "色変更"
        '
        'LabelTickInnerColor
        '
        Me.LabelTickInnerColor.BackColor = System.Drawing.Color.Black
        Me.LabelTickInnerColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTickInnerColor.Location = New System.Drawing.Point(272, 80)
        Me.LabelTickInnerColor.Name = "LabelTickInnerColor"
        Me.LabelTickInnerColor.Size = New System.Drawing.Size(48, 24)
        Me.LabelTickInnerColor.TabIndex = 9
        '
        'NumericTickInner
        '
        Me.NumericTickInner.DecimalPlaces = 1
        Me.NumericTickInner.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericTickInner.Location = New System.Drawing.Point(136, 80)
        Me.NumericTickInner.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericTickInner.Name = "NumericTickInner"
        Me.NumericTickInner.Size = New System.Drawing.Size(56, 19)
        Me.NumericTickInner.TabIndex = 8
        Me.NumericTickInner.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelTickInnerWidth
        '
        Me.LabelTickInnerWidth.Location = New System.Drawing.Point(104, 80)
        Me.LabelTickInnerWidth.Name = "LabelTickInnerWidth"
        Me.LabelTickInnerWidth.Size = New System.Drawing.Size(32, 16)
        Me.LabelTickInnerWidth.TabIndex = 7
        Me.LabelTickInnerWidth.Text = "太さ :"
        Me.LabelTickInnerWidth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonColorTickOuter
        '
        Me.ButtonColorTickOuter.Location = New System.Drawing.Point(208, 48)
        Me.ButtonColorTickOuter.Name = "ButtonColorTickOuter"
        Me.ButtonColorTickOuter.Size = New System.Drawing.Size(56, 24)
        Me.ButtonColorTickOuter.TabIndex = 6
        Me.ButtonColorTickOuter.Text = "色変更"
        '
        'LabelTickOuterColor
        '
        Me.LabelTickOuterColor.BackColor = System.Drawing.Color.Black
        Me.LabelTickOuterColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTickOuterColor.Location = New System.Drawing.Point(272, 48)
        Me.LabelTickOuterColor.Name = "LabelTickOuterColor"
        Me.LabelTickOuterColor.Size = New System.Drawing.Size(48, 24)
        Me.LabelTickOuterColor.TabIndex = 5
        '
        'NumericTickOuter
        '
        Me.NumericTickOuter.DecimalPlaces = 1
        Me.NumericTickOuter.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericTickOuter.Location = New System.Drawing.Point(136, 48)
        Me.NumericTickOuter.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericTickOuter.Name = "NumericTickOuter"
        Me.NumericTickOuter.Size = New System.Drawing.Size(56, 19)
        Me.NumericTickOuter.TabIndex = 4
        Me.NumericTickOuter.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelTickOuterWidth
        '
        Me.LabelTickOuterWidth.Location = New System.Drawing.Point(104, 48)
        Me.LabelTickOuterWidth.Name = "LabelTickOuterWidth"
        Me.LabelTickOuterWidth.Size = New System.Drawing.Size(32, 16)
        Me.LabelTickOuterWidth.TabIndex = 3
        Me.LabelTickOuterWidth.Text = "太さ :"
        Me.LabelTickOuterWidth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelTickMinor
        '
        Me.LabelTickMinor.Location = New System.Drawing.Point(16, 112)
        Me.LabelTickMinor.Name = "LabelTickMinor"
        Me.LabelTickMinor.Size = New System.Drawing.Size(80, 16)
        Me.LabelTickMinor.TabIndex = 2
        Me.LabelTickMinor.Text = "内側の副目盛"
        Me.LabelTickMinor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelTickMinor.Visible = False
        '
        'LabelTickInner
        '
        Me.LabelTickInner.Location = New System.Drawing.Point(16, 80)
        Me.LabelTickInner.Name = "LabelTickInner"
        Me.LabelTickInner.Size = New System.Drawing.Size(80, 16)
        Me.LabelTickInner.TabIndex = 1
        Me.LabelTickInner.Text = "内側の主目盛"
        Me.LabelTickInner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTickOuter
        '
        Me.LabelTickOuter.Location = New System.Drawing.Point(16, 48)
        Me.LabelTickOuter.Name = "LabelTickOuter"
        Me.LabelTickOuter.Size = New System.Drawing.Size(80, 16)
        Me.LabelTickOuter.TabIndex = 0
        Me.LabelTickOuter.Text = "外側の目盛"
        Me.LabelTickOuter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PageAxisLabel
        '
        Me.PageAxisLabel.Controls.Add(Me.GroupAxisTitle)
        Me.PageAxisLabel.Controls.Add(Me.GroupFont)
        Me.PageAxisLabel.Controls.Add(Me.GroupDisplay)
        Me.PageAxisLabel.Location = New System.Drawing.Point(4, 21)
        Me.PageAxisLabel.Name = "PageAxisLabel"
        Me.PageAxisLabel.Size = New System.Drawing.Size(352, 263)
        Me.PageAxisLabel.TabIndex = 2
        Me.PageAxisLabel.Text = "ラベル"
        Me.PageAxisLabel.Visible = False
        '
        'GroupAxisTitle
        '
        Me.GroupAxisTitle.Controls.Add(Me.CheckAxisTitleVisible)
        Me.GroupAxisTitle.Controls.Add(Me.TextBoxAxisTitle)
        Me.GroupAxisTitle.Controls.Add(Me.Label3)
        Me.GroupAxisTitle.Controls.Add(Me.TextBoxAxisTitlePos)
        Me.GroupAxisTitle.Controls.Add(Me.LabelAxisTitlePos)
        Me.GroupAxisTitle.Controls.Add(Me.LabelAxisTitlePosHelp)
        Me.GroupAxisTitle.Location = New System.Drawing.Point(8, 96)
        Me.GroupAxisTitle.Name = "GroupAxisTitle"
        Me.GroupAxisTitle.Size = New System.Drawing.Size(336, 100)
        Me.GroupAxisTitle.TabIndex = 2
        Me.GroupAxisTitle.TabStop = False
        Me.GroupAxisTitle.Text = "軸のタイトル"
        '
        'CheckAxisTitleVisible
        '
        Me.CheckAxisTitleVisible.Location = New System.Drawing.Point(26, 18)
        Me.CheckAxisTitleVisible.Name = "CheckAxisTitleVisible"
        Me.CheckAxisTitleVisible.Size = New System.Drawing.Size(162, 18)
        Me.CheckAxisTitleVisible.TabIndex = 4
        Me.CheckAxisTitleVisible.Text = "タイトルを表示する"
        '
        'TextBoxAxisTitle
        '
        Me.TextBoxAxisTitle.Location = New System.Drawing.Point(120, 42)
        Me.TextBoxAxisTitle.Name = "TextBoxAxisTitle"
        Me.TextBoxAxisTitle.Size = New System.Drawing.Size(194, 19)
        Me.TextBoxAxisTitle.TabIndex = 3
        Me.TextBoxAxisTitle.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "軸のタイトル"
        '
        'TextBoxAxisTitlePos
        '
        Me.TextBoxAxisTitlePos.Location = New System.Drawing.Point(120, 70)
        Me.TextBoxAxisTitlePos.Name = "TextBoxAxisTitlePos"
        Me.TextBoxAxisTitlePos.Size = New System.Drawing.Size(40, 19)
        Me.TextBoxAxisTitlePos.TabIndex = 3
        Me.TextBoxAxisTitlePos.Text = ""
        '
        'LabelAxisTitlePos
        '
        Me.LabelAxisTitlePos.Location = New System.Drawing.Point(24, 74)
        Me.LabelAxisTitlePos.Name = "LabelAxisTitlePos"
        Me.LabelAxisTitlePos.Size = New System.Drawing.Size(80, 12)
        Me.LabelAxisTitlePos.TabIndex = 1
        Me.LabelAxisTitlePos.Text = "表示位置"
        '
        'LabelAxisTitlePosHelp
        '
        Me.LabelAxisTitlePosHelp.Location = New System.Drawing.Point(168, 74)
        Me.LabelAxisTitlePosHelp.Name = "LabelAxisTitlePosHelp"
        Me.LabelAxisTitlePosHelp.Size = New System.Drawing.Size(154, 16)
        Me.LabelAxisTitlePosHelp.TabIndex = 0
        Me.LabelAxisTitlePosHelp.Text = "（軸からの距離で指定します）"
        '
        'GroupFont
        '
        Me.GroupFont.Controls.Add(Me.LabelFontName)
        Me.GroupFont.Controls.Add(Me.ButtonChangeFont)
        Me.GroupFont.Location = New System.Drawing.Point(8, 200)
        Me.GroupFont.Name = "GroupFont"
        Me.GroupFont.Size = New System.Drawing.Size(336, 56)
        Me.GroupFont.TabIndex = 5
        Me.GroupFont.TabStop = False
        Me.GroupFont.Text = "フォント"
        '
        'LabelFontName
        '
        Me.LabelFontName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelFontName.Location = New System.Drawing.Point(118, 20)
        Me.LabelFontName.Name = "LabelFontName"
        Me.LabelFontName.Size = New System.Drawing.Size(198, 24)
        Me.LabelFontName.TabIndex = 1
        Me.LabelFontName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonChangeFont
        '
        Me.ButtonChangeFont.Location = New System.Drawing.Point(20, 20)
        Me.ButtonChangeFont.Name = "ButtonChangeFont"
        Me.ButtonChangeFont.Size = New System.Drawing.Size(78, 24)
        Me.ButtonChangeFont.TabIndex = 0
        Me.ButtonChangeFont.Text = "フォント変更"
        '
        'GroupDisplay
        '
        Me.GroupDisplay.Controls.Add(Me.ComboAxisLabeDirection)
        Me.GroupDisplay.Controls.Add(Me.ComboAxisLabelFormat)
        Me.GroupDisplay.Controls.Add(Me.LabelAxisLabelDirection)
        Me.GroupDisplay.Controls.Add(Me.LabelAxisLabelFormat)
        Me.GroupDisplay.Location = New System.Drawing.Point(8, 8)
        Me.GroupDisplay.Name = "GroupDisplay"
        Me.GroupDisplay.Size = New System.Drawing.Size(336, 80)
        Me.GroupDisplay.TabIndex = 3
        Me.GroupDisplay.TabStop = False
        Me.GroupDisplay.Text = "表示形式"
        '
        'ComboAxisLabeDirection
        '
        Me.ComboAxisLabeDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAxisLabeDirection.Location = New System.Drawing.Point(120, 48)
        Me.ComboAxisLabeDirection.Name = "ComboAxisLabeDirection"
        Me.ComboAxisLabeDirection.Size = New System.Drawing.Size(194, 20)
        Me.ComboAxisLabeDirection.TabIndex = 3
        '
        'ComboAxisLabelFormat
        '
        Me.ComboAxisLabelFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboAxisLabelFormat.Location = New System.Drawing.Point(120, 20)
        Me.ComboAxisLabelFormat.Name = "ComboAxisLabelFormat"
        Me.ComboAxisLabelFormat.Size = New System.Drawing.Size(194, 20)
        Me.ComboAxisLabelFormat.TabIndex = 2
        '
        'LabelAxisLabelDirection
        '
        Me.LabelAxisLabelDirection.Location = New System.Drawing.Point(20, 50)
        Me.LabelAxisLabelDirection.Name = "LabelAxisLabelDirection"
        Me.LabelAxisLabelDirection.Size = New System.Drawing.Size(96, 16)
        Me.LabelAxisLabelDirection.TabIndex = 1
        Me.LabelAxisLabelDirection.Text = "表示方向"
        Me.LabelAxisLabelDirection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAxisLabelFormat
        '
        Me.LabelAxisLabelFormat.Location = New System.Drawing.Point(20, 24)
        Me.LabelAxisLabelFormat.Name = "LabelAxisLabelFormat"
        Me.LabelAxisLabelFormat.Size = New System.Drawing.Size(96, 16)
        Me.LabelAxisLabelFormat.TabIndex = 0
        Me.LabelAxisLabelFormat.Text = "表示フォーマット"
        Me.LabelAxisLabelFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckAxisVisible
        '
        Me.CheckAxisVisible.Location = New System.Drawing.Point(16, 0)
        Me.CheckAxisVisible.Name = "CheckAxisVisible"
        Me.CheckAxisVisible.Size = New System.Drawing.Size(104, 32)
        Me.CheckAxisVisible.TabIndex = 5
        Me.CheckAxisVisible.Text = "軸を表示する"
        '
        'AxisOptionPanel
        '
        Me.Controls.Add(Me.TabAxis)
        Me.Controls.Add(Me.CheckAxisVisible)
        Me.Name = "AxisOptionPanel"
        Me.Size = New System.Drawing.Size(360, 320)
        Me.TabAxis.ResumeLayout(False)
        Me.PageAxisStyle.ResumeLayout(False)
        Me.GroupStyle.ResumeLayout(False)
        CType(Me.NumericAxisWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageAxisTick.ResumeLayout(False)
        Me.GroupAxisRange.ResumeLayout(False)
        Me.GroupAxisTick.ResumeLayout(False)
        CType(Me.NumericTickMinor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericTickInner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericTickOuter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageAxisLabel.ResumeLayout(False)
        Me.GroupAxisTitle.ResumeLayout(False)
        Me.GroupFont.ResumeLayout(False)
        Me.GroupDisplay.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub 'InitializeComponent

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TabOption As System.Windows.Forms.TabControl
    Friend WithEvents PageGeneral As System.Windows.Forms.TabPage
    Friend WithEvents PageLegend As System.Windows.Forms.TabPage
    Friend WithEvents PageAxis As System.Windows.Forms.TabPage
    Friend WithEvents TreeAxis As System.Windows.Forms.TreeView
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents GroupGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents GroupLegend As System.Windows.Forms.GroupBox
    Friend WithEvents LabelLegendTitle As System.Windows.Forms.Label
    Friend WithEvents GroupLegendGrid As System.Windows.Forms.GroupBox
    Friend WithEvents CheckLegendGrid As System.Windows.Forms.CheckBox
    Friend WithEvents TextLegendTitle As System.Windows.Forms.TextBox
    Friend WithEvents LabelLegendLineColor As System.Windows.Forms.Label
    Friend WithEvents LabelLegendLineWidth As System.Windows.Forms.Label
    Friend WithEvents NumericLegendPositionY As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericLegendPositionX As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelLegendPositionY As System.Windows.Forms.Label
    Friend WithEvents LabelLegendPositionX As System.Windows.Forms.Label
    Friend WithEvents NumericLegendLineWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelLegendGridLineColorSample As System.Windows.Forms.Label
    Friend WithEvents ButtonLegendGridLineColor As System.Windows.Forms.Button
    Friend WithEvents CheckLegendVisible As System.Windows.Forms.CheckBox
    Friend WithEvents LabelDrawDirection As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lightPosCombo As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents PictureDrawDirec1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureDrawDirec2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureDrawDirec3 As System.Windows.Forms.PictureBox
    Friend WithEvents RadioDrawDirec1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioDrawDirec2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioDrawDirec3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupTitle As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonTitleFontChange As System.Windows.Forms.Button
    Friend WithEvents LabelTitleFontName As System.Windows.Forms.Label
    Friend WithEvents LabelTitleFont As System.Windows.Forms.Label
    Friend WithEvents TextTitleString As System.Windows.Forms.TextBox
    Friend WithEvents NumericTitlePositionY As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericTitlePositionX As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelTitlePositionY As System.Windows.Forms.Label
    Friend WithEvents LabelTitlePositionX As System.Windows.Forms.Label
    Friend WithEvents LabelTitleString As System.Windows.Forms.Label
    Friend WithEvents CheckTitleVisible As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OptionDialog))
        Me.TabOption = New System.Windows.Forms.TabControl
        Me.PageGeneral = New System.Windows.Forms.TabPage
        Me.GroupGeneral = New System.Windows.Forms.GroupBox
        Me.RadioDrawDirec3 = New System.Windows.Forms.RadioButton
        Me.RadioDrawDirec2 = New System.Windows.Forms.RadioButton
        Me.RadioDrawDirec1 = New System.Windows.Forms.RadioButton
        Me.PictureDrawDirec3 = New System.Windows.Forms.PictureBox
        Me.PictureDrawDirec2 = New System.Windows.Forms.PictureBox
        Me.PictureDrawDirec1 = New System.Windows.Forms.PictureBox
        Me.lightPosCombo = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.LabelDrawDirection = New System.Windows.Forms.Label
        Me.GroupTitle = New System.Windows.Forms.GroupBox
        Me.ButtonTitleFontChange = New System.Windows.Forms.Button
        Me.LabelTitleFontName = New System.Windows.Forms.Label
        Me.LabelTitleFont = New System.Windows.Forms.Label
        Me.TextTitleString = New System.Windows.Forms.TextBox
        Me.NumericTitlePositionY = New System.Windows.Forms.NumericUpDown
        Me.NumericTitlePositionX = New System.Windows.Forms.NumericUpDown
        Me.LabelTitlePositionY = New System.Windows.Forms.Label
        Me.LabelTitlePositionX = New System.Windows.Forms.Label
        Me.LabelTitleString = New System.Windows.Forms.Label
        Me.CheckTitleVisible = New System.Windows.Forms.CheckBox
        Me.PageAxis = New System.Windows.Forms.TabPage
        Me.TreeAxis = New System.Windows.Forms.TreeView
        Me.PageLegend = New System.Windows.Forms.TabPage
        Me.CheckLegendVisible = New System.Windows.Forms.CheckBox
        Me.GroupLegendGrid = New System.Windows.Forms.GroupBox
        Me.LabelLegendGridLineColorSample = New System.Windows.Forms.Label
        Me.ButtonLegendGridLineColor = New System.Windows.Forms.Button
        Me.NumericLegendLineWidth = New System.Windows.Forms.NumericUpDown
        Me.LabelLegendLineColor = New System.Windows.Forms.Label
        Me.LabelLegendLineWidth = New System.Windows.Forms.Label
        Me.CheckLegendGrid = New System.Windows.Forms.CheckBox
        Me.GroupLegend = New System.Windows.Forms.GroupBox
        Me.TextLegendTitle = New System.Windows.Forms.TextBox
        Me.NumericLegendPositionY = New System.Windows.Forms.NumericUpDown
        Me.NumericLegendPositionX = New System.Windows.Forms.NumericUpDown
        Me.LabelLegendPositionY = New System.Windows.Forms.Label
        Me.LabelLegendPositionX = New System.Windows.Forms.Label
        Me.LabelLegendTitle = New System.Windows.Forms.Label
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonApply = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabOption.SuspendLayout()
        Me.PageGeneral.SuspendLayout()
        Me.GroupGeneral.SuspendLayout()
        Me.GroupTitle.SuspendLayout()
        CType(Me.NumericTitlePositionY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericTitlePositionX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageAxis.SuspendLayout()
        Me.PageLegend.SuspendLayout()
        Me.GroupLegendGrid.SuspendLayout()
        CType(Me.NumericLegendLineWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupLegend.SuspendLayout()
        CType(Me.NumericLegendPositionY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericLegendPositionX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabOption
        '
        Me.TabOption.Controls.Add(Me.PageGeneral)
        Me.TabOption.Controls.Add(Me.PageAxis)
        Me.TabOption.Controls.Add(Me.PageLegend)
        Me.TabOption.Location = New System.Drawing.Point(8, 8)
        Me.TabOption.Name = "TabOption"
        Me.TabOption.SelectedIndex = 0
        Me.TabOption.Size = New System.Drawing.Size(504, 360)
        Me.TabOption.TabIndex = 0
        '
        'PageGeneral
        '
        Me.PageGeneral.Controls.Add(Me.GroupGeneral)
        Me.PageGeneral.Controls.Add(Me.GroupTitle)
        Me.PageGeneral.Location = New System.Drawing.Point(4, 21)
        Me.PageGeneral.Name = "PageGeneral"
        Me.PageGeneral.Size = New System.Drawing.Size(496, 335)
        Me.PageGeneral.TabIndex = 0
        Me.PageGeneral.Text = "全般"
        '
        'GroupGeneral
        '
        Me.GroupGeneral.Controls.Add(Me.RadioDrawDirec3)
        Me.GroupGeneral.Controls.Add(Me.RadioDrawDirec2)
        Me.GroupGeneral.Controls.Add(Me.RadioDrawDirec1)
        Me.GroupGeneral.Controls.Add(Me.PictureDrawDirec3)
        Me.GroupGeneral.Controls.Add(Me.PictureDrawDirec2)
        Me.GroupGeneral.Controls.Add(Me.PictureDrawDirec1)
        Me.GroupGeneral.Controls.Add(Me.lightPosCombo)
        Me.GroupGeneral.Controls.Add(Me.Label1)
        Me.GroupGeneral.Controls.Add(Me.LabelDrawDirection)
        Me.GroupGeneral.Location = New System.Drawing.Point(8, 8)
        Me.GroupGeneral.Name = "GroupGeneral"
        Me.GroupGeneral.Size = New System.Drawing.Size(480, 144)
        Me.GroupGeneral.TabIndex = 0
        Me.GroupGeneral.TabStop = False
        Me.GroupGeneral.Text = "全般"
        '
        'RadioDrawDirec3
        '
        Me.RadioDrawDirec3.Location = New System.Drawing.Point(280, 56)
        Me.RadioDrawDirec3.Name = "RadioDrawDirec3"
        Me.RadioDrawDirec3.Size = New System.Drawing.Size(16, 16)
        Me.RadioDrawDirec3.TabIndex = 9
        Me.RadioDrawDirec3.Text = "RadioButton3"
        '
        'RadioDrawDirec2
        '
        Me.RadioDrawDirec2.Location = New System.Drawing.Point(168, 56)
        Me.RadioDrawDirec2.Name = "RadioDrawDirec2"
        Me.RadioDrawDirec2.Size = New System.Drawing.Size(16, 16)
        Me.RadioDrawDirec2.TabIndex = 8
        Me.RadioDrawDirec2.Text = "RadioButton2"
        '
        'RadioDrawDirec1
        '
        Me.RadioDrawDirec1.Location = New System.Drawing.Point(56, 56)
        Me.RadioDrawDirec1.Name = "RadioDrawDirec1"
        Me.RadioDrawDirec1.Size = New System.Drawing.Size(16, 16)
        Me.RadioDrawDirec1.TabIndex = 7
        Me.RadioDrawDirec1.Text = "RadioButton1"
        '
        'PictureDrawDirec3
        '
        Me.PictureDrawDirec3.Image = CType(resources.GetObject("PictureDrawDirec3.Image"), System.Drawing.Image)
        Me.PictureDrawDirec3.Location = New System.Drawing.Point(296, 40)
        Me.PictureDrawDirec3.Name = "PictureDrawDirec3"
        Me.PictureDrawDirec3.Size = New System.Drawing.Size(60, 50)
        Me.PictureDrawDirec3.TabIndex = 6
        Me.PictureDrawDirec3.TabStop = False
        '
        'PictureDrawDirec2
        '
        Me.PictureDrawDirec2.Image = CType(resources.GetObject("PictureDrawDirec2.Image"), System.Drawing.Image)
        Me.PictureDrawDirec2.Location = New System.Drawing.Point(184, 40)
        Me.PictureDrawDirec2.Name = "PictureDrawDirec2"
        Me.PictureDrawDirec2.Size = New System.Drawing.Size(60, 50)
        Me.PictureDrawDirec2.TabIndex = 5
        Me.PictureDrawDirec2.TabStop = False
        '
        'PictureDrawDirec1
        '
        Me.PictureDrawDirec1.Image = CType(resources.GetObject("PictureDrawDirec1.Image"), System.Drawing.Image)
        Me.PictureDrawDirec1.Location = New System.Drawing.Point(72, 40)
        Me.PictureDrawDirec1.Name = "PictureDrawDirec1"
        Me.PictureDrawDirec1.Size = New System.Drawing.Size(60, 50)
        Me.PictureDrawDirec1.TabIndex = 4
        Me.PictureDrawDirec1.TabStop = False
        '
        'lightPosCombo
        '
        Me.lightPosCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lightPosCombo.Location = New System.Drawing.Point(112, 112)
        Me.lightPosCombo.Name = "lightPosCombo"
        Me.lightPosCombo.Size = New System.Drawing.Size(160, 20)
        Me.lightPosCombo.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "ライトの当て方"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDrawDirection
        '
        Me.LabelDrawDirection.Location = New System.Drawing.Point(24, 16)
        Me.LabelDrawDirection.Name = "LabelDrawDirection"
        Me.LabelDrawDirection.Size = New System.Drawing.Size(80, 24)
        Me.LabelDrawDirection.TabIndex = 0
        Me.LabelDrawDirection.Text = "描画方向"
        Me.LabelDrawDirection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupTitle
        '
        Me.GroupTitle.Controls.Add(Me.ButtonTitleFontChange)
        Me.GroupTitle.Controls.Add(Me.LabelTitleFontName)
        Me.GroupTitle.Controls.Add(Me.LabelTitleFont)
        Me.GroupTitle.Controls.Add(Me.TextTitleString)
        Me.GroupTitle.Controls.Add(Me.NumericTitlePositionY)
        Me.GroupTitle.Controls.Add(Me.NumericTitlePositionX)
        Me.GroupTitle.Controls.Add(Me.LabelTitlePositionY)
        Me.GroupTitle.Controls.Add(Me.LabelTitlePositionX)
        Me.GroupTitle.Controls.Add(Me.LabelTitleString)
        Me.GroupTitle.Controls.Add(Me.CheckTitleVisible)
        Me.GroupTitle.Location = New System.Drawing.Point(8, 160)
        Me.GroupTitle.Name = "GroupTitle"
        Me.GroupTitle.Size = New System.Drawing.Size(480, 160)
        Me.GroupTitle.TabIndex = 10
        Me.GroupTitle.TabStop = False
        Me.GroupTitle.Text = "タイトル"
        '
        'ButtonTitleFontChange
        '
        Me.ButtonTitleFontChange.Location = New System.Drawing.Point(256, 120)
        Me.ButtonTitleFontChange.Name = "ButtonTitleFontChange"
        Me.ButtonTitleFontChange.Size = New System.Drawing.Size(80, 24)
        Me.ButtonTitleFontChange.TabIndex = 15
        Me.ButtonTitleFontChange.Text = "変更"
        '
        'LabelTitleFontName
        '
        Me.LabelTitleFontName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelTitleFontName.Location = New System.Drawing.Point(96, 120)
        Me.LabelTitleFontName.Name = "LabelTitleFontName"
        Me.LabelTitleFontName.Size = New System.Drawing.Size(144, 16)
        Me.LabelTitleFontName.TabIndex = 14
        Me.LabelTitleFontName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTitleFont
        '
        Me.LabelTitleFont.Location = New System.Drawing.Point(40, 120)
        Me.LabelTitleFont.Name = "LabelTitleFont"
        Me.LabelTitleFont.Size = New System.Drawing.Size(40, 16)
        Me.LabelTitleFont.TabIndex = 13
        Me.LabelTitleFont.Text = "フォント"
        Me.LabelTitleFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextTitleString
        '
        Me.TextTitleString.Location = New System.Drawing.Point(96, 56)
        Me.TextTitleString.Name = "TextTitleString"
        Me.TextTitleString.Size = New System.Drawing.Size(104, 19)
        Me.TextTitleString.TabIndex = 12
        Me.TextTitleString.Text = ""
        '
        'NumericTitlePositionY
        '
        Me.NumericTitlePositionY.Location = New System.Drawing.Point(288, 88)
        Me.NumericTitlePositionY.Name = "NumericTitlePositionY"
        Me.NumericTitlePositionY.Size = New System.Drawing.Size(72, 19)
        Me.NumericTitlePositionY.TabIndex = 11
        '
        'NumericTitlePositionX
        '
        Me.NumericTitlePositionX.Location = New System.Drawing.Point(152, 88)
        Me.NumericTitlePositionX.Name = "NumericTitlePositionX"
        Me.NumericTitlePositionX.Size = New System.Drawing.Size(72, 19)
        Me.NumericTitlePositionX.TabIndex = 10
        '
        'LabelTitlePositionY
        '
        Me.LabelTitlePositionY.Location = New System.Drawing.Point(240, 88)
        Me.LabelTitlePositionY.Name = "LabelTitlePositionY"
        Me.LabelTitlePositionY.Size = New System.Drawing.Size(48, 16)
        Me.LabelTitlePositionY.TabIndex = 9
        Me.LabelTitlePositionY.Text = "縦位置"
        Me.LabelTitlePositionY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTitlePositionX
        '
        Me.LabelTitlePositionX.Location = New System.Drawing.Point(40, 88)
        Me.LabelTitlePositionX.Name = "LabelTitlePositionX"
        Me.LabelTitlePositionX.Size = New System.Drawing.Size(104, 16)
        Me.LabelTitlePositionX.TabIndex = 8
        Me.LabelTitlePositionX.Text = "表示位置 : 横位置"
        Me.LabelTitlePositionX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTitleString
        '
        Me.LabelTitleString.Location = New System.Drawing.Point(40, 56)
        Me.LabelTitleString.Name = "LabelTitleString"
        Me.LabelTitleString.Size = New System.Drawing.Size(48, 16)
        Me.LabelTitleString.TabIndex = 7
        Me.LabelTitleString.Text = "タイトル"
        Me.LabelTitleString.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckTitleVisible
        '
        Me.CheckTitleVisible.Location = New System.Drawing.Point(32, 24)
        Me.CheckTitleVisible.Name = "CheckTitleVisible"
        Me.CheckTitleVisible.Size = New System.Drawing.Size(120, 16)
        Me.CheckTitleVisible.TabIndex = 1
        Me.CheckTitleVisible.Text = "表示する"
        '
        'PageAxis
        '
        Me.PageAxis.Controls.Add(Me.TreeAxis)
        Me.PageAxis.Location = New System.Drawing.Point(4, 21)
        Me.PageAxis.Name = "PageAxis"
        Me.PageAxis.Size = New System.Drawing.Size(496, 335)
        Me.PageAxis.TabIndex = 2
        Me.PageAxis.Text = "軸"
        '
        'TreeAxis
        '
        Me.TreeAxis.HideSelection = False
        Me.TreeAxis.ImageIndex = -1
        Me.TreeAxis.Location = New System.Drawing.Point(8, 8)
        Me.TreeAxis.Name = "TreeAxis"
        Me.TreeAxis.SelectedImageIndex = -1
        Me.TreeAxis.ShowPlusMinus = False
        Me.TreeAxis.ShowRootLines = False
        Me.TreeAxis.Size = New System.Drawing.Size(112, 320)
        Me.TreeAxis.TabIndex = 1
        '
        'PageLegend
        '
        Me.PageLegend.Controls.Add(Me.CheckLegendVisible)
        Me.PageLegend.Controls.Add(Me.GroupLegendGrid)
        Me.PageLegend.Controls.Add(Me.GroupLegend)
        Me.PageLegend.Location = New System.Drawing.Point(4, 21)
        Me.PageLegend.Name = "PageLegend"
        Me.PageLegend.Size = New System.Drawing.Size(496, 335)
        Me.PageLegend.TabIndex = 1
        Me.PageLegend.Text = "凡例"
        '
        'CheckLegendVisible
        '
        Me.CheckLegendVisible.Location = New System.Drawing.Point(16, 16)
        Me.CheckLegendVisible.Name = "CheckLegendVisible"
        Me.CheckLegendVisible.Size = New System.Drawing.Size(120, 16)
        Me.CheckLegendVisible.TabIndex = 2
        Me.CheckLegendVisible.Text = "凡例を表示する"
        '
        'GroupLegendGrid
        '
        Me.GroupLegendGrid.Controls.Add(Me.LabelLegendGridLineColorSample)
        Me.GroupLegendGrid.Controls.Add(Me.ButtonLegendGridLineColor)
        Me.GroupLegendGrid.Controls.Add(Me.NumericLegendLineWidth)
        Me.GroupLegendGrid.Controls.Add(Me.LabelLegendLineColor)
        Me.GroupLegendGrid.Controls.Add(Me.LabelLegendLineWidth)
        Me.GroupLegendGrid.Controls.Add(Me.CheckLegendGrid)
        Me.GroupLegendGrid.Location = New System.Drawing.Point(8, 152)
        Me.GroupLegendGrid.Name = "GroupLegendGrid"
        Me.GroupLegendGrid.Size = New System.Drawing.Size(480, 176)
        Me.GroupLegendGrid.TabIndex = 1
        Me.GroupLegendGrid.TabStop = False
        Me.GroupLegendGrid.Text = "仕切り線"
        '
        'LabelLegendGridLineColorSample
        '
        Me.LabelLegendGridLineColorSample.BackColor = System.Drawing.Color.White
        Me.LabelLegendGridLineColorSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelLegendGridLineColorSample.Location = New System.Drawing.Point(120, 96)
        Me.LabelLegendGridLineColorSample.Name = "LabelLegendGridLineColorSample"
        Me.LabelLegendGridLineColorSample.Size = New System.Drawing.Size(72, 24)
        Me.LabelLegendGridLineColorSample.TabIndex = 12
        Me.LabelLegendGridLineColorSample.Text = "表示色"
        Me.LabelLegendGridLineColorSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonLegendGridLineColor
        '
        Me.ButtonLegendGridLineColor.Location = New System.Drawing.Point(200, 96)
        Me.ButtonLegendGridLineColor.Name = "ButtonLegendGridLineColor"
        Me.ButtonLegendGridLineColor.Size = New System.Drawing.Size(72, 24)
        Me.ButtonLegendGridLineColor.TabIndex = 11
        Me.ButtonLegendGridLineColor.Text = "色設定"
        '
        'NumericLegendLineWidth
        '
        Me.NumericLegendLineWidth.Location = New System.Drawing.Point(120, 64)
        Me.NumericLegendLineWidth.Name = "NumericLegendLineWidth"
        Me.NumericLegendLineWidth.Size = New System.Drawing.Size(96, 19)
        Me.NumericLegendLineWidth.TabIndex = 3
        '
        'LabelLegendLineColor
        '
        Me.LabelLegendLineColor.Location = New System.Drawing.Point(48, 96)
        Me.LabelLegendLineColor.Name = "LabelLegendLineColor"
        Me.LabelLegendLineColor.Size = New System.Drawing.Size(64, 24)
        Me.LabelLegendLineColor.TabIndex = 2
        Me.LabelLegendLineColor.Text = "線の色"
        Me.LabelLegendLineColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelLegendLineWidth
        '
        Me.LabelLegendLineWidth.Location = New System.Drawing.Point(48, 64)
        Me.LabelLegendLineWidth.Name = "LabelLegendLineWidth"
        Me.LabelLegendLineWidth.Size = New System.Drawing.Size(64, 16)
        Me.LabelLegendLineWidth.TabIndex = 1
        Me.LabelLegendLineWidth.Text = "線の太さ"
        Me.LabelLegendLineWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckLegendGrid
        '
        Me.CheckLegendGrid.Location = New System.Drawing.Point(32, 24)
        Me.CheckLegendGrid.Name = "CheckLegendGrid"
        Me.CheckLegendGrid.Size = New System.Drawing.Size(184, 24)
        Me.CheckLegendGrid.TabIndex = 0
        Me.CheckLegendGrid.Text = "凡例内に仕切り線を表示する"
        '
        'GroupLegend
        '
        Me.GroupLegend.Controls.Add(Me.Label3)
        Me.GroupLegend.Controls.Add(Me.Label2)
        Me.GroupLegend.Controls.Add(Me.TextLegendTitle)
        Me.GroupLegend.Controls.Add(Me.NumericLegendPositionY)
        Me.GroupLegend.Controls.Add(Me.NumericLegendPositionX)
        Me.GroupLegend.Controls.Add(Me.LabelLegendPositionY)
        Me.GroupLegend.Controls.Add(Me.LabelLegendPositionX)
        Me.GroupLegend.Controls.Add(Me.LabelLegendTitle)
        Me.GroupLegend.Location = New System.Drawing.Point(8, 48)
        Me.GroupLegend.Name = "GroupLegend"
        Me.GroupLegend.Size = New System.Drawing.Size(480, 96)
        Me.GroupLegend.TabIndex = 0
        Me.GroupLegend.TabStop = False
        Me.GroupLegend.Text = "凡例"
        '
        'TextLegendTitle
        '
        Me.TextLegendTitle.Location = New System.Drawing.Point(120, 24)
        Me.TextLegendTitle.Name = "TextLegendTitle"
        Me.TextLegendTitle.Size = New System.Drawing.Size(104, 19)
        Me.TextLegendTitle.TabIndex = 6
        Me.TextLegendTitle.Text = ""
        '
        'NumericLegendPositionY
        '
        Me.NumericLegendPositionY.Location = New System.Drawing.Point(304, 56)
        Me.NumericLegendPositionY.Name = "NumericLegendPositionY"
        Me.NumericLegendPositionY.Size = New System.Drawing.Size(72, 19)
        Me.NumericLegendPositionY.TabIndex = 5
        '
        'NumericLegendPositionX
        '
        Me.NumericLegendPositionX.Location = New System.Drawing.Point(144, 56)
        Me.NumericLegendPositionX.Name = "NumericLegendPositionX"
        Me.NumericLegendPositionX.Size = New System.Drawing.Size(72, 19)
        Me.NumericLegendPositionX.TabIndex = 4
        '
        'LabelLegendPositionY
        '
        Me.LabelLegendPositionY.Location = New System.Drawing.Point(256, 56)
        Me.LabelLegendPositionY.Name = "LabelLegendPositionY"
        Me.LabelLegendPositionY.Size = New System.Drawing.Size(48, 16)
        Me.LabelLegendPositionY.TabIndex = 3
        Me.LabelLegendPositionY.Text = "縦位置"
        Me.LabelLegendPositionY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelLegendPositionX
        '
        Me.LabelLegendPositionX.Location = New System.Drawing.Point(32, 56)
        Me.LabelLegendPositionX.Name = "LabelLegendPositionX"
        Me.LabelLegendPositionX.Size = New System.Drawing.Size(104, 16)
        Me.LabelLegendPositionX.TabIndex = 2
        Me.LabelLegendPositionX.Text = "表示位置 : 横位置"
        Me.LabelLegendPositionX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelLegendTitle
        '
        Me.LabelLegendTitle.Location = New System.Drawing.Point(32, 24)
        Me.LabelLegendTitle.Name = "LabelLegendTitle"
        Me.LabelLegendTitle.Size = New System.Drawing.Size(80, 16)
        Me.LabelLegendTitle.TabIndex = 1
        Me.LabelLegendTitle.Text = "凡例のタイトル"
        Me.LabelLegendTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonOk
        '
        Me.ButtonOk.Location = New System.Drawing.Point(248, 376)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(80, 24)
        Me.ButtonOk.TabIndex = 1
        Me.ButtonOk.Text = "OK"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(424, 376)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(80, 24)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "キャンセル"
        '
        'ButtonApply
        '
        Me.ButtonApply.Location = New System.Drawing.Point(336, 376)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(80, 24)
        Me.ButtonApply.TabIndex = 3
        Me.ButtonApply.Text = "適用"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(216, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "%"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(376, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "%"
        '
        'OptionDialog
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(520, 405)
        Me.Controls.Add(Me.ButtonApply)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.TabOption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "OptionDialog"
        Me.Text = "グラフオプション"
        Me.TabOption.ResumeLayout(False)
        Me.PageGeneral.ResumeLayout(False)
        Me.GroupGeneral.ResumeLayout(False)
        Me.GroupTitle.ResumeLayout(False)
        CType(Me.NumericTitlePositionY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericTitlePositionX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageAxis.ResumeLayout(False)
        Me.PageLegend.ResumeLayout(False)
        Me.GroupLegendGrid.ResumeLayout(False)
        CType(Me.NumericLegendLineWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupLegend.ResumeLayout(False)
        CType(Me.NumericLegendPositionY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericLegendPositionX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class PrintImageDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MarginLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents MarginBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelPrinter As System.Windows.Forms.Label
    Friend WithEvents LabelOrientation As System.Windows.Forms.Label
    Friend WithEvents CheckQuality As System.Windows.Forms.CheckBox
    Friend WithEvents ComboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents ComboOrientation As System.Windows.Forms.ComboBox
    Friend WithEvents GroupPaper As System.Windows.Forms.GroupBox
    Friend WithEvents GroupMargin As System.Windows.Forms.GroupBox
    Friend WithEvents GroupOption As System.Windows.Forms.GroupBox
    Friend WithEvents LabelSize As System.Windows.Forms.Label
    Friend WithEvents LabelSource As System.Windows.Forms.Label
    Friend WithEvents ComboSize As System.Windows.Forms.ComboBox
    Friend WithEvents ComboSource As System.Windows.Forms.ComboBox
    Friend WithEvents LabelLeft As System.Windows.Forms.Label
    Friend WithEvents LabelTop As System.Windows.Forms.Label
    Friend WithEvents LabelRight As System.Windows.Forms.Label
    Friend WithEvents LabelBottom As System.Windows.Forms.Label
    Friend WithEvents LabelNumPaper As System.Windows.Forms.Label
    Friend WithEvents NumPaper As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents NumScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelScale As System.Windows.Forms.Label
    Friend WithEvents NumQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelQuality As System.Windows.Forms.Label
    Friend WithEvents CheckFrame As System.Windows.Forms.CheckBox
    Friend WithEvents CheckGray As System.Windows.Forms.CheckBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelPrinter = New System.Windows.Forms.Label
        Me.LabelOrientation = New System.Windows.Forms.Label
        Me.ComboPrinter = New System.Windows.Forms.ComboBox
        Me.ComboOrientation = New System.Windows.Forms.ComboBox
        Me.GroupPaper = New System.Windows.Forms.GroupBox
        Me.ComboSource = New System.Windows.Forms.ComboBox
        Me.ComboSize = New System.Windows.Forms.ComboBox
        Me.LabelSource = New System.Windows.Forms.Label
        Me.LabelSize = New System.Windows.Forms.Label
        Me.GroupMargin = New System.Windows.Forms.GroupBox
        Me.MarginBottom = New System.Windows.Forms.NumericUpDown
        Me.MarginRight = New System.Windows.Forms.NumericUpDown
        Me.MarginTop = New System.Windows.Forms.NumericUpDown
        Me.MarginLeft = New System.Windows.Forms.NumericUpDown
        Me.LabelBottom = New System.Windows.Forms.Label
        Me.LabelRight = New System.Windows.Forms.Label
        Me.LabelTop = New System.Windows.Forms.Label
        Me.LabelLeft = New System.Windows.Forms.Label
        Me.GroupOption = New System.Windows.Forms.GroupBox
        Me.NumScale = New System.Windows.Forms.NumericUpDown
        Me.LabelScale = New System.Windows.Forms.Label
        Me.NumQuality = New System.Windows.Forms.NumericUpDown
        Me.LabelQuality = New System.Windows.Forms.Label
        Me.CheckQuality = New System.Windows.Forms.CheckBox
        Me.CheckFrame = New System.Windows.Forms.CheckBox
        Me.CheckGray = New System.Windows.Forms.CheckBox
        Me.LabelNumPaper = New System.Windows.Forms.Label
        Me.NumPaper = New System.Windows.Forms.NumericUpDown
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.GroupPaper.SuspendLayout()
        Me.GroupMargin.SuspendLayout()
        CType(Me.MarginBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MarginLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupOption.SuspendLayout()
        CType(Me.NumScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumPaper, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelPrinter
        '
        Me.LabelPrinter.Location = New System.Drawing.Point(16, 8)
        Me.LabelPrinter.Name = "LabelPrinter"
        Me.LabelPrinter.Size = New System.Drawing.Size(56, 16)
        Me.LabelPrinter.TabIndex = 0
        Me.LabelPrinter.Text = "プリンタ"
        Me.LabelPrinter.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelOrientation
        '
        Me.LabelOrientation.Location = New System.Drawing.Point(16, 40)
        Me.LabelOrientation.Name = "LabelOrientation"
        Me.LabelOrientation.Size = New System.Drawing.Size(80, 16)
        Me.LabelOrientation.TabIndex = 1
        Me.LabelOrientation.Text = "用紙の向き"
        Me.LabelOrientation.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ComboPrinter
        '
        Me.ComboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPrinter.Location = New System.Drawing.Point(88, 8)
        Me.ComboPrinter.Name = "ComboPrinter"
        Me.ComboPrinter.Size = New System.Drawing.Size(232, 20)
        Me.ComboPrinter.TabIndex = 2
        '
        'ComboOrientation
        '
        Me.ComboOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboOrientation.Location = New System.Drawing.Point(88, 40)
        Me.ComboOrientation.Name = "ComboOrientation"
        Me.ComboOrientation.Size = New System.Drawing.Size(128, 20)
        Me.ComboOrientation.TabIndex = 3
        '
        'GroupPaper
        '
        Me.GroupPaper.Controls.Add(Me.ComboSource)
        Me.GroupPaper.Controls.Add(Me.ComboSize)
        Me.GroupPaper.Controls.Add(Me.LabelSource)
        Me.GroupPaper.Controls.Add(Me.LabelSize)
        Me.GroupPaper.Location = New System.Drawing.Point(8, 72)
        Me.GroupPaper.Name = "GroupPaper"
        Me.GroupPaper.Size = New System.Drawing.Size(176, 88)
        Me.GroupPaper.TabIndex = 4
        Me.GroupPaper.TabStop = False
        Me.GroupPaper.Text = "用紙"
        '
        'ComboSource
        '
        Me.ComboSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSource.Location = New System.Drawing.Point(72, 56)
        Me.ComboSource.Name = "ComboSource"
        Me.ComboSource.Size = New System.Drawing.Size(88, 20)
        Me.ComboSource.TabIndex = 3
        '
        'ComboSize
        '
        Me.ComboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboSize.Location = New System.Drawing.Point(72, 24)
        Me.ComboSize.Name = "ComboSize"
        Me.ComboSize.Size = New System.Drawing.Size(88, 20)
        Me.ComboSize.TabIndex = 2
        '
        'LabelSource
        '
        Me.LabelSource.Location = New System.Drawing.Point(16, 56)
        Me.LabelSource.Name = "LabelSource"
        Me.LabelSource.Size = New System.Drawing.Size(40, 16)
        Me.LabelSource.TabIndex = 1
        Me.LabelSource.Text = "用紙"
        Me.LabelSource.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelSize
        '
        Me.LabelSize.Location = New System.Drawing.Point(16, 24)
        Me.LabelSize.Name = "LabelSize"
        Me.LabelSize.Size = New System.Drawing.Size(40, 16)
        Me.LabelSize.TabIndex = 0
        Me.LabelSize.Text = "サイズ"
        Me.LabelSize.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GroupMargin
        '
        Me.GroupMargin.Controls.Add(Me.MarginBottom)
        Me.GroupMargin.Controls.Add(Me.MarginRight)
        Me.GroupMargin.Controls.Add(Me.MarginTop)
        Me.GroupMargin.Controls.Add(Me.MarginLeft)
        Me.GroupMargin.Controls.Add(Me.LabelBottom)
        Me.GroupMargin.Controls.Add(Me.LabelRight)
        Me.GroupMargin.Controls.Add(Me.LabelTop)
        Me.GroupMargin.Controls.Add(Me.LabelLeft)
        Me.GroupMargin.Location = New System.Drawing.Point(8, 168)
        Me.GroupMargin.Name = "GroupMargin"
        Me.GroupMargin.Size = New System.Drawing.Size(176, 128)
        Me.GroupMargin.TabIndex = 5
        Me.GroupMargin.TabStop = False
        Me.GroupMargin.Text = "マージン"
        '
        'MarginBottom
        '
        Me.MarginBottom.DecimalPlaces = 2
        Me.MarginBottom.Location = New System.Drawing.Point(72, 96)
        Me.MarginBottom.Name = "MarginBottom"
        Me.MarginBottom.Size = New System.Drawing.Size(80, 19)
        Me.MarginBottom.TabIndex = 7
        '
        'MarginRight
        '
        Me.MarginRight.DecimalPlaces = 2
        Me.MarginRight.Location = New System.Drawing.Point(72, 48)
        Me.MarginRight.Name = "MarginRight"
        Me.MarginRight.Size = New System.Drawing.Size(80, 19)
        Me.MarginRight.TabIndex = 6
        '
        'MarginTop
        '
        Me.MarginTop.DecimalPlaces = 2
        Me.MarginTop.Location = New System.Drawing.Point(72, 72)
        Me.MarginTop.Name = "MarginTop"
        Me.MarginTop.Size = New System.Drawing.Size(80, 19)
        Me.MarginTop.TabIndex = 5
        '
        'MarginLeft
        '
        Me.MarginLeft.DecimalPlaces = 2
        Me.MarginLeft.Location = New System.Drawing.Point(72, 24)
        Me.MarginLeft.Name = "MarginLeft"
        Me.MarginLeft.Size = New System.Drawing.Size(80, 19)
        Me.MarginLeft.TabIndex = 4
        '
        'LabelBottom
        '
        Me.LabelBottom.Location = New System.Drawing.Point(16, 96)
        Me.LabelBottom.Name = "LabelBottom"
        Me.LabelBottom.Size = New System.Drawing.Size(48, 16)
        Me.LabelBottom.TabIndex = 3
        Me.LabelBottom.Text = "下"
        Me.LabelBottom.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelRight
        '
        Me.LabelRight.Location = New System.Drawing.Point(16, 48)
        Me.LabelRight.Name = "LabelRight"
        Me.LabelRight.Size = New System.Drawing.Size(48, 16)
        Me.LabelRight.TabIndex = 2
        Me.LabelRight.Text = "右"
        Me.LabelRight.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelTop
        '
        Me.LabelTop.Location = New System.Drawing.Point(16, 72)
        Me.LabelTop.Name = "LabelTop"
        Me.LabelTop.Size = New System.Drawing.Size(48, 16)
        Me.LabelTop.TabIndex = 1
        Me.LabelTop.Text = "上"
        Me.LabelTop.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelLeft
        '
        Me.LabelLeft.Location = New System.Drawing.Point(16, 24)
        Me.LabelLeft.Name = "LabelLeft"
        Me.LabelLeft.Size = New System.Drawing.Size(48, 16)
        Me.LabelLeft.TabIndex = 0
        Me.LabelLeft.Text = "左"
        Me.LabelLeft.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GroupOption
        '
        Me.GroupOption.Controls.Add(Me.NumScale)
        Me.GroupOption.Controls.Add(Me.LabelScale)
        Me.GroupOption.Controls.Add(Me.NumQuality)
        Me.GroupOption.Controls.Add(Me.LabelQuality)
        Me.GroupOption.Controls.Add(Me.CheckQuality)
        Me.GroupOption.Controls.Add(Me.CheckFrame)
        Me.GroupOption.Controls.Add(Me.CheckGray)
        Me.GroupOption.Location = New System.Drawing.Point(192, 72)
        Me.GroupOption.Name = "GroupOption"
        Me.GroupOption.Size = New System.Drawing.Size(192, 224)
        Me.GroupOption.TabIndex = 6
        Me.GroupOption.TabStop = False
        Me.GroupOption.Text = "オプション"
        '
        'NumScale
        '
        Me.NumScale.DecimalPlaces = 2
        Me.NumScale.Location = New System.Drawing.Point(88, 120)
        Me.NumScale.Name = "NumScale"
        Me.NumScale.Size = New System.Drawing.Size(72, 19)
        Me.NumScale.TabIndex = 6
        Me.NumScale.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelScale
        '
        Me.LabelScale.Location = New System.Drawing.Point(16, 120)
        Me.LabelScale.Name = "LabelScale"
        Me.LabelScale.Size = New System.Drawing.Size(48, 16)
        Me.LabelScale.TabIndex = 5
        Me.LabelScale.Text = "拡大率"
        Me.LabelScale.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'NumQuality
        '
        Me.NumQuality.DecimalPlaces = 2
        Me.NumQuality.Location = New System.Drawing.Point(88, 96)
        Me.NumQuality.Name = "NumQuality"
        Me.NumQuality.Size = New System.Drawing.Size(72, 19)
        Me.NumQuality.TabIndex = 4
        Me.NumQuality.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelQuality
        '
        Me.LabelQuality.Location = New System.Drawing.Point(16, 96)
        Me.LabelQuality.Name = "LabelQuality"
        Me.LabelQuality.Size = New System.Drawing.Size(96, 16)
        Me.LabelQuality.TabIndex = 3
        Me.LabelQuality.Text = "画質"
        Me.LabelQuality.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CheckQuality
        '
        Me.CheckQuality.Location = New System.Drawing.Point(16, 72)
        Me.CheckQuality.Name = "CheckQuality"
        Me.CheckQuality.Size = New System.Drawing.Size(152, 16)
        Me.CheckQuality.TabIndex = 2
        Me.CheckQuality.Text = "画質を自動調整する"
        '
        'CheckFrame
        '
        Me.CheckFrame.Location = New System.Drawing.Point(16, 48)
        Me.CheckFrame.Name = "CheckFrame"
        Me.CheckFrame.Size = New System.Drawing.Size(152, 16)
        Me.CheckFrame.TabIndex = 1
        Me.CheckFrame.Text = "背景枠を印刷する"
        '
        'CheckGray
        '
        Me.CheckGray.Location = New System.Drawing.Point(16, 24)
        Me.CheckGray.Name = "CheckGray"
        Me.CheckGray.Size = New System.Drawing.Size(152, 16)
        Me.CheckGray.TabIndex = 0
        Me.CheckGray.Text = "白黒印刷"
        '
        'LabelNumPaper
        '
        Me.LabelNumPaper.Location = New System.Drawing.Point(240, 40)
        Me.LabelNumPaper.Name = "LabelNumPaper"
        Me.LabelNumPaper.Size = New System.Drawing.Size(56, 16)
        Me.LabelNumPaper.TabIndex = 7
        Me.LabelNumPaper.Text = "印刷枚数"
        Me.LabelNumPaper.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'NumPaper
        '
        Me.NumPaper.Location = New System.Drawing.Point(304, 40)
        Me.NumPaper.Name = "NumPaper"
        Me.NumPaper.Size = New System.Drawing.Size(64, 19)
        Me.NumPaper.TabIndex = 8
        Me.NumPaper.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ButtonPrint
        '
        Me.ButtonPrint.Location = New System.Drawing.Point(224, 304)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(72, 24)
        Me.ButtonPrint.TabIndex = 9
        Me.ButtonPrint.Text = "印刷"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(304, 304)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(72, 24)
        Me.ButtonCancel.TabIndex = 10
        Me.ButtonCancel.Text = "キャンセル"
        '
        'PrintImageDialog
        '
        Me.AcceptButton = Me.ButtonPrint
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(392, 333)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.NumPaper)
        Me.Controls.Add(Me.LabelNumPaper)
        Me.Controls.Add(Me.GroupOption)
        Me.Controls.Add(Me.GroupMargin)
        Me.Controls.Add(Me.GroupPaper)
        Me.Controls.Add(Me.ComboOrientation)
        Me.Controls.Add(Me.ComboPrinter)
        Me.Controls.Add(Me.LabelOrientation)
        Me.Controls.Add(Me.LabelPrinter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "PrintImageDialog"
        Me.Text = "印刷"
        Me.GroupPaper.ResumeLayout(False)
        Me.GroupMargin.ResumeLayout(False)
        CType(Me.MarginBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MarginLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupOption.ResumeLayout(False)
        CType(Me.NumScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumQuality, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumPaper, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

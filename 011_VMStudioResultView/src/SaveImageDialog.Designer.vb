Partial Class SaveImageDialog
    Inherits System.Windows.Forms.Form

    'フォームはコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします.
    Protected Overloads Overrides Sub Dispose( ByVal disposing As Boolean )
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です.
    Private components As System.ComponentModel.IContainer

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' デザイナ サポートに必要なメソッドです。
    ''' このメソッドの内容をコード エディタで変更しないでください。
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupSize = New System.Windows.Forms.GroupBox
        Me.NumCtlHeight = New System.Windows.Forms.NumericUpDown
        Me.NumCtlWidth = New System.Windows.Forms.NumericUpDown
        Me.LabelHeight = New System.Windows.Forms.Label
        Me.LabelWidth = New System.Windows.Forms.Label
        Me.CheckSize = New System.Windows.Forms.CheckBox
        Me.GroupOptions = New System.Windows.Forms.GroupBox
        Me.CheckGray = New System.Windows.Forms.CheckBox
        Me.NumCtlQuality = New System.Windows.Forms.NumericUpDown
        Me.ComboFormat = New System.Windows.Forms.ComboBox
        Me.ComboPixel = New System.Windows.Forms.ComboBox
        Me.LabelQuality = New System.Windows.Forms.Label
        Me.LabelFormat = New System.Windows.Forms.Label
        Me.LabelPixel = New System.Windows.Forms.Label
        Me.ButtonClipboard = New System.Windows.Forms.Button
        Me.ButtonFile = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.GroupSize.SuspendLayout()
        CType(Me.NumCtlHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumCtlWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupOptions.SuspendLayout()
        CType(Me.NumCtlQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupSize
        '
        Me.GroupSize.Controls.Add(Me.NumCtlHeight)
        Me.GroupSize.Controls.Add(Me.NumCtlWidth)
        Me.GroupSize.Controls.Add(Me.LabelHeight)
        Me.GroupSize.Controls.Add(Me.LabelWidth)
        Me.GroupSize.Controls.Add(Me.CheckSize)
        Me.GroupSize.Location = New System.Drawing.Point(8, 8)
        Me.GroupSize.Name = "GroupSize"
        Me.GroupSize.Size = New System.Drawing.Size(224, 112)
        Me.GroupSize.TabIndex = 0
        Me.GroupSize.TabStop = False
        Me.GroupSize.Text = "サイズ"
        '
        'NumCtlHeight
        '
        Me.NumCtlHeight.Location = New System.Drawing.Point(80, 72)
        Me.NumCtlHeight.Name = "NumCtlHeight"
        Me.NumCtlHeight.Size = New System.Drawing.Size(64, 19)
        Me.NumCtlHeight.TabIndex = 4
        '
        'NumCtlWidth
        '
        Me.NumCtlWidth.Location = New System.Drawing.Point(80, 48)
        Me.NumCtlWidth.Name = "NumCtlWidth"
        Me.NumCtlWidth.Size = New System.Drawing.Size(64, 19)
        Me.NumCtlWidth.TabIndex = 3
        '
        'LabelHeight
        '
        Me.LabelHeight.Location = New System.Drawing.Point(32, 72)
        Me.LabelHeight.Name = "LabelHeight"
        Me.LabelHeight.Size = New System.Drawing.Size(32, 16)
        Me.LabelHeight.TabIndex = 2
        Me.LabelHeight.Text = "高さ："
        Me.LabelHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelWidth
        '
        Me.LabelWidth.Location = New System.Drawing.Point(32, 48)
        Me.LabelWidth.Name = "LabelWidth"
        Me.LabelWidth.Size = New System.Drawing.Size(32, 16)
        Me.LabelWidth.TabIndex = 1
        Me.LabelWidth.Text = "幅："
        Me.LabelWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckSize
        '
        Me.CheckSize.Location = New System.Drawing.Point(16, 24)
        Me.CheckSize.Name = "CheckSize"
        Me.CheckSize.Size = New System.Drawing.Size(112, 16)
        Me.CheckSize.TabIndex = 0
        Me.CheckSize.Text = "サイズを指定する"
        '
        'GroupOptions
        '
        Me.GroupOptions.Controls.Add(Me.CheckGray)
        Me.GroupOptions.Controls.Add(Me.NumCtlQuality)
        Me.GroupOptions.Controls.Add(Me.ComboFormat)
        Me.GroupOptions.Controls.Add(Me.ComboPixel)
        Me.GroupOptions.Controls.Add(Me.LabelQuality)
        Me.GroupOptions.Controls.Add(Me.LabelFormat)
        Me.GroupOptions.Controls.Add(Me.LabelPixel)
        Me.GroupOptions.Location = New System.Drawing.Point(8, 128)
        Me.GroupOptions.Name = "GroupOptions"
        Me.GroupOptions.Size = New System.Drawing.Size(224, 128)
        Me.GroupOptions.TabIndex = 1
        Me.GroupOptions.TabStop = False
        Me.GroupOptions.Text = "オプション"
        '
        'CheckGray
        '
        Me.CheckGray.Location = New System.Drawing.Point(80, 96)
        Me.CheckGray.Name = "CheckGray"
        Me.CheckGray.Size = New System.Drawing.Size(128, 16)
        Me.CheckGray.TabIndex = 6
        Me.CheckGray.Text = "グレイスケールで出力"
        '
        'NumCtlQuality
        '
        Me.NumCtlQuality.Location = New System.Drawing.Point(80, 72)
        Me.NumCtlQuality.Name = "NumCtlQuality"
        Me.NumCtlQuality.Size = New System.Drawing.Size(64, 19)
        Me.NumCtlQuality.TabIndex = 5
        Me.NumCtlQuality.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'ComboFormat
        '
        Me.ComboFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboFormat.Location = New System.Drawing.Point(80, 48)
        Me.ComboFormat.Name = "ComboFormat"
        Me.ComboFormat.Size = New System.Drawing.Size(120, 20)
        Me.ComboFormat.TabIndex = 4
        '
        'ComboPixel
        '
        Me.ComboPixel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboPixel.Location = New System.Drawing.Point(80, 24)
        Me.ComboPixel.Name = "ComboPixel"
        Me.ComboPixel.Size = New System.Drawing.Size(120, 20)
        Me.ComboPixel.TabIndex = 3
        '
        'LabelQuality
        '
        Me.LabelQuality.Location = New System.Drawing.Point(8, 72)
        Me.LabelQuality.Name = "LabelQuality"
        Me.LabelQuality.Size = New System.Drawing.Size(72, 24)
        Me.LabelQuality.TabIndex = 2
        Me.LabelQuality.Text = "画質(jpeg）："
        Me.LabelQuality.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFormat
        '
        Me.LabelFormat.Location = New System.Drawing.Point(8, 48)
        Me.LabelFormat.Name = "LabelFormat"
        Me.LabelFormat.Size = New System.Drawing.Size(72, 16)
        Me.LabelFormat.TabIndex = 1
        Me.LabelFormat.Text = "フォーマット："
        Me.LabelFormat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelPixel
        '
        Me.LabelPixel.Location = New System.Drawing.Point(8, 24)
        Me.LabelPixel.Name = "LabelPixel"
        Me.LabelPixel.Size = New System.Drawing.Size(72, 16)
        Me.LabelPixel.TabIndex = 0
        Me.LabelPixel.Text = "解像度："
        Me.LabelPixel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonClipboard
        '
        Me.ButtonClipboard.Location = New System.Drawing.Point(8, 264)
        Me.ButtonClipboard.Name = "ButtonClipboard"
        Me.ButtonClipboard.Size = New System.Drawing.Size(224, 24)
        Me.ButtonClipboard.TabIndex = 2
        Me.ButtonClipboard.Text = "クリップボードにコピー"
        '
        'ButtonFile
        '
        Me.ButtonFile.Location = New System.Drawing.Point(8, 296)
        Me.ButtonFile.Name = "ButtonFile"
        Me.ButtonFile.Size = New System.Drawing.Size(224, 24)
        Me.ButtonFile.TabIndex = 3
        Me.ButtonFile.Text = "ファイルに出力"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(160, 328)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(72, 24)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "キャンセル"
        '
        'SaveImageDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(240, 357)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonFile)
        Me.Controls.Add(Me.ButtonClipboard)
        Me.Controls.Add(Me.GroupOptions)
        Me.Controls.Add(Me.GroupSize)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "SaveImageDialog"
        Me.Text = "画像出力"
        Me.GroupSize.ResumeLayout(False)
        CType(Me.NumCtlHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumCtlWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupOptions.ResumeLayout(False)
        CType(Me.NumCtlQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents GroupSize As System.Windows.Forms.GroupBox
    Friend WithEvents GroupOptions As System.Windows.Forms.GroupBox
    Friend WithEvents CheckSize As System.Windows.Forms.CheckBox
    Friend WithEvents LabelWidth As System.Windows.Forms.Label
    Friend WithEvents LabelPixel As System.Windows.Forms.Label
    Friend WithEvents LabelFormat As System.Windows.Forms.Label
    Friend WithEvents LabelQuality As System.Windows.Forms.Label
    Friend WithEvents ComboPixel As System.Windows.Forms.ComboBox
    Friend WithEvents ComboFormat As System.Windows.Forms.ComboBox
    Friend WithEvents NumCtlQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckGray As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonClipboard As System.Windows.Forms.Button
    Friend WithEvents ButtonFile As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents LabelHeight As System.Windows.Forms.Label
    Friend WithEvents NumCtlHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumCtlWidth As System.Windows.Forms.NumericUpDown

End Class

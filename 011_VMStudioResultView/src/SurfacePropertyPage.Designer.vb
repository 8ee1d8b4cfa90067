Partial Class SurfacePropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents drawFlatCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents smoothPaletteCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents FrameTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents surfaceTypeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents surfaceTypeThermographyRadio As System.Windows.Forms.RadioButton
    Friend WithEvents surfaceTypeCustomRadio As System.Windows.Forms.RadioButton
    Friend WithEvents lowColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents highColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lowColorText As System.Windows.Forms.TextBox
    Friend WithEvents highColorText As System.Windows.Forms.TextBox
    Friend WithEvents highColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents lowColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents framePaletteCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents transText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents transPercentTrack As System.Windows.Forms.TrackBar
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.surfaceTypeGroupBox = New System.Windows.Forms.GroupBox
        Me.surfaceTypeCustomRadio = New System.Windows.Forms.RadioButton
        Me.surfaceTypeThermographyRadio = New System.Windows.Forms.RadioButton
        Me.highColorButton = New Infragistics.Win.Misc.UltraButton
        Me.lowColorButton = New Infragistics.Win.Misc.UltraButton
        Me.lowColorText = New System.Windows.Forms.TextBox
        Me.highColorText = New System.Windows.Forms.TextBox
        Me.smoothPaletteCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.framePaletteCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.transText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label8 = New System.Windows.Forms.Label
        Me.transPercentTrack = New System.Windows.Forms.TrackBar
        Me.Label10 = New System.Windows.Forms.Label
        Me.drawFlatCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Label1 = New System.Windows.Forms.Label
        Me.FrameTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.highColorDialog = New System.Windows.Forms.ColorDialog
        Me.lowColorDialog = New System.Windows.Forms.ColorDialog
        Me.GroupBox3.SuspendLayout()
        Me.surfaceTypeGroupBox.SuspendLayout()
        CType(Me.transText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.transPercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FrameTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(304, 16)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "等高線図のスタイルなど、等高線図の基本設定を行います。"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.transPercentTrack)
        Me.GroupBox3.Controls.Add(Me.surfaceTypeGroupBox)
        Me.GroupBox3.Controls.Add(Me.drawFlatCheck)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.FrameTypeCombo)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.smoothPaletteCheck)
        Me.GroupBox3.Controls.Add(Me.transText)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.framePaletteCheck)
        Me.GroupBox3.Location = New System.Drawing.Point(22, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(454, 288)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本設定"
        '
        'surfaceTypeGroupBox
        '
        Me.surfaceTypeGroupBox.Controls.Add(Me.surfaceTypeCustomRadio)
        Me.surfaceTypeGroupBox.Controls.Add(Me.surfaceTypeThermographyRadio)
        Me.surfaceTypeGroupBox.Controls.Add(Me.highColorButton)
        Me.surfaceTypeGroupBox.Controls.Add(Me.lowColorButton)
        Me.surfaceTypeGroupBox.Controls.Add(Me.lowColorText)
        Me.surfaceTypeGroupBox.Controls.Add(Me.highColorText)
        Me.surfaceTypeGroupBox.Location = New System.Drawing.Point(20, 16)
        Me.surfaceTypeGroupBox.Name = "surfaceTypeGroupBox"
        Me.surfaceTypeGroupBox.Size = New System.Drawing.Size(416, 96)
        Me.surfaceTypeGroupBox.TabIndex = 24
        Me.surfaceTypeGroupBox.TabStop = False
        Me.surfaceTypeGroupBox.Text = "色の付け方"
        '
        'surfaceTypeCustomRadio
        '
        Me.surfaceTypeCustomRadio.Location = New System.Drawing.Point(20, 60)
        Me.surfaceTypeCustomRadio.Name = "surfaceTypeCustomRadio"
        Me.surfaceTypeCustomRadio.Size = New System.Drawing.Size(68, 20)
        Me.surfaceTypeCustomRadio.TabIndex = 1
        Me.surfaceTypeCustomRadio.Text = "色指定"
        '
        'surfaceTypeThermographyRadio
        '
        Me.surfaceTypeThermographyRadio.Location = New System.Drawing.Point(20, 24)
        Me.surfaceTypeThermographyRadio.Name = "surfaceTypeThermographyRadio"
        Me.surfaceTypeThermographyRadio.Size = New System.Drawing.Size(96, 20)
        Me.surfaceTypeThermographyRadio.TabIndex = 0
        Me.surfaceTypeThermographyRadio.Text = "サーモグラフィ"
        '
        'highColorButton
        '
        Me.highColorButton.Location = New System.Drawing.Point(308, 56)
        Me.highColorButton.Name = "highColorButton"
        Me.highColorButton.Size = New System.Drawing.Size(96, 24)
        Me.highColorButton.TabIndex = 0
        Me.highColorButton.Text = "高い場所の色"
        '
        'lowColorButton
        '
        Me.lowColorButton.Location = New System.Drawing.Point(156, 56)
        Me.lowColorButton.Name = "lowColorButton"
        Me.lowColorButton.Size = New System.Drawing.Size(96, 24)
        Me.lowColorButton.TabIndex = 17
        Me.lowColorButton.Text = "低い場所の色"
        '
        'lowColorText
        '
        Me.lowColorText.Enabled = False
        Me.lowColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lowColorText.Location = New System.Drawing.Point(116, 60)
        Me.lowColorText.Name = "lowColorText"
        Me.lowColorText.ReadOnly = True
        Me.lowColorText.Size = New System.Drawing.Size(32, 16)
        Me.lowColorText.TabIndex = 18
        Me.lowColorText.TabStop = False
        Me.lowColorText.Text = ""
        '
        'highColorText
        '
        Me.highColorText.Enabled = False
        Me.highColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.highColorText.Location = New System.Drawing.Point(264, 60)
        Me.highColorText.Name = "highColorText"
        Me.highColorText.ReadOnly = True
        Me.highColorText.Size = New System.Drawing.Size(32, 16)
        Me.highColorText.TabIndex = 1
        Me.highColorText.TabStop = False
        Me.highColorText.Text = ""
        '
        'smoothPaletteCheck
        '
        Me.smoothPaletteCheck.Location = New System.Drawing.Point(28, 176)
        Me.smoothPaletteCheck.Name = "smoothPaletteCheck"
        Me.smoothPaletteCheck.Size = New System.Drawing.Size(236, 20)
        Me.smoothPaletteCheck.TabIndex = 21
        Me.smoothPaletteCheck.Text = "色を変化をスムースにする"
        '
        'framePaletteCheck
        '
        Me.framePaletteCheck.Location = New System.Drawing.Point(256, 244)
        Me.framePaletteCheck.Name = "framePaletteCheck"
        Me.framePaletteCheck.Size = New System.Drawing.Size(192, 20)
        Me.framePaletteCheck.TabIndex = 22
        Me.framePaletteCheck.Text = "フレームの色を標高の色と合わせる"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(124, 140)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "%"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(332, 152)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "100%"
        '
        'transText
        '
        Me.transText.Location = New System.Drawing.Point(88, 132)
        Me.transText.Name = "transText"
        Me.transText.Size = New System.Drawing.Size(32, 21)
        Me.transText.TabIndex = 14
        Me.transText.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(160, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 12)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "0"
        '
        'transPercentTrack
        '
        Me.transPercentTrack.AutoSize = False
        Me.transPercentTrack.Location = New System.Drawing.Point(152, 120)
        Me.transPercentTrack.Maximum = 100
        Me.transPercentTrack.Name = "transPercentTrack"
        Me.transPercentTrack.Size = New System.Drawing.Size(192, 40)
        Me.transPercentTrack.TabIndex = 10
        Me.transPercentTrack.TickFrequency = 10
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(28, 136)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "透過度"
        '
        'drawFlatCheck
        '
        Me.drawFlatCheck.Location = New System.Drawing.Point(28, 208)
        Me.drawFlatCheck.Name = "drawFlatCheck"
        Me.drawFlatCheck.Size = New System.Drawing.Size(132, 20)
        Me.drawFlatCheck.TabIndex = 20
        Me.drawFlatCheck.Text = "平面表示する"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(28, 248)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "フレームの種類"
        '
        'FrameTypeCombo
        '
        Me.FrameTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.FrameTypeCombo.Location = New System.Drawing.Point(108, 244)
        Me.FrameTypeCombo.Name = "FrameTypeCombo"
        Me.FrameTypeCombo.Size = New System.Drawing.Size(136, 21)
        Me.FrameTypeCombo.TabIndex = 1
        '
        'SurfacePropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label12)
        Me.Name = "SurfacePropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        Me.surfaceTypeGroupBox.ResumeLayout(False)
        CType(Me.transText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.transPercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FrameTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

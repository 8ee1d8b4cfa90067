<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RadarPropertyPage
  Inherits System.Windows.Forms.UserControl

  'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub
  Friend WithEvents Label12 As System.Windows.Forms.Label
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents RadarTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
  Friend WithEvents radarFillColorLabel As System.Windows.Forms.Label
  Friend WithEvents radarFillColorButton As Infragistics.Win.Misc.UltraButton
  Friend WithEvents RadarFillColorText As System.Windows.Forms.TextBox
  Friend WithEvents radarFillColorDialog As System.Windows.Forms.ColorDialog

  'Windows フォーム デザイナで必要です。
  Private components As System.ComponentModel.IContainer

  'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
  'Windows フォーム デザイナを使用して変更できます。  
  'コード エディタを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.Label12 = New System.Windows.Forms.Label
    Me.GroupBox3 = New System.Windows.Forms.GroupBox
    Me.radarFillColorLabel = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.RadarTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
    Me.radarFillColorButton = New Infragistics.Win.Misc.UltraButton
    Me.RadarFillColorText = New System.Windows.Forms.TextBox
    Me.radarFillColorDialog = New System.Windows.Forms.ColorDialog
    Me.GroupBox3.SuspendLayout()
    CType(Me.RadarTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label12
    '
    Me.Label12.Location = New System.Drawing.Point(20, 12)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(324, 16)
    Me.Label12.TabIndex = 17
    Me.Label12.Text = "棒の形や横幅といった、棒グラフの描画に関する設定を行います。"
    '
    'GroupBox3
    '
    Me.GroupBox3.Controls.Add(Me.radarFillColorLabel)
    Me.GroupBox3.Controls.Add(Me.Label1)
    Me.GroupBox3.Controls.Add(Me.RadarTypeCombo)
    Me.GroupBox3.Controls.Add(Me.radarFillColorButton)
    Me.GroupBox3.Controls.Add(Me.RadarFillColorText)
    Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(440, 112)
    Me.GroupBox3.TabIndex = 19
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "基本設定"
    '
    'radarFillColorLabel
    '
    Me.radarFillColorLabel.Location = New System.Drawing.Point(36, 72)
    Me.radarFillColorLabel.Name = "radarFillColorLabel"
    Me.radarFillColorLabel.Size = New System.Drawing.Size(76, 16)
    Me.radarFillColorLabel.TabIndex = 16
    Me.radarFillColorLabel.Text = "塗りつぶしの色"
    '
    'Label1
    '
    Me.Label1.Location = New System.Drawing.Point(36, 32)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(80, 16)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "スタイル"
    '
    'RadarTypeCombo
    '
    Me.RadarTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
    Me.RadarTypeCombo.Location = New System.Drawing.Point(124, 28)
    Me.RadarTypeCombo.Name = "RadarTypeCombo"
    Me.RadarTypeCombo.Size = New System.Drawing.Size(168, 21)
    Me.RadarTypeCombo.TabIndex = 1
    '
    'radarFillColorButton
    '
    Me.radarFillColorButton.Location = New System.Drawing.Point(172, 68)
    Me.radarFillColorButton.Name = "radarFillColorButton"
    Me.radarFillColorButton.Size = New System.Drawing.Size(92, 24)
    Me.radarFillColorButton.TabIndex = 0
    Me.radarFillColorButton.Text = "色の選択"
    '
    'RadarFillColorText
    '
    Me.RadarFillColorText.Enabled = False
    Me.RadarFillColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.RadarFillColorText.Location = New System.Drawing.Point(124, 72)
    Me.RadarFillColorText.Name = "RadarFillColorText"
    Me.RadarFillColorText.ReadOnly = True
    Me.RadarFillColorText.Size = New System.Drawing.Size(32, 16)
    Me.RadarFillColorText.TabIndex = 1
    Me.RadarFillColorText.TabStop = False
    Me.RadarFillColorText.Text = ""
    '
    'RadarPropertyPage
    '
    Me.Controls.Add(Me.GroupBox3)
    Me.Controls.Add(Me.Label12)
    Me.Name = "RadarPropertyPage"
    Me.Size = New System.Drawing.Size(484, 360)
    Me.GroupBox3.ResumeLayout(False)
    CType(Me.RadarTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class

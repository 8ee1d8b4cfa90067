Partial Class PolarPropertyPage
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents polarFillColorLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents polarFillColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents PolarTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents polarFillColorText As System.Windows.Forms.TextBox
    Friend WithEvents startEndLineVisibleCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents polarFillColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'UserControl1 は、コンポーネント デザイナの一覧をサポートするために必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.startEndLineVisibleCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.polarFillColorLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PolarTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.polarFillColorButton = New Infragistics.Win.Misc.UltraButton
        Me.polarFillColorText = New System.Windows.Forms.TextBox
        Me.polarFillColorDialog = New System.Windows.Forms.ColorDialog
        Me.GroupBox3.SuspendLayout()
        CType(Me.PolarTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(420, 16)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "ポーラーチャートの描画に関する基本設定を行います。"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.startEndLineVisibleCheck)
        Me.GroupBox3.Controls.Add(Me.polarFillColorLabel)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.PolarTypeCombo)
        Me.GroupBox3.Controls.Add(Me.polarFillColorButton)
        Me.GroupBox3.Controls.Add(Me.polarFillColorText)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 148)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本設定"
        '
        'startEndLineVisibleCheck
        '
        Me.startEndLineVisibleCheck.Location = New System.Drawing.Point(36, 108)
        Me.startEndLineVisibleCheck.Name = "startEndLineVisibleCheck"
        Me.startEndLineVisibleCheck.Size = New System.Drawing.Size(256, 20)
        Me.startEndLineVisibleCheck.TabIndex = 17
        Me.startEndLineVisibleCheck.Text = "始点と終点を結ぶ"
        '
        'polarFillColorLabel
        '
        Me.polarFillColorLabel.Location = New System.Drawing.Point(36, 72)
        Me.polarFillColorLabel.Name = "polarFillColorLabel"
        Me.polarFillColorLabel.Size = New System.Drawing.Size(80, 16)
        Me.polarFillColorLabel.TabIndex = 16
        Me.polarFillColorLabel.Text = "塗りつぶしの色"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "スタイル"
        '
        'PolarTypeCombo
        '
        Me.PolarTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.PolarTypeCombo.Location = New System.Drawing.Point(124, 28)
        Me.PolarTypeCombo.Name = "PolarTypeCombo"
        Me.PolarTypeCombo.Size = New System.Drawing.Size(168, 21)
        Me.PolarTypeCombo.TabIndex = 1
        '
        'polarFillColorButton
        '
        Me.polarFillColorButton.Location = New System.Drawing.Point(172, 68)
        Me.polarFillColorButton.Name = "polarFillColorButton"
        Me.polarFillColorButton.Size = New System.Drawing.Size(92, 24)
        Me.polarFillColorButton.TabIndex = 0
        Me.polarFillColorButton.Text = "色の選択"
        '
        'polarFillColorText
        '
        Me.polarFillColorText.Enabled = False
        Me.polarFillColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.polarFillColorText.Location = New System.Drawing.Point(124, 72)
        Me.polarFillColorText.Name = "polarFillColorText"
        Me.polarFillColorText.ReadOnly = True
        Me.polarFillColorText.Size = New System.Drawing.Size(32, 16)
        Me.polarFillColorText.TabIndex = 1
        Me.polarFillColorText.TabStop = False
        Me.polarFillColorText.Text = ""
        '
        'PolarPropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label12)
        Me.Name = "PolarPropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.PolarTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

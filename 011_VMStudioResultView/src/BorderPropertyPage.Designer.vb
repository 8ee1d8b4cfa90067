Partial Class BorderPropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents borderPatternCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents borderColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents borderColorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents borderColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BorderWidthUpDown As System.Windows.Forms.NumericUpDown

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.borderPatternCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.borderColorButton = New Infragistics.Win.Misc.UltraButton
        Me.borderColorTextBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.borderColorDialog = New System.Windows.Forms.ColorDialog
        Me.BorderWidthUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        CType(Me.borderPatternCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BorderWidthUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.BorderWidthUpDown)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.borderPatternCombo)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.borderColorButton)
        Me.GroupBox3.Controls.Add(Me.borderColorTextBox)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 180)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ボーダーの設定"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "ボーダーの色"
        '
        'borderPatternCombo
        '
        Me.borderPatternCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.borderPatternCombo.Location = New System.Drawing.Point(124, 32)
        Me.borderPatternCombo.Name = "borderPatternCombo"
        Me.borderPatternCombo.Size = New System.Drawing.Size(168, 21)
        Me.borderPatternCombo.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "ボーダーのパターン"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(24, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(76, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "ボーダーの太さ"
        '
        'borderColorButton
        '
        Me.borderColorButton.Location = New System.Drawing.Point(180, 132)
        Me.borderColorButton.Name = "borderColorButton"
        Me.borderColorButton.Size = New System.Drawing.Size(92, 24)
        Me.borderColorButton.TabIndex = 19
        Me.borderColorButton.Text = "色の選択"
        '
        'borderColorTextBox
        '
        Me.borderColorTextBox.Enabled = False
        Me.borderColorTextBox.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.borderColorTextBox.Location = New System.Drawing.Point(124, 136)
        Me.borderColorTextBox.Name = "borderColorTextBox"
        Me.borderColorTextBox.ReadOnly = True
        Me.borderColorTextBox.Size = New System.Drawing.Size(32, 16)
        Me.borderColorTextBox.TabIndex = 20
        Me.borderColorTextBox.TabStop = False
        Me.borderColorTextBox.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(432, 16)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "ボーダーの描画に関する設定を行います"
        '
        'BorderWidthUpDown
        '
        Me.BorderWidthUpDown.Location = New System.Drawing.Point(124, 84)
        Me.BorderWidthUpDown.Name = "BorderWidthUpDown"
        Me.BorderWidthUpDown.Size = New System.Drawing.Size(40, 19)
        Me.BorderWidthUpDown.TabIndex = 22
        Me.BorderWidthUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(164, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "pt"
        '
        'BorderPropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label4)
        Me.Name = "BorderPropertyPage"
        Me.Size = New System.Drawing.Size(496, 380)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.borderPatternCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BorderWidthUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

Imports VMStudio.ResultView
Namespace Global.VMStudio.ResultView
Partial Class LinePropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LineTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lineColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lineColorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents lineColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LineWidthUpDown As System.Windows.Forms.NumericUpDown
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LineWidthUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LineTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label10 = New System.Windows.Forms.Label
        Me.lineColorButton = New Infragistics.Win.Misc.UltraButton
        Me.lineColorTextBox = New System.Windows.Forms.TextBox
        Me.lineColorDialog = New System.Windows.Forms.ColorDialog
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        CType(Me.LineWidthUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LineTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.LineWidthUpDown)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.LineTypeCombo)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.lineColorButton)
        Me.GroupBox3.Controls.Add(Me.lineColorTextBox)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 180)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "線の設定"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(160, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 16)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "pt"
        '
        'LineWidthUpDown
        '
        Me.LineWidthUpDown.Location = New System.Drawing.Point(120, 84)
        Me.LineWidthUpDown.Name = "LineWidthUpDown"
        Me.LineWidthUpDown.Size = New System.Drawing.Size(40, 19)
        Me.LineWidthUpDown.TabIndex = 22
        Me.LineWidthUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(36, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 16)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "線の色"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "線のスタイル"
        '
        'LineTypeCombo
        '
        Me.LineTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.LineTypeCombo.Location = New System.Drawing.Point(120, 28)
        Me.LineTypeCombo.Name = "LineTypeCombo"
        Me.LineTypeCombo.Size = New System.Drawing.Size(168, 21)
        Me.LineTypeCombo.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(36, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "線の太さ"
        '
        'lineColorButton
        '
        Me.lineColorButton.Location = New System.Drawing.Point(176, 132)
        Me.lineColorButton.Name = "lineColorButton"
        Me.lineColorButton.Size = New System.Drawing.Size(92, 24)
        Me.lineColorButton.TabIndex = 19
        Me.lineColorButton.Text = "色の選択"
        '
        'lineColorTextBox
        '
        Me.lineColorTextBox.Enabled = False
        Me.lineColorTextBox.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lineColorTextBox.Location = New System.Drawing.Point(120, 136)
        Me.lineColorTextBox.Name = "lineColorTextBox"
        Me.lineColorTextBox.ReadOnly = True
        Me.lineColorTextBox.Size = New System.Drawing.Size(32, 16)
        Me.lineColorTextBox.TabIndex = 20
        Me.lineColorTextBox.TabStop = False
        Me.lineColorTextBox.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(432, 16)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "線の描画に関する設定を行います"
        '
        'LinePropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label4)
        Me.Name = "LinePropertyPage"
        Me.Size = New System.Drawing.Size(480, 388)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.LineWidthUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LineTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace

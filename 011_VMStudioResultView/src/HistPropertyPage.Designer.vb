Partial Class HistPropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label12 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents intervalText As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.intervalText = New System.Windows.Forms.TextBox
        Me.intervalLabel = New System.Windows.Forms.Label
        Me.blockNumUpDown = New System.Windows.Forms.NumericUpDown
        Me.blockNumLabel = New System.Windows.Forms.Label
        Me.blockAdjustCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.useIntervalRadio = New System.Windows.Forms.RadioButton
        Me.useBlockRadio = New System.Windows.Forms.RadioButton
        Me.histMinLabel = New System.Windows.Forms.Label
        Me.histMinText = New System.Windows.Forms.TextBox
        Me.histMaxText = New System.Windows.Forms.TextBox
        Me.histMaxLabel = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.histMinMaxAutoCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.GroupBox1.SuspendLayout()
        CType(Me.blockNumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(324, 16)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "ヒストグラムの作成方法に関する設定を行います。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.intervalText)
        Me.GroupBox1.Controls.Add(Me.intervalLabel)
        Me.GroupBox1.Controls.Add(Me.blockNumUpDown)
        Me.GroupBox1.Controls.Add(Me.blockNumLabel)
        Me.GroupBox1.Controls.Add(Me.blockAdjustCheck)
        Me.GroupBox1.Controls.Add(Me.useIntervalRadio)
        Me.GroupBox1.Controls.Add(Me.useBlockRadio)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(440, 164)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ヒストグラム作成方法"
        '
        'intervalText
        '
        Me.intervalText.Location = New System.Drawing.Point(148, 128)
        Me.intervalText.Name = "intervalText"
        Me.intervalText.Size = New System.Drawing.Size(44, 19)
        Me.intervalText.TabIndex = 7
        Me.intervalText.Text = "10"
        '
        'intervalLabel
        '
        Me.intervalLabel.Location = New System.Drawing.Point(80, 132)
        Me.intervalLabel.Name = "intervalLabel"
        Me.intervalLabel.Size = New System.Drawing.Size(56, 16)
        Me.intervalLabel.TabIndex = 5
        Me.intervalLabel.Text = "刻み幅"
        '
        'blockNumUpDown
        '
        Me.blockNumUpDown.Location = New System.Drawing.Point(148, 44)
        Me.blockNumUpDown.Name = "blockNumUpDown"
        Me.blockNumUpDown.Size = New System.Drawing.Size(44, 19)
        Me.blockNumUpDown.TabIndex = 4
        '
        'blockNumLabel
        '
        Me.blockNumLabel.Location = New System.Drawing.Point(80, 48)
        Me.blockNumLabel.Name = "blockNumLabel"
        Me.blockNumLabel.Size = New System.Drawing.Size(56, 16)
        Me.blockNumLabel.TabIndex = 3
        Me.blockNumLabel.Text = "ブロック数"
        '
        'blockAdjustCheck
        '
        Me.blockAdjustCheck.Location = New System.Drawing.Point(80, 72)
        Me.blockAdjustCheck.Name = "blockAdjustCheck"
        Me.blockAdjustCheck.Size = New System.Drawing.Size(328, 16)
        Me.blockAdjustCheck.TabIndex = 2
        Me.blockAdjustCheck.Text = "端数を調整する"
        '
        'useIntervalRadio
        '
        Me.useIntervalRadio.Location = New System.Drawing.Point(40, 104)
        Me.useIntervalRadio.Name = "useIntervalRadio"
        Me.useIntervalRadio.Size = New System.Drawing.Size(248, 16)
        Me.useIntervalRadio.TabIndex = 1
        Me.useIntervalRadio.Text = "刻み幅を指定"
        '
        'useBlockRadio
        '
        Me.useBlockRadio.Location = New System.Drawing.Point(40, 24)
        Me.useBlockRadio.Name = "useBlockRadio"
        Me.useBlockRadio.Size = New System.Drawing.Size(248, 16)
        Me.useBlockRadio.TabIndex = 0
        Me.useBlockRadio.Text = "ブロック数を指定"
        '
        'histMinLabel
        '
        Me.histMinLabel.Location = New System.Drawing.Point(28, 48)
        Me.histMinLabel.Name = "histMinLabel"
        Me.histMinLabel.Size = New System.Drawing.Size(44, 16)
        Me.histMinLabel.TabIndex = 8
        Me.histMinLabel.Text = "最小値"
        '
        'histMinText
        '
        Me.histMinText.Location = New System.Drawing.Point(84, 44)
        Me.histMinText.Name = "histMinText"
        Me.histMinText.Size = New System.Drawing.Size(44, 19)
        Me.histMinText.TabIndex = 9
        Me.histMinText.Text = "0"
        '
        'histMaxText
        '
        Me.histMaxText.Location = New System.Drawing.Point(84, 72)
        Me.histMaxText.Name = "histMaxText"
        Me.histMaxText.Size = New System.Drawing.Size(44, 19)
        Me.histMaxText.TabIndex = 11
        Me.histMaxText.Text = "100"
        '
        'histMaxLabel
        '
        Me.histMaxLabel.Location = New System.Drawing.Point(28, 76)
        Me.histMaxLabel.Name = "histMaxLabel"
        Me.histMaxLabel.Size = New System.Drawing.Size(44, 16)
        Me.histMaxLabel.TabIndex = 10
        Me.histMaxLabel.Text = "最大値"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.histMinMaxAutoCheck)
        Me.GroupBox2.Controls.Add(Me.histMinText)
        Me.GroupBox2.Controls.Add(Me.histMaxLabel)
        Me.GroupBox2.Controls.Add(Me.histMinLabel)
        Me.GroupBox2.Controls.Add(Me.histMaxText)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 212)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(440, 108)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "集計の範囲"
        '
        'histMinMaxAutoCheck
        '
        Me.histMinMaxAutoCheck.Location = New System.Drawing.Point(28, 20)
        Me.histMinMaxAutoCheck.Name = "histMinMaxAutoCheck"
        Me.histMinMaxAutoCheck.Size = New System.Drawing.Size(212, 16)
        Me.histMinMaxAutoCheck.TabIndex = 12
        Me.histMinMaxAutoCheck.Text = "自動"
        '
        'HistPropertyPage
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "HistPropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.blockNumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents useIntervalRadio As System.Windows.Forms.RadioButton
    Friend WithEvents useBlockRadio As System.Windows.Forms.RadioButton
    Friend WithEvents histMinLabel As System.Windows.Forms.Label
    Friend WithEvents histMinText As System.Windows.Forms.TextBox
    Friend WithEvents histMaxText As System.Windows.Forms.TextBox
    Friend WithEvents histMaxLabel As System.Windows.Forms.Label
    Friend WithEvents histMinMaxAutoCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents intervalLabel As System.Windows.Forms.Label
    Friend WithEvents blockNumLabel As System.Windows.Forms.Label
    Friend WithEvents blockNumUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents blockAdjustCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
End Class

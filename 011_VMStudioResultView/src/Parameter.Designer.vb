Partial Class Parameter
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents ChartTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ExecButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CancellationButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ParamPanel As System.Windows.Forms.Panel
    Friend WithEvents RetryButton As Infragistics.Win.Misc.UltraButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ChartTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ParamPanel = New System.Windows.Forms.Panel()
        Me.ExecButton = New Infragistics.Win.Misc.UltraButton()
        Me.CancellationButton = New Infragistics.Win.Misc.UltraButton()
        Me.RetryButton = New Infragistics.Win.Misc.UltraButton()
        CType(Me.ChartTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ChartTypeCombo
        '
        Me.ChartTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.ChartTypeCombo.Location = New System.Drawing.Point(640, 12)
        Me.ChartTypeCombo.Name = "ChartTypeCombo"
        Me.ChartTypeCombo.Size = New System.Drawing.Size(128, 21)
        Me.ChartTypeCombo.TabIndex = 0
        Me.ChartTypeCombo.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(564, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "グラフの種類"
        Me.Label1.Visible = False
        '
        'ParamPanel
        '
        Me.ParamPanel.Location = New System.Drawing.Point(16, 12)
        Me.ParamPanel.Name = "ParamPanel"
        Me.ParamPanel.Size = New System.Drawing.Size(520, 388)
        Me.ParamPanel.TabIndex = 2
        '
        'ExecButton
        '
        Me.ExecButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ExecButton.Location = New System.Drawing.Point(284, 412)
        Me.ExecButton.Name = "ExecButton"
        Me.ExecButton.TabIndex = 3
        Me.ExecButton.Text = "OK"
        '
        'CancellationButton
        '
        Me.CancellationButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancellationButton.Location = New System.Drawing.Point(372, 412)
        Me.CancellationButton.Name = "CancellationButton"
        Me.CancellationButton.TabIndex = 5
        Me.CancellationButton.Text = "キャンセル"
        '
        'RetryButton
        '
        Me.RetryButton.Location = New System.Drawing.Point(460, 412)
        Me.RetryButton.Name = "RetryButton"
        Me.RetryButton.TabIndex = 6
        Me.RetryButton.Text = "適用"
        '
        'Parameter
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(550, 444)
        Me.Controls.Add(Me.RetryButton)
        Me.Controls.Add(Me.CancellationButton)
        Me.Controls.Add(Me.ExecButton)
        Me.Controls.Add(Me.ParamPanel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ChartTypeCombo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Parameter"
        Me.Text = "レイヤー設定ダイアログ"
        CType(Me.ChartTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class ChartMagnifyForm

#Region " Windows フォーム デザイナーで生成されたコード "

    Private components As System.ComponentModel.IContainer

    Friend WithEvents ViewPanel As System.Windows.Forms.Panel

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ViewPanel = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'ViewPanel
        '
        Me.ViewPanel.Location = New System.Drawing.Point(12, 12)
        Me.ViewPanel.Name = "ViewPanel"
        Me.ViewPanel.Size = New System.Drawing.Size(600, 420)
        Me.ViewPanel.TabIndex = 0
        '
        'ChartMagnifyForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(628, 446)
        Me.Controls.Add(Me.ViewPanel)
        Me.Name = "ChartMagnifyForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "チャートビュー"
        Me.ResumeLayout(False)
    End Sub

#End Region

End Class

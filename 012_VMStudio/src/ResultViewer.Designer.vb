Partial Class ResultViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ViewPanel As System.Windows.Forms.Panel

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ViewPanel = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'ViewPanel
        '
        Me.ViewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ViewPanel.Location = New System.Drawing.Point(0, 0)
        Me.ViewPanel.Name = "ViewPanel"
        Me.ViewPanel.Size = New System.Drawing.Size(840, 502)
        Me.ViewPanel.TabIndex = 2
        '
        'ResultViewer
        '
        Me.Controls.Add(Me.ViewPanel)
        Me.Name = "ResultViewer"
        Me.Size = New System.Drawing.Size(840, 502)
        Me.ResumeLayout(False)

    End Sub

End Class

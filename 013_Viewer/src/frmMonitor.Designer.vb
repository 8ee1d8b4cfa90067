Partial Class frmMonitor
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents txtCtlMsg As System.Windows.Forms.TextBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタは使用しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtCtlMsg = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtCtlMsg
        '
        Me.txtCtlMsg.Location = New System.Drawing.Point(72, 104)
        Me.txtCtlMsg.MaxLength = 0
        Me.txtCtlMsg.Name = "txtCtlMsg"
        Me.txtCtlMsg.Size = New System.Drawing.Size(256, 19)
        Me.txtCtlMsg.TabIndex = 0
        Me.txtCtlMsg.Text = ""
        Me.txtCtlMsg.Visible = False
        '
        'frmMonitor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(400, 224)
        Me.Controls.Add(Me.txtCtlMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMonitor"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
End Class

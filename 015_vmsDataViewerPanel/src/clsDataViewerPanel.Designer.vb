Partial Class clsDataViewerPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl1 はコンポーネント クラスをオーバーライドしてクリーンアップを実行します。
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        '
        'clsDataViewerPanel
        '
        Me.Name = "clsDataViewerPanel"

    End Sub

End Class

Partial Class ParamBase
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                Dim i As Integer
                Dim j As Integer
                For i = m_tabControl.TabPages.Count - 1 To 0 Step -1
                    For j = m_tabControl.TabPages(i).Controls.Count - 1 To 0 Step -1
                        m_tabControl.TabPages(i).Controls(j).Dispose()
                    Next
                    m_tabControl.TabPages(i).Dispose()
                Next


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
        'ParamBase
        '
        Me.Name = "ParamBase"
        Me.Size = New System.Drawing.Size(552, 372)

    End Sub

End Class

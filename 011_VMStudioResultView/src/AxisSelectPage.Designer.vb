Partial Public Class AxisSelectPage
    Inherits System.Windows.Forms.UserControl

    ' Form が Dispose されるときに、コンポーネントの一覧が消去されるようにします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows フォーム デザイナーで必要です。 "

    Private components As System.ComponentModel.IContainer

    ' 注意: 以下のプロシージャは、Windows フォーム デザイナーで必要です。
    ' 変更を行うには、Windows フォーム デザイナーを使用してください。
    ' コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.YAxisCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.XAxisCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.GroupBox3.SuspendLayout()
        CType(Me.YAxisCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XAxisCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(432, 16)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "対応させる軸の選択を行います"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.YAxisCombo)
        Me.GroupBox3.Controls.Add(Me.XAxisCombo)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 120)
        Me.GroupBox3.TabIndex = 25
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "軸選択"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(68, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "対応させるY軸"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(68, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "対応させるX軸"
        '
        'YAxisCombo
        '
        Me.YAxisCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.YAxisCombo.Location = New System.Drawing.Point(168, 72)
        Me.YAxisCombo.Name = "YAxisCombo"
        Me.YAxisCombo.Size = New System.Drawing.Size(160, 21)
        Me.YAxisCombo.TabIndex = 3
        '
        'XAxisCombo
        '
        Me.XAxisCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.XAxisCombo.Location = New System.Drawing.Point(168, 28)
        Me.XAxisCombo.Name = "XAxisCombo"
        Me.XAxisCombo.Size = New System.Drawing.Size(160, 21)
        Me.XAxisCombo.TabIndex = 2
        '
        'AxisSelectPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label4)
        Me.Name = "AxisSelectPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.YAxisCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XAxisCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents XAxisCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents YAxisCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
#End Region

End Class

Partial Class PointPropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl は、コンポーネント一覧を破棄するために dispose をオーバーライドします。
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

    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents colorSelectButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents PointTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents pointSizeText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pointSizePercentTrack As System.Windows.Forms.TrackBar
    Friend WithEvents PointColorText As System.Windows.Forms.TextBox
    Friend WithEvents PointColorDialog As System.Windows.Forms.ColorDialog
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PointTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.pointSizeText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.pointSizePercentTrack = New System.Windows.Forms.TrackBar
        Me.colorSelectButton = New Infragistics.Win.Misc.UltraButton
        Me.PointColorText = New System.Windows.Forms.TextBox
        Me.PointColorDialog = New System.Windows.Forms.ColorDialog
        Me.GroupBox3.SuspendLayout()
        CType(Me.PointTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pointSizeText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pointSizePercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(420, 16)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "点の形や大きさといった、散布図の描画に関する設定を行います。"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.PointTypeCombo)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.pointSizeText)
        Me.GroupBox3.Controls.Add(Me.pointSizePercentTrack)
        Me.GroupBox3.Controls.Add(Me.colorSelectButton)
        Me.GroupBox3.Controls.Add(Me.PointColorText)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 164)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本設定"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(36, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "点の色"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(180, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 12)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "0"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "点のスタイル"
        '
        'PointTypeCombo
        '
        Me.PointTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.PointTypeCombo.Location = New System.Drawing.Point(120, 28)
        Me.PointTypeCombo.Name = "PointTypeCombo"
        Me.PointTypeCombo.Size = New System.Drawing.Size(168, 21)
        Me.PointTypeCombo.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(36, 84)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "点の大きさ"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(156, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "%"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(340, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "100%"
        '
        'pointSizeText
        '
        Me.pointSizeText.Location = New System.Drawing.Point(120, 80)
        Me.pointSizeText.Name = "pointSizeText"
        Me.pointSizeText.Size = New System.Drawing.Size(32, 21)
        Me.pointSizeText.TabIndex = 14
        Me.pointSizeText.Text = "0"
        '
        'pointSizePercentTrack
        '
        Me.pointSizePercentTrack.Location = New System.Drawing.Point(172, 64)
        Me.pointSizePercentTrack.Maximum = 100
        Me.pointSizePercentTrack.Name = "pointSizePercentTrack"
        Me.pointSizePercentTrack.Size = New System.Drawing.Size(192, 45)
        Me.pointSizePercentTrack.TabIndex = 10
        Me.pointSizePercentTrack.TickFrequency = 10
        '
        'colorSelectButton
        '
        Me.colorSelectButton.Location = New System.Drawing.Point(168, 124)
        Me.colorSelectButton.Name = "colorSelectButton"
        Me.colorSelectButton.Size = New System.Drawing.Size(92, 24)
        Me.colorSelectButton.TabIndex = 0
        Me.colorSelectButton.Text = "色の選択"
        '
        'PointColorText
        '
        Me.PointColorText.Enabled = False
        Me.PointColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PointColorText.Location = New System.Drawing.Point(120, 128)
        Me.PointColorText.Name = "PointColorText"
        Me.PointColorText.ReadOnly = True
        Me.PointColorText.Size = New System.Drawing.Size(32, 16)
        Me.PointColorText.TabIndex = 1
        Me.PointColorText.TabStop = False
        Me.PointColorText.Text = ""
        '
        'PointPropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label12)
        Me.Name = "PointPropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.PointTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pointSizeText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pointSizePercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

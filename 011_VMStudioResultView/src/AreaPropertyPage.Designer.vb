Partial Class AreaPropertyPage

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
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents areaWidthTextBox As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents areaWidthPercentTrack As System.Windows.Forms.TrackBar
    Friend WithEvents areaColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents areaColorTextBox As System.Windows.Forms.TextBox
    Friend WithEvents separetorVisibleCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents areaColorDialog As System.Windows.Forms.ColorDialog

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.separetorVisibleCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.areaWidthTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.areaWidthPercentTrack = New System.Windows.Forms.TrackBar
        Me.areaColorButton = New Infragistics.Win.Misc.UltraButton
        Me.areaColorTextBox = New System.Windows.Forms.TextBox
        Me.areaColorDialog = New System.Windows.Forms.ColorDialog
        Me.GroupBox3.SuspendLayout()
        CType(Me.areaWidthTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.areaWidthPercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(432, 16)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "エリアチャートの描画に関する設定を行います"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.separetorVisibleCheck)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.areaWidthTextBox)
        Me.GroupBox3.Controls.Add(Me.areaWidthPercentTrack)
        Me.GroupBox3.Controls.Add(Me.areaColorButton)
        Me.GroupBox3.Controls.Add(Me.areaColorTextBox)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 168)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "エリアの設定"
        '
        'separetorVisibleCheck
        '
        Me.separetorVisibleCheck.Location = New System.Drawing.Point(36, 132)
        Me.separetorVisibleCheck.Name = "separetorVisibleCheck"
        Me.separetorVisibleCheck.Size = New System.Drawing.Size(160, 20)
        Me.separetorVisibleCheck.TabIndex = 22
        Me.separetorVisibleCheck.Text = "セパレータを表示する"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(36, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "エリアの色"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(176, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 12)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "0"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(36, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "エリアの厚さ"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(152, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "%"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(348, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "100%"
        '
        'areaWidthTextBox
        '
        Me.areaWidthTextBox.Location = New System.Drawing.Point(120, 44)
        Me.areaWidthTextBox.Name = "areaWidthTextBox"
        Me.areaWidthTextBox.Size = New System.Drawing.Size(32, 21)
        Me.areaWidthTextBox.TabIndex = 14
        Me.areaWidthTextBox.Text = "0"
        '
        'areaWidthPercentTrack
        '
        Me.areaWidthPercentTrack.Location = New System.Drawing.Point(168, 28)
        Me.areaWidthPercentTrack.Maximum = 100
        Me.areaWidthPercentTrack.Name = "areaWidthPercentTrack"
        Me.areaWidthPercentTrack.Size = New System.Drawing.Size(204, 45)
        Me.areaWidthPercentTrack.TabIndex = 10
        Me.areaWidthPercentTrack.TickFrequency = 10
        '
        'areaColorButton
        '
        Me.areaColorButton.Location = New System.Drawing.Point(176, 92)
        Me.areaColorButton.Name = "areaColorButton"
        Me.areaColorButton.Size = New System.Drawing.Size(92, 24)
        Me.areaColorButton.TabIndex = 19
        Me.areaColorButton.Text = "色の選択"
        '
        'areaColorTextBox
        '
        Me.areaColorTextBox.Enabled = False
        Me.areaColorTextBox.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.areaColorTextBox.Location = New System.Drawing.Point(120, 96)
        Me.areaColorTextBox.Name = "areaColorTextBox"
        Me.areaColorTextBox.ReadOnly = True
        Me.areaColorTextBox.Size = New System.Drawing.Size(32, 16)
        Me.areaColorTextBox.TabIndex = 20
        Me.areaColorTextBox.TabStop = False
        Me.areaColorTextBox.Text = ""
        '
        'AreaPropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label4)
        Me.Name = "AreaPropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.areaWidthTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.areaWidthPercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HighLowPropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents highAreaColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents areaWidthTextBox As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents areaWidthPercentTrack As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lowAreaColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents highAreaColorText As System.Windows.Forms.TextBox
    Friend WithEvents lowAreaColorText As System.Windows.Forms.TextBox
    Friend WithEvents highAreaColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents lowAreaColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents separetorVisibleCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.separetorVisibleCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.lowAreaColorButton = New Infragistics.Win.Misc.UltraButton
        Me.lowAreaColorText = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.areaWidthTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.areaWidthPercentTrack = New System.Windows.Forms.TrackBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.highAreaColorButton = New Infragistics.Win.Misc.UltraButton
        Me.highAreaColorText = New System.Windows.Forms.TextBox
        Me.highAreaColorDialog = New System.Windows.Forms.ColorDialog
        Me.lowAreaColorDialog = New System.Windows.Forms.ColorDialog
        Me.GroupBox3.SuspendLayout()
        CType(Me.areaWidthTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.areaWidthPercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(420, 16)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "HighLowチャートの描画に関する基本的な設定を行います。"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.separetorVisibleCheck)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.lowAreaColorButton)
        Me.GroupBox3.Controls.Add(Me.lowAreaColorText)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.areaWidthTextBox)
        Me.GroupBox3.Controls.Add(Me.areaWidthPercentTrack)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.highAreaColorButton)
        Me.GroupBox3.Controls.Add(Me.highAreaColorText)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 204)
        Me.GroupBox3.TabIndex = 21
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本設定"
        '
        'separetorVisibleCheck
        '
        Me.separetorVisibleCheck.Location = New System.Drawing.Point(36, 164)
        Me.separetorVisibleCheck.Name = "separetorVisibleCheck"
        Me.separetorVisibleCheck.Size = New System.Drawing.Size(160, 20)
        Me.separetorVisibleCheck.TabIndex = 28
        Me.separetorVisibleCheck.Text = "セパレータを表示する"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Low エリアの色"
        '
        'lowAreaColorButton
        '
        Me.lowAreaColorButton.Location = New System.Drawing.Point(184, 124)
        Me.lowAreaColorButton.Name = "lowAreaColorButton"
        Me.lowAreaColorButton.Size = New System.Drawing.Size(92, 24)
        Me.lowAreaColorButton.TabIndex = 25
        Me.lowAreaColorButton.Text = "色の選択"
        '
        'lowAreaColorText
        '
        Me.lowAreaColorText.Enabled = False
        Me.lowAreaColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lowAreaColorText.Location = New System.Drawing.Point(132, 128)
        Me.lowAreaColorText.Name = "lowAreaColorText"
        Me.lowAreaColorText.ReadOnly = True
        Me.lowAreaColorText.Size = New System.Drawing.Size(32, 16)
        Me.lowAreaColorText.TabIndex = 26
        Me.lowAreaColorText.TabStop = False
        Me.lowAreaColorText.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(188, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 12)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "0"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "エリアの厚さ"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(164, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "%"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(352, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "100%"
        '
        'areaWidthTextBox
        '
        Me.areaWidthTextBox.Location = New System.Drawing.Point(132, 44)
        Me.areaWidthTextBox.Name = "areaWidthTextBox"
        Me.areaWidthTextBox.Size = New System.Drawing.Size(32, 21)
        Me.areaWidthTextBox.TabIndex = 23
        Me.areaWidthTextBox.Text = "0"
        '
        'areaWidthPercentTrack
        '
        Me.areaWidthPercentTrack.Location = New System.Drawing.Point(180, 28)
        Me.areaWidthPercentTrack.Maximum = 100
        Me.areaWidthPercentTrack.Name = "areaWidthPercentTrack"
        Me.areaWidthPercentTrack.Size = New System.Drawing.Size(204, 45)
        Me.areaWidthPercentTrack.TabIndex = 19
        Me.areaWidthPercentTrack.TickFrequency = 10
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(36, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "High エリアの色"
        '
        'highAreaColorButton
        '
        Me.highAreaColorButton.Location = New System.Drawing.Point(184, 88)
        Me.highAreaColorButton.Name = "highAreaColorButton"
        Me.highAreaColorButton.Size = New System.Drawing.Size(92, 24)
        Me.highAreaColorButton.TabIndex = 0
        Me.highAreaColorButton.Text = "色の選択"
        '
        'highAreaColorText
        '
        Me.highAreaColorText.Enabled = False
        Me.highAreaColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.highAreaColorText.Location = New System.Drawing.Point(132, 92)
        Me.highAreaColorText.Name = "highAreaColorText"
        Me.highAreaColorText.ReadOnly = True
        Me.highAreaColorText.Size = New System.Drawing.Size(32, 16)
        Me.highAreaColorText.TabIndex = 1
        Me.highAreaColorText.TabStop = False
        Me.highAreaColorText.Text = ""
        '
        'highAreaColorDialog
        '
        '
        'lowAreaColorDialog
        '
        '
        'HighLowPropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label12)
        Me.Name = "HighLowPropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.areaWidthTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.areaWidthPercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

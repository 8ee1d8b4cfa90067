<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PiePropertyPage
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents edgeSettingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents edgePercentTrack As System.Windows.Forms.TrackBar
    Friend WithEvents edgePercentText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PieTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents pieTotalAngleText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pieTotalAngleTrack As System.Windows.Forms.TrackBar
    Friend WithEvents pieStartAngleText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pieStartAngleTrack As System.Windows.Forms.TrackBar
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PieDepthText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents PieDepthTrack As System.Windows.Forms.TrackBar

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.pieStartAngleText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.pieStartAngleTrack = New System.Windows.Forms.TrackBar
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PieTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.pieTotalAngleText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.pieTotalAngleTrack = New System.Windows.Forms.TrackBar
        Me.edgeSettingGroupBox = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.edgePercentTrack = New System.Windows.Forms.TrackBar
        Me.edgePercentText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.PieDepthText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.PieDepthTrack = New System.Windows.Forms.TrackBar
        Me.GroupBox3.SuspendLayout()
        CType(Me.pieStartAngleText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieStartAngleTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PieTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieTotalAngleText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pieTotalAngleTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.edgeSettingGroupBox.SuspendLayout()
        CType(Me.edgePercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edgePercentText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PieDepthText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PieDepthTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.PieDepthText)
        Me.GroupBox3.Controls.Add(Me.PieDepthTrack)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.pieStartAngleText)
        Me.GroupBox3.Controls.Add(Me.pieStartAngleTrack)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.PieTypeCombo)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.pieTotalAngleText)
        Me.GroupBox3.Controls.Add(Me.pieTotalAngleTrack)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 228)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本設定"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(188, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(12, 12)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "0"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(36, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "スタート位置"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(164, 136)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(12, 16)
        Me.Label13.TabIndex = 21
        Me.Label13.Text = "°"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(348, 152)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(36, 16)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "360°"
        '
        'pieStartAngleText
        '
        Me.pieStartAngleText.Location = New System.Drawing.Point(128, 132)
        Me.pieStartAngleText.Name = "pieStartAngleText"
        Me.pieStartAngleText.Size = New System.Drawing.Size(32, 21)
        Me.pieStartAngleText.TabIndex = 20
        Me.pieStartAngleText.Text = "0"
        '
        'pieStartAngleTrack
        '
        Me.pieStartAngleTrack.Location = New System.Drawing.Point(180, 116)
        Me.pieStartAngleTrack.Maximum = 360
        Me.pieStartAngleTrack.Name = "pieStartAngleTrack"
        Me.pieStartAngleTrack.Size = New System.Drawing.Size(192, 45)
        Me.pieStartAngleTrack.TabIndex = 16
        Me.pieStartAngleTrack.TickFrequency = 10
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(188, 96)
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
        Me.Label1.Text = "円のスタイル"
        '
        'PieTypeCombo
        '
        Me.PieTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.PieTypeCombo.Location = New System.Drawing.Point(128, 28)
        Me.PieTypeCombo.Name = "PieTypeCombo"
        Me.PieTypeCombo.Size = New System.Drawing.Size(168, 21)
        Me.PieTypeCombo.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(36, 76)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "トータルアングル"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(164, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "°"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(348, 96)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(36, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "360°"
        '
        'pieTotalAngleText
        '
        Me.pieTotalAngleText.Location = New System.Drawing.Point(128, 72)
        Me.pieTotalAngleText.Name = "pieTotalAngleText"
        Me.pieTotalAngleText.Size = New System.Drawing.Size(32, 21)
        Me.pieTotalAngleText.TabIndex = 14
        Me.pieTotalAngleText.Text = "0"
        '
        'pieTotalAngleTrack
        '
        Me.pieTotalAngleTrack.Location = New System.Drawing.Point(180, 60)
        Me.pieTotalAngleTrack.Maximum = 360
        Me.pieTotalAngleTrack.Name = "pieTotalAngleTrack"
        Me.pieTotalAngleTrack.Size = New System.Drawing.Size(192, 45)
        Me.pieTotalAngleTrack.TabIndex = 10
        Me.pieTotalAngleTrack.TickFrequency = 10
        '
        'edgeSettingGroupBox
        '
        Me.edgeSettingGroupBox.Controls.Add(Me.Label6)
        Me.edgeSettingGroupBox.Controls.Add(Me.Label3)
        Me.edgeSettingGroupBox.Controls.Add(Me.Label4)
        Me.edgeSettingGroupBox.Controls.Add(Me.Label2)
        Me.edgeSettingGroupBox.Controls.Add(Me.edgePercentTrack)
        Me.edgeSettingGroupBox.Controls.Add(Me.edgePercentText)
        Me.edgeSettingGroupBox.Location = New System.Drawing.Point(20, 272)
        Me.edgeSettingGroupBox.Name = "edgeSettingGroupBox"
        Me.edgeSettingGroupBox.Size = New System.Drawing.Size(440, 76)
        Me.edgeSettingGroupBox.TabIndex = 20
        Me.edgeSettingGroupBox.TabStop = False
        Me.edgeSettingGroupBox.Text = "エッジの設定"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(164, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "%"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(192, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "0"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(340, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "100%"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "エッジの割合"
        '
        'edgePercentTrack
        '
        Me.edgePercentTrack.Location = New System.Drawing.Point(184, 20)
        Me.edgePercentTrack.Maximum = 100
        Me.edgePercentTrack.Name = "edgePercentTrack"
        Me.edgePercentTrack.Size = New System.Drawing.Size(180, 45)
        Me.edgePercentTrack.TabIndex = 3
        Me.edgePercentTrack.TickFrequency = 10
        '
        'edgePercentText
        '
        Me.edgePercentText.Location = New System.Drawing.Point(128, 36)
        Me.edgePercentText.Name = "edgePercentText"
        Me.edgePercentText.Size = New System.Drawing.Size(32, 21)
        Me.edgePercentText.TabIndex = 3
        Me.edgePercentText.Text = "0"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(324, 16)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "円グラフの描画に関する基本設定を行います。"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(36, 192)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 16)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "円グラフの厚さ"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(188, 208)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(12, 12)
        Me.Label16.TabIndex = 24
        Me.Label16.Text = "0"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(348, 208)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(36, 16)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "100"
        '
        'PieDepthText
        '
        Me.PieDepthText.Location = New System.Drawing.Point(128, 188)
        Me.PieDepthText.Name = "PieDepthText"
        Me.PieDepthText.Size = New System.Drawing.Size(32, 21)
        Me.PieDepthText.TabIndex = 26
        Me.PieDepthText.Text = "0"
        '
        'PieDepthTrack
        '
        Me.PieDepthTrack.Location = New System.Drawing.Point(180, 172)
        Me.PieDepthTrack.Maximum = 100
        Me.PieDepthTrack.Name = "PieDepthTrack"
        Me.PieDepthTrack.Size = New System.Drawing.Size(192, 45)
        Me.PieDepthTrack.TabIndex = 23
        Me.PieDepthTrack.TickFrequency = 10
        '
        'PiePropertyPage
        '
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.edgeSettingGroupBox)
        Me.Controls.Add(Me.GroupBox3)
        Me.Name = "PiePropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.pieStartAngleText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieStartAngleTrack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PieTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieTotalAngleText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pieTotalAngleTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.edgeSettingGroupBox.ResumeLayout(False)
        CType(Me.edgePercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edgePercentText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PieDepthText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PieDepthTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

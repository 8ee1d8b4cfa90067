<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MarkerPropertyPage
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

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MarkerSettingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents markerSizeTextBox As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents markerSizeTrack As System.Windows.Forms.TrackBar
	Friend WithEvents markerColorButton As Infragistics.Win.Misc.UltraButton
	Friend WithEvents markerColorTextBox As System.Windows.Forms.TextBox
	Friend WithEvents markerStyleCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents markerColorDialog As System.Windows.Forms.ColorDialog
	Friend WithEvents showMarkerCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents Label2 As System.Windows.Forms.Label

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MarkerSettingGroupBox = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.markerSizeTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.markerSizeTrack = New System.Windows.Forms.TrackBar
        Me.markerColorButton = New Infragistics.Win.Misc.UltraButton
        Me.markerColorTextBox = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.markerStyleCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.showMarkerCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.markerColorDialog = New System.Windows.Forms.ColorDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.MarkerSettingGroupBox.SuspendLayout()
        CType(Me.markerSizeTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.markerSizeTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.markerStyleCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MarkerSettingGroupBox
        '
        Me.MarkerSettingGroupBox.Controls.Add(Me.Label1)
        Me.MarkerSettingGroupBox.Controls.Add(Me.Label3)
        Me.MarkerSettingGroupBox.Controls.Add(Me.Label6)
        Me.MarkerSettingGroupBox.Controls.Add(Me.Label12)
        Me.MarkerSettingGroupBox.Controls.Add(Me.Label13)
        Me.MarkerSettingGroupBox.Controls.Add(Me.markerSizeTextBox)
        Me.MarkerSettingGroupBox.Controls.Add(Me.markerSizeTrack)
        Me.MarkerSettingGroupBox.Controls.Add(Me.markerColorButton)
        Me.MarkerSettingGroupBox.Controls.Add(Me.markerColorTextBox)
        Me.MarkerSettingGroupBox.Controls.Add(Me.Label4)
        Me.MarkerSettingGroupBox.Controls.Add(Me.markerStyleCombo)
        Me.MarkerSettingGroupBox.Location = New System.Drawing.Point(20, 72)
        Me.MarkerSettingGroupBox.Name = "MarkerSettingGroupBox"
        Me.MarkerSettingGroupBox.Size = New System.Drawing.Size(440, 184)
        Me.MarkerSettingGroupBox.TabIndex = 23
        Me.MarkerSettingGroupBox.TabStop = False
        Me.MarkerSettingGroupBox.Text = "マーカーの描画設定"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(40, 144)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 16)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "マーカーの色"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(200, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 12)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "0"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(40, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 16)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "マーカーの大きさ"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(172, 92)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(12, 16)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "%"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(372, 108)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 16)
        Me.Label13.TabIndex = 25
        Me.Label13.Text = "100%"
        '
        'markerSizeTextBox
        '
        Me.markerSizeTextBox.Location = New System.Drawing.Point(144, 84)
        Me.markerSizeTextBox.Name = "markerSizeTextBox"
        Me.markerSizeTextBox.Size = New System.Drawing.Size(28, 21)
        Me.markerSizeTextBox.TabIndex = 27
        Me.markerSizeTextBox.Text = "0"
        '
        'markerSizeTrack
        '
        Me.markerSizeTrack.Location = New System.Drawing.Point(192, 72)
        Me.markerSizeTrack.Maximum = 100
        Me.markerSizeTrack.Name = "markerSizeTrack"
        Me.markerSizeTrack.Size = New System.Drawing.Size(204, 45)
        Me.markerSizeTrack.TabIndex = 23
        Me.markerSizeTrack.TickFrequency = 10
        '
        'markerColorButton
        '
        Me.markerColorButton.Location = New System.Drawing.Point(196, 140)
        Me.markerColorButton.Name = "markerColorButton"
        Me.markerColorButton.Size = New System.Drawing.Size(92, 23)
        Me.markerColorButton.TabIndex = 21
        Me.markerColorButton.Text = "色の選択"
        '
        'markerColorTextBox
        '
        Me.markerColorTextBox.Enabled = False
        Me.markerColorTextBox.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.markerColorTextBox.Location = New System.Drawing.Point(144, 144)
        Me.markerColorTextBox.Name = "markerColorTextBox"
        Me.markerColorTextBox.ReadOnly = True
        Me.markerColorTextBox.Size = New System.Drawing.Size(28, 16)
        Me.markerColorTextBox.TabIndex = 22
        Me.markerColorTextBox.TabStop = False
        Me.markerColorTextBox.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(40, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "マーカーのスタイル"
        '
        'markerStyleCombo
        '
        Me.markerStyleCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.markerStyleCombo.Location = New System.Drawing.Point(144, 32)
        Me.markerStyleCombo.Name = "markerStyleCombo"
        Me.markerStyleCombo.Size = New System.Drawing.Size(168, 21)
        Me.markerStyleCombo.TabIndex = 3
        '
        'showMarkerCheck
        '
        Me.showMarkerCheck.Location = New System.Drawing.Point(20, 40)
        Me.showMarkerCheck.Name = "showMarkerCheck"
        Me.showMarkerCheck.Size = New System.Drawing.Size(136, 20)
        Me.showMarkerCheck.TabIndex = 24
        Me.showMarkerCheck.Text = "マーカーを表示する"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(432, 16)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "線の描画に関する設定を行います"
        '
        'MarkerPropertyPage
        '
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MarkerSettingGroupBox)
        Me.Controls.Add(Me.showMarkerCheck)
        Me.Name = "MarkerPropertyPage"
        Me.Size = New System.Drawing.Size(480, 388)
        Me.MarkerSettingGroupBox.ResumeLayout(False)
        CType(Me.markerSizeTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.markerSizeTrack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.markerStyleCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

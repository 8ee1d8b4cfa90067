Partial Class BarPropertyPage
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BarTypeSelectCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents barWidthText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents barWidthPercentTrack As System.Windows.Forms.TrackBar
    Friend WithEvents edgePercentText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents edgeSettingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents bottomEdgeShowCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents edgePercentTrack As System.Windows.Forms.TrackBar
    Friend WithEvents topEdgeShowCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BarColorText As System.Windows.Forms.TextBox
    Friend WithEvents colorSelectButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BarColorDialog As System.Windows.Forms.ColorDialog

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.BarTypeSelectCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.edgePercentTrack = New System.Windows.Forms.TrackBar
        Me.topEdgeShowCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.bottomEdgeShowCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.edgeSettingGroupBox = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.edgePercentText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.barWidthPercentTrack = New System.Windows.Forms.TrackBar
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.barWidthText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label12 = New System.Windows.Forms.Label
        Me.BarColorText = New System.Windows.Forms.TextBox
        Me.colorSelectButton = New Infragistics.Win.Misc.UltraButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.BarColorDialog = New System.Windows.Forms.ColorDialog
        CType(Me.BarTypeSelectCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.edgePercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.edgeSettingGroupBox.SuspendLayout()
        CType(Me.edgePercentText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barWidthPercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barWidthText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "棒のスタイル"
        '
        'BarTypeSelectCombo
        '
        Me.BarTypeSelectCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.BarTypeSelectCombo.Location = New System.Drawing.Point(120, 28)
        Me.BarTypeSelectCombo.Name = "BarTypeSelectCombo"
        Me.BarTypeSelectCombo.Size = New System.Drawing.Size(168, 21)
        Me.BarTypeSelectCombo.TabIndex = 1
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
        'topEdgeShowCheck
        '
        Me.topEdgeShowCheck.Location = New System.Drawing.Point(36, 72)
        Me.topEdgeShowCheck.Name = "topEdgeShowCheck"
        Me.topEdgeShowCheck.Size = New System.Drawing.Size(124, 20)
        Me.topEdgeShowCheck.TabIndex = 4
        Me.topEdgeShowCheck.Text = "上にエッジを付ける"
        '
        'bottomEdgeShowCheck
        '
        Me.bottomEdgeShowCheck.Location = New System.Drawing.Point(36, 100)
        Me.bottomEdgeShowCheck.Name = "bottomEdgeShowCheck"
        Me.bottomEdgeShowCheck.Size = New System.Drawing.Size(124, 20)
        Me.bottomEdgeShowCheck.TabIndex = 5
        Me.bottomEdgeShowCheck.Text = "下にエッジを付ける"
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
        'edgeSettingGroupBox
        '
        Me.edgeSettingGroupBox.Controls.Add(Me.Label6)
        Me.edgeSettingGroupBox.Controls.Add(Me.Label3)
        Me.edgeSettingGroupBox.Controls.Add(Me.topEdgeShowCheck)
        Me.edgeSettingGroupBox.Controls.Add(Me.Label4)
        Me.edgeSettingGroupBox.Controls.Add(Me.bottomEdgeShowCheck)
        Me.edgeSettingGroupBox.Controls.Add(Me.Label2)
        Me.edgeSettingGroupBox.Controls.Add(Me.edgePercentTrack)
        Me.edgeSettingGroupBox.Controls.Add(Me.edgePercentText)
        Me.edgeSettingGroupBox.Location = New System.Drawing.Point(20, 212)
        Me.edgeSettingGroupBox.Name = "edgeSettingGroupBox"
        Me.edgeSettingGroupBox.Size = New System.Drawing.Size(440, 132)
        Me.edgeSettingGroupBox.TabIndex = 8
        Me.edgeSettingGroupBox.TabStop = False
        Me.edgeSettingGroupBox.Text = "エッジの設定"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(168, 44)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "%"
        '
        'edgePercentText
        '
        Me.edgePercentText.Location = New System.Drawing.Point(132, 36)
        Me.edgePercentText.Name = "edgePercentText"
        Me.edgePercentText.Size = New System.Drawing.Size(32, 21)
        Me.edgePercentText.TabIndex = 3
        Me.edgePercentText.Text = "0"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(180, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 12)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "0"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(340, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "100%"
        '
        'barWidthPercentTrack
        '
        Me.barWidthPercentTrack.Location = New System.Drawing.Point(172, 64)
        Me.barWidthPercentTrack.Maximum = 100
        Me.barWidthPercentTrack.Name = "barWidthPercentTrack"
        Me.barWidthPercentTrack.Size = New System.Drawing.Size(192, 45)
        Me.barWidthPercentTrack.TabIndex = 10
        Me.barWidthPercentTrack.TickFrequency = 10
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(36, 84)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "棒の太さ"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(156, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "%"
        '
        'barWidthText
        '
        Me.barWidthText.Location = New System.Drawing.Point(120, 80)
        Me.barWidthText.Name = "barWidthText"
        Me.barWidthText.Size = New System.Drawing.Size(32, 21)
        Me.barWidthText.TabIndex = 14
        Me.barWidthText.Text = "0"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(324, 16)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "棒の形や横幅といった、棒グラフの描画に関する設定を行います。"
        '
        'BarColorText
        '
        Me.BarColorText.Enabled = False
        Me.BarColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BarColorText.Location = New System.Drawing.Point(120, 128)
        Me.BarColorText.Name = "BarColorText"
        Me.BarColorText.ReadOnly = True
        Me.BarColorText.Size = New System.Drawing.Size(32, 16)
        Me.BarColorText.TabIndex = 1
        Me.BarColorText.TabStop = False
        Me.BarColorText.Text = ""
        '
        'colorSelectButton
        '
        Me.colorSelectButton.Location = New System.Drawing.Point(168, 124)
        Me.colorSelectButton.Name = "colorSelectButton"
        Me.colorSelectButton.Size = New System.Drawing.Size(92, 24)
        Me.colorSelectButton.TabIndex = 0
        Me.colorSelectButton.Text = "色の選択"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.BarTypeSelectCombo)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.barWidthText)
        Me.GroupBox3.Controls.Add(Me.barWidthPercentTrack)
        Me.GroupBox3.Controls.Add(Me.colorSelectButton)
        Me.GroupBox3.Controls.Add(Me.BarColorText)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 164)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本設定"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(36, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "棒の色"
        '
        'BarPropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.edgeSettingGroupBox)
        Me.Name = "BarPropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        CType(Me.BarTypeSelectCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.edgePercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.edgeSettingGroupBox.ResumeLayout(False)
        CType(Me.edgePercentText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barWidthPercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barWidthText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Class DataLabelPage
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DataLabelSettingGroupBox = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.dataLabelTransTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.dataLabelTransPercentTrack = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.dataLabelLocationCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label7 = New System.Windows.Forms.Label
        Me.dataLabelFormatCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label5 = New System.Windows.Forms.Label
        Me.dataLabelShowCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Label1 = New System.Windows.Forms.Label
        Me.DataLabelSettingGroupBox.SuspendLayout()
        CType(Me.dataLabelTransTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dataLabelTransPercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dataLabelLocationCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dataLabelFormatCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataLabelSettingGroupBox
        '
        Me.DataLabelSettingGroupBox.Controls.Add(Me.Label8)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.Label11)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.Label9)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.dataLabelTransTextBox)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.dataLabelTransPercentTrack)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.Label3)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.dataLabelLocationCombo)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.Label7)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.dataLabelFormatCombo)
        Me.DataLabelSettingGroupBox.Controls.Add(Me.Label5)
        Me.DataLabelSettingGroupBox.Location = New System.Drawing.Point(20, 72)
        Me.DataLabelSettingGroupBox.Name = "DataLabelSettingGroupBox"
        Me.DataLabelSettingGroupBox.Size = New System.Drawing.Size(444, 176)
        Me.DataLabelSettingGroupBox.TabIndex = 10
        Me.DataLabelSettingGroupBox.TabStop = False
        Me.DataLabelSettingGroupBox.Text = "データラベルの表示設定"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(228, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 12)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "0"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(204, 132)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "%"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(392, 144)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "100%"
        '
        'dataLabelTransTextBox
        '
        Me.dataLabelTransTextBox.Location = New System.Drawing.Point(172, 124)
        Me.dataLabelTransTextBox.Name = "dataLabelTransTextBox"
        Me.dataLabelTransTextBox.Size = New System.Drawing.Size(32, 21)
        Me.dataLabelTransTextBox.TabIndex = 34
        Me.dataLabelTransTextBox.Text = "0"
        '
        'dataLabelTransPercentTrack
        '
        Me.dataLabelTransPercentTrack.Location = New System.Drawing.Point(220, 108)
        Me.dataLabelTransPercentTrack.Maximum = 100
        Me.dataLabelTransPercentTrack.Name = "dataLabelTransPercentTrack"
        Me.dataLabelTransPercentTrack.Size = New System.Drawing.Size(204, 45)
        Me.dataLabelTransPercentTrack.TabIndex = 31
        Me.dataLabelTransPercentTrack.TickFrequency = 10
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(28, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 16)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "データラベルの透過度"
        '
        'dataLabelLocationCombo
        '
        Me.dataLabelLocationCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.dataLabelLocationCombo.Location = New System.Drawing.Point(172, 72)
        Me.dataLabelLocationCombo.Name = "dataLabelLocationCombo"
        Me.dataLabelLocationCombo.Size = New System.Drawing.Size(152, 21)
        Me.dataLabelLocationCombo.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(28, 76)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 16)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "データラベルの表示位置"
        '
        'dataLabelFormatCombo
        '
        Me.dataLabelFormatCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.dataLabelFormatCombo.Location = New System.Drawing.Point(172, 32)
        Me.dataLabelFormatCombo.Name = "dataLabelFormatCombo"
        Me.dataLabelFormatCombo.Size = New System.Drawing.Size(152, 21)
        Me.dataLabelFormatCombo.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(28, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 16)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "データラベルのフォーマット"
        '
        'dataLabelShowCheck
        '
        Me.dataLabelShowCheck.Location = New System.Drawing.Point(20, 40)
        Me.dataLabelShowCheck.Name = "dataLabelShowCheck"
        Me.dataLabelShowCheck.Size = New System.Drawing.Size(140, 20)
        Me.dataLabelShowCheck.TabIndex = 0
        Me.dataLabelShowCheck.Text = "データラベルを表示する"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(432, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "データラベルの表示に関する設定を行います"
        '
        'DataLabelPage
        '
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataLabelSettingGroupBox)
        Me.Controls.Add(Me.dataLabelShowCheck)
        Me.Name = "DataLabelPage"
        Me.Size = New System.Drawing.Size(480, 388)
        Me.DataLabelSettingGroupBox.ResumeLayout(False)
        CType(Me.dataLabelTransTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dataLabelTransPercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dataLabelLocationCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dataLabelFormatCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dataLabelLocationCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dataLabelFormatCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dataLabelShowCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataLabelSettingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dataLabelTransTextBox As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents dataLabelTransPercentTrack As System.Windows.Forms.TrackBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class

Imports VMStudio.ResultView
Namespace Global.VMStudio.ResultView
Partial Class BubblePropertyPage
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
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents BubbleTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BubbleColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BubbleColorText As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bubbleMinText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents bubbleMaxText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents bubbleColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents bubbleTransTextBox As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents bubbleTransPercentTrack As System.Windows.Forms.TrackBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.bubbleTransTextBox = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.bubbleTransPercentTrack = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.bubbleMaxText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.BubbleTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label10 = New System.Windows.Forms.Label
        Me.bubbleMinText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.BubbleColorButton = New Infragistics.Win.Misc.UltraButton
        Me.BubbleColorText = New System.Windows.Forms.TextBox
        Me.bubbleColorDialog = New System.Windows.Forms.ColorDialog
        Me.GroupBox3.SuspendLayout()
        CType(Me.bubbleTransTextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bubbleTransPercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bubbleMaxText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BubbleTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bubbleMinText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(420, 16)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "バブルの形や大きさといった、散布図の描画に関する設定を行います。"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.bubbleTransTextBox)
        Me.GroupBox3.Controls.Add(Me.bubbleTransPercentTrack)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.bubbleMaxText)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.BubbleTypeCombo)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.bubbleMinText)
        Me.GroupBox3.Controls.Add(Me.BubbleColorButton)
        Me.GroupBox3.Controls.Add(Me.BubbleColorText)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 228)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本設定"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(192, 196)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(12, 12)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "0"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(168, 184)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "%"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(356, 196)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "100%"
        '
        'bubbleTransTextBox
        '
        Me.bubbleTransTextBox.Location = New System.Drawing.Point(136, 176)
        Me.bubbleTransTextBox.Name = "bubbleTransTextBox"
        Me.bubbleTransTextBox.Size = New System.Drawing.Size(32, 21)
        Me.bubbleTransTextBox.TabIndex = 28
        Me.bubbleTransTextBox.Text = "0"
        '
        'bubbleTransPercentTrack
        '
        Me.bubbleTransPercentTrack.Location = New System.Drawing.Point(184, 160)
        Me.bubbleTransPercentTrack.Maximum = 100
        Me.bubbleTransPercentTrack.Name = "bubbleTransPercentTrack"
        Me.bubbleTransPercentTrack.Size = New System.Drawing.Size(204, 45)
        Me.bubbleTransPercentTrack.TabIndex = 25
        Me.bubbleTransPercentTrack.TickFrequency = 10
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(36, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "バブルの透過度"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 16)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "バブルの最大半径"
        '
        'bubbleMaxText
        '
        Me.bubbleMaxText.Location = New System.Drawing.Point(136, 96)
        Me.bubbleMaxText.Name = "bubbleMaxText"
        Me.bubbleMaxText.Size = New System.Drawing.Size(32, 21)
        Me.bubbleMaxText.TabIndex = 18
        Me.bubbleMaxText.Text = "0"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(36, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "バブルの色"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(36, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "バブルのスタイル"
        '
        'BubbleTypeCombo
        '
        Me.BubbleTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.BubbleTypeCombo.Location = New System.Drawing.Point(136, 28)
        Me.BubbleTypeCombo.Name = "BubbleTypeCombo"
        Me.BubbleTypeCombo.Size = New System.Drawing.Size(168, 21)
        Me.BubbleTypeCombo.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(36, 68)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "バブルの最小半径"
        '
        'bubbleMinText
        '
        Me.bubbleMinText.Location = New System.Drawing.Point(136, 64)
        Me.bubbleMinText.Name = "bubbleMinText"
        Me.bubbleMinText.Size = New System.Drawing.Size(32, 21)
        Me.bubbleMinText.TabIndex = 14
        Me.bubbleMinText.Text = "0"
        '
        'BubbleColorButton
        '
        Me.BubbleColorButton.Location = New System.Drawing.Point(184, 128)
        Me.BubbleColorButton.Name = "BubbleColorButton"
        Me.BubbleColorButton.Size = New System.Drawing.Size(92, 24)
        Me.BubbleColorButton.TabIndex = 0
        Me.BubbleColorButton.Text = "色の選択"
        '
        'BubbleColorText
        '
        Me.BubbleColorText.Enabled = False
        Me.BubbleColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BubbleColorText.Location = New System.Drawing.Point(136, 132)
        Me.BubbleColorText.Name = "BubbleColorText"
        Me.BubbleColorText.ReadOnly = True
        Me.BubbleColorText.Size = New System.Drawing.Size(32, 16)
        Me.BubbleColorText.TabIndex = 1
        Me.BubbleColorText.TabStop = False
        Me.BubbleColorText.Text = ""
        '
        'BubblePropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label12)
        Me.Name = "BubblePropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.bubbleTransTextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bubbleTransPercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bubbleMaxText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BubbleTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bubbleMinText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace

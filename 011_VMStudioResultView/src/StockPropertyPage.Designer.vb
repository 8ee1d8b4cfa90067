Partial Class StockPropertyPage
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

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
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents highLowLineVisibleCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents StockTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents stockWidthText As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents stockWidthPercentTrack As System.Windows.Forms.TrackBar
    Friend WithEvents upColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents upColorText As System.Windows.Forms.TextBox
    Friend WithEvents downColorButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents downColorText As System.Windows.Forms.TextBox
    Friend WithEvents openValVisibleCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents closeValVisibleCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents upColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents downColorDialog As System.Windows.Forms.ColorDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label12 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.closeValVisibleCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.openValVisibleCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.highLowLineVisibleCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.downColorButton = New Infragistics.Win.Misc.UltraButton
        Me.downColorText = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.StockTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.stockWidthText = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.stockWidthPercentTrack = New System.Windows.Forms.TrackBar
        Me.upColorButton = New Infragistics.Win.Misc.UltraButton
        Me.upColorText = New System.Windows.Forms.TextBox
        Me.upColorDialog = New System.Windows.Forms.ColorDialog
        Me.downColorDialog = New System.Windows.Forms.ColorDialog
        Me.GroupBox3.SuspendLayout()
        CType(Me.StockTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stockWidthText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stockWidthPercentTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(440, 16)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "ストックのスタイルなど、ストックチャートの基本設定を行います。"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.closeValVisibleCheck)
        Me.GroupBox3.Controls.Add(Me.openValVisibleCheck)
        Me.GroupBox3.Controls.Add(Me.highLowLineVisibleCheck)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.downColorButton)
        Me.GroupBox3.Controls.Add(Me.downColorText)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.StockTypeCombo)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.stockWidthText)
        Me.GroupBox3.Controls.Add(Me.stockWidthPercentTrack)
        Me.GroupBox3.Controls.Add(Me.upColorButton)
        Me.GroupBox3.Controls.Add(Me.upColorText)
        Me.GroupBox3.Location = New System.Drawing.Point(20, 36)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 296)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "基本設定"
        '
        'closeValVisibleCheck
        '
        Me.closeValVisibleCheck.Location = New System.Drawing.Point(36, 260)
        Me.closeValVisibleCheck.Name = "closeValVisibleCheck"
        Me.closeValVisibleCheck.Size = New System.Drawing.Size(236, 20)
        Me.closeValVisibleCheck.TabIndex = 22
        Me.closeValVisibleCheck.Text = "終値を表示する"
        '
        'openValVisibleCheck
        '
        Me.openValVisibleCheck.Location = New System.Drawing.Point(36, 228)
        Me.openValVisibleCheck.Name = "openValVisibleCheck"
        Me.openValVisibleCheck.Size = New System.Drawing.Size(236, 20)
        Me.openValVisibleCheck.TabIndex = 21
        Me.openValVisibleCheck.Text = "始値を表示する"
        '
        'highLowLineVisibleCheck
        '
        Me.highLowLineVisibleCheck.Location = New System.Drawing.Point(36, 196)
        Me.highLowLineVisibleCheck.Name = "highLowLineVisibleCheck"
        Me.highLowLineVisibleCheck.Size = New System.Drawing.Size(236, 20)
        Me.highLowLineVisibleCheck.TabIndex = 20
        Me.highLowLineVisibleCheck.Text = "ヒゲを表示する"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(36, 160)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "陰線の色"
        '
        'downColorButton
        '
        Me.downColorButton.Location = New System.Drawing.Point(168, 156)
        Me.downColorButton.Name = "downColorButton"
        Me.downColorButton.Size = New System.Drawing.Size(92, 24)
        Me.downColorButton.TabIndex = 17
        Me.downColorButton.Text = "色の選択"
        '
        'downColorText
        '
        Me.downColorText.Enabled = False
        Me.downColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Millimeter, CType(128, Byte))
        Me.downColorText.Location = New System.Drawing.Point(120, 160)
        Me.downColorText.Name = "downColorText"
        Me.downColorText.ReadOnly = True
        Me.downColorText.Size = New System.Drawing.Size(32, 16)
        Me.downColorText.TabIndex = 18
        Me.downColorText.TabStop = False
        Me.downColorText.Text = ""
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(36, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "陽線の色"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(180, 96)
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
        Me.Label1.Text = "スタイル"
        '
        'StockTypeCombo
        '
        Me.StockTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.StockTypeCombo.Location = New System.Drawing.Point(120, 28)
        Me.StockTypeCombo.Name = "StockTypeCombo"
        Me.StockTypeCombo.Size = New System.Drawing.Size(168, 21)
        Me.StockTypeCombo.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(36, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 16)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "ストックの幅"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(156, 84)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(12, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "%"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(340, 96)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 16)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "100%"
        '
        'stockWidthText
        '
        Me.stockWidthText.Location = New System.Drawing.Point(120, 76)
        Me.stockWidthText.Name = "stockWidthText"
        Me.stockWidthText.Size = New System.Drawing.Size(32, 21)
        Me.stockWidthText.TabIndex = 14
        Me.stockWidthText.Text = "0"
        '
        'stockWidthPercentTrack
        '
        Me.stockWidthPercentTrack.Location = New System.Drawing.Point(172, 60)
        Me.stockWidthPercentTrack.Maximum = 100
        Me.stockWidthPercentTrack.Name = "stockWidthPercentTrack"
        Me.stockWidthPercentTrack.Size = New System.Drawing.Size(192, 45)
        Me.stockWidthPercentTrack.TabIndex = 10
        Me.stockWidthPercentTrack.TickFrequency = 10
        '
        'upColorButton
        '
        Me.upColorButton.Location = New System.Drawing.Point(168, 120)
        Me.upColorButton.Name = "upColorButton"
        Me.upColorButton.Size = New System.Drawing.Size(92, 24)
        Me.upColorButton.TabIndex = 0
        Me.upColorButton.Text = "色の選択"
        '
        'upColorText
        '
        Me.upColorText.Enabled = False
        Me.upColorText.Font = New System.Drawing.Font("MS UI Gothic", 6.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Millimeter, CType(128, Byte))
        Me.upColorText.Location = New System.Drawing.Point(120, 124)
        Me.upColorText.Name = "upColorText"
        Me.upColorText.ReadOnly = True
        Me.upColorText.Size = New System.Drawing.Size(32, 16)
        Me.upColorText.TabIndex = 1
        Me.upColorText.TabStop = False
        Me.upColorText.Text = ""
        '
        'StockPropertyPage
        '
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label12)
        Me.Name = "StockPropertyPage"
        Me.Size = New System.Drawing.Size(484, 360)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.StockTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stockWidthText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stockWidthPercentTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class

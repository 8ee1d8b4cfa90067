<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartBaseSettingDialog
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナ で生成されたコード "

    'Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    '<summary>
    ' デザイナ サポートに必要なメソッドです。
    ' コード エディタを使用してこのメソッドの内容を変更しないでください。
    '</summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance
        Dim DataBand1 As Infragistics.Win.UltraWinDataSource.UltraDataBand
        Dim DataColumn1 As Infragistics.Win.UltraWinDataSource.UltraDataColumn
        Dim DataColumn2 As Infragistics.Win.UltraWinDataSource.UltraDataColumn
        Dim DataColumn3 As Infragistics.Win.UltraWinDataSource.UltraDataColumn
        Dim DataColumn4 As Infragistics.Win.UltraWinDataSource.UltraDataColumn
        Dim DataColumn5 As Infragistics.Win.UltraWinDataSource.UltraDataColumn
        Dim DataColumn6 As Infragistics.Win.UltraWinDataSource.UltraDataColumn
        Dim UltraGridBand3 As Infragistics.Win.UltraWinGrid.UltraGridBand = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1)
        Dim UltraGridBand4 As Infragistics.Win.UltraWinGrid.UltraGridBand
        Dim UltraGridColumn10 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("軸")
        Dim UltraGridColumn11 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("列属性")
        Dim UltraGridColumn12 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("選択列")
        Dim UltraGridColumn13 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("Band 1")
        Dim UltraGridColumn14 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("選択")
        Dim UltraGridColumn15 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("列名")
        Dim UltraGridColumn16 As Infragistics.Win.UltraWinGrid.UltraGridColumn = New Infragistics.Win.UltraWinGrid.UltraGridColumn("列属性")
        Me.GraphTypeCombo = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ColSelGroupBox = New System.Windows.Forms.GroupBox
        Me.multiOpenCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.tenkaiButton = New Infragistics.Win.Misc.UltraButton
        Me.tatamuButton = New Infragistics.Win.Misc.UltraButton
        Me.ColSelPanel = New System.Windows.Forms.Panel
        Me.ColSelectGrid = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.ColSelectDataSource = New Infragistics.Win.UltraWinDataSource.UltraDataSource
        Me.Cancel_Button = New Infragistics.Win.Misc.UltraButton
        Me.Exec_Button = New Infragistics.Win.Misc.UltraButton
        Me.swapRowColCheck = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.attentionLabel2 = New System.Windows.Forms.Label
        Me.attentionLabel1 = New System.Windows.Forms.Label
        Me.ButtonHelp = New System.Windows.Forms.Button
        CType(Me.GraphTypeCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ColSelGroupBox.SuspendLayout()
        Me.ColSelPanel.SuspendLayout()
        CType(Me.ColSelectGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColSelectDataSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GraphTypeCombo
        '
        Me.GraphTypeCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.GraphTypeCombo.Location = New System.Drawing.Point(92, 36)
        Me.GraphTypeCombo.MaxDropDownItems = 25
        Me.GraphTypeCombo.Name = "GraphTypeCombo"
        Me.GraphTypeCombo.Size = New System.Drawing.Size(164, 21)
        Me.GraphTypeCombo.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "グラフ種類"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(308, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "グラフ種類の選択と、グラフ化する列の選択を行います。"
        '
        'ColSelGroupBox
        '
        Me.ColSelGroupBox.Controls.Add(Me.multiOpenCheck)
        Me.ColSelGroupBox.Controls.Add(Me.tenkaiButton)
        Me.ColSelGroupBox.Controls.Add(Me.tatamuButton)
        Me.ColSelGroupBox.Controls.Add(Me.ColSelPanel)
        Me.ColSelGroupBox.Location = New System.Drawing.Point(24, 84)
        Me.ColSelGroupBox.Name = "ColSelGroupBox"
        Me.ColSelGroupBox.Size = New System.Drawing.Size(508, 432)
        Me.ColSelGroupBox.TabIndex = 6
        Me.ColSelGroupBox.TabStop = False
        Me.ColSelGroupBox.Text = "グラフ化する列の選択"
        '
        'multiOpenCheck
        '
        Me.multiOpenCheck.Location = New System.Drawing.Point(216, 20)
        Me.multiOpenCheck.Name = "multiOpenCheck"
        Me.multiOpenCheck.Size = New System.Drawing.Size(148, 20)
        Me.multiOpenCheck.TabIndex = 4
        Me.multiOpenCheck.Text = "複数の展開を可能にする"
        '
        'tenkaiButton
        '
        Me.tenkaiButton.Location = New System.Drawing.Point(368, 16)
        Me.tenkaiButton.Name = "tenkaiButton"
        Me.tenkaiButton.Size = New System.Drawing.Size(56, 24)
        Me.tenkaiButton.TabIndex = 3
        Me.tenkaiButton.Text = "展開"
        '
        'tatamuButton
        '
        Me.tatamuButton.Location = New System.Drawing.Point(428, 16)
        Me.tatamuButton.Name = "tatamuButton"
        Me.tatamuButton.Size = New System.Drawing.Size(56, 24)
        Me.tatamuButton.TabIndex = 2
        Me.tatamuButton.Text = "たたむ"
        '
        'ColSelPanel
        '
        Me.ColSelPanel.Controls.Add(Me.ColSelectGrid)
        Me.ColSelPanel.Location = New System.Drawing.Point(24, 44)
        Me.ColSelPanel.Name = "ColSelPanel"
        Me.ColSelPanel.Size = New System.Drawing.Size(460, 372)
        Me.ColSelPanel.TabIndex = 1
        '
        'ColSelectGrid
        '
        Me.ColSelectGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColSelectGrid.DataSource = Me.ColSelectDataSource
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Me.ColSelectGrid.DisplayLayout.Appearance = Appearance1
        Me.ColSelectGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        UltraGridColumn10.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn10.Header.VisiblePosition = 0
        UltraGridColumn10.Width = 64
        UltraGridColumn11.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn11.Header.VisiblePosition = 1
        UltraGridColumn11.Width = 96
        UltraGridColumn12.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn12.Header.VisiblePosition = 2
        UltraGridColumn12.Width = 260
        UltraGridColumn13.Header.VisiblePosition = 3
        UltraGridBand3.Columns.AddRange(New Object() {UltraGridColumn10, UltraGridColumn11, UltraGridColumn12, UltraGridColumn13})
        UltraGridColumn14.Header.VisiblePosition = 0
        UltraGridColumn14.Width = 60
        UltraGridColumn15.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn15.Header.VisiblePosition = 1
        UltraGridColumn15.Width = 201
        UltraGridColumn16.CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        UltraGridColumn16.Header.VisiblePosition = 2
        UltraGridColumn16.Width = 140
        UltraGridBand4 = New Infragistics.Win.UltraWinGrid.UltraGridBand("Band 1", 0)
        UltraGridBand4.Columns.AddRange(New Object() {UltraGridColumn14, UltraGridColumn15, UltraGridColumn16})
        Me.ColSelectGrid.DisplayLayout.BandsSerializer.Add(UltraGridBand3)
        Me.ColSelectGrid.DisplayLayout.BandsSerializer.Add(UltraGridBand4)
        Me.ColSelectGrid.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        Me.ColSelectGrid.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        Me.ColSelectGrid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
        Appearance2 = New Infragistics.Win.Appearance
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Me.ColSelectGrid.DisplayLayout.Override.CardAreaAppearance = Appearance2
        Appearance3 = New Infragistics.Win.Appearance
        Appearance3.BackColor = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(214, Byte), Integer))
        Appearance3.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(7, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(150, Byte), Integer))
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance3.FontData.BoldAsString = "True"
        Appearance3.FontData.Name = "Arial"
        Appearance3.FontData.SizeInPoints = 10.0!
        Appearance3.ForeColor = System.Drawing.Color.White
        Appearance3.ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        Me.ColSelectGrid.DisplayLayout.Override.HeaderAppearance = Appearance3
        Appearance4 = New Infragistics.Win.Appearance
        Appearance4.BackColor = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(135, Byte), Integer), CType(CType(214, Byte), Integer))
        Appearance4.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(7, Byte), Integer), CType(CType(59, Byte), Integer), CType(CType(150, Byte), Integer))
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.ColSelectGrid.DisplayLayout.Override.RowSelectorAppearance = Appearance4
        Appearance5 = New Infragistics.Win.Appearance
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(251, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(148, Byte), Integer))
        Appearance5.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(21, Byte), Integer))
        Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Me.ColSelectGrid.DisplayLayout.Override.SelectedRowAppearance = Appearance5
        Me.ColSelectGrid.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ColSelectGrid.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ColSelectGrid.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.ColSelectGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ColSelectGrid.Font = New System.Drawing.Font("MS UI Gothic", 11.0!)
        Me.ColSelectGrid.Location = New System.Drawing.Point(0, 0)
        Me.ColSelectGrid.Name = "ColSelectGrid"
        Me.ColSelectGrid.Size = New System.Drawing.Size(460, 372)
        Me.ColSelectGrid.TabIndex = 0
        '
        'ColSelectDataSource
        '
        DataColumn1 = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("選択")
        DataColumn2 = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("列名")
        DataColumn3 = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("列属性")
        DataBand1 = New Infragistics.Win.UltraWinDataSource.UltraDataBand("Band 1")
        DataBand1.Columns.AddRange(New Object() {DataColumn1, DataColumn2, DataColumn3})
        Me.ColSelectDataSource.Band.ChildBands.AddRange(New Object() {DataBand1})
        DataColumn4 = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("軸")
        DataColumn5 = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("列属性")
        DataColumn6 = New Infragistics.Win.UltraWinDataSource.UltraDataColumn("選択列")
        Me.ColSelectDataSource.Band.Columns.AddRange(New Object() {DataColumn4, DataColumn5, DataColumn6})
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(456, 520)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.TabIndex = 8
        Me.Cancel_Button.Text = "キャンセル"
        '
        'Exec_Button
        '
        Me.Exec_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Exec_Button.Location = New System.Drawing.Point(368, 520)
        Me.Exec_Button.Name = "Exec_Button"
        Me.Exec_Button.TabIndex = 7
        Me.Exec_Button.Text = "OK"
        '
        'swapRowColCheck
        '
        Me.swapRowColCheck.Location = New System.Drawing.Point(288, 36)
        Me.swapRowColCheck.Name = "swapRowColCheck"
        Me.swapRowColCheck.Size = New System.Drawing.Size(204, 20)
        Me.swapRowColCheck.TabIndex = 9
        Me.swapRowColCheck.Text = "入力データの行と列を入れ替える"
        '
        'attentionLabel2
        '
        Me.attentionLabel2.Location = New System.Drawing.Point(304, 56)
        Me.attentionLabel2.Name = "attentionLabel2"
        Me.attentionLabel2.Size = New System.Drawing.Size(212, 24)
        Me.attentionLabel2.TabIndex = 10
        Me.attentionLabel2.Text = "このグラフには、行と列を入れ替えたグラフは追加できません。"
        '
        'attentionLabel1
        '
        Me.attentionLabel1.Location = New System.Drawing.Point(288, 56)
        Me.attentionLabel1.Name = "attentionLabel1"
        Me.attentionLabel1.Size = New System.Drawing.Size(12, 16)
        Me.attentionLabel1.TabIndex = 11
        Me.attentionLabel1.Text = "※"
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Location = New System.Drawing.Point(480, 8)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(64, 20)
        Me.ButtonHelp.TabIndex = 12
        Me.ButtonHelp.Text = "ヘルプ"
        Me.ButtonHelp.Visible = False
        '
        'ChartBaseSettingDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(556, 550)
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.attentionLabel1)
        Me.Controls.Add(Me.attentionLabel2)
        Me.Controls.Add(Me.swapRowColCheck)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.Exec_Button)
        Me.Controls.Add(Me.ColSelGroupBox)
        Me.Controls.Add(Me.GraphTypeCombo)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ChartBaseSettingDialog"
        Me.Text = "グラフ作成ダイアログ"
        CType(Me.GraphTypeCombo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ColSelGroupBox.ResumeLayout(False)
        Me.ColSelPanel.ResumeLayout(False)
        CType(Me.ColSelectGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColSelectDataSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GraphTypeCombo As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Exec_Button As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ColSelectGrid As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ColSelectDataSource As Infragistics.Win.UltraWinDataSource.UltraDataSource
    Friend WithEvents ColSelPanel As System.Windows.Forms.Panel
    Friend WithEvents tatamuButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents tenkaiButton As Infragistics.Win.Misc.UltraButton
    Friend WithEvents multiOpenCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents ColSelGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents swapRowColCheck As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents attentionLabel2 As System.Windows.Forms.Label
    Friend WithEvents attentionLabel1 As System.Windows.Forms.Label
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
#End Region

End Class

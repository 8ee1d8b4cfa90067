<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.FrmOKButton = New System.Windows.Forms.Button
        Me.FrmCancelButton = New System.Windows.Forms.Button
        Me.FrmScalingCheckBox = New System.Windows.Forms.CheckBox
        Me.FrmTuningCheckBox = New System.Windows.Forms.CheckBox
        Me.FrmEpochLabel = New System.Windows.Forms.Label
        Me.FrmEpochUpDown = New System.Windows.Forms.NumericUpDown
        Me.FrmGridView = New System.Windows.Forms.DataGridView
        Me.KeyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TypeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PredColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FrmObjectiveLabel = New System.Windows.Forms.Label
        Me.FrmTabControl = New System.Windows.Forms.TabControl
        Me.FrmParameterTabPage = New System.Windows.Forms.TabPage
        Me.FrmOptionTabPage = New System.Windows.Forms.TabPage
        Me.FrmObjectiveComboBox = New System.Windows.Forms.ComboBox
        Me.FrmHelpButton = New System.Windows.Forms.Button
        CType(Me.FrmEpochUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FrmGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrmTabControl.SuspendLayout()
        Me.FrmParameterTabPage.SuspendLayout()
        Me.FrmOptionTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrmOKButton
        '
        Me.FrmOKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrmOKButton.Location = New System.Drawing.Point(301, 341)
        Me.FrmOKButton.Name = "FrmOKButton"
        Me.FrmOKButton.Size = New System.Drawing.Size(80, 24)
        Me.FrmOKButton.TabIndex = 2
        Me.FrmOKButton.Text = "OK"
        Me.FrmOKButton.UseVisualStyleBackColor = True
        '
        'FrmCancelButton
        '
        Me.FrmCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrmCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.FrmCancelButton.Location = New System.Drawing.Point(404, 341)
        Me.FrmCancelButton.Name = "FrmCancelButton"
        Me.FrmCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.FrmCancelButton.TabIndex = 6
        Me.FrmCancelButton.Text = "Cancel"
        Me.FrmCancelButton.UseVisualStyleBackColor = True
        '
        'FrmScalingCheckBox
        '
        Me.FrmScalingCheckBox.AutoSize = True
        Me.FrmScalingCheckBox.Checked = True
        Me.FrmScalingCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FrmScalingCheckBox.Location = New System.Drawing.Point(9, 20)
        Me.FrmScalingCheckBox.Name = "FrmScalingCheckBox"
        Me.FrmScalingCheckBox.Size = New System.Drawing.Size(85, 17)
        Me.FrmScalingCheckBox.TabIndex = 7
        Me.FrmScalingCheckBox.Text = "スケーリング"
        Me.FrmScalingCheckBox.UseVisualStyleBackColor = True
        '
        'FrmTuningCheckBox
        '
        Me.FrmTuningCheckBox.AutoSize = True
        Me.FrmTuningCheckBox.Checked = True
        Me.FrmTuningCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FrmTuningCheckBox.Location = New System.Drawing.Point(9, 52)
        Me.FrmTuningCheckBox.Name = "FrmTuningCheckBox"
        Me.FrmTuningCheckBox.Size = New System.Drawing.Size(86, 17)
        Me.FrmTuningCheckBox.TabIndex = 8
        Me.FrmTuningCheckBox.Text = "チューニング"
        Me.FrmTuningCheckBox.UseVisualStyleBackColor = True
        '
        'FrmEpochLabel
        '
        Me.FrmEpochLabel.AutoSize = True
        Me.FrmEpochLabel.Location = New System.Drawing.Point(7, 23)
        Me.FrmEpochLabel.Name = "FrmEpochLabel"
        Me.FrmEpochLabel.Size = New System.Drawing.Size(89, 13)
        Me.FrmEpochLabel.TabIndex = 10
        Me.FrmEpochLabel.Text = "繰り返し最大数"
        '
        'FrmEpochUpDown
        '
        Me.FrmEpochUpDown.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.FrmEpochUpDown.Location = New System.Drawing.Point(10, 49)
        Me.FrmEpochUpDown.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.FrmEpochUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FrmEpochUpDown.Name = "FrmEpochUpDown"
        Me.FrmEpochUpDown.Size = New System.Drawing.Size(85, 20)
        Me.FrmEpochUpDown.TabIndex = 9
        Me.FrmEpochUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'FrmGridView
        '
        Me.FrmGridView.AllowUserToAddRows = False
        Me.FrmGridView.AllowUserToDeleteRows = False
        Me.FrmGridView.AllowUserToResizeColumns = False
        Me.FrmGridView.AllowUserToResizeRows = False
        Me.FrmGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrmGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.FrmGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FrmGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.KeyColumn, Me.TypeColumn, Me.PredColumn})
        Me.FrmGridView.Location = New System.Drawing.Point(181, 69)
        Me.FrmGridView.Name = "FrmGridView"
        Me.FrmGridView.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FrmGridView.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.FrmGridView.RowHeadersVisible = False
        Me.FrmGridView.RowTemplate.Height = 21
        Me.FrmGridView.Size = New System.Drawing.Size(303, 258)
        Me.FrmGridView.TabIndex = 11
        '
        'KeyColumn
        '
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.KeyColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.KeyColumn.HeaderText = ""
        Me.KeyColumn.Name = "KeyColumn"
        Me.KeyColumn.ReadOnly = True
        Me.KeyColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.KeyColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TypeColumn
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.TypeColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.TypeColumn.HeaderText = "Type"
        Me.TypeColumn.Name = "TypeColumn"
        Me.TypeColumn.ReadOnly = True
        Me.TypeColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TypeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PredColumn
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.PredColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.PredColumn.HeaderText = "説明変数"
        Me.PredColumn.Name = "PredColumn"
        Me.PredColumn.ReadOnly = True
        Me.PredColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PredColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FrmObjectiveLabel
        '
        Me.FrmObjectiveLabel.AutoSize = True
        Me.FrmObjectiveLabel.BackColor = System.Drawing.SystemColors.Control
        Me.FrmObjectiveLabel.Location = New System.Drawing.Point(181, 46)
        Me.FrmObjectiveLabel.Name = "FrmObjectiveLabel"
        Me.FrmObjectiveLabel.Size = New System.Drawing.Size(59, 13)
        Me.FrmObjectiveLabel.TabIndex = 13
        Me.FrmObjectiveLabel.Text = "目的変数"
        '
        'FrmTabControl
        '
        Me.FrmTabControl.Controls.Add(Me.FrmParameterTabPage)
        Me.FrmTabControl.Controls.Add(Me.FrmOptionTabPage)
        Me.FrmTabControl.Location = New System.Drawing.Point(12, 46)
        Me.FrmTabControl.Name = "FrmTabControl"
        Me.FrmTabControl.SelectedIndex = 0
        Me.FrmTabControl.Size = New System.Drawing.Size(153, 281)
        Me.FrmTabControl.TabIndex = 14
        '
        'FrmParameterTabPage
        '
        Me.FrmParameterTabPage.Controls.Add(Me.FrmEpochLabel)
        Me.FrmParameterTabPage.Controls.Add(Me.FrmEpochUpDown)
        Me.FrmParameterTabPage.Location = New System.Drawing.Point(4, 23)
        Me.FrmParameterTabPage.Name = "FrmParameterTabPage"
        Me.FrmParameterTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FrmParameterTabPage.Size = New System.Drawing.Size(145, 254)
        Me.FrmParameterTabPage.TabIndex = 0
        Me.FrmParameterTabPage.Text = "パラメータ設定"
        Me.FrmParameterTabPage.UseVisualStyleBackColor = True
        '
        'FrmOptionTabPage
        '
        Me.FrmOptionTabPage.Controls.Add(Me.FrmScalingCheckBox)
        Me.FrmOptionTabPage.Controls.Add(Me.FrmTuningCheckBox)
        Me.FrmOptionTabPage.Location = New System.Drawing.Point(4, 23)
        Me.FrmOptionTabPage.Name = "FrmOptionTabPage"
        Me.FrmOptionTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FrmOptionTabPage.Size = New System.Drawing.Size(145, 254)
        Me.FrmOptionTabPage.TabIndex = 1
        Me.FrmOptionTabPage.Text = "オプション"
        Me.FrmOptionTabPage.UseVisualStyleBackColor = True
        '
        'FrmObjectiveComboBox
        '
        Me.FrmObjectiveComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FrmObjectiveComboBox.FormattingEnabled = True
        Me.FrmObjectiveComboBox.Location = New System.Drawing.Point(246, 42)
        Me.FrmObjectiveComboBox.Name = "FrmObjectiveComboBox"
        Me.FrmObjectiveComboBox.Size = New System.Drawing.Size(238, 21)
        Me.FrmObjectiveComboBox.TabIndex = 16
        '
        'FrmHelpButton
        '
        Me.FrmHelpButton.Location = New System.Drawing.Point(409, 13)
        Me.FrmHelpButton.Name = "FrmHelpButton"
        Me.FrmHelpButton.Size = New System.Drawing.Size(75, 23)
        Me.FrmHelpButton.TabIndex = 17
        Me.FrmHelpButton.Text = "Help"
        Me.FrmHelpButton.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(496, 377)
        Me.Controls.Add(Me.FrmHelpButton)
        Me.Controls.Add(Me.FrmObjectiveComboBox)
        Me.Controls.Add(Me.FrmTabControl)
        Me.Controls.Add(Me.FrmObjectiveLabel)
        Me.Controls.Add(Me.FrmGridView)
        Me.Controls.Add(Me.FrmCancelButton)
        Me.Controls.Add(Me.FrmOKButton)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(512, 414)
        Me.Name = "frmMain"
        Me.Text = "BD線形回帰(マトリックス)"
        CType(Me.FrmEpochUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FrmGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrmTabControl.ResumeLayout(False)
        Me.FrmParameterTabPage.ResumeLayout(False)
        Me.FrmParameterTabPage.PerformLayout()
        Me.FrmOptionTabPage.ResumeLayout(False)
        Me.FrmOptionTabPage.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FrmOKButton As System.Windows.Forms.Button
    Friend WithEvents FrmCancelButton As System.Windows.Forms.Button
    Friend WithEvents FrmScalingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FrmTuningCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FrmEpochLabel As System.Windows.Forms.Label
    Friend WithEvents FrmEpochUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents FrmObjectiveLabel As System.Windows.Forms.Label
    Friend WithEvents FrmTabControl As System.Windows.Forms.TabControl
    Friend WithEvents FrmParameterTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FrmOptionTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FrmObjectiveComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FrmGridView As System.Windows.Forms.DataGridView
    Friend WithEvents KeyColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TypeColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PredColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FrmHelpButton As System.Windows.Forms.Button

End Class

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
        Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.FrmOKButton = New System.Windows.Forms.Button()
        Me.FrmCancelButton = New System.Windows.Forms.Button()
        Me.FrmScalingCheckBox = New System.Windows.Forms.CheckBox()
        Me.FrmTuningCheckBox = New System.Windows.Forms.CheckBox()
        Me.FrmEpochLabel = New System.Windows.Forms.Label()
        Me.FrmEpochUpDown = New System.Windows.Forms.NumericUpDown()
        Me.FrmGridView = New System.Windows.Forms.DataGridView()
        Me.ColumnNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TypeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TargetColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PredColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FrmTabControl = New System.Windows.Forms.TabControl()
        Me.FrmParameterTabPage = New System.Windows.Forms.TabPage()
        Me.FrmOptionTabPage = New System.Windows.Forms.TabPage()
        Me.FrmHelpButton = New System.Windows.Forms.Button()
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
        Me.FrmOKButton.Location = New System.Drawing.Point(522, 341)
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
        Me.FrmCancelButton.Location = New System.Drawing.Point(624, 341)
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
        Me.FrmGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnNameColumn, Me.TypeColumn, Me.IDColumn, Me.TargetColumn, Me.PredColumn, Me.ValueColumn})
        Me.FrmGridView.Location = New System.Drawing.Point(181, 46)
        Me.FrmGridView.MultiSelect = False
        Me.FrmGridView.Name = "FrmGridView"
        Me.FrmGridView.ReadOnly = True
        dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        dataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FrmGridView.RowHeadersDefaultCellStyle = dataGridViewCellStyle1
        Me.FrmGridView.RowHeadersVisible = False
        Me.FrmGridView.RowTemplate.Height = 21
        Me.FrmGridView.Size = New System.Drawing.Size(523, 281)
        Me.FrmGridView.TabIndex = 11
        '
        'ColumnNameColumn
        '
        dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.ColumnNameColumn.DefaultCellStyle = dataGridViewCellStyle2
        Me.ColumnNameColumn.HeaderText = "列名"
        Me.ColumnNameColumn.Name = "ColumnNameColumn"
        Me.ColumnNameColumn.ReadOnly = True
        Me.ColumnNameColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ColumnNameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TypeColumn
        '
        dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        dataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.TypeColumn.DefaultCellStyle = dataGridViewCellStyle3
        Me.TypeColumn.HeaderText = "Type"
        Me.TypeColumn.Name = "TypeColumn"
        Me.TypeColumn.ReadOnly = True
        Me.TypeColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TypeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'IDColumn
        '
        dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        dataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        dataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.IDColumn.DefaultCellStyle = dataGridViewCellStyle4
        Me.IDColumn.HeaderText = "識別子列"
        Me.IDColumn.Name = "IDColumn"
        Me.IDColumn.ReadOnly = True
        Me.IDColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.IDColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TargetColumn
        '
        dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle5.BackColor = System.Drawing.Color.White
        dataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        dataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        Me.TargetColumn.DefaultCellStyle = dataGridViewCellStyle5
        Me.TargetColumn.HeaderText = "目的変数列"
        Me.TargetColumn.Name = "TargetColumn"
        Me.TargetColumn.ReadOnly = True
        Me.TargetColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TargetColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PredColumn
        '
        dataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle6.BackColor = System.Drawing.Color.White
        dataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.White
        dataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.PredColumn.DefaultCellStyle = dataGridViewCellStyle6
        Me.PredColumn.HeaderText = "Key列"
        Me.PredColumn.Name = "PredColumn"
        Me.PredColumn.ReadOnly = True
        Me.PredColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PredColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ValueColumn
        '
        dataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle7.BackColor = System.Drawing.Color.White
        dataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.White
        dataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.ValueColumn.DefaultCellStyle = dataGridViewCellStyle7
        Me.ValueColumn.HeaderText = "Value列"
        Me.ValueColumn.Name = "ValueColumn"
        Me.ValueColumn.ReadOnly = True
        Me.ValueColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'FrmHelpButton
        '
        Me.FrmHelpButton.Location = New System.Drawing.Point(629, 17)
        Me.FrmHelpButton.Name = "FrmHelpButton"
        Me.FrmHelpButton.Size = New System.Drawing.Size(75, 23)
        Me.FrmHelpButton.TabIndex = 15
        Me.FrmHelpButton.Text = "Help"
        Me.FrmHelpButton.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(727, 377)
        Me.Controls.Add(Me.FrmHelpButton)
        Me.Controls.Add(Me.FrmTabControl)
        Me.Controls.Add(Me.FrmGridView)
        Me.Controls.Add(Me.FrmCancelButton)
        Me.Controls.Add(Me.FrmOKButton)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(612, 414)
        Me.Name = "frmMain"
        Me.Text = "BD線形回帰(リスト)"
        CType(Me.FrmEpochUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FrmGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrmTabControl.ResumeLayout(False)
        Me.FrmParameterTabPage.ResumeLayout(False)
        Me.FrmParameterTabPage.PerformLayout()
        Me.FrmOptionTabPage.ResumeLayout(False)
        Me.FrmOptionTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FrmOKButton As System.Windows.Forms.Button
    Friend WithEvents FrmCancelButton As System.Windows.Forms.Button
    Friend WithEvents FrmScalingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FrmTuningCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FrmEpochLabel As System.Windows.Forms.Label
    Friend WithEvents FrmEpochUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents FrmTabControl As System.Windows.Forms.TabControl
    Friend WithEvents FrmParameterTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FrmOptionTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FrmGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TypeColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TargetColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PredColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FrmHelpButton As System.Windows.Forms.Button
End Class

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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.FrmOKButton = New System.Windows.Forms.Button
        Me.FrmCancelButton = New System.Windows.Forms.Button
        Me.FrmObjectiveLabel = New System.Windows.Forms.Label
        Me.FrmGridView = New System.Windows.Forms.DataGridView
        Me.KeyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TypeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PredColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.FrmObjectiveTextBox = New System.Windows.Forms.TextBox
        Me.FrmModelNameLabel = New System.Windows.Forms.Label
        Me.FrmModelNameTextBox = New System.Windows.Forms.TextBox
        Me.FrmTypeLabel = New System.Windows.Forms.Label
        Me.FrmTypeTextBox = New System.Windows.Forms.TextBox
        Me.FrmHelpButton = New System.Windows.Forms.Button
        CType(Me.FrmGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FrmOKButton
        '
        Me.FrmOKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrmOKButton.Location = New System.Drawing.Point(142, 445)
        Me.FrmOKButton.Name = "FrmOKButton"
        Me.FrmOKButton.Size = New System.Drawing.Size(80, 24)
        Me.FrmOKButton.TabIndex = 2
        Me.FrmOKButton.Text = "OK"
        Me.FrmOKButton.UseVisualStyleBackColor = True
        '
        'FrmCancelButton
        '
        Me.FrmCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrmCancelButton.Location = New System.Drawing.Point(242, 445)
        Me.FrmCancelButton.Name = "FrmCancelButton"
        Me.FrmCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.FrmCancelButton.TabIndex = 3
        Me.FrmCancelButton.Text = "Cancel"
        Me.FrmCancelButton.UseVisualStyleBackColor = True
        '
        'FrmObjectiveLabel
        '
        Me.FrmObjectiveLabel.AutoSize = True
        Me.FrmObjectiveLabel.Location = New System.Drawing.Point(17, 138)
        Me.FrmObjectiveLabel.Name = "FrmObjectiveLabel"
        Me.FrmObjectiveLabel.Size = New System.Drawing.Size(53, 12)
        Me.FrmObjectiveLabel.TabIndex = 0
        Me.FrmObjectiveLabel.Text = "目的変数"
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
        Me.FrmGridView.Location = New System.Drawing.Point(19, 168)
        Me.FrmGridView.Name = "FrmGridView"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FrmGridView.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.FrmGridView.RowHeadersVisible = False
        Me.FrmGridView.RowTemplate.Height = 21
        Me.FrmGridView.Size = New System.Drawing.Size(303, 258)
        Me.FrmGridView.TabIndex = 1
        '
        'KeyColumn
        '
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        Me.KeyColumn.DefaultCellStyle = DataGridViewCellStyle7
        Me.KeyColumn.HeaderText = ""
        Me.KeyColumn.Name = "KeyColumn"
        Me.KeyColumn.ReadOnly = True
        Me.KeyColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.KeyColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TypeColumn
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.TypeColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.TypeColumn.HeaderText = "Type"
        Me.TypeColumn.Name = "TypeColumn"
        Me.TypeColumn.ReadOnly = True
        Me.TypeColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TypeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PredColumn
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.PredColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.PredColumn.HeaderText = "説明変数"
        Me.PredColumn.Name = "PredColumn"
        Me.PredColumn.ReadOnly = True
        Me.PredColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PredColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FrmObjectiveTextBox
        '
        Me.FrmObjectiveTextBox.Location = New System.Drawing.Point(76, 135)
        Me.FrmObjectiveTextBox.Name = "FrmObjectiveTextBox"
        Me.FrmObjectiveTextBox.ReadOnly = True
        Me.FrmObjectiveTextBox.Size = New System.Drawing.Size(246, 19)
        Me.FrmObjectiveTextBox.TabIndex = 2
        '
        'FrmModelNameLabel
        '
        Me.FrmModelNameLabel.AutoSize = True
        Me.FrmModelNameLabel.Location = New System.Drawing.Point(24, 52)
        Me.FrmModelNameLabel.Name = "FrmModelNameLabel"
        Me.FrmModelNameLabel.Size = New System.Drawing.Size(46, 12)
        Me.FrmModelNameLabel.TabIndex = 4
        Me.FrmModelNameLabel.Text = "モデル名"
        '
        'FrmModelNameTextBox
        '
        Me.FrmModelNameTextBox.Location = New System.Drawing.Point(76, 49)
        Me.FrmModelNameTextBox.Name = "FrmModelNameTextBox"
        Me.FrmModelNameTextBox.ReadOnly = True
        Me.FrmModelNameTextBox.Size = New System.Drawing.Size(246, 19)
        Me.FrmModelNameTextBox.TabIndex = 5
        Me.FrmModelNameTextBox.Text = "BD線形回帰(マトリックス)"
        '
        'FrmTypeLabel
        '
        Me.FrmTypeLabel.AutoSize = True
        Me.FrmTypeLabel.Location = New System.Drawing.Point(39, 94)
        Me.FrmTypeLabel.Name = "FrmTypeLabel"
        Me.FrmTypeLabel.Size = New System.Drawing.Size(31, 12)
        Me.FrmTypeLabel.TabIndex = 6
        Me.FrmTypeLabel.Text = "タイプ"
        '
        'FrmTypeTextBox
        '
        Me.FrmTypeTextBox.Location = New System.Drawing.Point(76, 91)
        Me.FrmTypeTextBox.Name = "FrmTypeTextBox"
        Me.FrmTypeTextBox.ReadOnly = True
        Me.FrmTypeTextBox.Size = New System.Drawing.Size(246, 19)
        Me.FrmTypeTextBox.TabIndex = 7
        Me.FrmTypeTextBox.Text = "回帰"
        '
        'FrmHelpButton
        '
        Me.FrmHelpButton.Location = New System.Drawing.Point(247, 20)
        Me.FrmHelpButton.Name = "FrmHelpButton"
        Me.FrmHelpButton.Size = New System.Drawing.Size(75, 23)
        Me.FrmHelpButton.TabIndex = 8
        Me.FrmHelpButton.Text = "Help"
        Me.FrmHelpButton.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 480)
        Me.Controls.Add(Me.FrmHelpButton)
        Me.Controls.Add(Me.FrmTypeTextBox)
        Me.Controls.Add(Me.FrmGridView)
        Me.Controls.Add(Me.FrmTypeLabel)
        Me.Controls.Add(Me.FrmObjectiveLabel)
        Me.Controls.Add(Me.FrmCancelButton)
        Me.Controls.Add(Me.FrmModelNameLabel)
        Me.Controls.Add(Me.FrmModelNameTextBox)
        Me.Controls.Add(Me.FrmOKButton)
        Me.Controls.Add(Me.FrmObjectiveTextBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(350, 517)
        Me.Name = "frmMain"
        Me.Text = "検証"
        CType(Me.FrmGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FrmOKButton As System.Windows.Forms.Button
    Friend WithEvents FrmCancelButton As System.Windows.Forms.Button
    Friend WithEvents FrmObjectiveLabel As System.Windows.Forms.Label
    Friend WithEvents FrmGridView As System.Windows.Forms.DataGridView
    Friend WithEvents FrmObjectiveTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrmModelNameLabel As System.Windows.Forms.Label
    Friend WithEvents FrmModelNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrmTypeLabel As System.Windows.Forms.Label
    Friend WithEvents FrmTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents KeyColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TypeColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PredColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FrmHelpButton As System.Windows.Forms.Button

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.FrmOKButton = New System.Windows.Forms.Button()
        Me.FrmCancelButton = New System.Windows.Forms.Button()
        Me.FrmModelNameLabel = New System.Windows.Forms.Label()
        Me.FrmModelNameTextBox = New System.Windows.Forms.TextBox()
        Me.FrmTypeLabel = New System.Windows.Forms.Label()
        Me.FrmTypeTextBox = New System.Windows.Forms.TextBox()
        Me.FrmGridView = New System.Windows.Forms.DataGridView()
        Me.ColumnNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TypeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IDColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TargetColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.KeyColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FrmHelpButton = New System.Windows.Forms.Button()
        CType(Me.FrmGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FrmOKButton
        '
        Me.FrmOKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrmOKButton.Location = New System.Drawing.Point(574, 322)
        Me.FrmOKButton.Name = "FrmOKButton"
        Me.FrmOKButton.Size = New System.Drawing.Size(80, 24)
        Me.FrmOKButton.TabIndex = 2
        Me.FrmOKButton.Text = "OK"
        Me.FrmOKButton.UseVisualStyleBackColor = True
        '
        'FrmCancelButton
        '
        Me.FrmCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrmCancelButton.Location = New System.Drawing.Point(660, 322)
        Me.FrmCancelButton.Name = "FrmCancelButton"
        Me.FrmCancelButton.Size = New System.Drawing.Size(80, 24)
        Me.FrmCancelButton.TabIndex = 3
        Me.FrmCancelButton.Text = "Cancel"
        Me.FrmCancelButton.UseVisualStyleBackColor = True
        '
        'FrmModelNameLabel
        '
        Me.FrmModelNameLabel.AutoSize = True
        Me.FrmModelNameLabel.Location = New System.Drawing.Point(25, 52)
        Me.FrmModelNameLabel.Name = "FrmModelNameLabel"
        Me.FrmModelNameLabel.Size = New System.Drawing.Size(46, 12)
        Me.FrmModelNameLabel.TabIndex = 4
        Me.FrmModelNameLabel.Text = "モデル名"
        '
        'FrmModelNameTextBox
        '
        Me.FrmModelNameTextBox.Location = New System.Drawing.Point(77, 49)
        Me.FrmModelNameTextBox.Name = "FrmModelNameTextBox"
        Me.FrmModelNameTextBox.ReadOnly = True
        Me.FrmModelNameTextBox.Size = New System.Drawing.Size(125, 19)
        Me.FrmModelNameTextBox.TabIndex = 5
        Me.FrmModelNameTextBox.Text = "BD線形回帰(リスト)"
        '
        'FrmTypeLabel
        '
        Me.FrmTypeLabel.AutoSize = True
        Me.FrmTypeLabel.Location = New System.Drawing.Point(40, 91)
        Me.FrmTypeLabel.Name = "FrmTypeLabel"
        Me.FrmTypeLabel.Size = New System.Drawing.Size(31, 12)
        Me.FrmTypeLabel.TabIndex = 6
        Me.FrmTypeLabel.Text = "タイプ"
        '
        'FrmTypeTextBox
        '
        Me.FrmTypeTextBox.Location = New System.Drawing.Point(77, 88)
        Me.FrmTypeTextBox.Name = "FrmTypeTextBox"
        Me.FrmTypeTextBox.ReadOnly = True
        Me.FrmTypeTextBox.Size = New System.Drawing.Size(125, 19)
        Me.FrmTypeTextBox.TabIndex = 7
        Me.FrmTypeTextBox.Text = "回帰"
        '
        'FrmGridView
        '
        Me.FrmGridView.AllowUserToAddRows = False
        Me.FrmGridView.AllowUserToDeleteRows = False
        Me.FrmGridView.AllowUserToResizeColumns = False
        Me.FrmGridView.AllowUserToResizeRows = False
        Me.FrmGridView.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.FrmGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.FrmGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.FrmGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnNameColumn, Me.TypeColumn, Me.IDColumn, Me.TargetColumn, Me.KeyColumn, Me.ValueColumn})
        Me.FrmGridView.Location = New System.Drawing.Point(208, 49)
        Me.FrmGridView.MultiSelect = False
        Me.FrmGridView.Name = "FrmGridView"
        Me.FrmGridView.ReadOnly = True
        Me.FrmGridView.RowHeadersVisible = False
        Me.FrmGridView.RowTemplate.Height = 21
        Me.FrmGridView.Size = New System.Drawing.Size(532, 267)
        Me.FrmGridView.TabIndex = 8
        '
        'ColumnNameColumn
        '
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.ColumnNameColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.ColumnNameColumn.HeaderText = "列名"
        Me.ColumnNameColumn.Name = "ColumnNameColumn"
        Me.ColumnNameColumn.ReadOnly = True
        '
        'TypeColumn
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.TypeColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.TypeColumn.HeaderText = "Type"
        Me.TypeColumn.Name = "TypeColumn"
        Me.TypeColumn.ReadOnly = True
        '
        'IDColumn
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.IDColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.IDColumn.HeaderText = "識別子列"
        Me.IDColumn.Name = "IDColumn"
        Me.IDColumn.ReadOnly = True
        '
        'TargetColumn
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.TargetColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.TargetColumn.HeaderText = "目的変数列"
        Me.TargetColumn.Name = "TargetColumn"
        Me.TargetColumn.ReadOnly = True
        '
        'KeyColumn
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        Me.KeyColumn.DefaultCellStyle = DataGridViewCellStyle5
        Me.KeyColumn.HeaderText = "Key列"
        Me.KeyColumn.Name = "KeyColumn"
        Me.KeyColumn.ReadOnly = True
        '
        'ValueColumn
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.Color.Black
        Me.ValueColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.ValueColumn.HeaderText = "Value列"
        Me.ValueColumn.Name = "ValueColumn"
        Me.ValueColumn.ReadOnly = True
        '
        'FrmHelpButton
        '
        Me.FrmHelpButton.Location = New System.Drawing.Point(665, 20)
        Me.FrmHelpButton.Name = "FrmHelpButton"
        Me.FrmHelpButton.Size = New System.Drawing.Size(75, 23)
        Me.FrmHelpButton.TabIndex = 9
        Me.FrmHelpButton.Text = "Help"
        Me.FrmHelpButton.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 366)
        Me.Controls.Add(Me.FrmHelpButton)
        Me.Controls.Add(Me.FrmGridView)
        Me.Controls.Add(Me.FrmTypeTextBox)
        Me.Controls.Add(Me.FrmTypeLabel)
        Me.Controls.Add(Me.FrmCancelButton)
        Me.Controls.Add(Me.FrmModelNameLabel)
        Me.Controls.Add(Me.FrmModelNameTextBox)
        Me.Controls.Add(Me.FrmOKButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(775, 403)
        Me.Name = "frmMain"
        Me.Text = "予測"
        CType(Me.FrmGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FrmOKButton As System.Windows.Forms.Button
    Friend WithEvents FrmCancelButton As System.Windows.Forms.Button
    Friend WithEvents FrmModelNameLabel As System.Windows.Forms.Label
    Friend WithEvents FrmModelNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrmTypeLabel As System.Windows.Forms.Label
    Friend WithEvents FrmTypeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FrmGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TypeColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IDColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TargetColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents KeyColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FrmHelpButton As System.Windows.Forms.Button

End Class

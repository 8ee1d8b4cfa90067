<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVmsAggregate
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle3 = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVmsAggregate))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DataGridViewTarget = New System.Windows.Forms.DataGridView()
        Me.列名 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.件数 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.合計 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.平均 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.分散 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.最小 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.最大 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.二乗和 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.積 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckedListBoxKey = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxWeight = New System.Windows.Forms.ComboBox()
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataGridViewTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonOK, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.SplitContainer1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonHelp, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonCancel, 3, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(0, 475)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(520, 524)
        Me.TableLayoutPanel1.TabIndex = 46
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(363, 497)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(74, 23)
        Me.ButtonOK.TabIndex = 14
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.SplitContainer1, 4)
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 33)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Panel1MinSize = 150
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2MinSize = 150
        Me.SplitContainer1.Size = New System.Drawing.Size(514, 458)
        Me.SplitContainer1.SplitterDistance = 250
        Me.SplitContainer1.TabIndex = 45
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DataGridViewTarget)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(514, 250)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "集計項目"
        '
        'DataGridViewTarget
        '
        Me.DataGridViewTarget.AllowUserToAddRows = False
        Me.DataGridViewTarget.AllowUserToDeleteRows = False
        Me.DataGridViewTarget.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTarget.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTarget.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTarget.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewTarget.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.列名, Me.件数, Me.合計, Me.平均, Me.分散, Me.最小, Me.最大, Me.二乗和, Me.積})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTarget.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTarget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewTarget.Location = New System.Drawing.Point(3, 15)
        Me.DataGridViewTarget.MultiSelect = False
        Me.DataGridViewTarget.Name = "DataGridViewTarget"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTarget.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTarget.RowHeadersVisible = False
        Me.DataGridViewTarget.RowTemplate.Height = 21
        Me.DataGridViewTarget.Size = New System.Drawing.Size(508, 232)
        Me.DataGridViewTarget.TabIndex = 38
        '
        '列名
        '
        Me.列名.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.列名.DefaultCellStyle = DataGridViewCellStyle3
        Me.列名.Frozen = True
        Me.列名.HeaderText = "列名"
        Me.列名.Name = "列名"
        Me.列名.ReadOnly = True
        Me.列名.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        '件数
        '
        Me.件数.HeaderText = "件数"
        Me.件数.Name = "件数"
        Me.件数.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.件数.Width = 47
        '
        '合計
        '
        Me.合計.HeaderText = "合計"
        Me.合計.Name = "合計"
        Me.合計.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.合計.Width = 47
        '
        '平均
        '
        Me.平均.HeaderText = "平均"
        Me.平均.Name = "平均"
        Me.平均.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.平均.Width = 47
        '
        '分散
        '
        Me.分散.HeaderText = "分散"
        Me.分散.Name = "分散"
        Me.分散.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.分散.Width = 47
        '
        '最小
        '
        Me.最小.HeaderText = "最小"
        Me.最小.Name = "最小"
        Me.最小.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.最小.Width = 47
        '
        '最大
        '
        Me.最大.HeaderText = "最大"
        Me.最大.Name = "最大"
        Me.最大.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.最大.Width = 47
        '
        '二乗和
        '
        Me.二乗和.HeaderText = "二乗和"
        Me.二乗和.Name = "二乗和"
        Me.二乗和.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.二乗和.Width = 47
        '
        '積
        '
        Me.積.HeaderText = "積"
        Me.積.Name = "積"
        Me.積.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.積.Width = 47
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer2.Size = New System.Drawing.Size(514, 204)
        Me.SplitContainer2.SplitterDistance = 302
        Me.SplitContainer2.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckedListBoxKey)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(302, 204)
        Me.GroupBox2.TabIndex = 41
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "キー列"
        '
        'CheckedListBoxKey
        '
        Me.CheckedListBoxKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListBoxKey.FormattingEnabled = True
        Me.CheckedListBoxKey.Location = New System.Drawing.Point(3, 15)
        Me.CheckedListBoxKey.Name = "CheckedListBoxKey"
        Me.CheckedListBoxKey.Size = New System.Drawing.Size(296, 186)
        Me.CheckedListBoxKey.TabIndex = 32
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ComboBoxWeight)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 204)
        Me.GroupBox1.TabIndex = 40
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "オプション"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 12)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "重み列"
        '
        'ComboBoxWeight
        '
        Me.ComboBoxWeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxWeight.FormattingEnabled = True
        Me.ComboBoxWeight.Location = New System.Drawing.Point(8, 45)
        Me.ComboBoxWeight.Name = "ComboBoxWeight"
        Me.ComboBoxWeight.Size = New System.Drawing.Size(150, 20)
        Me.ComboBoxWeight.TabIndex = 34
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.ButtonHelp.Location = New System.Drawing.Point(467, 5)
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.Size = New System.Drawing.Size(50, 20)
        Me.ButtonHelp.TabIndex = 19
        Me.ButtonHelp.Text = "Help"
        Me.ButtonHelp.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(443, 497)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(74, 23)
        Me.ButtonCancel.TabIndex = 15
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'frmVmsAggregate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 524)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmVmsAggregate"
        Me.Text = "Aggregate"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DataGridViewTarget, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewTarget As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckedListBoxKey As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxWeight As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents 列名 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 件数 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 合計 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 平均 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 分散 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 最小 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 最大 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 二乗和 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents 積 As System.Windows.Forms.DataGridViewCheckBoxColumn

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMonitor
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents txtServeHwnd As System.Windows.Forms.TextBox
	Public WithEvents cmdSend As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblMyHwnd As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Text1 = New System.Windows.Forms.TextBox
		Me.txtServeHwnd = New System.Windows.Forms.TextBox
		Me.cmdSend = New System.Windows.Forms.Button
		Me.Label2 = New System.Windows.Forms.Label
		Me.lblMyHwnd = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.txtCtlMsg = New System.Windows.Forms.RichTextBox
		Me.Timer1 = New System.Windows.Forms.Timer(components)
		Me.SuspendLayout()
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(16, 144)
		Me.Text1.MaxLength = 0
		Me.Text1.Multiline = True
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(449, 105)
		Me.Text1.TabIndex = 6
		Me.Text1.Text = "Text1"
		Me.txtServeHwnd.AcceptsReturn = True
		Me.txtServeHwnd.BackColor = System.Drawing.SystemColors.Window
		Me.txtServeHwnd.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtServeHwnd.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtServeHwnd.Location = New System.Drawing.Point(128, 72)
		Me.txtServeHwnd.MaxLength = 0
		Me.txtServeHwnd.Name = "txtServeHwnd"
		Me.txtServeHwnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtServeHwnd.Size = New System.Drawing.Size(185, 19)
		Me.txtServeHwnd.TabIndex = 4
		Me.txtServeHwnd.Text = "Message To Server"
		Me.cmdSend.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSend.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSend.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSend.Location = New System.Drawing.Point(319, 65)
		Me.cmdSend.Name = "cmdSend"
		Me.cmdSend.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSend.Size = New System.Drawing.Size(137, 33)
		Me.cmdSend.TabIndex = 3
		Me.cmdSend.Text = "Send Message"
		Me.cmdSend.UseVisualStyleBackColor = False
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(16, 72)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(105, 25)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "Client Hwnd"
		Me.lblMyHwnd.BackColor = System.Drawing.SystemColors.Control
		Me.lblMyHwnd.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMyHwnd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMyHwnd.Location = New System.Drawing.Point(136, 32)
		Me.lblMyHwnd.Name = "lblMyHwnd"
		Me.lblMyHwnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMyHwnd.Size = New System.Drawing.Size(169, 25)
		Me.lblMyHwnd.TabIndex = 1
		Me.lblMyHwnd.Text = "My Hwnd"
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(16, 32)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(105, 25)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "My Hwnd"
		Me.txtCtlMsg.Location = New System.Drawing.Point(162, 115)
		Me.txtCtlMsg.Name = "txtCtlMsg"
		Me.txtCtlMsg.Size = New System.Drawing.Size(193, 22)
		Me.txtCtlMsg.TabIndex = 7
		Me.txtCtlMsg.Text = ""
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CausesValidation = False
		Me.ClientSize = New System.Drawing.Size(1000, 1000)
		Me.ControlBox = False
		Me.Controls.Add(Me.txtCtlMsg)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.txtServeHwnd)
		Me.Controls.Add(Me.cmdSend)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.lblMyHwnd)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Location = New System.Drawing.Point(1, 1)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMonitor"
		Me.Opacity = 0
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
	Friend WithEvents txtCtlMsg As System.Windows.Forms.RichTextBox
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
#End Region 
End Class

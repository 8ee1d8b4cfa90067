Partial Class ChartToolBar
	Inherits System.Windows.Forms.ToolBar

	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'コンポーネント デザイナで必要です。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャはコンポーネント デザイナで必要です。
	'コンポーネント デザイナを使用して変更できます。
	'コード エディタを使用して変更しないでください。
	<System.Diagnostics.DebuggerHidden()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ChartToolBar))
		Me.IconList = New System.Windows.Forms.ImageList(Me.components)
		' 
		' IconList
		' 
		Me.IconList.ImageSize = New System.Drawing.Size(16, 16)
		Me.IconList.ImageStream = CType(resources.GetObject("IconList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.IconList.TransparentColor = System.Drawing.Color.Transparent

	End Sub

	Friend WithEvents IconList As System.Windows.Forms.ImageList

End Class

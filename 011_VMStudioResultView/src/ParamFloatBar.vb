''' <summary>
''' Forwards to the base implementation only, adding no tabs or pages.
''' </summary>
Public Class ParamFloatBar

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		MyBase.FillSettingItems(layerSetting)
	End Sub

End Class

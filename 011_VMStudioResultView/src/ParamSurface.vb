''' <summary>
''' Adds a single surface tab, filled from the layer setting, and makes it the only entry in
''' m_paramPageList.
''' </summary>
Public Class ParamSurface

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		MyBase.FillSettingItems(layerSetting)

		Dim AreaPage As New SurfacePropertyPage(CType(m_layerSetting, SurfaceSetting))
		AreaPage.FillData()
		Dim areaPageTabPage As New TabPage(AreaPage.title)
		areaPageTabPage.Controls.Add(AreaPage)
		m_tabControl.TabPages.Add(areaPageTabPage)

		m_paramPageList.Clear()
		m_paramPageList.Add(AreaPage)
	End Sub
End Class

''' <summary>
''' Gives the layer two tabs, a HistPropertyPage and an AxisSelectPage. Each is filled from the
''' shared layer setting before it is placed on its tab. Both are listed in m_paramPageList in tab
''' order.
''' </summary>
Public Class ParamHist

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		MyBase.FillSettingItems(layerSetting)

		' Throws InvalidCastException unless m_layerSetting is a HistSetting.
		Dim AreaPage As New HistPropertyPage(CType(m_layerSetting, HistSetting))
		AreaPage.FillData()
		Dim areaPageTabPage As New TabPage(AreaPage.title)
		areaPageTabPage.Controls.Add(AreaPage)

		Dim AxisSelectPage_Renamed As New AxisSelectPage(CType(m_layerSetting, LayerSetting))
		AxisSelectPage_Renamed.FillData()
		Dim axisSelectPageTabPage As New TabPage(AxisSelectPage_Renamed.title)
		axisSelectPageTabPage.Controls.Add(AxisSelectPage_Renamed)

		m_tabControl.TabPages.Add(areaPageTabPage)
		m_tabControl.TabPages.Add(axisSelectPageTabPage)

		m_paramPageList.Clear()
		m_paramPageList.Add(AreaPage)
		m_paramPageList.Add(AxisSelectPage_Renamed)
	End Sub


End Class

''' <summary>
''' Builds four tabs over the shared layer setting: radar, marker, border and data label. There is
''' no axis-select page. Each page is filled before it is put on its tab, and m_paramPageList keeps
''' the pages in tab order.
''' </summary>
Public Class ParamRadar

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		MyBase.FillSettingItems(layerSetting)

		' Throws InvalidCastException unless m_layerSetting is a RadarSetting.
		Dim AreaPage As New RadarPropertyPage(CType(m_layerSetting, RadarSetting))
		AreaPage.FillData()
		Dim areaPageTabPage As New TabPage(AreaPage.title)
		areaPageTabPage.Controls.Add(AreaPage)

		Dim MarkerPage As New MarkerPropertyPage(CType(m_layerSetting, LayerSetting))
		MarkerPage.FillData()
		Dim markerPageTabPage As New TabPage(MarkerPage.title)
		markerPageTabPage.Controls.Add(MarkerPage)

		Dim BorderPage As New BorderPropertyPage(CType(m_layerSetting, LayerSetting))
		BorderPage.FillData()
		Dim borderPageTabPage As New TabPage(BorderPage.title)
		borderPageTabPage.Controls.Add(BorderPage)

		Dim DataLabelPage_Renamed As New DataLabelPage(CType(m_layerSetting, LayerSetting))
		DataLabelPage_Renamed.FillData()
		Dim dataLabelPageTabPage As New TabPage(DataLabelPage_Renamed.title)
		dataLabelPageTabPage.Controls.Add(DataLabelPage_Renamed)

		m_tabControl.TabPages.Add(areaPageTabPage)
		m_tabControl.TabPages.Add(markerPageTabPage)
		m_tabControl.TabPages.Add(borderPageTabPage)
		m_tabControl.TabPages.Add(dataLabelPageTabPage)

		' The list is cleared, then refilled to match the tab order exactly.
		m_paramPageList.Clear()
		m_paramPageList.Add(AreaPage)
		m_paramPageList.Add(MarkerPage)
		m_paramPageList.Add(BorderPage)
		m_paramPageList.Add(DataLabelPage_Renamed)
	End Sub
End Class

''' <summary>
''' Builds a four-tab settings panel: bar, border, data label and axis select. Each page is created
''' over the shared layer setting and filled from it before going onto a tab named by its title.
''' m_paramPageList ends up holding the pages in the same order as the tabs.
''' </summary>
Public Class ParamNormalBar

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		MyBase.FillSettingItems(layerSetting)

		' CType throws InvalidCastException unless m_layerSetting is a BarSetting.
		Dim AreaPage As New BarPropertyPage(CType(m_layerSetting, BarSetting))
		AreaPage.FillData()
		Dim areaPageTabPage As New TabPage(AreaPage.title)
		areaPageTabPage.Controls.Add(AreaPage)

		Dim BorderPage As New BorderPropertyPage(CType(m_layerSetting, LayerSetting))
		BorderPage.FillData()
		Dim borderPageTabPage As New TabPage(BorderPage.title)
		borderPageTabPage.Controls.Add(BorderPage)

		Dim DataLabelPage_Renamed As New DataLabelPage(CType(m_layerSetting, LayerSetting))
		DataLabelPage_Renamed.FillData()
		Dim dataLabelPageTabPage As New TabPage(DataLabelPage_Renamed.title)
		dataLabelPageTabPage.Controls.Add(DataLabelPage_Renamed)

		m_tabControl.TabPages.Add(areaPageTabPage)
		m_tabControl.TabPages.Add(borderPageTabPage)
		m_tabControl.TabPages.Add(dataLabelPageTabPage)

		' The list is cleared and then rebuilt. The axis page is added last on both the tabs and
		' the list, keeping their indexes equal.
		m_paramPageList.Clear()
		m_paramPageList.Add(AreaPage)
		m_paramPageList.Add(BorderPage)
		m_paramPageList.Add(DataLabelPage_Renamed)


		Dim AxisSelectPage_Renamed As New AxisSelectPage(CType(m_layerSetting, LayerSetting))
		AxisSelectPage_Renamed.FillData()
		Dim axisSelectPageTabPage As New TabPage(AxisSelectPage_Renamed.title)
		axisSelectPageTabPage.Controls.Add(AxisSelectPage_Renamed)
		m_tabControl.TabPages.Add(axisSelectPageTabPage)

		m_paramPageList.Add(AxisSelectPage_Renamed)
	End Sub

End Class

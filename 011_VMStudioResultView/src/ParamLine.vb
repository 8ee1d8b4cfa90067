''' <summary>
''' Builds a five-tab settings panel for one layer: line, marker, border, data label and axis
''' select. Every page wraps the same m_layerSetting and is filled from it before it goes on a tab
''' titled by the page. The pages are then recorded in m_paramPageList in tab order.
''' </summary>
Public Class ParamLine

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		' m_layerSetting is read only after this base call returns.
		MyBase.FillSettingItems(layerSetting)

		' Only the line page needs a LineSetting. The other pages accept any LayerSetting, and
		' CType throws if the cast fails.
		Dim LinePage As New LinePropertyPage(CType(m_layerSetting, LineSetting))
		LinePage.FillData()
		Dim linePageTabPage As New TabPage(LinePage.title)
		linePageTabPage.Controls.Add(LinePage)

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

		m_tabControl.TabPages.Add(linePageTabPage)
		m_tabControl.TabPages.Add(markerPageTabPage)
		m_tabControl.TabPages.Add(borderPageTabPage)
		m_tabControl.TabPages.Add(dataLabelPageTabPage)

		' The list is cleared and refilled so its order matches the tabs. The axis page is added
		' last to both.
		m_paramPageList.Clear()
		m_paramPageList.Add(LinePage)
		m_paramPageList.Add(MarkerPage)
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

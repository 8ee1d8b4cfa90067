''' <summary>
''' Builds a four-tab settings panel: point, border, data label and axis select. Each page wraps the
''' shared m_layerSetting and is filled from it before it is placed on a tab titled by the page. The
''' pages are kept in m_paramPageList in tab order.
''' </summary>
Public Class ParamPoint

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		MyBase.FillSettingItems(layerSetting)

		' Throws InvalidCastException unless m_layerSetting is a PointSetting.
		Dim AreaPage As New PointPropertyPage(CType(m_layerSetting, PointSetting))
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

		' The list is cleared and refilled in tab order, with the axis page appended last to both.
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

''' <summary>
''' Builds three tabs over the shared layer setting: stock, data label and axis select. Each page is
''' filled before it is placed on its tab. m_paramPageList holds the pages in tab order.
''' </summary>
Public Class ParamStock

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		MyBase.FillSettingItems(layerSetting)

		' Throws InvalidCastException unless m_layerSetting is a StockSetting.
		Dim LinePage As New StockPropertyPage(CType(m_layerSetting, StockSetting))
		LinePage.FillData()
		Dim linePageTabPage As New TabPage(LinePage.title)
		linePageTabPage.Controls.Add(LinePage)


		Dim DataLabelPage_Renamed As New DataLabelPage(CType(m_layerSetting, LayerSetting))
		DataLabelPage_Renamed.FillData()
		Dim dataLabelPageTabPage As New TabPage(DataLabelPage_Renamed.title)
		dataLabelPageTabPage.Controls.Add(DataLabelPage_Renamed)

		m_tabControl.TabPages.Add(linePageTabPage)
		m_tabControl.TabPages.Add(dataLabelPageTabPage)

		' The list is cleared and rebuilt. The axis page is appended last to both the tabs and the
		' list.
		m_paramPageList.Clear()
		m_paramPageList.Add(LinePage)
		m_paramPageList.Add(DataLabelPage_Renamed)


		Dim AxisSelectPage_Renamed As New AxisSelectPage(CType(m_layerSetting, LayerSetting))
		AxisSelectPage_Renamed.FillData()
		Dim axisSelectPageTabPage As New TabPage(AxisSelectPage_Renamed.title)
		axisSelectPageTabPage.Controls.Add(AxisSelectPage_Renamed)
		m_tabControl.TabPages.Add(axisSelectPageTabPage)

		m_paramPageList.Add(AxisSelectPage_Renamed)
	End Sub
End Class

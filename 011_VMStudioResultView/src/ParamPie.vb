''' <summary>
''' Builds two tabs, a pie page and a data-label page, both over the shared layer setting. No
''' border, marker or axis page is added. m_paramPageList holds the two pages in tab order.
''' </summary>
Public Class ParamPie

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
		MyBase.FillSettingItems(layerSetting)

		Dim AreaPage As New PiePropertyPage(CType(m_layerSetting, PieSetting))
		AreaPage.FillData()
		Dim areaPageTabPage As New TabPage(AreaPage.title)
		areaPageTabPage.Controls.Add(AreaPage)

		Dim DataLabelPage_Renamed As New DataLabelPage(CType(m_layerSetting, LayerSetting))
		' SetPieItems is called before FillData here, an order that only this panel uses for the
		' data-label page.
		DataLabelPage_Renamed.SetPieItems()
		DataLabelPage_Renamed.FillData()
		Dim dataLabelPageTabPage As New TabPage(DataLabelPage_Renamed.title)
		dataLabelPageTabPage.Controls.Add(DataLabelPage_Renamed)

		m_tabControl.TabPages.Add(areaPageTabPage)
		m_tabControl.TabPages.Add(dataLabelPageTabPage)

		m_paramPageList.Clear()
		m_paramPageList.Add(AreaPage)
		m_paramPageList.Add(DataLabelPage_Renamed)
	End Sub
End Class

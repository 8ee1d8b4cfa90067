''' <summary>
''' Builds the parameter tabs for an area-chart layer. The base call first clears the old tabs and
''' stores the layer setting. Five property pages (area, marker, border, data label and axis select)
''' are then created, and each fills itself from that one shared setting. Each page is wrapped in a
''' TabPage and also registered in the page list, so the base class can later write every page back.
''' The list order always matches the tab order.
''' </summary>
Public Class ParamArea

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理は InitializeComponent() 呼び出しの後に記述します。

    End Sub

    Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
        MyBase.FillSettingItems(layerSetting)

        ' The area page needs the setting to be an AreaSetting, and the cast throws for any other
        ' type. The remaining pages only need a LayerSetting.
        Dim areaPropertyInitialization As New AreaPropertyPage(CType(m_layerSetting, AreaSetting))
        areaPropertyInitialization.FillData()
        Dim areaPropertyPage As New TabPage(areaPropertyInitialization.title)
        areaPropertyPage.Controls.Add(areaPropertyInitialization)

        Dim markerPropertyInitialization As New MarkerPropertyPage(CType(m_layerSetting, LayerSetting))
        markerPropertyInitialization.FillData()
        Dim markerPropertyPage As New TabPage(markerPropertyInitialization.title)
        markerPropertyPage.Controls.Add(markerPropertyInitialization)

        Dim borderPropertyInitialization As New BorderPropertyPage(CType(m_layerSetting, LayerSetting))
        borderPropertyInitialization.FillData()
        Dim borderPropertyPage As New TabPage(borderPropertyInitialization.title)
        borderPropertyPage.Controls.Add(borderPropertyInitialization)

        Dim dataLabelPropertyInitialization As New DataLabelPage(CType(m_layerSetting, LayerSetting))
        dataLabelPropertyInitialization.FillData()
        Dim dataLabelPropertyPage As New TabPage(dataLabelPropertyInitialization.title)
        dataLabelPropertyPage.Controls.Add(dataLabelPropertyInitialization)

        ' UI の部品
        m_tabControl.TabPages.Add(areaPropertyPage)
        m_tabControl.TabPages.Add(markerPropertyPage)
        m_tabControl.TabPages.Add(borderPropertyPage)
        m_tabControl.TabPages.Add(dataLabelPropertyPage)

        ' UI の部品の管理用
        m_paramPageList.Clear()
        ' The base call has already cleared this list, so the list index of each page equals its
        ' tab index here (area 0 through data label 3).
        m_paramPageList.Add(areaPropertyInitialization)
        m_paramPageList.Add(markerPropertyInitialization)
        m_paramPageList.Add(borderPropertyInitialization)
        m_paramPageList.Add(dataLabelPropertyInitialization)


        ' The axis page is appended last. That makes it tab 4 and list entry 4, which keeps the
        ' tab and list positions aligned.
        Dim axisSelectInitialization As New AxisSelectPage(CType(m_layerSetting, LayerSetting))
        axisSelectInitialization.FillData()
        Dim axisSelectPropertyPage As New TabPage(axisSelectInitialization.title)
        axisSelectPropertyPage.Controls.Add(axisSelectInitialization)

        m_tabControl.TabPages.Add(axisSelectPropertyPage)
        m_paramPageList.Add(axisSelectInitialization)

    End Sub

End Class

''' <summary>
''' Builds the parameter tabs for a bubble-chart layer on the base panel. It adds bubble, border,
''' data label and axis select pages in that order, each filled from the shared layer setting. Each
''' page is also added to the page list in the same order, so the base can write every page back.
''' </summary>
Public Class ParamBubble

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理は InitializeComponent() 呼び出しの後に記述します。

    End Sub

    Public Overrides Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
        MyBase.FillSettingItems(layerSetting)

        ' The stored setting must be a BubbleSetting for this cast to succeed.
        Dim bubbleProp As New BubblePropertyPage(CType(m_layerSetting, BubbleSetting))
        bubbleProp.FillData()
        Dim bubblePropertyPage As New TabPage(bubbleProp.title)
        bubblePropertyPage.Controls.Add(bubbleProp)

        Dim borderProp As New BorderPropertyPage(CType(m_layerSetting, LayerSetting))
        borderProp.FillData()
        Dim borderPropertyPage As New TabPage(borderProp.title)
        borderPropertyPage.Controls.Add(borderProp)

        Dim dlProp As New DataLabelPage(CType(m_layerSetting, LayerSetting))
        dlProp.FillData()
        Dim dlPropertyPage As New TabPage(dlProp.title)
        dlPropertyPage.Controls.Add(dlProp)

        m_tabControl.TabPages.Add(bubblePropertyPage)
        m_tabControl.TabPages.Add(borderPropertyPage)
        m_tabControl.TabPages.Add(dlPropertyPage)

        m_paramPageList.Clear()
        m_paramPageList.Add(bubbleProp)
        m_paramPageList.Add(borderProp)
        m_paramPageList.Add(dlProp)

        Dim axisSelectProp As New AxisSelectPage(CType(m_layerSetting, LayerSetting))
        axisSelectProp.FillData()
        Dim axisSelectPropertyPage As New TabPage(axisSelectProp.title)
        axisSelectPropertyPage.Controls.Add(axisSelectProp)

        m_tabControl.TabPages.Add(axisSelectPropertyPage)
        m_paramPageList.Add(axisSelectProp)

    End Sub

End Class

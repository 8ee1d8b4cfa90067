' Provides a page where a layer is bound to one of two X axes and one of two Y axes, along with a
' separate class that formats an axis's help text. AxisSelectPage loads the axes of the
' LayerSetting it was built with into two combo boxes with FillData. WriteParamsToLayerSetting
' stores the combo text back into that setting. Both directions convert through the
' LayerSettingBase string and enum helpers. AxisContent does not depend on the page and only
' builds text.
Option Strict Off
Option Explicit On 

Public Class AxisSelectPage

    ''' <summary>
    ''' FillData and WriteParamsToLayerSetting both work on this setting, given to the constructor.
    ''' </summary>
    Private m_layerSetting As LayerSetting
    Private Shared ReadOnly m_title As String = "軸選択"

    Sub New(ByVal layerSetting As LayerSetting)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.m_layerSetting = layerSetting
        ' InitializeComponent creates the combo boxes, so the items can only be added after it.
        initItems()
    End Sub

    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    ''' <summary>
    ''' Each combo gets just two entries; FillData sets their text through LayerSettingBase, which
    ''' matches these same strings.
    ''' </summary>
    Private Sub initItems()
        XAxisCombo.Items.Add(LayerSettingBase.x1_str)
        XAxisCombo.Items.Add(LayerSettingBase.x2_str)
        YAxisCombo.Items.Add(LayerSettingBase.y1_str)
        YAxisCombo.Items.Add(LayerSettingBase.y2_str)
    End Sub

    Public Function FillData() As Boolean
        ' X軸の対応
        XAxisCombo.Text = LayerSettingBase.GetXAxisStr(m_layerSetting.layerXAxis)
        ' Y軸の対応
        YAxisCombo.Text = LayerSettingBase.GetYAxisStr(m_layerSetting.layerYAxis)
        Return True
    End Function

    ''' <summary>
    ''' Meant to be called after FillData and user edits; it always returns True, and any mismatch
    ''' between text and enum is left to LayerSettingBase.
    ''' </summary>
    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        ' X軸の対応付
        m_layerSetting.layerXAxis = LayerSettingBase.GetXAxisEnum(XAxisCombo.Text)
        ' Y軸の対応付
        m_layerSetting.layerYAxis = LayerSettingBase.GetYAxisEnum(YAxisCombo.Text)
        Return True
    End Function
End Class

Public Class AxisContent
    Private m_name As String
    Private m_multiSelect As Boolean
    Private m_isBaseAxis As Boolean
    Private m_help As String
    Public isMultiNec As Boolean = False

    Private Shared ReadOnly multiSelectStr As String = "複数選択可"
    Private Shared ReadOnly multiUnSelectStr As String = "一つのみ選択"
    Private Shared ReadOnly isNecessaryStr As String = "必須"
    Private Shared ReadOnly isNotNecessaryStr As String = "省略可"

    Public Property name() As String
        Get
            Return m_name
        End Get
        Set(ByVal Value As String)
            m_name = Value
        End Set
    End Property

    Public Property multiSelect() As Boolean
        Get
            Return m_multiSelect
        End Get
        Set(ByVal Value As Boolean)
            m_multiSelect = Value
        End Set
    End Property

    Public Property isBaseAxis() As Boolean
        Get
            Return m_isBaseAxis
        End Get
        Set(ByVal Value As Boolean)
            m_isBaseAxis = Value
        End Set
    End Property

    Public Property help() As String
        Get
            Return m_help
        End Get
        Set(ByVal Value As String)
            m_help = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: help "X", base axis, multi-select gives "X ( 必須 ・ 複数選択可 )"; non-base, single gives
    ''' "X ( 省略可 ・ 一つのみ選択 )".
    ''' </summary>
    Public Function GetHelpContentStr() As String
        Dim multiStr As String = ""
        Dim neaStr As String = ""

        ' Whether the axis counts as required comes from isBaseAxis alone: a base axis is shown as
        ' required and any other as optional.
        If m_isBaseAxis Then
            neaStr = isNecessaryStr
        Else
            neaStr = isNotNecessaryStr
        End If

        If m_multiSelect Then
            multiStr = multiSelectStr
        Else
            multiStr = multiUnSelectStr
        End If

        Return m_help + " ( " + neaStr + " ・ " + multiStr + " )"
    End Function

End Class

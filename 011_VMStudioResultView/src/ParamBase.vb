' Provides the base panel for the chart parameter editors. On its first call, FillSettingItems
' builds a docked TabControl inside a panel. Every call then removes and disposes the old pages,
' empties the page list and stores the layer setting that derived overrides use to add their own
' pages. Overrides must therefore call the base first. WriteParamsToLayerSetting pushes each
' registered page's values back into that stored setting. TabPageIndex reads the selected tab or
' clamps a new one.
Imports System.Windows.Forms

Public Class ParamBase

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

#Region "メンバ変数"
    '----------------------------------------------------
    '  メンバ変数
    '----------------------------------------------------
    Protected m_layerSetting As LayerSettingBase
    ''' <summary>
    ''' The tab control and page list stay Nothing until the first FillSettingItems call. Before
    ''' that, TabPageIndex reads -1.
    ''' </summary>
    Protected m_tabControl As System.Windows.Forms.TabControl
    Protected m_paramPageList As System.Collections.ArrayList

#End Region

    '----------------------------------------------------
    '  この関数を各 Parameter ダイアログが引き継ぐ
    '----------------------------------------------------
    ''' <remarks>
    ''' この関数は、Derived class, Layerの設定に従い debug の選択に応じて、
    ''' Paramダイアログを構成し、 layerに既に設定されているProperty を持たせる.
    ''' inputは、それまでに読み込んでいるLayerDataのsetting.
    ''' </remarks>
    Public Overridable Sub FillSettingItems(ByVal layerSetting As LayerSettingBase)
        ' The container is built lazily, once per instance. Later calls reuse it and only replace
        ' its pages.
        If m_tabControl Is Nothing Then
            Dim panel As New Panel
            m_tabControl = New TabControl
            panel.Dock = DockStyle.Fill
            m_tabControl.Dock = DockStyle.Fill

            panel.Controls.Add(m_tabControl)
            Me.Controls.Add(panel)

            m_paramPageList = New ArrayList
        End If

        m_paramPageList.Clear()
        ' Pages are always taken from the front and disposed, so the property page controls inside
        ' them are released before new ones are added.
        Do While m_tabControl.TabPages.Count > 0
            Dim oldPage As TabPage = m_tabControl.TabPages(0)
            m_tabControl.TabPages.RemoveAt(0)
            oldPage.Dispose()
        Loop
        ' The setting is kept by reference. The pages write into this same object, and
        ' GetLayerSetting returns it.
        m_layerSetting = layerSetting 'この値をそのまま使用する
    End Sub

    Public Overridable Sub WriteParamsToLayerSetting()
        ' This must run after FillSettingItems, because the list is created there.
        For i As Integer = 0 To m_paramPageList.Count - 1
            Dim paramPage As Object = m_paramPageList(i)

            ' The late-bound call requires each list entry to expose WriteParamsToLayerSetting.
            ' Its Boolean result is not acted on.
            Dim res As Boolean = paramPage.WriteParamsToLayerSetting()
        Next
    End Sub

    Public Function GetLayerSetting() As LayerSettingBase
        Return m_layerSetting
    End Function

    Public Property TabPageIndex() As Integer
        Get
            If Not IsNothing(m_tabControl) Then
                Return m_tabControl.SelectedIndex
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Negative values and a missing tab control are ignored. Values past the end select
            ' the last tab, so 7 with 5 tabs selects 4, and with no tabs the selection becomes -1.
            If Not (IsNothing(m_tabControl)) And 0 <= Value Then
                If Value < m_tabControl.TabPages.Count Then
                    m_tabControl.SelectedIndex = Value
                Else
                    m_tabControl.SelectedIndex = m_tabControl.TabPages.Count - 1
                End If
            End If
        End Set
    End Property

End Class

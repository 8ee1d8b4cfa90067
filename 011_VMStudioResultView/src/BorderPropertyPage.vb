' Edits the border pattern, width and color of a LayerSetting. The constructor fills the pattern
' list, FillData copies the setting into the controls, the color button lets the user pick a new
' color, and WriteParamsToLayerSetting copies the controls back. FillData should run before
' writing back, so that unchanged fields keep their values.
Imports Infragistics.Win.UltraWinEditors
Imports Nevron.Chart
Public Class BorderPropertyPage
    Private m_layerSetting As LayerSetting

    ' このページのタイトル
    Private Shared ReadOnly m_title As String = "ボーダー"
    Sub New(ByVal layerSetting As LayerSetting)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_layerSetting = layerSetting
        initItems()
    End Sub

    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    ''' <summary>
    ''' The entries are LayerSetting's pattern strings, so the text that FillData sets from
    ''' GetBorderPatternStr matches one of them.
    ''' </summary>
    Private Sub initItems()
        With borderPatternCombo.Items
            .Add(LayerSetting.border_pattern_solid)
            .Add(LayerSetting.border_pattern_dot)
            .Add(LayerSetting.border_pattern_dash)
            .Add(LayerSetting.border_pattern_dashdot)
            .Add(LayerSetting.border_pattern_dashdotdot)
        End With
    End Sub

    Public Function FillData() As Boolean
        ' 設定すると自動的にSelectedIndexも設定される
        borderPatternCombo.Text = LayerSetting.GetBorderPatternStr(m_layerSetting.layerBorderPattern)
        BorderWidthUpDown.Value = m_layerSetting.layerBorderWidth
        borderColorTextBox.BackColor = m_layerSetting.layerBorderColor
        ' The dialog is seeded because WriteParamsToLayerSetting takes the color from the dialog,
        ' not from the text box.
        borderColorDialog.Color = m_layerSetting.layerBorderColor
        Return True
    End Function

    Public Overridable Function WriteParamsToLayerSetting() As Boolean

        ' The pattern round-trips as text: the combo text is converted back to the enum value.
        m_layerSetting.layerBorderPattern = LayerSetting.GetBorderPatternEnum(borderPatternCombo.Text)
        m_layerSetting.layerBorderWidth = BorderWidthUpDown.Value
        m_layerSetting.layerBorderColor = borderColorDialog.Color
        Return True
    End Function


    Private Sub borderColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles borderColorButton.Click
        borderColorDialog.ShowDialog(Me.ParentForm)
        ' The text box only previews the color; the setting changes only when
        ' WriteParamsToLayerSetting runs.
        borderColorTextBox.BackColor = borderColorDialog.Color
    End Sub

End Class

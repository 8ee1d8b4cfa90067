' Edits a RadarSetting through form controls. The constructor stores the setting and loads the
' combo with RadarSetting's two display texts. FillData copies the radar type and fill color into
' the controls, and WriteParamsToLayerSetting copies them back. Between those two calls the color
' dialog's Color holds the chosen fill color, and the text box only shows it. Changing the combo
' text enables the color button and label only when the text maps to FilledArea.
Partial Public Class RadarPropertyPage

  '' <summary>
  '' プロパティページを構築します
  '' </summary>
  '' <param name="layerSetting"></param>
  '' <remarks></remarks>
  Public Sub New(ByVal layerSetting As RadarSetting)

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    m_radarSetting = layerSetting
    initItems()

  End Sub

  Private m_radarSetting As RadarSetting
  Private Const m_title As String = "スタイル"
  ReadOnly Property title() As String
    Get
      Return m_title
    End Get
  End Property

  Private Sub initItems()
    '// レーダータイプ
    RadarTypeCombo.Items.Add(RadarSetting.radar_type_line)
    RadarTypeCombo.Items.Add(RadarSetting.radar_type_filled_area)

  End Sub


  '// レイヤー設定をコントロールに反映
  Public Function FillData() As Boolean

    '// レーダータイプ
    RadarTypeCombo.Text = m_radarSetting.GetRadarTypeStr(m_radarSetting.radarType)

    '// 塗りつぶしの色
    RadarFillColorText.BackColor = m_radarSetting.radarAreaColor
    ' The dialog is seeded here because WriteParamsToLayerSetting later reads the color from it,
    ' not from the text box.
    radarFillColorDialog.Color = m_radarSetting.radarAreaColor


      Return True
  End Function


  '// コントロールに入力されたパラメータをレイヤー設定に反映
  Public Overridable Function WriteParamsToLayerSetting() As Boolean

    '// レーダータイプ
    m_radarSetting.radarType = m_radarSetting.GetRadarTypeEnum(RadarTypeCombo.Text)

    '// 塗りつぶしの色
    m_radarSetting.radarAreaColor = radarFillColorDialog.Color
      Return True
  End Function

  ' 塗りつぶしの色関連のコントロールの使用可/不可
  Private Sub RadarTypeCombo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadarTypeCombo.TextChanged
    Dim enable As Boolean
    Dim str As String = RadarTypeCombo.Text
    ' Text that matches neither entry maps to Line, so the fill color controls are disabled.
    Dim rt As RadarType = m_radarSetting.GetRadarTypeEnum(str)
    If rt = RadarType.FilledArea Then
      enable = True
    Else
      enable = False
    End If
    radarFillColorButton.Enabled = enable
    radarFillColorLabel.Enabled = enable

  End Sub

  Private Sub radarFillColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radarFillColorButton.Click
    '// 塗りつぶしの色
    radarFillColorDialog.ShowDialog(Me.ParentForm)
    ' The preview swatch is refreshed from whatever Color the dialog holds once it closes.
    RadarFillColorText.BackColor = radarFillColorDialog.Color
  End Sub

End Class

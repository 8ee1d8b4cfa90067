' Edits a SurfaceSetting given to the constructor through a form of controls. FillData copies the
' setting's color type, high and low colors, smoothing, frame palette flag, transparency, frame
' style and flat drawing flag into the controls. WriteParamsToLayerSetting copies them back, so
' the setting only changes when that method is called. Between the two calls, event handlers keep
' the controls consistent: the color type radios enable or disable the color buttons and
' smoothing, the transparency slider and text box mirror each other within 0 to 100, and the
' "none" frame style disables the frame palette check.
Imports Infragistics.Win.UltraWinEditors

Public Class SurfacePropertyPage
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New(ByVal layerSetting As SurfaceSetting)
        MyBase.New()

        InitializeComponent()

        m_surfaceSetting = layerSetting
        ' The combo is filled with SurfaceSetting's style strings before FillData runs. FillData
        ' selects a style by text and WriteParamsToLayerSetting maps the text back to the enum, so
        ' both depend on these same strings.
        initItems()
    End Sub

    Private m_surfaceSetting As SurfaceSetting

#End Region

    Private Const m_title As String = "スタイル"

    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    Private Sub initItems()
        FrameTypeCombo.Items.Add(SurfaceSetting.surface_style_mesh)
        FrameTypeCombo.Items.Add(SurfaceSetting.surface_style_meshcontour)
        FrameTypeCombo.Items.Add(SurfaceSetting.surface_style_contour)
        FrameTypeCombo.Items.Add(SurfaceSetting.surface_style_dots)
        FrameTypeCombo.Items.Add(SurfaceSetting.surface_style_none)
    End Sub

    Public Function FillData() As Boolean

        ' カラータイプラジオボタン
        If m_surfaceSetting.colorType = SurfaceColorStyle.Thermography Then
            surfaceTypeThermographyRadio.Checked = True
        Else
            surfaceTypeCustomRadio.Checked = True
        End If

        ' 色
        highColorText.BackColor = m_surfaceSetting.highestColor
        ' The dialogs hold the colors that WriteParamsToLayerSetting writes back. The text boxes
        ' only display them through BackColor.
        highColorDialog.Color = m_surfaceSetting.highestColor
        lowColorText.BackColor = m_surfaceSetting.lowestColor
        lowColorDialog.Color = m_surfaceSetting.lowestColor

        ' スムース
        smoothPaletteCheck.Checked = m_surfaceSetting.smoothPalette

        ' フレームの色を標高の色とあわせる
        framePaletteCheck.Checked = m_surfaceSetting.paletteFrame

        ' 透過度
        transPercentTrack.Value = m_surfaceSetting.surfaceTransparency

        ' フレームの種類
        FrameTypeCombo.Text = SurfaceSetting.GetSurfaceFrameStyleStr(m_surfaceSetting.frameStyle)

        ' 平面表示するか
        drawFlatCheck.Checked = m_surfaceSetting.drawFlat
        Return True
    End Function

    Public Overridable Function WriteParamsToLayerSetting() As Boolean

        ' カラータイプラジオボタン
        If surfaceTypeThermographyRadio.Checked = True Then
            m_surfaceSetting.colorType = SurfaceColorStyle.Thermography
        Else
            m_surfaceSetting.colorType = SurfaceColorStyle.Custom
        End If

        ' 色
        m_surfaceSetting.highestColor = highColorDialog.Color
        m_surfaceSetting.lowestColor = lowColorDialog.Color

        ' スムース
        m_surfaceSetting.smoothPalette = smoothPaletteCheck.Checked

        ' フレームの色を標高の色とあわせる
        m_surfaceSetting.paletteFrame = framePaletteCheck.Checked

        ' 透過度
        m_surfaceSetting.surfaceTransparency = transPercentTrack.Value

        ' フレームの種類
        m_surfaceSetting.frameStyle = SurfaceSetting.GetSurfaceFrameStyleEnum(FrameTypeCombo.Text)

        ' 平面表示するか
        m_surfaceSetting.drawFlat = drawFlatCheck.Checked

        Return True
    End Function

    Private Sub surfaceTypeThermographyRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles surfaceTypeThermographyRadio.CheckedChanged
        updateSurfaceType()
    End Sub

    Private Sub surfaceTypeCustomRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles surfaceTypeCustomRadio.CheckedChanged
        updateSurfaceType()
    End Sub

    ''' <summary>
    ''' With thermography checked, the color buttons are disabled and smoothing is left editable.
    ''' With custom checked, the color buttons are enabled and smoothing is forced on and locked.
    ''' Both radio handlers run on a switch, but the result depends only on the final checked state.
    ''' </summary>
    Private Sub updateSurfaceType()
        Dim isCustom As Boolean = False
        If surfaceTypeThermographyRadio.Checked = True Then
            isCustom = True
        End If

        highColorButton.Enabled = Not isCustom
        lowColorButton.Enabled = Not isCustom

        If Not isCustom Then
            smoothPaletteCheck.Checked = True
        End If
        smoothPaletteCheck.Enabled = isCustom
    End Sub

    ''' <summary>
    ''' The slider and the text box drive each other. A slider change rewrites the text, and that
    ''' text change pushes the same value back to the slider.
    ''' </summary>
    Private Sub transPercentTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles transPercentTrack.ValueChanged
        Dim str As String = transPercentTrack.Value.ToString
        transText.Text = str
    End Sub

    ''' <summary>
    ''' Parses, clamps and forwards the typed value. For example, "150" sets the slider to 100, and
    ''' the slider's change handler then rewrites the text as "100". Unparsable or empty text shows
    ''' a message and restores the slider's value. That restore raises this handler again with valid
    ''' text.
    ''' </summary>
    Private Sub transText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles transText.TextChanged

        Dim str As String = transText.Text
        Dim num As Integer
        Try
            num = Convert.ToInt32(str)
        Catch
            MsgBox("入力データが正しくありません")
            transText.Text = transPercentTrack.Value.ToString
            num = transPercentTrack.Value.ToString
        End Try

        If num < 0 Then
            num = 0
        ElseIf num > 100 Then
            num = 100
        End If

        transPercentTrack.Value = num
    End Sub

    Private Sub highColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles highColorButton.Click
        ' The dialog result is not checked. The box simply redisplays whatever color the dialog
        ' holds afterwards.
        highColorDialog.ShowDialog(Me.ParentForm)
        highColorText.BackColor = highColorDialog.Color
    End Sub

    Private Sub lowColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lowColorButton.Click
        lowColorDialog.ShowDialog(Me.ParentForm)
        lowColorText.BackColor = lowColorDialog.Color
    End Sub

    ''' <summary>
    ''' Matching frame color to elevation has no meaning without a frame, so the check is disabled
    ''' for the "none" style and enabled for every other style.
    ''' </summary>
    Private Sub FrameTypeCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrameTypeCombo.TextChanged
        Dim enabled As Boolean
        Dim frameStyle As String = FrameTypeCombo.Text
        enabled = False
        If frameStyle = SurfaceSetting.surface_style_none Then
            enabled = True
        End If

        framePaletteCheck.Enabled = Not enabled
    End Sub
End Class

' Edits one BarSetting through a property page. The constructor fills the bar-type combo, FillData
' copies the setting's type, width, edge percentage, edge flags and color into the controls, and
' WriteParamsToLayerSetting copies them back. Each trackbar is paired with a text box: trackbar
' changes rewrite the text, and typed text is parsed, clamped to 0..100 and pushed to the
' trackbar. The edge group box is enabled only for the two edged bar types.
Option Explicit On 

Public Class BarPropertyPage

    Public Sub New(ByVal layerSetting As BarSetting)
        MyBase.New()

        InitializeComponent()

        ' FillData and WriteParamsToLayerSetting both read and write through this field.
        m_barSetting = layerSetting
        ' The combo items must exist before FillData sets the combo text to one of these strings.
        initItems()
    End Sub

    Private m_barSetting As BarSetting

    Private Shared ReadOnly m_title As String = "スタイル"

    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    Private Sub initItems()
        BarTypeSelectCombo.Items.Add(LayerSetting.type_bar)
        BarTypeSelectCombo.Items.Add(LayerSetting.type_cone)
        BarTypeSelectCombo.Items.Add(LayerSetting.type_inverted_cone)
        BarTypeSelectCombo.Items.Add(LayerSetting.type_ellipsoid)
        BarTypeSelectCombo.Items.Add(LayerSetting.type_cylinder)
        BarTypeSelectCombo.Items.Add(LayerSetting.type_pyramid)
        BarTypeSelectCombo.Items.Add(LayerSetting.type_inverted_pyramid)
        BarTypeSelectCombo.Items.Add(LayerSetting.type_smooth_edge_bar)
        BarTypeSelectCombo.Items.Add(LayerSetting.type_cut_edge_bar)
    End Sub


    Public Function FillData() As Boolean

        ' The combo text decides whether the edge group box is enabled, through
        ' BarTypeSelectCombo_ValueChanged.
        BarTypeSelectCombo.Text = LayerSetting.GetBarTypeStr(m_barSetting.barType)

        ' Setting a trackbar value runs its ValueChanged handler, which copies the number into the
        ' paired text box.
        barWidthPercentTrack.Value = m_barSetting.barWidth
        edgePercentTrack.Value = m_barSetting.barEdgePercentage

        topEdgeShowCheck.Checked = m_barSetting.barHasTopEdge
        bottomEdgeShowCheck.Checked = m_barSetting.barHasBottomEdge

        ' The dialog's Color is what WriteParamsToLayerSetting saves, so it is seeded here.
        ' BarColorText only shows a swatch.
        BarColorDialog.Color = m_barSetting.layerDataColor
        BarColorText.BackColor = m_barSetting.layerDataColor

        Return True
    End Function

    Public Overridable Function WriteParamsToLayerSetting() As Boolean

        'kind
        m_barSetting.barType = LayerSetting.GetBarTypeEnum(BarTypeSelectCombo.Text)

        m_barSetting.barWidth = barWidthPercentTrack.Value
        m_barSetting.barEdgePercentage = edgePercentTrack.Value

        m_barSetting.barHasTopEdge = topEdgeShowCheck.Checked
        m_barSetting.barHasBottomEdge = bottomEdgeShowCheck.Checked

        ' Read from the dialog, not from the swatch.
        m_barSetting.layerDataColor = BarColorDialog.Color

        Return True
    End Function

    Private Sub barWidthPercentTrack_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles barWidthPercentTrack.ValueChanged
        Dim text As String

        text = barWidthPercentTrack.Value.ToString()
        barWidthText.Text = text
    End Sub

    Private Sub barWidthText_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles barWidthText.ValueChanged
        Dim text As String
        Dim value As Integer

        text = barWidthText.Text
        Try
            value = Convert.ToInt32(text)

        Catch
            ' If the text can't be parsed, it is reset to the trackbar's current value. For
            ' example, typing "x" while the trackbar is at 40 restores "40" and keeps 40.
            MsgBox("入力データが正しくありません")
            barWidthText.Text = barWidthPercentTrack.Value.ToString

            value = barWidthPercentTrack.Value.ToString

        End Try

        ' Clamps to 0..100 before assigning the trackbar. For example, 150 becomes 100 and -5
        ' becomes 0.
        If value < 0 Then
            value = 0
        ElseIf value > 100 Then
            value = 100
        End If

        barWidthPercentTrack.Value = value
    End Sub

    Private Sub edgePercentTrack_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles edgePercentTrack.ValueChanged
        Dim text As String

        text = edgePercentTrack.Value.ToString()
        edgePercentText.Text = text
    End Sub

    Private Sub edgePercentText_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles edgePercentText.ValueChanged
        Dim text As String
        Dim value As Integer

        text = edgePercentText.Text
        Try
            value = Convert.ToInt32(text)

        Catch
            MsgBox("入力データが正しくありません")
            edgePercentText.Text = edgePercentTrack.Value.ToString

            value = edgePercentTrack.Value.ToString

        End Try

        If value < 0 Then
            value = 0
        ElseIf value > 100 Then
            value = 100
        End If

        edgePercentTrack.Value = value
    End Sub

    Private Sub BarTypeSelectCombo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarTypeSelectCombo.ValueChanged
        'edge select group box
        If BarTypeSelectCombo.Text = LayerSetting.type_cut_edge_bar Or _
           BarTypeSelectCombo.Text = LayerSetting.type_smooth_edge_bar Then

            edgeSettingGroupBox.Enabled = True
        Else
            edgeSettingGroupBox.Enabled = False
        End If
    End Sub


    Private Sub colorSelectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colorSelectButton.Click
        ' The dialog result isn't checked. On cancel, Color keeps its previous value, so the
        ' swatch stays the same.
        BarColorDialog.ShowDialog(Me.ParentForm)

        BarColorText.BackColor = BarColorDialog.Color
    End Sub

End Class

''' <summary>
''' A style page that edits the PolarSetting passed to its constructor. FillData copies the setting
''' into the controls, and WriteParamsToLayerSetting copies the edited controls back into that same
''' object. The fill-color button and label are enabled only while the combo text maps to
''' PolarType.FilledArea.
''' </summary>
Public Class PolarPropertyPage
    Inherits System.Windows.Forms.UserControl

    Private m_polarSetting As PolarSetting
    Private Const m_title As String = "スタイル"

    Public Sub New(ByVal layerSetting As PolarSetting)
        InitializeComponent()

        m_polarSetting = layerSetting
        initItems()
    End Sub

    Public ReadOnly Property title() As String
        Get
            Return (m_title)
        End Get
    End Property

    'ポーラーのタイプのアイテムたちを選択候補リストに追加
    Private Sub initItems()
        ' These display strings are turned back into enum values by GetPolarTypeEnum, both when
        ' the text changes and when the page writes its settings.
        PolarTypeCombo.Items.Add("ラインのみ")
        PolarTypeCombo.Items.Add("塗りつぶし")
    End Sub


    '設定データをコントロールに書き込む
    Public Function FillData() As Boolean
        ' PolarType
        PolarTypeCombo.Text = m_polarSetting.GetPolarTypeStr(m_polarSetting.polarType)
        ' polarAreaColor
        polarFillColorText.BackColor = m_polarSetting.polarAreaColor
        ' The dialog is seeded with the stored color, so writing back keeps that color if the user
        ' never opens the dialog.
        Me.polarFillColorDialog.Color = m_polarSetting.polarAreaColor
        ' closeContour
        startEndLineVisibleCheck.Checked = m_polarSetting.closeContour

        Return True
    End Function

    '変更されたコントロールの内容を設定データに書き込む
    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        ' PolarType
        m_polarSetting.polarType = m_polarSetting.GetPolarTypeEnum(PolarTypeCombo.Text)
        ' polarAreaColor
        m_polarSetting.polarAreaColor = polarFillColorDialog.Color

        ' closeContour
        m_polarSetting.closeContour = startEndLineVisibleCheck.Checked
        Return True
    End Function

    Private Sub PolarTypeCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PolarTypeCombo.TextChanged

        '塗りつぶしの色設定は、塗りつぶしモード以外では無効にする
        Dim enabled As Boolean
        Dim str As String = Me.PolarTypeCombo.Text
        ' Setting the combo text in FillData also fires this handler, so the enabled state matches
        ' the loaded type.
        If Me.m_polarSetting.GetPolarTypeEnum(str) = PolarType.FilledArea Then
            enabled = True
        Else
            enabled = False
        End If
        polarFillColorButton.Enabled = enabled
        polarFillColorLabel.Enabled = enabled

    End Sub

    Private Sub polarFillColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles polarFillColorButton.Click
        polarFillColorDialog.ShowDialog(Me.ParentForm)
        ' Only the swatch is updated here; the setting changes only when WriteParamsToLayerSetting
        ' runs.
        polarFillColorText.BackColor = polarFillColorDialog.Color
    End Sub
End Class

' A page that edits the line style of one LineSetting. The constructor keeps the setting and fills
' the line-type choices. FillData copies the setting into the controls, and
' WriteParamsToLayerSetting copies the controls back. Between those calls, the chosen colour is
' held in lineColorDialog.
Imports VMStudio.ResultView
Namespace Global.VMStudio.ResultView
Partial Public Class LinePropertyPage

    Public Sub New(ByVal lineSetting As LineSetting)
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Only the reference is stored; the controls show the setting's values only after FillData
        ' is called.
        m_lineSetting = lineSetting

        initItems()
        '初期化を InitializeComponent() 呼び出しの後で追加します。

    End Sub

    Dim m_lineSetting As LineSetting
    Const m_title As String = "スタイル"
    ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    Private Sub initItems()
        LineTypeCombo.Items.Add("ライン")
        LineTypeCombo.Items.Add("テープ")
        LineTypeCombo.Items.Add("チューブ")
        LineTypeCombo.Items.Add("楕円")
    End Sub

    Public Function FillData() As Boolean
        LineTypeCombo.Text = m_lineSetting.GetLineTypeStr(m_lineSetting.lineType)
        LineWidthUpDown.Value = m_lineSetting.lineWidth
        ' The colour goes both to the dialog, whose Color WriteParamsToLayerSetting later reads,
        ' and to the text box that serves as a colour swatch.
        lineColorDialog.Color = m_lineSetting.lineColor
        lineColorTextBox.BackColor = m_lineSetting.lineColor

        Return True
    End Function

    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        m_lineSetting.lineType = m_lineSetting.GetLineTypeEnum(LineTypeCombo.Text)
        m_lineSetting.lineWidth = LineWidthUpDown.Value
        m_lineSetting.lineColor = lineColorDialog.Color
        Return True
    End Function

    Private Sub lineColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lineColorButton.Click
        ' The swatch shows whatever Color the dialog holds after it closes, and that same value is
        ' what gets written back to the setting.
        lineColorDialog.ShowDialog(Me.ParentForm)
        lineColorTextBox.BackColor = lineColorDialog.Color
    End Sub

    Private Sub LineTypeCombo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LineTypeCombo.ValueChanged
        Dim lineEnabled As Boolean

        ' The width and colour controls are disabled when the first line type is chosen and
        ' enabled for the other three.
        If LineTypeCombo.Text.CompareTo("ライン") = 0 Then
            lineEnabled = False
        Else
            lineEnabled = True
        End If

        Me.LineWidthUpDown.Enabled = lineEnabled
        Me.lineColorButton.Enabled = lineEnabled
        Me.lineColorTextBox.Enabled = lineEnabled
    End Sub
End Class
End Namespace

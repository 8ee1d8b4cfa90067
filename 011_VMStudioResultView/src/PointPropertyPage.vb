' Provides the style page for a point layer, editing a PointSetting's point shape, size percent
' and color through a combo box, a size text box paired with a trackbar, and a color dialog. The
' constructor stores the setting and fills the shape list. FillData then copies the setting into
' the controls, and WriteParamsToLayerSetting copies the control values back. The size text box
' and the trackbar update each other through their ValueChanged handlers.
Imports Nevron.Chart
Imports Nevron.Chart.WinForm

Public Class PointPropertyPage

#Region " コンポーネント デザイナで生成されたコード "

    ''' <summary>
    ''' Only the combo list is filled here, so FillData must be called afterwards to show the
    ''' setting's values.
    ''' </summary>
    Public Sub New(ByVal layerSetting As PointSetting)
        MyBase.New()

        'この呼び出しは、コンポーネント デザイナで必要です。
        InitializeComponent()

        m_pointSetting = layerSetting
        initItems()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

#End Region

    Private m_pointSetting As PointSetting
    Private Const m_title As String = "スタイル"

    ''' <summary>
    ''' Returns the fixed caption for this page.
    ''' </summary>
    ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    Private Sub initItems()
        ' The setting's GetPointTypeStr and GetPointTypeEnum convert between point types and the
        ' combo text, so these labels are what those methods receive and must produce.
        PointTypeCombo.Items.Add("バー")            'BAR
        PointTypeCombo.Items.Add("シリンダー")      'CYLINDER
        PointTypeCombo.Items.Add("コーン")          'CONE
        PointTypeCombo.Items.Add("逆さコーン")      'REVERSE CONE
        PointTypeCombo.Items.Add("ピラミッド")      'PYRAMID
        PointTypeCombo.Items.Add("逆さピラミッド")  'REVERSE PYRAMID
        PointTypeCombo.Items.Add("球")              '球
        PointTypeCombo.Items.Add("楕円")            '楕円
        PointTypeCombo.Items.Add("十字")            '十字
        PointTypeCombo.Items.Add("バツ印")          'バツ
        PointTypeCombo.Items.Add("アスタリスク")    'アスタリスク
    End Sub

    Public Function FillData() As Boolean

        PointTypeCombo.Text = m_pointSetting.GetPointTypeStr(m_pointSetting.pointType)
        pointSizePercentTrack.Value = m_pointSetting.pointSize
        PointColorDialog.Color = m_pointSetting.layerDataColor

        PointColorText.BackColor = m_pointSetting.layerDataColor

        ' When WCol holds any non-empty string, the color preview and the color button are
        ' disabled; otherwise both are enabled.
        If m_pointSetting.WCol <> "" Then
            PointColorText.Enabled = False
            colorSelectButton.Enabled = False
        Else
            PointColorText.Enabled = True
            colorSelectButton.Enabled = True
        End If

        Return True
    End Function

    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        m_pointSetting.pointType = m_pointSetting.GetPointTypeEnum(PointTypeCombo.Text)

        m_pointSetting.pointSize = pointSizePercentTrack.Value
        ' The color is taken from the dialog, not from the preview box; the dialog's color is set
        ' by FillData and changed only through colorSelectButton.
        m_pointSetting.layerDataColor = PointColorDialog.Color

        Return True
    End Function

    Private Sub pointSizeText_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pointSizeText.ValueChanged
        Dim i As Integer
        Dim str As String = pointSizeText.Text

        Try
            ' Text that is not an integer shows an error and reverts to the trackbar's current
            ' value.
            i = Convert.ToInt32(str)
        Catch
            MsgBox("入力データが正しくありません")
            pointSizeText.Text = pointSizePercentTrack.Value.ToString()
            i = CInt(pointSizePercentTrack.Value.ToString())

        End Try

        ' The size is clamped to 0–100; for example, 150 becomes 100 and −5 becomes 0 before it is
        ' given to the trackbar.
        If (i < 0) Then
            i = 0
        ElseIf (100 < i) Then
            i = 100
        End If

        pointSizePercentTrack.Value = i
    End Sub

    Private Sub pointSizePercentTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pointSizePercentTrack.ValueChanged
        ' Echoes the trackbar value into the text box so the two controls show the same size.
        Dim str As String = pointSizePercentTrack.Value.ToString()
        pointSizeText.Text = str
    End Sub

    Private Sub colorSelectButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles colorSelectButton.Click
        ' The dialog's result is not checked, and the preview simply takes whatever Color the
        ' dialog holds after it closes.
        PointColorDialog.ShowDialog(Me.ParentForm)
        PointColorText.BackColor = PointColorDialog.Color
    End Sub
End Class

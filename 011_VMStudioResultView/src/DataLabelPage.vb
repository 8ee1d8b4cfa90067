''' <summary>
''' Edits the data label options of one LayerSetting: visibility, format, location and transparency.
''' The constructor keeps the setting and fills the combo boxes. FillData copies the setting into
''' the controls, and WriteParamsToLayerSetting copies the controls back. Format and location pass
''' between enum and text through LayerSetting's shared helpers. The transparency text box and track
''' bar mirror each other, and typed values are held to 0 to 100.
''' </summary>
Public Class DataLabelPage

    Public Sub New(ByVal layerSetting As LayerSetting)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_layerSetting = layerSetting

        ' Must come after InitializeComponent, because the combo boxes only exist once it has run.
        initItems()
    End Sub

    Private m_layerSetting As LayerSetting

    ''' <summary>
    ''' Caption shared by every instance and exposed through the title property.
    ''' </summary>
    Private Shared ReadOnly m_title As String = "ラベル"

    Public ReadOnly Property title() As String
        Get
            title = m_title
        End Get
    End Property
    Private Sub initItems()
        dataLabelFormatCombo.Items.Add(LayerSetting.datalabel_format_value_and_label)
        dataLabelFormatCombo.Items.Add(LayerSetting.datalabel_format_value)
        dataLabelFormatCombo.Items.Add(LayerSetting.datalabel_format_label)

        dataLabelLocationCombo.Items.Add(LayerSetting.datalabel_location_top)
        dataLabelLocationCombo.Items.Add(LayerSetting.datalabel_location_center)
        dataLabelLocationCombo.Items.Add(LayerSetting.datalabel_location_bottom)
    End Sub
    ''' <summary>
    ''' Rebuilds the location list with only top and center, so bottom can no longer be picked.
    ''' </summary>
    Public Sub SetPieItems()
        dataLabelLocationCombo.Items.Clear()
        dataLabelLocationCombo.Items.Add(LayerSetting.datalabel_location_top)
        dataLabelLocationCombo.Items.Add(LayerSetting.datalabel_location_center)
    End Sub
    Public Function FillData() As Boolean
        dataLabelShowCheck.Checked = m_layerSetting.layerDataLabelVisible

        ' The helper turns the enum into the same text that initItems added, so setting Text
        ' selects the matching item.
        dataLabelFormatCombo.Text = LayerSetting.GetDataLabelFormatStr(m_layerSetting.layerDataLabelFormat)
        dataLabelLocationCombo.Text = LayerSetting.GetDataLabelLocationStr(m_layerSetting.layerDataLabelLocation)

        dataLabelTransPercentTrack.Text = CInt(m_layerSetting.layerDataLabelTransparency).ToString
        dataLabelTransTextBox.Text = CInt(m_layerSetting.layerDataLabelTransparency).ToString

        Return True
    End Function

    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        m_layerSetting.layerDataLabelVisible = dataLabelShowCheck.Checked
        m_layerSetting.layerDataLabelFormat = LayerSetting.GetDataLabelFormatEnum(dataLabelFormatCombo.Text)
        m_layerSetting.layerDataLabelLocation = LayerSetting.GetDataLabelLocationEnum(dataLabelLocationCombo.Text)
        ' Transparency is read from the track bar, not the text box; text box edits reach it
        ' because their handler sets the track bar value.
        m_layerSetting.layerDataLabelTransparency = dataLabelTransPercentTrack.Value
        Return True
    End Function

    Private Sub dataLabelShowCheck_CheckedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dataLabelShowCheck.CheckedValueChanged
        ' Hiding labels greys out their detail settings, but their values stay as they are.
        DataLabelSettingGroupBox.Enabled = dataLabelShowCheck.Checked
    End Sub

    Private Sub dataLabelTransPercentTrack_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dataLabelTransPercentTrack.ValueChanged
        Dim sValue As String = dataLabelTransPercentTrack.Value.ToString
        dataLabelTransTextBox.Text = sValue

    End Sub

    Private Sub dataLabelTransTextBox_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dataLabelTransTextBox.ValueChanged
        Dim sValue As String = dataLabelTransTextBox.Text
        Dim value As Integer
        Try
            ' Empty or non-integer text, or a number too large for Int32, throws here; the catch
            ' restores the track bar's current value.
            value = Convert.ToInt32(sValue)
        Catch
            MsgBox("入力データが正しくありません")
            dataLabelTransTextBox.Text = dataLabelTransPercentTrack.Value.ToString
            value = CInt(dataLabelTransPercentTrack.Value.ToString)
        End Try

        ' Out-of-range input is clamped, for example "150" becomes 100 and "-5" becomes 0.
        If value < 0 Then
            value = 0
        ElseIf 100 < value Then
            value = 100
        End If

        dataLabelTransPercentTrack.Value = value
        ' Writes the clamped value back, so the box never keeps a number outside the range.
        dataLabelTransTextBox.Text = value.ToString

    End Sub
End Class

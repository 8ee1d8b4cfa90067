''' <summary>
''' Provides the style page for editing histogram settings, bound to one HistSetting passed to the
''' constructor. FillData copies the setting into the controls, and WriteParamsToLayerSetting copies
''' them back, so a caller loads the page before showing it and writes it back when it is applied.
''' The radio handlers and the auto min/max handler enable only the inputs that the chosen mode
''' uses. LostFocus handlers pass the text boxes through ValueValidation, which rewrites bad text so
''' that the later CDbl conversions receive numbers.
''' </summary>
Public Class HistPropertyPage
    Inherits System.Windows.Forms.UserControl

    Private m_histSetting As HistSetting
    ''' <summary>
    ''' Shared by the min and max handlers to block re-entry, so a LostFocus raised while
    ''' ValueValidation runs, for example while its message box is shown, does not start a nested
    ''' validation.
    ''' </summary>
    Private m_stopEvent As Boolean
    Private Const m_title As String = "スタイル"

    Public Sub New(ByVal histSetting As HistSetting)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_histSetting = histSetting
        Call InitItems()
    End Sub

    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    Private Sub InitItems()
    End Sub

    Public Function FillData() As Boolean
        ' Any histogram type other than UseBlockNum is shown as interval mode. Setting Checked
        ' raises the radio handlers, so the enabled state of the inputs follows the loaded
        ' setting.
        If m_histSetting.histgramType = HistType.UseBlockNum Then
            Me.useBlockRadio.Checked = True
        Else
            Me.useIntervalRadio.Checked = True
        End If

        Me.blockNumUpDown.Value = m_histSetting.blockNum
        Me.blockAdjustCheck.Checked = m_histSetting.blockAdjust
        ' CStr here and CDbl in WriteParamsToLayerSetting both use the current culture, so the
        ' text round-trips on the same machine.
        Me.intervalText.Text = CStr(m_histSetting.interval)

        Me.histMinMaxAutoCheck.Checked = m_histSetting.histAutoMinMax
        Me.histMinText.Text = CStr(m_histSetting.histMin)
        Me.histMaxText.Text = CStr(m_histSetting.histMax)

        Return True
    End Function

    Public Overridable Function WriteParamsToLayerSetting() As Boolean

        If Me.useBlockRadio.Checked Then
            m_histSetting.histgramType = HistType.UseBlockNum
        Else
            m_histSetting.histgramType = HistType.UseInterval
        End If

        m_histSetting.blockNum = Me.blockNumUpDown.Value
        m_histSetting.blockAdjust = Me.blockAdjustCheck.Checked
        ' CDbl throws on text that is not numeric, so these fields rely on the LostFocus
        ' validation having already replaced bad input.
        m_histSetting.interval = CDbl(Me.intervalText.Text)

        m_histSetting.histAutoMinMax = Me.histMinMaxAutoCheck.Checked
        m_histSetting.histMin = CDbl(Me.histMinText.Text)
        m_histSetting.histMax = CDbl(Me.histMaxText.Text)
        Return True
    End Function

    Private Sub useBlockRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles useBlockRadio.CheckedChanged
        updateCheckState()
    End Sub

    Private Sub useIntervalRadio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles useIntervalRadio.CheckedChanged
        updateCheckState()
    End Sub

    Private Sub updateCheckState()
        ' Both radios are read instead of relying on the sender, so the result is the same
        ' whichever of the two events arrives first.
        Dim useBlock As Boolean = Me.useBlockRadio.Checked
        Dim useInterval As Boolean = Me.useIntervalRadio.Checked

        Me.blockNumLabel.Enabled = useBlock
        Me.blockNumUpDown.Enabled = useBlock
        Me.blockAdjustCheck.Enabled = useBlock

        Me.intervalText.Enabled = useInterval
        Me.intervalLabel.Enabled = useInterval
    End Sub

    Private Sub histMinMaxAutoCheck_CheckedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles histMinMaxAutoCheck.CheckedValueChanged
        Dim newDisabled As Boolean
        ' The min and max inputs are enabled only when automatic min/max is unchecked.
        If Me.histMinMaxAutoCheck.Checked Then
            newDisabled = False
        Else
            newDisabled = True
        End If

        Me.histMinLabel.Enabled = newDisabled
        Me.histMinText.Enabled = newDisabled
        Me.histMaxLabel.Enabled = newDisabled
        Me.histMaxText.Enabled = newDisabled
    End Sub

    Private Sub ValueValidation(ByVal txtBox As Object, Optional ByVal notNegative As Boolean = False)
        Dim defaultText As String
        Dim defaultValue As Double
        Dim retValue As Double

        defaultText = txtBox.Text
        ' The fallback is 1 for boxes that must be positive and 0 otherwise; for example "abc" in
        ' the interval box becomes "1" after the message.
        defaultValue = CDbl(IIf(notNegative, 1, 0))

        Try
            retValue = Double.Parse(defaultText)
        Catch ex As Exception
            MsgBox("入力データが正しくありません")
            txtBox.Text = defaultValue.ToString
            Exit Sub
        End Try

        ' This check runs whichever box is being validated. With min 10 and max 5, max is reset to
        ' "11" and the box being validated is not reformatted.
        If Double.Parse(Me.histMaxText.Text) < Double.Parse(Me.histMinText.Text) Then
            MsgBox("最大・最小を正しく設定してください。")
            Me.histMaxText.Text = (Double.Parse(Me.histMinText.Text) + 1).ToString
            Exit Sub
        End If


        ' Zero and negative values count as invalid here; for example, an interval of -3 becomes
        ' 1.
        If notNegative And retValue <= 0 Then
            retValue = defaultValue
        End If

        ' Writing back the parsed value normalises the text, so " 2.50 " becomes "2.5".
        txtBox.Text = retValue.ToString
    End Sub

    Private Sub histMaxText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles histMaxText.LostFocus
        If Not m_stopEvent Then
            m_stopEvent = True
            Call ValueValidation(Me.histMaxText)
            m_stopEvent = False
        End If
    End Sub

    Private Sub histMinText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles histMinText.LostFocus
        If Not m_stopEvent Then
            m_stopEvent = True
            Call ValueValidation(Me.histMinText)
            m_stopEvent = False
        End If
    End Sub

    Private Sub intervalText_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles intervalText.LostFocus
        ' No m_stopEvent guard is used here, and notNegative is True so that the interval stays
        ' above zero.
        Call ValueValidation(CObj(Me.intervalText), True)
    End Sub

End Class

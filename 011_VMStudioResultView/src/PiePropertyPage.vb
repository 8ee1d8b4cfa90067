' Lets the user edit a PieSetting's pie type, total angle, start angle, edge percent and depth
' through a combo box and paired track bar and text controls. The constructor keeps the setting it
' is given and fills the type combo. FillData copies the setting's values into the controls, and
' WriteParamsToLayerSetting copies the controls back into that same setting, so edits reach it
' only when the caller invokes that method. Each track bar mirrors its value into its text
' control, and each text control parses, clamps and pushes its value back to its track bar,
' keeping the pair in step.
Imports Nevron.GraphicsCore
Imports Nevron.Chart
Imports Nevron.Chart.Win

Public Class PiePropertyPage
    Inherits System.Windows.Forms.UserControl
    Private components As System.ComponentModel.IContainer
#Region " 設定データ関連 "
    ''' <summary>
    ''' Setting passed to the constructor; FillData reads from it and WriteParamsToLayerSetting
    ''' writes into it.
    ''' </summary>
    Dim m_pieSetting As PieSetting
#End Region


#Region " タイトル "
    Private Const m_title As String = "スタイル"
    ''' <summary>
    ''' Caption for this page, always the fixed constant above.
    ''' </summary>
    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property
#End Region

#Region " 初期化処理 "

    ''' <summary>
    ''' InitializeComponent has to run first because initItems adds entries to PieTypeCombo, which
    ''' it creates.
    ''' </summary>
    Public Sub New(ByVal layerSetting As PieSetting)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_pieSetting = layerSetting
        initItems()
    End Sub

    ''' <summary>
    ''' These display names are what the combo offers, and the chosen text is what GetPieTypeEnum
    ''' receives in WriteParamsToLayerSetting and PieTypeCombo_TextChanged.
    ''' </summary>
    Private Sub initItems()
        Me.PieTypeCombo.Items.Add("ノーマル")
        Me.PieTypeCombo.Items.Add("ドーナッツ")
        Me.PieTypeCombo.Items.Add("スムース")
    End Sub
#End Region

#Region " 設定内容UI反映処理 "
    ''' <summary>
    ''' 設定データを設定UIに反映する
    ''' </summary>
    ''' <returns> True:成功 / False:失敗</returns>
    ''' <remarks></remarks>
    Public Function FillData() As Boolean
        ' Setting the combo text raises PieTypeCombo_TextChanged, so the edge group box is enabled
        ' or disabled to match the loaded type.
        Me.PieTypeCombo.Text = m_pieSetting.GetPieTypeStr(m_pieSetting.pieType)
        pieTotalAngleTrack.Value = m_pieSetting.totalAngle
        pieStartAngleTrack.Value = m_pieSetting.pieBeginAngle
        edgePercentTrack.Value = m_pieSetting.pieEdgePercent
        PieDepthTrack.Value = m_pieSetting.pieDepth
        Return True
    End Function

#End Region

#Region " UI設定内容データ反映処理 "
    ''' <summary>
    ''' 設定UIに表示された設定内容をデータに反映する
    ''' </summary>
    ''' <returns>True:成功 / False:失敗</returns>
    ''' <remarks></remarks>
    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        ' Values come from the track bars rather than the text controls, because the text handlers
        ' push every accepted, clamped entry into their track bars.
        m_pieSetting.pieType = m_pieSetting.GetPieTypeEnum(Me.PieTypeCombo.Text)
        m_pieSetting.totalAngle = pieTotalAngleTrack.Value
        m_pieSetting.pieBeginAngle = pieStartAngleTrack.Value
        m_pieSetting.pieEdgePercent = edgePercentTrack.Value
        m_pieSetting.pieDepth = PieDepthTrack.Value
        Return True
    End Function

#End Region

#Region " UIイベント個別処理 "
    Private Sub PieTypeCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PieTypeCombo.TextChanged
        Dim pieTypeStr As String = Me.PieTypeCombo.Text
        ' Only the smooth-edge type enables the edge settings; every other type, or text that maps
        ' to another type, disables them.
        Select Case m_pieSetting.GetPieTypeEnum(pieTypeStr)
            Case PieType.SmoothEdgePie
                edgeSettingGroupBox.Enabled = True
            Case Else
                edgeSettingGroupBox.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the text control showing the slider's current value.
    ''' </summary>
    Private Sub pieTotalAngleTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pieTotalAngleTrack.ValueChanged
        Dim targetString As String = pieTotalAngleTrack.Value.ToString
        pieTotalAngleText.Text = targetString
    End Sub

    Private Sub pieTotalAngleText_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pieTotalAngleText.ValueChanged
        Dim enteredString As String
        Dim targetValue As Integer
        enteredString = pieTotalAngleText.Text
        ' Text that is not an integer, such as "abc", shows a message and restores the text from
        ' the track bar, so the track bar keeps its old value.
        Try
            targetValue = Convert.ToInt32(enteredString)
        Catch
            MsgBox("入力データが正しくありません")
            pieTotalAngleText.Text = pieTotalAngleTrack.Value.ToString()
            targetValue = pieTotalAngleTrack.Value.ToString()
        End Try
        ' Clamps the total angle to 0 to 360, so typing 400 sets the track bar to 360 and typing
        ' -5 sets it to 0.
        If targetValue < 0 Then
            targetValue = 0
        ElseIf 360 < targetValue Then
            targetValue = 360
        End If
        pieTotalAngleTrack.Value = targetValue

    End Sub

    Private Sub pieStartAngleTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pieStartAngleTrack.ValueChanged
        Dim targetString As String = pieStartAngleTrack.Value.ToString
        pieStartAngleText.Text = targetString
    End Sub

    Private Sub pieStartAngleText_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pieStartAngleText.ValueChanged
        Dim enteredString As String
        Dim targetValue As Integer
        enteredString = pieStartAngleText.Text
        Try
            targetValue = Convert.ToInt32(enteredString)
        Catch
            MsgBox("入力データが正しくありません")
            pieStartAngleText.Text = pieStartAngleTrack.Value.ToString()
            targetValue = pieStartAngleTrack.Value.ToString()
        End Try
        ' The start angle uses the same 0 to 360 range, so 720 becomes 360.
        If targetValue < 0 Then
            targetValue = 0
        ElseIf 360 < targetValue Then
            targetValue = 360
        End If
        pieStartAngleTrack.Value = targetValue
    End Sub

    Private Sub edgePercentTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles edgePercentTrack.ValueChanged
        Dim targetString As String = edgePercentTrack.Value.ToString
        edgePercentText.Text = targetString
    End Sub

    Private Sub edgePercentText_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles edgePercentText.ValueChanged
        Dim enteredString As String
        Dim targetValue As Integer
        enteredString = edgePercentText.Text
        Try
            targetValue = Convert.ToInt32(enteredString)
        Catch
            MsgBox("入力データが正しくありません")
            edgePercentText.Text = edgePercentTrack.Value.ToString()
            targetValue = edgePercentTrack.Value.ToString()
        End Try
        ' Edge percent is limited to 0 to 100, so typing 150 sets the track bar to 100.
        If targetValue < 0 Then
            targetValue = 0
        ElseIf 100 < targetValue Then
            targetValue = 100
        End If
        edgePercentTrack.Value = targetValue

    End Sub

    ''' <summary>
    ''' Depth is handled on TextChanged, so each edit of the text is parsed and the track bar
    ''' follows it.
    ''' </summary>
    Private Sub PieDepthText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PieDepthText.TextChanged
        Dim enteredString As String
        Dim targetValue As Integer
        enteredString = PieDepthText.Text
        Try
            targetValue = Convert.ToInt32(enteredString)
        Catch
            MsgBox("入力データが正しくありません")
            PieDepthText.Text = PieDepthTrack.Value.ToString()
            targetValue = PieDepthTrack.Value.ToString()
        End Try
        ' Depth is limited to 0 to 100, so typing 250 becomes 100 and -3 becomes 0.
        If targetValue < 0 Then
            targetValue = 0
        ElseIf 100 < targetValue Then
            targetValue = 100
        End If
        PieDepthTrack.Value = targetValue

    End Sub

    ''' <summary>
    ''' Writing the text here raises PieDepthText_TextChanged, which parses it and assigns the same
    ''' value back to the track bar.
    ''' </summary>
    Private Sub PieDepthTrack_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PieDepthTrack.ValueChanged
        Dim targetString As String = PieDepthTrack.Value.ToString
        PieDepthText.Text = targetString

    End Sub


#End Region

End Class

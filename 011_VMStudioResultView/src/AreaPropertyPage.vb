''' <summary>
''' Edits an AreaSetting: FillData copies its width, color and separator flag into the controls, and
''' WriteParamsToLayerSetting copies them back into the same object given to the constructor. Width
''' is kept in step between the track bar and its text box, and typed text is checked to lie in 0 to
''' 100. The color dialog holds the chosen color, and the text box only shows it as a swatch.
''' </summary>
Public Class AreaPropertyPage

    Public Sub New(ByVal areaSetting As AreaSetting)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化を InitializeComponent() 呼び出しの後で追加します。
        m_areaSetting = areaSetting
        Me.initItems()

    End Sub

    ''' <summary>
    ''' Both FillData and WriteParamsToLayerSetting read and write this object directly.
    ''' </summary>
    Private m_areaSetting As AreaSetting

    Private Shared ReadOnly m_title As String = "スタイル"
    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    Private Sub initItems()

    End Sub

    Public Function FillData() As Boolean
        Me.areaWidthPercentTrack.Value = m_areaSetting.areaWidth
        Me.areaColorTextBox.BackColor = m_areaSetting.areaColor
        ' WriteParamsToLayerSetting saves the dialog's color, not the swatch, so the dialog must
        ' be seeded here too.
        Me.areaColorDialog.Color = m_areaSetting.areaColor
        Me.separetorVisibleCheck.Checked = m_areaSetting.separatorVisible
        Return True
    End Function

    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        m_areaSetting.areaWidth = Me.areaWidthPercentTrack.Value
        m_areaSetting.areaColor = Me.areaColorDialog.Color
        m_areaSetting.separatorVisible = Me.separetorVisibleCheck.Checked
        Return True
    End Function

    Private Sub areaWidthPercentTrack_ValueChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles areaWidthPercentTrack.ValueChanged

        Dim trackValue As Integer = Me.areaWidthPercentTrack.Value
        Me.areaWidthTextBox.Text = trackValue.ToString()
    End Sub

    Private Sub lineWidthTextBox_ValueChanged(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles areaWidthTextBox.ValueChanged

        Dim newIntValue As Integer

        Dim newValue As String = Me.areaWidthTextBox.Text
        ' Non-numeric text and values outside 0 to 100 both end in Catch. For example, typing 150
        ' with the track at 40 shows the message and restores 40.
        Try
            newIntValue = Convert.ToInt32(newValue)
            If (newIntValue < 0 Or newIntValue > 100) Then
                Throw New Exception()
            End If
        Catch
            MsgBox("入力データが正しくありません")
            Me.areaWidthTextBox.Text = Me.areaWidthPercentTrack.Value.ToString()
            newIntValue = CType(Me.areaWidthPercentTrack.Value.ToString(), Integer)
        End Try

        If (newIntValue < 0) Then
            newIntValue = 0
        ElseIf (newIntValue > 100) Then
            newIntValue = 100
        End If
        Me.areaWidthPercentTrack.Value = newIntValue
        Me.areaWidthTextBox.Text = newIntValue.ToString
    End Sub

    Private Sub lineColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles areaColorButton.Click
        Me.areaColorDialog.ShowDialog(Me.ParentForm)
        Me.areaColorTextBox.BackColor = Me.areaColorDialog.Color
    End Sub
End Class

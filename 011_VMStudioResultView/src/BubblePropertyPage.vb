' Provides a settings page that edits a bubble layer's shape, radius range, color and transparency
' on a BubbleSetting object passed in by the caller. The constructor stores that object and fills
' the shape list. FillData then copies the stored values into the controls, and
' WriteParamsToLayerSetting copies the control values back into the same object. Change handlers
' in between keep the radius and transparency inputs within 0 to 100 and keep the transparency
' trackbar and text box showing the same number.
Option Strict Off
Option Explicit On

Imports VMStudio.ResultView
Imports Infragistics.Win

Namespace Global.VMStudio.ResultView
Partial Public Class BubblePropertyPage
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The caller's setting object is kept by reference, so WriteParamsToLayerSetting changes that
    ''' caller's object in place rather than a copy.
    ''' </summary>
    Private m_bubbleSetting As BubbleSetting
    Private Shared ReadOnly m_title As String = "スタイル"

    Public Sub New(ByVal layerSetting As BubbleSetting)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        m_bubbleSetting = layerSetting
        ' The seven shape names are added here, before FillData assigns the combo text.
        initItems()
    End Sub

#Region "プロパティ"
    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property
#End Region

    Private Sub initItems()
        BubbleTypeCombo.Items.Add("バー")
        BubbleTypeCombo.Items.Add("シリンダー")
        BubbleTypeCombo.Items.Add("コーン")
        BubbleTypeCombo.Items.Add("逆さコーン")
        BubbleTypeCombo.Items.Add("ピラミッド")
        BubbleTypeCombo.Items.Add("逆さピラミッド")
        BubbleTypeCombo.Items.Add("球")
    End Sub

    ''' <summary>
    ''' Reads only from m_bubbleSetting, so it should be called after construction and before the
    ''' user edits anything.
    ''' </summary>
    Public Function FillData() As Boolean
        '選ばれているバブルの形状を反映(コンボボックス)
        BubbleTypeCombo.Text = m_bubbleSetting.GetPointTypeStr(m_bubbleSetting.bubbleType)
        'バブルの最小半径を反映(テキストボックス)
        bubbleMinText.Text = CStr(m_bubbleSetting.minRad)
        'バブルの最大半径を反映(テキストボックス)
        bubbleMaxText.Text = CStr(m_bubbleSetting.maxRad)
        'バブルの色を反映
        Me.bubbleColorDialog.Color = m_bubbleSetting.layerDataColor
        Me.BubbleColorText.BackColor = m_bubbleSetting.layerDataColor
        'バブルの色の連動カラムについては，uCOLが空の場合のみ自動で色を選ばないため，
        'その場合のみ色選択を有効にする
        If m_bubbleSetting.UCol <> "" Then
            Me.BubbleColorText.Enabled = False
            Me.BubbleColorButton.Enabled = False
        Else
            Me.BubbleColorText.Enabled = True
            Me.BubbleColorButton.Enabled = True
        End If

        'スライドバーの透過度の値を反映(トラックバーとテキストボックス)
        Me.bubbleTransPercentTrack.Text = CInt(m_bubbleSetting.bubbleTransPercent).ToString
        Me.bubbleTransTextBox.Text = CInt(m_bubbleSetting.bubbleTransPercent).ToString


        Return True
    End Function

    ''' <summary>
    ''' The shape is stored by turning the combo text back into a type value through
    ''' GetPointTypeEnum, and the color comes from the dialog rather than from the text box's
    ''' background.
    ''' </summary>
    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        'バブルの形状 文字列から選択している型の番号を書き込み
        m_bubbleSetting.bubbleType = m_bubbleSetting.GetPointTypeEnum(BubbleTypeCombo.Text)
        'バルブの最小半径を書き込み
        m_bubbleSetting.minRad = CType(bubbleMinText.Text, Single)
        'バルブの最大半径を書き込み
        m_bubbleSetting.maxRad = CInt(bubbleMaxText.Text)
        'バルブの色を書き込み
        m_bubbleSetting.layerDataColor = bubbleColorDialog.Color
        'バルブの透過度を書き込み
        m_bubbleSetting.bubbleTransPercent = Convert.ToSingle(bubbleTransPercentTrack.Value)
        Return True
    End Function


    '半径要素の入力を検証し，テキストボックスに反映する．
    Private Function RadiusValidation(ByVal txtBox) As Object
        ' Example: "150" parses, fails the range check and shows the message, then is clamped to
        ' 100. "abc" fails to parse, so the value stays 0 and the box is set to "0".
        Dim text As String = CType(txtBox.Text, String)
        Dim value As Int32
        Try
            value = Convert.ToInt32(text)
            If (value < 0 Or value > 100) Then
                Throw New Exception
            End If
        Catch
            MsgBox("入力データが正しくありません")
            txtBox.Text = value.ToString
        End Try

        If (value < 0) Then
            value = 0
        ElseIf (value > 100) Then
            value = 100
        End If

        txtBox.Text = value.ToString
    End Function


    '下限半径のテキストボックスが変更された場合，反映を行い，不正な(範囲外の)入力値については，上書きを行う．
    Private Sub bubbleMinText_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bubbleMinText.ValueChanged
        RadiusValidation(bubbleMinText)
    End Sub

    '上限半径のテキストボックスが変更された場合，反映を行い，不正な(範囲外の)入力値については，上書きを行う．
    Private Sub bubbleMaxText_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bubbleMaxText.ValueChanged
        RadiusValidation(bubbleMaxText)
    End Sub

    'ボタンが押されたら，ダイアログを出し，テキストへ反映する
    Private Sub BubbleColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BubbleColorButton.Click
        ' The text box's background mirrors the dialog's current color as a preview.
        bubbleColorDialog.ShowDialog(ParentForm)
        Me.BubbleColorText.BackColor = bubbleColorDialog.Color
    End Sub

    Private Sub bubbleTransPercentTrack_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bubbleTransPercentTrack.ValueChanged
        Dim strNum As String = Me.bubbleTransPercentTrack.Value.ToString
        Me.bubbleTransTextBox.Text = strNum
    End Sub

    ''' <summary>
    ''' Non-numeric text shows a message and falls back to the trackbar's current value. Numeric
    ''' text outside the range is clamped to 0 or 100 without a message.
    ''' </summary>
    Private Sub bubbleTransTextBox_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bubbleTransTextBox.ValueChanged
        Dim txt As String = Me.bubbleTransTextBox.Text
        Dim transNum As Int32
        Try
            transNum = Convert.ToInt32(txt)

        Catch
            MsgBox("入力データが正しくありません")
            Me.bubbleTransTextBox.Text = Me.bubbleTransPercentTrack.Value.ToString
            transNum = CInt(Me.bubbleTransPercentTrack.Value.ToString)
        End Try
        If (transNum < 0) Then
            transNum = 0
        ElseIf (transNum > 100) Then
            transNum = 100
        End If

        ' When this changes the trackbar's value, its ValueChanged handler writes the number back
        ' into the text box.
        Me.bubbleTransPercentTrack.Value = transNum

    End Sub

End Class
End Namespace

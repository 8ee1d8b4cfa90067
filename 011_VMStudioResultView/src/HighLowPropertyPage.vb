' Edits a HighLowSetting through a user control: FillData copies its depth percent, high and low
' area colors and drop-line flag into the controls, and WriteParamsToLayerSetting copies them
' back, so FillData should run first to seed the controls. The track bar and text box mirror each
' other through their ValueChanged handlers. Each color lives in its ColorDialog, with a text box
' showing it as a swatch. Option Strict Off lets the constructor store its LayerSetting argument
' in a HighLowSetting field without a cast.
Option Strict Off
Public Class HighLowPropertyPage
    Inherits System.Windows.Forms.UserControl

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>
    ''' The argument must actually be a HighLowSetting, or the implicit conversion fails at run
    ''' time.
    ''' </summary>
    Public Sub New(ByVal layerSetting As LayerSetting)
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        m_highLowSetting = layerSetting
        initItems()
    End Sub

#End Region

    Private m_highLowSetting As HighLowSetting

    Private Shared ReadOnly m_title As String = "スタイル"

    Public ReadOnly Property title() As String
        Get
            Return m_title
        End Get
    End Property

    Private Sub initItems()

    End Sub

    Public Function FillData() As Boolean
        areaWidthPercentTrack.Value = m_highLowSetting.highLowDepthPercent

        highAreaColorText.BackColor = m_highLowSetting.highAreaColor
        highAreaColorDialog.Color = m_highLowSetting.highAreaColor

        lowAreaColorText.BackColor = m_highLowSetting.lowAreaColor
        lowAreaColorDialog.Color = m_highLowSetting.lowAreaColor

        separetorVisibleCheck.Checked = m_highLowSetting.highLowDropLineVisible
        Return True
    End Function


    ''' <summary>
    ''' Colors are read from the dialogs, not the swatches, since each dialog's Color is what
    ''' FillData and the buttons keep current.
    ''' </summary>
    Public Overridable Function WriteParamsToLayerSetting() As Boolean
        m_highLowSetting.highLowDepthPercent = areaWidthPercentTrack.Value
        m_highLowSetting.highAreaColor = highAreaColorDialog.Color
        m_highLowSetting.lowAreaColor = lowAreaColorDialog.Color
        m_highLowSetting.highLowDropLineVisible = separetorVisibleCheck.Checked
        Return True
    End Function

    Private Sub highAreaColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles highAreaColorButton.Click
        ' The dialog result is not checked; the swatch is repainted with whatever Color the dialog
        ' holds afterwards.
        highAreaColorDialog.ShowDialog(Me.ParentForm)

        highAreaColorText.BackColor = highAreaColorDialog.Color
    End Sub

    Private Sub lowAreaColorButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lowAreaColorButton.Click
        lowAreaColorDialog.ShowDialog(Me.ParentForm)

        lowAreaColorText.BackColor = lowAreaColorDialog.Color
    End Sub


    Private Sub areaWidthTextBox_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles areaWidthTextBox.ValueChanged
        Dim tmp As String
        Dim tmp2 As Integer
        tmp = areaWidthTextBox.Text

        Try
            tmp2 = Convert.ToInt32(tmp)
        Catch
            MsgBox("入力データが正しくありません")
            areaWidthTextBox.Text = areaWidthPercentTrack.Value.ToString
            tmp2 = CInt(areaWidthPercentTrack.Value.ToString)
        End Try

        ' Input is clamped to 0..100, so 150 becomes 100 and -5 becomes 0, before it moves the
        ' track bar, whose handler rewrites the text when its value changes.
        If tmp2 < 0 Then
            tmp2 = 0
        ElseIf tmp2 > 100 Then
            tmp2 = 100
        End If

        areaWidthPercentTrack.Value = tmp2
    End Sub


    Private Sub areaWidthPercentTrack_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles areaWidthPercentTrack.ValueChanged
        Dim tmp As String
        tmp = areaWidthPercentTrack.Value.ToString
        areaWidthTextBox.Text = tmp

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click

    End Sub

    Private Sub areaWidthPercentTrack_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles areaWidthPercentTrack.Scroll

    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click

    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

   
End Class

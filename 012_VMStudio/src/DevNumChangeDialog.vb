' Holds a device count for the user to edit and checks the typed value each time the input box
' loses focus. Non-numeric or out-of-range input shows a message and puts back the last accepted
' value; otherwise the whole-number value is stored. Setting devNum from outside also writes the
' value into the input box, so callers set it before showing the dialog and read it back after it
' closes. Both buttons only close the form, so devNum keeps whatever value was last accepted.
Partial Class DevNumChangeDialog

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        InitIcon()
        'InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    '----------------------------------------------------------------
    ' 内部変数
    Private m_devNum As Integer

#Region "初期化処理"
    ''' <summary>
    '''  アイコンをデフォルトのものから Viewer.ico に変更する。
    ''' </summary>
    Private Sub InitIcon()
        ' The icon is looked up next to the executable; if the file is missing the form keeps its
        ' default icon.
        Dim path As String = Application.StartupPath & "\Viewer.ico"
        If System.IO.File.Exists(path) Then
            Me.Icon = New System.Drawing.Icon(path)
        End If
    End Sub
#End Region

#Region "デバイス数変更処理"
    ''' <summary>
    '''  デバイス数．
    ''' </summary>
    ''' <remarks>右辺値の変換等は、自動で行われるっぽい</remarks>
    Public Property devNum() As Integer
        Get
            Return m_devNum
        End Get
        Set(ByVal Value As Integer)
            m_devNum = Value
            ' The Integer is assigned to Text through an implicit conversion to String.
            devNumUpDown.Text = Value
        End Set
    End Property

    ''' <summary>
    '''  デバイス数入力欄のフォーカスが外れたときの操作
    ''' </summary>
    Private Sub devNumUpDown_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles devNumUpDown.LostFocus

        ' 入力値が数値だったら処理
        If Not IsNumeric(devNumUpDown.Text) Then
            MsgBox("数値を入力してください。", MsgBoxStyle.SystemModal, Me.Text)
            ' Typed text is replaced by the last accepted value.
            devNumUpDown.Text = devNum.ToString
            Exit Sub
        End If

        Dim tmp As Integer
        Try
            ' Val reads the leading number and Int rounds down, so "3.7" gives 3. A result too
            ' large for Integer throws, and the fallback of 11 then fails the range check below.
            tmp = Int(Val(devNumUpDown.Text))
        Catch ex As Exception
            tmp = 11
        End Try

        ' 入力値が範囲内ならデバイス数を設定
        If ((tmp < 1) Or (10 < tmp)) Then
            MsgBox("1 から 10 までの値を指定してください。", MsgBoxStyle.SystemModal, Me.Text)
            devNumUpDown.Text = devNum.ToString
            Exit Sub
        Else
            devNum = tmp
            ' The box is rewritten so that input such as "3.7" is shown as "3".
            devNumUpDown.Text = devNum.ToString
        End If
    End Sub

#End Region

#Region " 終了処理 "
    ''' <summary>
    '''  デバイス数変更ダイアログの OK が押された時の操作
    ''' </summary>
    Private Sub Exec_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exec_Button.Click
        Me.Close()
    End Sub

    ''' <summary>
    '''  デバイス数変更ダイアログのキャンセルが押された時の操作
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
#End Region

End Class

' Acts as the host-facing entry class: `initSet` declares two inputs, one output, the icon file
' and the help context to the host. `loadObject` then builds a `clsCallBack`, and `show`, `run`
' and `paramFormCancelIsPushed` are passed through to it. `loadObject` must run before those
' three.
Option Strict Off
Option Explicit On

Public Class clsStart
    Private m_callBacker As clsCallBack

    Private m_nInput As Integer
    Private m_inputName() As String
    Private m_nOutput As Integer
    Private m_outputName() As String
    Private m_inputChangeable As Boolean
    Private m_outputChangeable As Boolean
    Private m_iconImageName As String
    Private m_helpContext As String
    Private m_vmsObj As Object

    Public Sub initSet(ByRef vmsObj As Object)
        '呼び出しもとポインタを保存
        m_vmsObj = vmsObj

        '入出力数、入出力名、その他を設定
        '初期には
        '啜接続点を    0:未接続点
        '啜CurrentPj を CurrentPj に設定されている。
        'よって、何もしなければ、結果はCurrentPjに記録される。
        'CurrentPj以外にしたい場合は、ここで明示しなければならない。

        '使用するアイコンのアイコンファイル名をセットして下さい。
        m_iconImageName = "BDsearch_class_forecast.ico"
        '入力数を設定する。
        m_nInput = 2
        ' `ReDim` with upper bound 2 makes three slots (0 to 2), but only 0 and 1 are filled.
        ' `Str` adds a leading space, so the names become "table_ 0" and "table_ 1".
        ReDim m_inputName(m_nInput)         '入力用配列の設定
        For i As Integer = 0 To m_nInput - 1
            m_inputName(i) = "table_" & Str(i)
        Next

        '入力接続点の変更許可
        m_inputChangeable = True

        '出力数を設定する。
        m_nOutput = 1
        ' Two slots are made here; only index 0 is set.
        ReDim m_outputName(m_nOutput)       '出力用配列の設定
        m_outputName(0) = "result"

        '出力接続点の変更許可
        m_outputChangeable = True

        '開発者ヘルプファイルのコンテキスト番号を記載して下さい。
        m_helpContext = "3202"

        'ParamForm cancel flag (false -> cancel is not pushed)
        m_paramFormCancelIsPushed = True

        m_vmsObj.setIOInfo(m_nInput, m_inputName, m_inputChangeable, _
                           m_nOutput, m_outputName, m_outputChangeable, _
                            m_iconImageName, m_helpContext)
    End Sub


    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        ' Each call replaces the previous `clsCallBack`, so any predictor it found is dropped.
        m_callBacker = New clsCallBack
        '呼出し側から全てのデータを取得
        loadObject = m_callBacker.loadObject(vmsObj)
    End Function

    Public Function show() As Boolean
        '表示処理（環境設定ダイアログ等）
        show = m_callBacker.show()
    End Function

    Public Function run() As Boolean
        '実行処理
        run = m_callBacker.run()
    End Function

    Public Function paramFormCancelIsPushed() As Boolean
        '強制終了時にパラメータフォームがcanselされた場合にTrue
        '２回クリックされないように、ボタンをdisableにして下さい
        m_paramFormCancelIsPushed = m_callBacker.paramFormCancelIsPushed()
        paramFormCancelIsPushed = m_paramFormCancelIsPushed        '本ノードクリティカル
    End Function

End Class

' Relays a host node's load, show, run and cancel-query calls to a predictor object that is
' created at run time. The predictor's class name is taken from the `_PREDICTORCLASS` entry of the
' parent nodes' result ifo files, which sit in the same folder as the host's own ifo file. Exactly
' one parent must supply a non-blank class name. `show`, `run` and `paramFormCancelIsPushed` call
' `m_predictor` without a check, so `set_callback` (or `loadObject`) must succeed first.
Option Strict Off
Option Explicit On

Public Class clsCallBack
    Private m_vmsObj As Object
    Private m_predictor As Object
    Private m_modelIconKey As Short

    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        m_vmsObj = vmsObj
        loadObject = False

        '本来一番最初に set_callback(vmsObj)と同じ機能を実行されているべきだが
        'コードが重複してしまう。この設定が無くては困るので最初にここで実行
        If Not set_callback(vmsObj) Then Exit Function

        m_predictor.initSet(vmsObj)
        loadObject = m_predictor.loadObject(m_vmsObj)
    End Function

    Public Function show() As Boolean
        show = m_predictor.show()
    End Function

    Public Function run() As Boolean
        run = m_predictor.run()
    End Function

    Public Function paramFormCancelIsPushed() As Boolean
        '２回クリックされないように、ボタンをdisableにして下さい
        paramFormCancelIsPushed = m_predictor.paramFormCancelIsPushed()
    End Function

    Public Function set_callback(ByRef vmsObj As Object) As Boolean
        set_callback = False
        m_vmsObj = vmsObj

        If Not detect_predictor() Then Exit Function

        m_predictor.initSet(vmsObj)

        set_callback = True
    End Function

    Private Function detect_predictor() As Boolean
        detect_predictor = False

        m_predictor = Nothing        '予測機をクリア

		' `fetchInfoMsg` changes `m_vmsObj.m_ifoFile`, so the directory is taken here, before any
		' other node's file is read.
		Dim iconKey As Short = m_vmsObj.getMyIconKey        '自分のiconKey
        Dim targetType As Short
        Dim iconKeyList() As Short = {}
		Dim ifoFile As String = m_vmsObj.m_ifoFile
		Dim dname As String = System.IO.Path.GetDirectoryName(m_vmsObj.m_ifoFile)
        Dim IfoFile2 As String
		Dim IfoFile3 As String = ""
		Dim value As String = ""
        Dim predictor As String = ""
		Dim targetIconkey As Short = -1
        Dim nCandidate As Integer = 0

        ' The host fills `targetType` with the number of parents and `iconKeyList` with their
        ' keys, so `targetType` is used as the loop count.
        If m_vmsObj.getMyParentIconKey(iconKey, targetType, iconKeyList) Then
            For i As Short = 0 To targetType - 1
				' For example, a parent key of 7 gives `Str` " 7", which `Trim` turns into "7", so
				' the path is `dname/vdmNode7.result.ifo`.
				IfoFile2 = dname & "/vdmNode" & Trim(Str(iconKeyList(i))) & ".result.ifo"
				If System.IO.File.Exists(IfoFile2) Then
					If fetchInfoMsg(IfoFile2, "_PREDICTORCLASS", value) Then
						If Not Trim(value) = "" Then
							predictor = value
							targetIconkey = iconKeyList(i)
							' Every non-blank match is counted, but `predictor` keeps only the
							' last one; it is used only when the count is exactly 1.
							nCandidate = nCandidate + 1
						End If
					End If
				End If
			Next
        Else
            ' If the host reports no parents, this returns False without printing a message.
            GoTo Exit_detect_predictor
        End If

        ' With zero or several candidates a message is printed, `m_predictor` stays Nothing and
        ' False is returned.
        If nCandidate = 0 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測モデルが見つかりません。学習機を接続する必要があります。")
        ElseIf nCandidate > 1 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測モデルが複数見つかりました。複数の学習機が接続されています。")
        ElseIf nCandidate = 1 Then
            m_predictor = Nothing  'current predictor is cleared
            m_predictor = CreateObject(predictor)
            m_modelIconKey = targetIconkey
            detect_predictor = True
        End If

Exit_detect_predictor:

        Exit Function
    End Function


    Private Function fetchInfoMsg(ByVal ifofile As String, ByVal key As String, ByRef value As String) As Boolean
        fetchInfoMsg = False
		' The reader reference is kept so it can be put back after another file has been loaded.
		Dim infoReader As Object = m_vmsObj.infoReader
		Dim m_ifoFile As String

        m_ifoFile = m_vmsObj.m_ifoFile

        'ifoファイルの読み込み
        m_vmsObj.m_ifoFile = ifofile
        ' If the read fails, False is returned and `value` is left as it was, not cleared.
        If m_vmsObj.infoReader.read_info_file(m_vmsObj.m_ifoFile) Then

            Try
                fetchInfoMsg = m_vmsObj.readInfoMsg(key, value)

            Catch ex As Exception
                fetchInfoMsg = False
            End Try

            If Not fetchInfoMsg Then
                value = ""
            End If

        End If

		' Restoring both host fields and reloading this node's own ifo file lets later reads of it work as before.
		m_vmsObj.m_ifoFile = m_ifoFile
		m_vmsObj.infoReader = infoReader
		m_vmsObj.infoReader.read_info_file(m_vmsObj.m_ifoFile)
	End Function

    ''' <summary>
    ''' If either write throws, the exception text is reported to the host and False is returned.
    ''' </summary>
    Private Function makeInfo() As Boolean
        Try
            m_vmsObj.writeInfoMsg("_ICON_NAME", "bd_predict")
            m_vmsObj.writeInfoMsgClose(0, Split(""))

        Catch ex As Exception
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": ifo ファイルの書き込みに失敗しました。")
            m_vmsObj.printMsgToVMS(ex.Message)
            Return False
        End Try

        Return True
    End Function

End Class

' Runs a prediction for a model made by a connected learner icon, working through the late-bound
' host object m_vmsObj. loadObject must be called first, and its steps run in a fixed order. It
' finds the single parent icon whose info file names the expected predictor class and picks the
' one input table that is not that icon's output. It then reads the learner's column layout and
' the table's layout, checks that they agree, and fills the grid. Those steps fill m_learnerInfo,
' m_dataInfo and m_optInfo, and each step reads what the earlier ones stored. run, started by the
' OK button, writes option and script files, has the host run the script, and reads back a status
' file to decide success.
Option Explicit On

Public Class frmMain

    ''' <summary>
    ''' Host object reached only through late binding; every file name, message and script run goes
    ''' through it.
    ''' </summary>
    Private m_vmsObj As Object
    Private m_learnerInfo As learnerInfo
    Private m_dataInfo As dataInfo
    Private m_optInfo As optInfo

    Private m_color_id As Color = Color.LightSkyBlue
    ''' <summary>
    ''' Background colours that mark the role of a row in the grid: target, key, value; the ID
    ''' colour is above.
    ''' </summary>
    Private m_color_target As Color = Color.FromArgb(&HC0, &HFF, &HC0)
    Private m_color_key As Color = Color.FromArgb(&HFF, &HFF, &HC0)
    Private m_color_value As Color = Color.FromArgb(&HFF, &HE0, &HC0)
    Private m_color_inactive As Color = Color.FromArgb(&HF2, &HF2, &HF2)
    Private m_color_default As Color = Color.White


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Each failing step leaves through Exit Function, so the result is False and the later steps
    ''' never run. The order matters: classifyInputs needs the learner icon key found by
    ''' detectModelIcon, and checkCompatibility and Initialize need both column layouts.
    ''' </summary>
    Public Function loadObject(ByRef vmsObj As Object) As Boolean

        Dim result As Boolean = False
        m_vmsObj = vmsObj
        m_learnerInfo = New learnerInfo
        m_dataInfo = New dataInfo
        m_optInfo = New optInfo

        'VMS上のブラウザで右クリックされて開かれたアイコンを特定する
        If detectModelIcon() = False Then
            Exit Function
        End If

        '入力データが正しいかどうか判定する
        If classifyInputs() = False Then
            Exit Function
        End If

        'モデル情報を読み込む
        If loadModelInfo() = False Then
            Exit Function
        End If

        'データ情報を読み込む
        If loadDataInfo() = False Then
            Exit Function
        End If

        'データとモデルの互換性をチェックする
        If checkCompatibility() = False Then
            Exit Function
        End If

        'UIの初期化
        Initialize()

        ' Cleared here and set to True only by the Cancel button, so it tells whether the form was
        ' dismissed by cancelling.
        m_paramFormCancelIsPushed = False
        result = True

        Return result

    End Function

    Public Function run() As Boolean

        Dim result As Boolean = False

        'スクリプトファイル、最適化オプションファイル、テスト結果ファイルの名前を決める
        Dim scriptFile As String = m_vmsObj.getOneTempFile
        Dim predictorExe As String = m_vmsObj.systemRoot & "\cmd\bd_linreg_list_predict.exe"
        Dim dataVdtFile As String = m_dataInfo.m_dataVdtFile
        Dim optParaVdtFile As String = m_vmsObj.getOutputVdtFile(0)
        Dim modelFile As String = m_learnerInfo.m_modFile
        Dim msgfile As String = m_vmsObj.getOneTempFile
        Dim limerr As String = m_vmsObj.getOneTempFile
        ' Seeds the status file with -1 before anything runs. The check after the script treats
        ' any content other than 0, including unreadable content, as failure, so the run counts as
        ' failed unless the file ends up holding 0.
        Dim reterr As Short = CShort(FreeFile())
        FileOpen(reterr, limerr, OpenMode.Output)    ' 出力モードでファイルを開く 
        Print(reterr, "-1")                          ' データをprint()関数とﾘｽﾄを使用して順番に書く 
        FileClose(reterr)

        Dim testFile As String = m_vmsObj.getOneTempFile

        'スクリプトファイルを作る
        makeOptionFile(testFile, m_optInfo, optParaVdtFile, modelFile, msgfile, limerr)
        makeScriptFile(scriptFile, dataVdtFile, predictorExe, optParaVdtFile, testFile)

        '回帰結果を計算して出力する
        Dim typeOK As Boolean
        Try
            typeOK = m_vmsObj.runScript(scriptFile)
            ' When the host reports failure, a message is printed but control still falls through
            ' to the status-file check below. Only an exception returns early.
            If typeOK = True Then
                printMsgFromExecutable(msgfile)
            Else
                m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 実行に失敗しました")
            End If
        Catch ex As Exception
            'VMSが異常終了した場合
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 異常終了")
            m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function
        End Try

        '実行成功時
        reterr = CShort(FreeFile())
        FileOpen(reterr, limerr, OpenMode.Input)
        Dim iret As Integer
        Try
            ' Only the first line is parsed; an empty file or non-numeric text lands in the Catch
            ' and counts as -1.
            iret = Integer.Parse(LineInput(reterr))
        Catch ex As Exception
            iret = -1
        End Try
        FileClose(reterr)

        If iret <> 0 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 実行に失敗しました")
        Else
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": OK")
            result = True
        End If

        Return result

    End Function

    ''' <summary>
    ''' Looks at input vdt slots 0 to 2 and skips any whose node key equals the learner icon's key,
    ''' since that input is the model side. Exactly one other input must remain. For example, with
    ''' inputs keyed 5 and 8 and learner key 5, the file for 8 becomes the data file. Files whose
    ''' names do not yield a key are ignored.
    ''' </summary>
    Private Function classifyInputs() As Boolean

        Dim result As Boolean = False
        Dim iconKey As Integer
        Dim i As Integer

        Dim vdtFiles(2) As String
        vdtFiles(0) = m_vmsObj.getInputVdtFile(0)
        vdtFiles(1) = m_vmsObj.getInputVdtFile(1)
        vdtFiles(2) = m_vmsObj.getInputVdtFile(2)

        Dim numVdt As Integer = 0
        For i = 0 To 2
            If fetchIconKeyFromVdtFile(vdtFiles(i), iconKey) = True Then
                If iconKey = m_learnerInfo.m_iconKey Then
                    Continue For
                End If
                m_dataInfo.m_dataVdtFile = vdtFiles(i)
                numVdt += 1
            End If
        Next

        ' Zero or two or more candidate tables both fail, with no message printed here.
        If numVdt <> 1 Then
            Exit Function
        End If

        result = True

        Return result

    End Function

    ''' <summary>
    ''' Fills the learner layout from its info file. "入力データ形式" holds comma-separated name,code
    ''' pairs, so "id,1,x,3" gives header [id, x] and formats id→1, x→3. The loop bound is Length/2
    ''' − 1, which is 1 for four items. The ID, target, key and value entries are zero-based indexes
    ''' into that header, so "1" resolves to "x".
    ''' </summary>
    Private Function loadModelInfo() As Boolean

        Dim result As Boolean = False
        Dim value As String = ""

        'ヘッダー情報を取得する
        If fetchInfoMsg(m_learnerInfo.m_ifoFile, "入力データ形式", value) = False Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & "学習時のデータ形式が取得できません。")
            Exit Function
        End If
        Dim typeString() As String = Split(value, ",")
        Dim i As Integer

        For i = 0 To typeString.Length / 2 - 1
            ReDim Preserve m_learnerInfo.m_inputHeader(i)
            m_learnerInfo.m_inputHeader(i) = Trim(typeString(2 * i))
            ' Assigning through the indexer adds the name or overwrites it, so a repeated column
            ' name keeps the last code.
            m_learnerInfo.m_inputFormat(Trim(typeString(2 * i))) = Integer.Parse(typeString(2 * i + 1))
        Next i

        'ID列の情報を取得する
        If fetchInfoMsg(m_learnerInfo.m_ifoFile, "ID列", value) = False Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 学習時のID列が取得できません。")
            Exit Function
        End If
        m_learnerInfo.m_IDColName = m_learnerInfo.m_inputHeader(Integer.Parse(value))

        '目的変数列の情報を取得する
        If fetchInfoMsg(m_learnerInfo.m_ifoFile, "目的変数列", value) = False Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 学習時の目的変数列が取得できません。")
            Exit Function
        End If
        m_learnerInfo.m_targetColName = m_learnerInfo.m_inputHeader(Integer.Parse(value))

        'Key列の情報を取得する
        If fetchInfoMsg(m_learnerInfo.m_ifoFile, "Key列", value) = False Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 学習時のKey列が取得できません。")
            Exit Function
        End If
        m_learnerInfo.m_keyColName = m_learnerInfo.m_inputHeader(Integer.Parse(value))

        'Value列の情報を取得する
        If fetchInfoMsg(m_learnerInfo.m_ifoFile, "Value列", value) = False Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 学習時のValue列が取得できません。")
            Exit Function
        End If
        m_learnerInfo.m_valueColName = m_learnerInfo.m_inputHeader(Integer.Parse(value))

        result = True

        Return result

    End Function

    Private Function loadDataInfo() As Boolean

        Dim result As Boolean = False

        'データの形式を取得する
        If checkInputVdtFormat() = False Then
            Exit Function
        End If

        result = True
        Return result

    End Function

    ''' <summary>
    ''' Each of the ID, key and value columns named by the learner must exist in the table with the
    ''' same type code. The target column is not looked up here.
    ''' </summary>
    Private Function checkCompatibility() As Boolean

        Dim result As Boolean = False
        Dim key As String = ""

        'id列のチェック
        key = m_learnerInfo.m_IDColName
        If m_dataInfo.m_inputFormat.ContainsKey(key) = False Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測に使われたデータにID列が存在しません。")
            Exit Function
        ElseIf m_learnerInfo.m_inputFormat(key) <> m_dataInfo.m_inputFormat(key) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測に使われたデータのID列「" & key & "」の型が不適切です。")
            Exit Function
        End If

        'key列のチェック
        key = m_learnerInfo.m_keyColName
        If m_dataInfo.m_inputFormat.ContainsKey(key) = False Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測に使われたデータにkey列が存在しません。")
            Exit Function
        ElseIf m_learnerInfo.m_inputFormat(key) <> m_dataInfo.m_inputFormat(key) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測に使われたデータのkey列「" & key & "」の型が不適切です。")
            Exit Function
        End If

        'value列のチェック
        key = m_learnerInfo.m_valueColName
        If m_dataInfo.m_inputFormat.ContainsKey(key) = False Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測に使われたデータにvalue列が存在しません。")
            Exit Function
        ElseIf m_learnerInfo.m_inputFormat(key) <> m_dataInfo.m_inputFormat(key) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測に使われたデータのvalue列「" & key & "」の型が不適切です。")
            Exit Function
        End If

        result = True

        Return result

    End Function

    ''' <summary>
    ''' Adds one grid row per table column, so row i matches column i; this assumes the grid starts
    ''' with no rows. Codes 1, 2 and 3 get a type label, and any other code leaves cell 1 blank.
    ''' Each row's code is also copied into m_optInfo.m_actualType.
    ''' </summary>
    Private Sub Initialize()

        Dim typeStringOrdinal As Integer = 1
        Dim colname As String
        Dim formatCode As Integer
        Dim typeIntegerOrdinal As Integer = 2
        Dim typeRealOrdinal As Integer = 3

        Dim iDataCol As Integer
        '各列の列名と列型を表示する
        For iDataCol = 0 To UBound(m_dataInfo.m_inputHeader)
            'データの列場合
            'グリッドに列名とタイプを書く
            FrmGridView.Rows.Add()

            colname = m_dataInfo.m_inputHeader(iDataCol)
            FrmGridView.Rows(iDataCol).Cells(0).Value = colname
            formatCode = CInt(m_dataInfo.m_inputFormat(colname))
            If formatCode = typeStringOrdinal Then
                FrmGridView.Rows(iDataCol).Cells(1).Value = "文字列値"
            ElseIf formatCode = typeIntegerOrdinal Then
                FrmGridView.Rows(iDataCol).Cells(1).Value = "整数値"
            ElseIf formatCode = typeRealOrdinal Then
                FrmGridView.Rows(iDataCol).Cells(1).Value = "実数値"
            End If

            ReDim Preserve m_optInfo.m_actualType(iDataCol)
            m_optInfo.m_actualType(iDataCol) = formatCode

            '行の属性の場合
            If colname = m_learnerInfo.m_IDColName Then
                FrmGridView.Rows(iDataCol).Cells(0).Style.BackColor = m_color_id
                FrmGridView.Rows(iDataCol).Cells(1).Style.BackColor = m_color_id
                FrmGridView.Rows(iDataCol).Cells(2).Style.BackColor = m_color_id

                FrmGridView.Rows(iDataCol).Cells(0).Style.SelectionBackColor = m_color_id
                FrmGridView.Rows(iDataCol).Cells(1).Style.SelectionBackColor = m_color_id
                FrmGridView.Rows(iDataCol).Cells(2).Style.SelectionBackColor = m_color_id
                m_optInfo.m_IDCol = iDataCol

            ElseIf colname = m_learnerInfo.m_targetColName Then
                FrmGridView.Rows(iDataCol).Cells(0).Style.BackColor = m_color_target
                FrmGridView.Rows(iDataCol).Cells(1).Style.BackColor = m_color_target
                FrmGridView.Rows(iDataCol).Cells(3).Style.BackColor = m_color_target

                FrmGridView.Rows(iDataCol).Cells(0).Style.SelectionBackColor = m_color_target
                FrmGridView.Rows(iDataCol).Cells(1).Style.SelectionBackColor = m_color_target
                FrmGridView.Rows(iDataCol).Cells(3).Style.SelectionBackColor = m_color_target

            ElseIf colname = m_learnerInfo.m_keyColName Then
                FrmGridView.Rows(iDataCol).Cells(0).Style.BackColor = m_color_key
                FrmGridView.Rows(iDataCol).Cells(1).Style.BackColor = m_color_key
                FrmGridView.Rows(iDataCol).Cells(4).Style.BackColor = m_color_key

                FrmGridView.Rows(iDataCol).Cells(0).Style.SelectionBackColor = m_color_key
                FrmGridView.Rows(iDataCol).Cells(1).Style.SelectionBackColor = m_color_key
                FrmGridView.Rows(iDataCol).Cells(4).Style.SelectionBackColor = m_color_key

                m_optInfo.m_keyCol = iDataCol

            ElseIf colname = m_learnerInfo.m_valueColName Then
                FrmGridView.Rows(iDataCol).Cells(0).Style.BackColor = m_color_value
                FrmGridView.Rows(iDataCol).Cells(1).Style.BackColor = m_color_value
                FrmGridView.Rows(iDataCol).Cells(5).Style.BackColor = m_color_value

                FrmGridView.Rows(iDataCol).Cells(0).Style.SelectionBackColor = m_color_value
                FrmGridView.Rows(iDataCol).Cells(1).Style.SelectionBackColor = m_color_value
                FrmGridView.Rows(iDataCol).Cells(5).Style.SelectionBackColor = m_color_value

                m_optInfo.m_valueCol = iDataCol

            End If

        Next iDataCol

    End Sub

    ''' <summary>
    ''' Builds "vdmNode&lt;key&gt;.result.ifo" and ".result.mod" paths next to the host's current
    ''' info file for each parent icon. It keeps only parents whose info file exists and whose
    ''' _PREDICTORCLASS entry equals the expected class string. Exactly one match is required; its
    ''' key and file paths are stored in m_learnerInfo.
    ''' </summary>
    Private Function detectModelIcon() As Boolean
        Dim result As Boolean = False
        Dim j As Short
        Dim parentIconCount As Integer
        Dim parentIconKey As Short
        Dim parentIfoFile As String
        Dim parentModFile As String
        Dim tempIfoFile As String
        Dim tempModFile As String
        Dim tempSystemValue As String
        Dim predictorClass As String
        Const MAX_NUM_PARENT_ICON As Short = 10
        Dim myIconKey As Short = m_vmsObj.getMyIconKey()

        Dim instanceNum As Short
        Dim parentIconKeys(-1) As Short

        tempIfoFile = m_vmsObj.m_ifoFile
        Dim dirName As String = System.IO.Path.GetDirectoryName(m_vmsObj.m_ifoFile)
        tempSystemValue = ""
        tempModFile = ""
        parentModFile = ""
        predictorClass = ""
        parentIconCount = 0
        parentIconKey = -1
        parentIfoFile = ""
        parentModFile = ""
        'VMSのプロジェクトに含まれるすべてのInstanceに対して検査し、
        'クラスが一致して、親アイコンが一致するアイコンを選ぶ。
        If m_vmsObj.getMyParentIconKey(myIconKey, instanceNum, parentIconKeys) = False Then
            Exit Function
        End If
        ' instanceNum, filled by getMyParentIconKey, sets how many entries of parentIconKeys are
        ' read.
        For j = 0 To instanceNum - 1 Step 1
            tempIfoFile = dirName + "/vdmNode" + Trim(Str(parentIconKeys(j))) + ".result.ifo"
            tempModFile = dirName + "/vdmNode" + Trim(Str(parentIconKeys(j))) + ".result.mod"

            If System.IO.File.Exists(tempIfoFile) = False Then
                Continue For
            End If
            If fetchInfoMsg(tempIfoFile, "_PREDICTORCLASS", predictorClass) = False Then
                Continue For
            End If
            If predictorClass <> "bd_linreg_list_predict.clsStart" Then
                Continue For
            End If

            '条件が一致した出力vdtファイルを発見した時
            tempSystemValue = predictorClass
            parentIconKey = parentIconKeys(j)
            parentIfoFile = tempIfoFile
            parentModFile = tempModFile
            ' Counting instead of stopping at the first match lets the check below reject a setup
            ' with two matching learners.
            parentIconCount = parentIconCount + 1
        Next

        If parentIconCount = 0 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測モデルが見つかりません。学習機を接続する必要があります。")
            Exit Function
        ElseIf parentIconCount > 1 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 予測モデルが複数見つかりました。複数の学習機が接続されています。")
            Exit Function
        ElseIf parentIconCount = 1 Then
            m_learnerInfo.m_iconKey = Int(parentIconKey)
            m_learnerInfo.m_ifoFile = parentIfoFile
            m_learnerInfo.m_modFile = parentModFile
            result = True
        End If

        Return result

    End Function

    '入力ファイル（vdtファイル）をチェックし
    '若干の前処理を行う関数
    Private Function checkInputVdtFormat() As Boolean

        Dim result As Boolean = False
        Dim actualType() As Short = {0}
        Dim numRow As Integer
        Dim numCol As Integer
        Dim idataCol As Integer
        Dim irow As Integer
        Dim dsnames() As String = {""}
        Dim actualColNum() As Integer = {0}
        Dim actualColNames() As String = {""}
        Dim testcolNum As Integer
        Dim testColNames() As String
        Dim testTypes() As Short

        Dim typeStringOrdinal As Short = 1
        Dim typeIntegerOrdinal As Short = 2
        Dim typeRealOrdinal As Short = 3

        '入力テーブルvdtファイルを処理する
        Try

            If System.IO.File.Exists(m_dataInfo.m_dataVdtFile) = False Then
                MsgBox("入力テーブルが見つかりません。")
                Exit Function
            End If

            '過去に選択された場合、この段階でデータシートの情報を読み直す
            'データシート名をチェックする
            m_vmsObj.getDsColStringsAndCount(m_dataInfo.m_dataVdtFile, 0, Integer.MaxValue, dsnames, actualColNum)
            ' An empty first name means the host returned no sheet list for this table.
            If dsnames(0) = "" Then
                MsgBox("ファイル情報の読み込みに失敗しました。" + vbCrLf + "入力テーブルが正しくない可能性があります。")
                Exit Function
            End If
            If System.IO.File.Exists(dsnames(0)) = False Then
                MsgBox("「" + dsnames(0) + "」が存在しません。")
                Exit Function
            End If

            '入力テーブルのデータシートファイルをまず処理する
            If Not m_vmsObj.getDataSheetInfoByFileName(dsnames(0), numRow, numCol, actualColNames, actualType) Then
                MsgBox("「" + dsnames(0) + "」からのファイル情報の読み込みに失敗しました。" + vbCrLf + "ファイルが壊れている可能性があります。")
                Exit Function
            End If
            If dsnames.Length <= 1 Then
                ' Exit Try skips the comparison loop when there is only one sheet; the header
                ' filling after the Try block still runs.
                Exit Try
            End If
            ReDim testColNames(0)
            ReDim testTypes(0)
            For idataCol = 1 To dsnames.Length - 1
                If System.IO.File.Exists(dsnames(idataCol)) = False Then
                    MsgBox("「" + dsnames(idataCol) + "」が存在しません。")
                    Exit Function
                End If

                If Not m_vmsObj.getDataSheetInfoByFileName(dsnames(idataCol), numRow, testcolNum, testColNames, testTypes) Then
                    MsgBox("「" + dsnames(idataCol) + "」からのファイル情報の読み込みに失敗しました。" + vbCrLf + "ファイルが壊れている可能性があります。")
                    Exit Function
                End If
                If testcolNum <> numCol Then
                    MsgBox("「" + dsnames(0) + "」と「" + dsnames(idataCol) + "」の列数が一致しません。")
                    Exit Function
                End If
                ' irow here walks column positions, not rows.
                For irow = 0 To testcolNum - 1
                    If testTypes(irow) <> actualType(irow) Or testColNames(irow) <> actualColNames(irow) Then
                        MsgBox("「" + dsnames(0) + "」と「" + dsnames(idataCol) + "」の列名または列型が一致しません。")
                        Exit Function
                    End If
                Next
            Next idataCol

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Function

        End Try

        ' The data layout always comes from the first sheet, which the other sheets have just been
        ' checked against.
        For idataCol = 0 To numCol - 1
            ReDim Preserve m_dataInfo.m_inputHeader(idataCol)
            m_dataInfo.m_inputHeader(idataCol) = actualColNames(idataCol)
            m_dataInfo.m_inputFormat(actualColNames(idataCol)) = actualType(idataCol)
        Next idataCol

        result = True

        Return result

    End Function

    ''' <summary>
    ''' Copies each line of the message file to the host, adding a trailing space to each line.
    ''' </summary>
    Private Sub printMsgFromExecutable(ByVal msgfile As String)
        Dim reterr As Integer = FreeFile()                 ' ファイル番号を取得 
        FileOpen(reterr, msgfile, OpenMode.Input)       ' 入力モードでファイルを開く
        Dim v As String
        Do Until EOF(reterr)
            v = LineInput(reterr)
            m_vmsObj.printMsgToVMS(v + " ")
        Loop
        FileClose(reterr)
    End Sub

    ''' <summary>
    ''' Takes the node key from a file name of at least three dot-separated parts. It drops the
    ''' first seven characters, the length of "vdtNode", and parses the rest. For example,
    ''' "vdtNode12.result.vdt" gives 12. A name with fewer than three parts returns False and leaves
    ''' key unchanged.
    ''' </summary>
    Public Function fetchIconKeyFromVdtFile(ByVal vdtFile As String, ByRef key As Integer) As Boolean

        Dim result As Boolean = False
        Dim vdtFileOnly As String = System.IO.Path.GetFileName(vdtFile)
        Dim substrings(-1) As String
        substrings = Split(vdtFileOnly, ".")

        If UBound(substrings) < 2 Then
            Exit Function
        End If

        key = Integer.Parse(substrings(0).Substring("vdtNode".Length))
        result = True

        Return result
    End Function

    ''' <summary>
    ''' Temporarily points the host's info reader at another info file to read one key. It then
    ''' restores the host's previous file name and reader and re-reads that file, so later lookups
    ''' see the original file again. If the temporary read fails, result stays False and value is
    ''' left as it was.
    ''' </summary>
    Private Function fetchInfoMsg(ByVal ifofile As String, ByVal key As String, ByRef value As String) As Boolean

        Dim result As Boolean = False
        Dim existingInfoReader As Object = m_vmsObj.infoReader
        Dim existing_ifoFile As String = m_vmsObj.m_ifoFile
        m_vmsObj.m_ifoFile = ifofile
        If m_vmsObj.infoReader.read_info_file(m_vmsObj.m_ifoFile) Then
            Try
                result = m_vmsObj.readInfoMsg(key, value)
            Catch ex As Exception
                result = False
            End Try
            ' Clears value on a failed lookup so a caller cannot mistake a stale value for the
            ' answer.
            If result = False Then
                value = ""
            End If
        End If

        m_vmsObj.m_ifoFile = existing_ifoFile
        m_vmsObj.infoReader = existingInfoReader
        m_vmsObj.infoReader.read_info_file(m_vmsObj.m_ifoFile)

        Return result

    End Function

    ''' <summary>
    ''' run's result is not checked; the form closes whether the prediction succeeded or not.
    ''' </summary>
    Private Sub FrmOKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmOKButton.Click
        '計算実行
        run()
        '計算実行後、UIを閉じる
        Me.Close()
    End Sub

    Private Sub FrmCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmCancelButton.Click
        m_paramFormCancelIsPushed = True
        Me.Close()
    End Sub

End Class

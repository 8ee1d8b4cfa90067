''' <summary>
''' Checks and runs a prediction step over a connected model's output and one input table, then
''' reports the result to the host program through the late-bound object held in m_vmsObj.
''' loadObject must run first: it finds the one connected parent whose info file names this tester
''' class, takes the other input table as data, and reads the model's recorded column formats,
''' target and explanatory variables. It also reads the data table's columns, requires matching
''' types and fills the grid. Filling the grid also records column positions and types in m_optInfo.
''' run later turns m_optInfo and the chosen file paths into option and script files, runs the
''' executable through the host and decides success from an exit status file. fetchInfoMsg
''' temporarily repoints the host's shared info reader and restores it afterwards, so the host's own
''' state is unchanged between calls.
''' </summary>
Public Class frmMain
    ' Visual Miningステージングサーバオブジェクト
    Dim m_vmsObj As Object
    ' 学習器の情報
    Dim m_learnerInfo As learnerInfo
    ' 入力データの情報
    Dim m_dataInfo As dataInfo
    ' 前処理で獲得する最適化情報
    Dim m_optInfo As optInfo

    ''' <summary>
    ''' フォームの読み込み
    ''' </summary>
    ''' <param name="vmsObj">Visual Miningステージングサーバオブジェクト</param>
    ''' <returns>読み込みに成功しているかどうか</returns>
    ''' <remarks></remarks>
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        ' The steps run in a fixed order because each feeds the next: detectModelIcon sets the
        ' learner's node id that classifyInputs skips, loadModelInfo and loadDataInfo fill the two
        ' format maps that checkCompatibility compares, and Initialize needs both. The first
        ' failing step returns False with the grid left empty.
        Dim retValue As Boolean = False

        ' The host object is typed Object, so every member used on it below is resolved at run
        ' time.
        m_vmsObj = vmsObj
        ' 学習器の情報用
        m_learnerInfo = New bd_linreg_matrix_test.learnerInfo
        ' 入力データの情報用
        m_dataInfo = New bd_linreg_matrix_test.dataInfo
        ' 前処理で獲得する最適化情報
        m_optInfo = New bd_linreg_matrix_test.optInfo

        '情報ファイルを特定する
        If Not detectModelIcon() Then
            Exit Function
        End If

        ' 学習情報用テキストファイルから、学習時にモデルが学習した情報を読み込む
        If Not classifyInputs() Then
            Exit Function
        End If
        ' モデル情報の読み込み
        If Not loadModelInfo() Then
            Exit Function
        End If
        '入力用データテーブルからデータテーブル情報を読み込む
        If Not loadDataInfo() Then
            Exit Function
        End If
        '学習時に獲得した情報とテストデータの情報の整合性を取る
        If Not checkCompatibility() Then
            Exit Function
        End If

        '初期表示
        Initialize()

        ' The cancel flag is cleared only after a full successful load; FrmCancelButton_Click is
        ' the code here that sets it.
        m_paramFormCancelIsPushed = False
        retValue = True

        Return retValue
    End Function

    Public Function run() As Boolean
        ' Returns True only when the executable's exit status file reads exactly 0 after the
        ' script has run.
        Dim retValue As Boolean = False

        'スクリプトファイルの作成
        Dim tempScriptFile As String = m_vmsObj.getOneTempFile()
        ' The executable is expected under the host's system root in its cmd folder.
        Dim exeFile As String = m_vmsObj.systemRoot + "\cmd\bd_linreg_matrix_test.exe"
        '入力データテーブルファイル
        Dim tempInputFile As String = m_dataInfo.m_dataVdtFile
        '出力データテーブルファイル
        Dim tempOutputFile As String = m_vmsObj.getOutputVdtFile(0)
        Dim tempTrendFile As String = m_vmsObj.getOutputVdtFile(1)
        'オプションファイルの作成
        Dim tempAnalysisFile As String = m_learnerInfo.m_modFile
        Dim tempMsgFile As String = m_vmsObj.getOneTempFile()
        '終了ステータスファイルの作成
        Dim tempExitStatusFile As String = m_vmsObj.getOneTempFile()
        ' The status file is seeded with -1, so if the executable never rewrites it, the check
        ' after the run reads -1 and reports failure instead of OK.
        Dim tempExitStatusFileHandle As Short = FreeFile()
        FileOpen(tempExitStatusFileHandle, tempExitStatusFile, OpenMode.Output)
        Print(tempExitStatusFileHandle, "-1")
        FileClose(tempExitStatusFileHandle)
        Dim tempOptionFile As String = m_vmsObj.getOneTempFile()
        ' The option file carries the output, trend, model, message and status paths together with
        ' the column positions and types collected by Initialize.
        makeOptionFile(tempOptionFile, m_optInfo, tempOutputFile, tempTrendFile, tempAnalysisFile, tempMsgFile, tempExitStatusFile)

        '各ファイルパスで推定処理スクリプトファイルを作成
        makeScriptFile(tempScriptFile, tempInputFile, exeFile, tempOutputFile, tempTrendFile, tempOptionFile)


        ' A False result from runScript only prints a failure message and the status file still
        ' decides the result, while an exception returns False without reading the status file.
        Try
            'スクリプトファイルを実行
            If m_vmsObj.runScript(tempScriptFile) Then
                ' 出力メッセージファイルを表示
                printMsgFromExecutable(tempMsgFile)
            Else
                m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": 実行に失敗しました")
            End If
        Catch exp As Exception
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": 異常終了")
            m_vmsObj.printMsgToVMS(exp.Message)
            Exit Function
        End Try

        tempExitStatusFileHandle = FreeFile()
        FileOpen(tempExitStatusFileHandle, tempExitStatusFile, OpenMode.Input)
        Dim readExitStatus As Integer
        Try
            ' A missing or non-numeric first line counts as -1, so a line of "0" gives OK, while
            ' an empty line makes Parse throw and is reported as a failure.
            readExitStatus = Integer.Parse(LineInput(tempExitStatusFileHandle))
        Catch exp As Exception
            readExitStatus = -1
        End Try
        FileClose(tempExitStatusFileHandle)
        If readExitStatus <> 0 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": 実行に失敗しました")
        Else
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": OK")
            retValue = True
        End If

        Return retValue
    End Function

    ''' <summary>
    ''' 入力情報欄を種類別に分類する
    ''' </summary>
    ''' <returns>分類ができたかどうか</returns>
    ''' <remarks></remarks>
    Private Function classifyInputs() As Boolean
        ' Each of the three input slots whose file name yields a node id other than the learner's
        ' is counted and remembered as the data table. Exactly one must remain: with
        ' vdtNode5.result.vdt (the learner, id 5) and vdtNode7.result.vdt, the data file is node
        ' 7. A second non-learner table makes this return False without a message.
        Dim retValue As Boolean = False

        Dim i As Integer
        Dim inputFile(2) As String
        inputFile(0) = m_vmsObj.getInputVdtFile(0)
        inputFile(1) = m_vmsObj.getInputVdtFile(1)
        inputFile(2) = m_vmsObj.getInputVdtFile(2)

        ' 入力表を予測用のものと、学習時のデータ情報を取得するテキストファイル（学習機の <ifoファイル>）に分ける
        ' 現在扱う情報ラインは vdtNode(\d+)のノードIDタブで始まる
        Dim iconKey As Integer
        Dim numOfVdt As Integer = 0
        For i = 0 To 2
            If fetchIconKeyFromVdtFile(inputFile(i), iconKey) Then
                If (iconKey = m_learnerInfo.m_iconKey) Then
                    Continue For
                End If
                m_dataInfo.m_dataVdtFile = inputFile(i)
                numOfVdt += 1
            End If
        Next
        If numOfVdt <> 1 Then
            Exit Function
        End If
        retValue = True

        Return retValue
    End Function

    ''' <summary>
    ''' モデル情報の読み込み
    ''' </summary>
    ''' <returns>読み込みが正常に行われたかどうか</returns>
    ''' <remarks></remarks>
    Private Function loadModelInfo() As Boolean
        ' The "入力データ形式" value is a flat comma list of name,type pairs, the target value is one
        ' column index, and the explanatory value is a comma list of indexes. For example,
        ' "x1,3,y,3" with target "1" and explanatory "0" gives header [x1, y], types {x1:3, y:3},
        ' target y and explanatory [x1].
        Dim retValue As Boolean = False
        Dim i As Integer
        Dim msg As String = ""
        If Not fetchInfoMsg(m_learnerInfo.m_ifoFile, "入力データ形式", msg) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": 学習時のデータ形式が取得できません。")
            Return retValue
        End If
        '取得した入力データ形式を整理
        Dim inputFormat() As String = Split(msg, ",")
        ' Four entries make the loop run for i = 0 to 1, reading the name at 2*i and its type code
        ' at 2*i+1.
        For i = 0 To inputFormat.Length / 2 - 1
            ReDim Preserve m_learnerInfo.m_inputHeader(i)
            m_learnerInfo.m_inputHeader(i) = Trim(inputFormat(2 * i))
            m_learnerInfo.m_inputFormat(Trim(inputFormat(2 * i))) = Integer.Parse(inputFormat(2 * i + 1))
        Next
        ' 目的変数行が取得できなければエラー
        If Not fetchInfoMsg(m_learnerInfo.m_ifoFile, "目的変数", msg) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": 学習時の目的変数が取得できません。")
            Return retValue
        End If
        ' The target is a zero-based position in the header built just above, so this step needs
        ' the format line to have been read first.
        m_learnerInfo.m_targetVarName = m_learnerInfo.m_inputHeader(Integer.Parse(msg))

        Dim expOutputs() As String = New String() {}
        ' 説明変数行が取得できなければエラー
        If Not fetchInfoMsg(m_learnerInfo.m_ifoFile, "説明変数", msg) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": 学習時の説明変数が取得できません。")
            Return retValue
        End If
        expOutputs = Split(msg, ",")
        Dim pos As Integer
        For i = 0 To UBound(expOutputs)
            ReDim Preserve m_learnerInfo.m_expVarNames(i)
            pos = Integer.Parse(expOutputs(i))
            ' Index pos names the same column as m_inputHeader(pos), because names sit at the even
            ' elements of the format list.
            m_learnerInfo.m_expVarNames(i) = Trim(inputFormat(2 * pos))
        Next

        retValue = True
        Return retValue
    End Function


    ''' <summary>
    ''' データ情報の読み込み
    ''' </summary>
    ''' <returns>読み込みに成功したかどうか</returns>
    ''' <remarks></remarks>
    Private Function loadDataInfo() As Boolean
        ' All of the data table reading is done in checkInputVdtFormat, which fills m_dataInfo's
        ' header and format map.
        Dim retValue As Boolean = False

        If Not checkInputVdtFormat() Then
            Exit Function
        End If

        retValue = True
        Return retValue
    End Function

    ''' <summary>
    ''' 入力データが適切かどうかを調べる
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkCompatibility() As Boolean
        ' The target must exist among the data columns and carry the same type code. Each
        ' explanatory name is then compared by type in the learner's order, and the first mismatch
        ' prints a message and returns False.
        Dim retValue As Boolean = False
        Dim inputName As String = ""

        inputName = m_learnerInfo.m_targetVarName
        If Not m_dataInfo.m_inputFormat.ContainsKey(inputName) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": " + "目的変数に該当する列が入力ファイルに存在しません。")
            Return retValue
        End If

        If m_learnerInfo.m_inputFormat.Item(inputName) <> m_dataInfo.m_inputFormat.Item(inputName) Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": " + "予測に使われるデータの目的変数の型が不適切です。")
            Return retValue
        End If

        ' inputName is reused as the loop variable, so after the target check it holds each
        ' explanatory name in turn.
        For Each inputName In m_learnerInfo.m_expVarNames
            If m_learnerInfo.m_inputFormat.Item(inputName) <> m_dataInfo.m_inputFormat.Item(inputName) Then
                m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": " + "予測に使われたデータの説明変数「" + inputName + "」の型が不適切です。")
                Exit Function
            End If
        Next

        retValue = True
        Return retValue

    End Function

    ''' <summary>
    ''' 初期表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialize()
        ' Adds one grid row per data column, in data column order, so row index i is also the
        ' column position stored in m_optInfo. For data columns [a(3), y(3), x1(2)] with target y
        ' and explanatory [x1], this gives targetVarPos 1, expVarPos [2] and actualType [3, 3, 2].
        Me.FrmObjectiveTextBox.Text = m_learnerInfo.m_targetVarName
        Dim expVarCount As Integer = 0
        Dim i, j, z, k, varType As Integer
        Dim varName As String = ""
        ' Type codes 1, 2 and 3 label string, integer and real columns, and any other code leaves
        ' the type cell blank.
        Const C_STR_VAL As Integer = 1
        Const C_INT_VAL As Integer = 2
        Const C_REAL_VAL As Integer = 3
        j = C_STR_VAL
        k = C_INT_VAL
        z = C_REAL_VAL
        For i = 0 To UBound(m_dataInfo.m_inputHeader)
            varName = m_dataInfo.m_inputHeader(i)
            varType = CInt(m_dataInfo.m_inputFormat(varName))
            FrmGridView.Rows.Add()
            FrmGridView.Rows(i).Cells(0).Value = varName
            If varType = j Then
                FrmGridView.Rows(i).Cells(1).Value = "文字列値"
            ElseIf varType = k Then
                FrmGridView.Rows(i).Cells(1).Value = "整数値"
            ElseIf varType = z Then
                FrmGridView.Rows(i).Cells(1).Value = "実数値"
            End If
            If varName = m_learnerInfo.m_targetVarName Then
                ' The target row is marked only by colouring its third cell, and explanatory rows
                ' are marked with "X" in that same cell.
                FrmGridView.Rows(i).Cells(2).Style.BackColor = Color.LightGreen
                FrmGridView.Rows(i).Cells(2).Style.SelectionBackColor = Color.LightGreen
                m_optInfo.m_targetVarPos = i
            End If
            If Array.IndexOf(m_learnerInfo.m_expVarNames, varName) <> -1 Then
                FrmGridView.Rows(i).Cells(2).Value = "X"
                ' Explanatory positions are collected in data column order, not in the order the
                ' learner listed them.
                ReDim Preserve m_optInfo.m_expVarPos(expVarCount)
                m_optInfo.m_expVarPos(expVarCount) = i
                expVarCount += 1
            End If

            ReDim Preserve m_optInfo.m_actualType(i)
            m_optInfo.m_actualType(i) = varType
        Next
    End Sub

    ''' <summary>
    ''' Exactly two parent icons are required. For each parent node id, the code builds
    ''' vdmNode&lt;id&gt;.result.ifo and .mod paths in the folder of the host's current info file. A
    ''' parent counts as the model when its info file's _TESTERCLASS entry equals this tester's
    ''' class name, and exactly one such parent must be found.
    ''' </summary>
    Private Function detectModelIcon() As Boolean
        Dim retValue As Boolean = False

        Dim myIconKey As Short = m_vmsObj.getMyIconKey()

        Dim iconNum As Short
        Dim nodeIDArray(-1) As Short

        ' コントロールパネルから情報を元に学習時に獲得した情報を再現する
        Dim ifoFile As String = m_vmsObj.m_ifoFile
        Dim driveName As String = System.IO.Path.GetDirectoryName(m_vmsObj.m_ifoFile)

        Dim tempIfoFile As String = ""
        Dim tempModFile As String = ""
        Dim value As String = ""

        Dim count As Integer = 0
        Dim selectedIconKey As String = ""
        Dim selectedNodeID As Short = -1
        Dim selectedIfoFile As String = ""
        Dim selectedModFile As String = ""

        If m_vmsObj.getMyParentIconKey(myIconKey, iconNum, nodeIDArray) = False Then
            Return retValue
        ElseIf iconNum > 2 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": " + "接続しているアイコンが多すぎます。接続するアイコンを2つにして下さい。")
            Return retValue
        ElseIf iconNum < 2 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": " + "接続しているアイコンが少なすぎます。接続するアイコンを2つにして下さい。")
            Return retValue
        End If

        Dim i As Short
        For i = 0 To (iconNum - 1)
            ' Str gives non-negative numbers a leading space, which Trim removes, so node 12
            ' becomes ".../vdmNode12.result.ifo".
            tempIfoFile = driveName + "/vdmNode" + Trim(Str(nodeIDArray(i))) + ".result" + ".ifo"
            tempModFile = driveName + "/vdmNode" + Trim(Str(nodeIDArray(i))) + ".result" + ".mod"
            If System.IO.File.Exists(tempIfoFile) _
                            AndAlso fetchInfoMsg(tempIfoFile, "_TESTERCLASS", value) Then
                If value = "bd_linreg_matrix_test.clsStart" Then
                    selectedIconKey = value
                    selectedNodeID = nodeIDArray(i)
                    selectedIfoFile = tempIfoFile
                    selectedModFile = tempModFile
                    count += 1
                End If
            End If
        Next

        If count = 0 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": " + "予測モデルが見つかりません。学習機を接続する必要があります。")
            Return retValue

        ElseIf count > 1 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName + ": " + "予測モデルが複数見つかりました。複数の学習機が接続されています。")
            Return retValue

        ElseIf count = 1 Then
            ' The stored node id is compared in classifyInputs with ids parsed from input table
            ' file names, to tell the model's output apart from the data table.
            m_learnerInfo.m_iconKey = Int(selectedNodeID)
            m_learnerInfo.m_ifoFile = selectedIfoFile
            m_learnerInfo.m_modFile = selectedModFile
            retValue = True
        End If
        Return retValue
    End Function

    ''' <summary>
    ''' 入力データテーブル（入力表）の情報を獲得
    ''' </summary>
    ''' <returns>獲得できたかどうか</returns>
    ''' <remarks></remarks>
    Private Function checkInputVdtFormat() As Boolean
        ' The host resolves the VDT into one or more data sheet files, and the first sheet's
        ' header supplies the column names and types. Each further sheet must exist and match the
        ' first in column count and in every name and type. Errors here appear in a message box
        ' rather than in the host's message window.
        Dim retValue As Boolean = False
        Dim i, j As Integer
        Dim numOfDataSheets, numOfColumns As Integer
        Dim dataSheets() As String = New String() {""}
        Dim colIndexes() As Integer = New Integer() {0}
        Dim allColNames() As String = New String() {""}
        Dim allColTypes() As Short = New Short() {0}

        retValue = False

        Try
            If Not System.IO.File.Exists(m_dataInfo.m_dataVdtFile) Then
                MsgBox("入力テーブルが見つかりません。")
                Exit Function
            End If

            '入力データテーブル(VDT)を読み込む
            m_vmsObj.getDsColStringsAndCount(m_dataInfo.m_dataVdtFile, 0, _
              Integer.MaxValue, dataSheets, colIndexes)


            ' An empty first entry means the host could not resolve any data sheet from the table.
            If dataSheets(0) = "" Then
                MsgBox("ファイル情報の読み込みに失敗しました。" + vbCrLf + _
                        "入力テーブルが正しくない可能性があります。")
                Exit Function
            End If

            If Not System.IO.File.Exists(dataSheets(0)) Then
                MsgBox("「" + dataSheets(0) + "」が存在しません。")
                Exit Function
            End If

            ' headerからデータ種類、データ列数を獲得
            If Not m_vmsObj.getDataSheetInfoByFileName(dataSheets(0), numOfDataSheets, _
                        numOfColumns, allColNames, allColTypes) Then
                MsgBox("「" + dataSheets(0) + "」からのファイル情報の読み込みに失敗しました。" + vbCrLf + _
                         "ファイルが壊れている可能性があります。")
                Exit Function
            End If

            Dim numOfColumns2 As Integer

            If dataSheets.Length > 1 Then
                Dim allColNames2(0) As String
                Dim allColTypes2(0) As Short
                For i = 1 To dataSheets.Length - 1
                    If Not System.IO.File.Exists(dataSheets(i)) Then
                        MsgBox("「" + dataSheets(i) + "」が存在しません。")
                        Exit Function
                    End If
                    ' headerからデータ種類、データ列数を獲得
                    If Not m_vmsObj.getDataSheetInfoByFileName(dataSheets(i), _
                   numOfDataSheets, numOfColumns2, allColNames2, allColTypes2) Then
                        MsgBox("「" + dataSheets(i) + "」からのファイル情報の読み込みに失敗しました。" + vbCrLf + _
                    "ファイルが壊れている可能性があります。")
                        Exit Function
                    End If

                    If numOfColumns2 <> numOfColumns Then
                        MsgBox("「" + dataSheets(0) + "」と「" + dataSheets(i) + "」の列数が一致しません。")
                        Exit Function
                    End If

                    For j = 0 To numOfColumns2 - 1
                        If (allColTypes2(j) <> allColTypes(j)) Or _
                            (allColNames2(j) <> allColNames(j)) Then
                            MsgBox("「" + dataSheets(0) + "」と「" + dataSheets(i) + "」の列名または列型が一致しません。")
                            Exit Function
                        End If
                    Next j
                Next i
            End If
        Catch exp As Exception
            MsgBox(exp.Message)
            Exit Function
        End Try

        ' The column count and names come from the first sheet only, which the loop above has
        ' checked all other sheets against.
        For i = 0 To numOfColumns - 1
            ReDim Preserve m_dataInfo.m_inputHeader(i)
            m_dataInfo.m_inputHeader(i) = allColNames(i)
            m_dataInfo.m_inputFormat(allColNames(i)) = allColTypes(i)
        Next
        retValue = True
        Return retValue
    End Function


    ''' <summary>
    ''' 実行マネージャを通じて実行されたコマンドラインでエラーメッセージを出力
    ''' </summary>
    ''' <param name="msgfile">メッセージファイル</param>
    ''' <remarks></remarks>
    Private Sub printMsgFromExecutable(ByVal msgfile As String)
        ' Copies each line of the executable's message file to the host's message window, in
        ' order.
        Dim handle As Integer
        Dim line As String
        handle = FreeFile()
        FileOpen(handle, msgfile, OpenMode.Input)
        Do While Not EOF(handle)
            line = LineInput(handle)
            m_vmsObj.printMsgToVMS(line + " ")
        Loop
        FileClose(handle)
    End Sub

    ''' <summary>
    ''' The file name must have at least three dot-separated parts; the text of the first part after
    ''' the first seven characters (the length of "vdtNode") is read as the id, so
    ''' "vdtNode12.result.vdt" gives 12. Fewer parts return False and leave key unchanged.
    ''' </summary>
    Function fetchIconKeyFromVdtFile(ByVal vdtFile As String, ByRef key As Integer) As Boolean
        Dim retValue As Boolean = False
        Dim nodeStr As String = System.IO.Path.GetFileName(vdtFile)
        Dim pathElems() As String
        pathElems = New String() {}
        pathElems = Split(nodeStr, ".")
        If UBound(pathElems) < 2 Then
            Return retValue
        End If
        key = Integer.Parse(pathElems(0).Substring(("vdtNode").Length))
        Return True
    End Function

    ''' <summary>
    ''' infoファイル情報を読み込む
    ''' </summary>
    ''' <param name="ifofile">infoファイル</param>
    ''' <param name="key">キー</param>
    ''' <param name="value">値</param>
    ''' <returns>獲得できたかどうか</returns>
    ''' <remarks></remarks>
    Private Function fetchInfoMsg(ByVal ifofile As String, ByVal key As String, ByRef value As String) As Boolean
        ' The host reads keys from whichever info file its reader has loaded, so this points it at
        ' the requested file, reads the key, then restores the previous file and reader and
        ' reloads that file. A missing key returns False with value set to "", and a file that
        ' fails to load returns False with value untouched.
        Dim retValue As Boolean = False
        Dim infoReader As Object = m_vmsObj.infoReader
        Dim m_ifoFile As String = m_vmsObj.m_ifoFile
        m_vmsObj.m_ifoFile = ifofile
        If m_vmsObj.infoReader.read_info_file(m_vmsObj.m_ifoFile) Then
            Try
                retValue = m_vmsObj.readInfoMsg(key, value)
            Catch exp As Exception
                retValue = False
            End Try

            If Not retValue Then
                ' キーがなくてもエラーにならない
                value = ""
            End If
        End If
        m_vmsObj.m_ifoFile = m_ifoFile
        m_vmsObj.infoReader = infoReader
        m_vmsObj.infoReader.read_info_file(m_vmsObj.m_ifoFile)

        Return retValue
    End Function

    Private Sub FrmOKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmOKButton.Click
        ' The form closes whatever run returns; success or failure is reported only through the
        ' host messages.
        run()
        Me.Close()
    End Sub

    Private Sub FrmCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmCancelButton.Click
        ' Sets the flag that loadObject clears on a successful load.
        m_paramFormCancelIsPushed = True
        Me.Close()
    End Sub

End Class

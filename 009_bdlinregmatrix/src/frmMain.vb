''' <summary>
''' Sets up and launches a linear-regression run through the host object m_vmsObj. Each time the
''' form is shown, loadObject validates the input table with checkVdtFiles, which also builds
''' m_inputDataFormat. It then fills the column grid and the target combo box in Initialize, and
''' restores saved options through loadInfo only when hasInputChanged finds the same input format.
''' Edits in the grid, combo box, up-down and check boxes write straight into m_optdata. OK calls
''' run, which writes option and script files, runs the script, echoes the executable's messages,
''' writes the info file and reads the done file as the result. The order matters: checkVdtFiles
''' must come before hasInputChanged, and Initialize before loadInfo, because syncWithOptData relies
''' on the grid rows and m_idx_ht.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Late-bound host object; every call on it is resolved at run time, so a wrong member name
    ''' only fails when that line executes.
    ''' </summary>
    Private m_vmsObj As Object
    ''' <summary>
    ''' Grid row (column index) of the current target variable, not a combo box index; the grid
    ''' handlers use it to block toggling that row.
    ''' </summary>
    Private m_selected_key_idx As Integer
    ''' <summary>
    ''' Maps a combo box index to a grid row and column index; for columns string, int, double it
    ''' holds {1, 2}, so combo item 0 means column 1.
    ''' </summary>
    Private m_idx_ht() As Integer
    Private m_optdata As New OptionData
    Private m_info_loaded As Boolean
    Private m_input_changed As Boolean
    ''' <summary>
    ''' Built by checkVdtFiles as name,type pairs; Str puts a leading space before positive numbers,
    ''' so columns A (string) and B (double) give "A, 1,B, 3".
    ''' </summary>
    Private m_inputDataFormat As String = ""
    ''' <summary>
    ''' Type code of each input column, filled in Initialize and passed to makeOptionFile.
    ''' </summary>
    Private m_actualTypes() As Integer
    '-----------------------------------------------
    'Form表示前に毎回呼ばれる
    '-----------------------------------------------
    Public Function loadObject(ByRef vmsObj As Object) As Boolean

        ' Only the early return after a failed checkVdtFiles uses this value.
        Dim ret_bool As Boolean = False
        m_vmsObj = vmsObj
        ' Initialize sets the combo to this index, which fires SelectedIndexChanged; that handler
        ' first resets the colours of grid row m_selected_key_idx, so it must be a valid row
        ' before Initialize.
        m_selected_key_idx = 0

        'VDTファイルチェック
        If checkVdtFiles(m_vmsObj.getInputVdtFile(0)) = False Then
            ' Returns before Initialize, so no grid rows are added for a rejected input.
            Return ret_bool
        End If


        Try
            ' An exception from Initialize is shown to the user and makes loadObject return False.
            Call Initialize()
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

        '以前の入力（前回入力）と現在の入力とを比較し、入力が異なっていれば
        '以前のオプション情報を読み込まない
        If hasInputChanged() = False Then
            ' Replaces the defaults from Initialize with the saved options and pushes them back
            ' into the controls.
            Call loadInfo()
            m_input_changed = False
        Else
            ' The defaults stay in place: every column marked X and the first numeric column as
            ' target.
            m_input_changed = True
        End If

        Dim dstype() As String = {""}
        Dim dse() As Short = {0}
        Dim idxnum As Integer = 0
        Dim rowcnt As Integer
        Dim colcnt As Integer

        ' A False from either sheet query shows a message and returns False; an exception here is
        ' only shown, and loadObject still returns True.
        Try
            'データシート列数を取得
            If vmsObj.getDataSheetSize(idxnum, rowcnt, colcnt) = False Then
                MsgBox("loadObject getDataSheetSize error")
                Return False
            End If

            ' ReDim takes an upper bound, so each array gets rowcnt + 1 elements.
            ReDim dstype(rowcnt)
            ReDim dse(rowcnt)
            If vmsObj.getDataSheetInfo(idxnum, colcnt, rowcnt, dstype, dse) = False Then
                MsgBox("loadObject DS-Info error")
                Return False
            End If

        Catch ex As Exception

            MsgBox(ex.Message)
        End Try


        Return True
    End Function


    '---------------------------------------------
    '       実行
    '---------------------------------------------
    Public Function run() As Boolean


        '実行前には必ず存在しないことの保証があるので単純にProcessの戻り値を評価
        Dim self As String
        Dim scriptfile As String
        Dim modelfile As String
        Dim predfile As String
        Dim testingfile As String
        Dim optionfile As String
        Dim doneFile As String

        '専用テンポラリファイルを取得
        scriptfile = m_vmsObj.getOneTempFile()
        ' The executable path is placed in the script, not run directly.
        self = m_vmsObj.systemRoot() & "\cmd\bd_linreg_matrix.exe"
        Dim inputFile As String = m_vmsObj.getInputVdtFile(0)

        '出力ファイル名を取得
        Dim outputFile As String = m_vmsObj.getOutputVdtFile(0)
        Dim outputFilePath As String = System.IO.Path.GetDirectoryName(outputFile)
        ' The model file sits beside the first output with a .mod extension, e.g. C:\w\out.vdt
        ' gives C:\w/out.mod.
        modelfile = outputFilePath & "/" & System.IO.Path.GetFileNameWithoutExtension(outputFile) & ".mod"

        ' The second output file receives the predictions.
        predfile = m_vmsObj.getOutputVdtFile(1)
        '専用テンポラリファイルを取得
        testingfile = m_vmsObj.getOneTempFile()

        doneFile = m_vmsObj.getOneTempFile()

        ' Seeds the done file with -1; after the script, only a first line that parses to 0 counts
        ' as success, so unless the file is rewritten with 0 the run is reported as failed.
        Dim absindex As Short = FreeFile()
        FileOpen(absindex, doneFile, OpenMode.Output)
        Print(absindex, "-1")
        FileClose(absindex)

        '実行時に必要なファイル名を取ってくる
        optionfile = m_vmsObj.getOneTempFile()

        'オプションファイルを作る
        makeOptionFile(optionfile, m_optdata, outputFile, modelfile, testingfile, predfile, doneFile, m_actualTypes)

        'スクリプトを作る
        'スクリプトファイルに書き出すに必要なもの→Self、InputVDT（1つ）
        '実行時に必要なファイルは引数に
        makeScriptFile(scriptfile, inputFile, self, outputFile, predfile, optionfile)

        ' If the script fails, the failure is printed but the done file is still read below; an
        ' exception prints the abnormal-end message and leaves run False.
        Try
            '実行
            If m_vmsObj.runScript(scriptfile) Then

                ' Reading the message file throws if it does not exist, which sends control to the
                ' Catch below.
                printMsgFromExecutable(testingfile)
                'メッセージファイルをVMS上に表示
                'ModuleInfoの書き出し==========================================================
                makeInfo()
            Else
                m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName() & ": 実行に失敗しました")
            End If

        Catch ex As Exception
            'VMSに出力
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName() & ": 異常終了")
            m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function
        End Try


        absindex = FreeFile()
        FileOpen(absindex, doneFile, OpenMode.Input)
        Dim ret As Short = -1
        Dim tmp As String = ""
        Try
            'Line Input
            tmp = LineInput(absindex)
            ' An empty or non-numeric first line falls to the Catch and counts as failure.
            ret = Short.Parse(tmp)
        Catch ex As Exception
            ret = -1
        End Try
        FileClose(absindex)

        If ret <> 0 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName() & ": 実行に失敗しました")
        Else
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName() & ": OK")
            ' This is the only path on which run returns True.
            run = True
        End If

    End Function

#Region "初期化"
    Private Sub Initialize()
        '説明変数入力グリッドビューを初期化
        '********************************************************
        'グリッドビューを初期化
        '********************************************************
        Dim idx As Integer
        Dim colcnt As Integer
        Dim inputVDT As String = m_vmsObj.getInputVdtFile(0)
        Dim i As Integer
        Dim k As Integer
        Dim colnum_str As String
        Dim dsindex As Integer
        Dim oneRow As Integer
        Dim buff() As String
        ' Passed with buff to getColStrInfo; only buff(0), the file used for the sheet query
        ' below, is read afterwards.
        k = 10000
        ReDim buff(0)

        '入力VDTファイルから列数やデータ型を読み込む
        m_vmsObj.getColStrInfo(inputVDT, dsindex, k, buff)

        colnum_str = buff(0)

        Dim colname() As String = {""}
        Dim dstypes() As Short
        dstypes = {0}
        ' A failed query only shows a message; the loop then works with whatever colcnt and
        ' colname hold.
        If Not m_vmsObj.getDataSheetInfoByFileName(colnum_str, idx, colcnt, colname, dstypes) Then
            MsgBox("「" & colnum_str & "」からのファイル情報の読み込みに失敗しました。" & vbCrLf & "ファイルが壊れている可能性があります。")
        End If


        ' A new OptionData is created each time, so options from an earlier showing never leak in
        ' unless loadInfo reloads them.
        m_optdata = New OptionData()
        m_optdata.initialize(colcnt)

        'データの種類に応じてその他プルダウンリストに追加
        Dim cnum As Integer = 0
        Dim istrtype As Short = 1
        Dim isnumberc As Short = 2
        Dim isnumbern As Short = 3
        For i = 0 To colcnt - 1
            FrmGridView.Rows.Add()
            oneRow = FrmGridView.Rows.Count - 1
            FrmGridView.Rows(oneRow).Cells(0).Value = colname(i)
            ' The array grows by one element per column, so its indexes match grid rows.
            ReDim Preserve m_actualTypes(i)
            m_actualTypes(i) = dstypes(i)

            ' String columns appear in the grid but are never added to the combo box, so they
            ' cannot become the target.
            If dstypes(i) = istrtype Then
                '文字列値
                FrmGridView.Rows(oneRow).Cells(1).Value = "文字列値"
            ElseIf dstypes(i) = isnumberc Then
                '整数値
                FrmGridView.Rows(oneRow).Cells(1).Value = "整数値"

                'その他プルダウンリストにデータを追加
                FrmObjectiveComboBox.Items.Add(colname(i))

                'テキストボックスに書き込む時にインデックスを引く必要があるので、ハッシュテーブルを作成
                ReDim Preserve m_idx_ht(cnum)
                ' Records which grid column this combo item stands for.
                m_idx_ht(cnum) = i
                cnum += 1

                ' While get_target_position is still negative, the first int or double column
                ' becomes the target.
                If m_optdata.get_target_position() < 0 Then
                    m_optdata.set_target_var(i)
                End If
            ElseIf dstypes(i) = isnumbern Then
                '実数値
                FrmGridView.Rows(oneRow).Cells(1).Value = "実数値"

                'その他プルダウンリストにデータを追加
                FrmObjectiveComboBox.Items.Add(colname(i))

                'テキストボックスに書き込む時にインデックスを引く必要があるので、ハッシュテーブルを作成
                ReDim Preserve m_idx_ht(cnum)
                m_idx_ht(cnum) = i
                cnum += 1

                If m_optdata.get_target_position() < 0 Then
                    m_optdata.set_target_var(i)
                End If
            End If

            ' Every column, string ones included, starts marked as explanatory.
            m_optdata.set_exp_var(i)
            FrmGridView.Rows(oneRow).Cells(2).Value = "X"
        Next i

        If colcnt > 0 Then
            ' This assignment fires FrmObjectiveComboBox_SelectedIndexChanged, which colours the
            ' target row and stores the target in m_optdata.
            FrmObjectiveComboBox.SelectedIndex = m_selected_key_idx
        End If

    End Sub


#End Region

#Region "ユーザプロセス"
    '-----------------------------------------------
    '            info書き出し
    '-----------------------------------------------
    Private Function makeInfo() As Boolean

        Try

            '確定候補（オプションに影響する）を書き出し
            m_vmsObj.writeInfoMsg("キーの数", m_optdata.get_nkey_str())
            ' The labels written here must match those read in loadInfo and hasInputChanged.
            m_vmsObj.writeInfoMsg("目的変数", m_optdata.get_target_position_str())
            m_vmsObj.writeInfoMsg("説明変数", m_optdata.get_exp_positions_str())
            m_vmsObj.writeInfoMsg("繰り返し最大数", m_optdata.get_epoch_max_str())
            m_vmsObj.writeInfoMsg("スケーリング有無", m_optdata.get_scaling_flag_str())
            m_vmsObj.writeInfoMsg("チューニング有無", m_optdata.get_tuning_flag_str())
            ' Stored so that the next loadObject can tell through hasInputChanged whether the
            ' input layout is the same.
            m_vmsObj.writeInfoMsg("入力データ形式", m_inputDataFormat)

            ' Class names for the predictor and tester stages.
            m_vmsObj.writeInfoMsg("_PREDICTORCLASS", "bd_linreg_matrix_predict.clsStart")
            m_vmsObj.writeInfoMsg("_TESTERCLASS", "bd_linreg_matrix_test.clsStart")
            m_vmsObj.writeInfoMsgClose(0, Split(""))

        Catch ex As Exception
            ' Any exception while writing reports the failure and returns False; run ignores this
            ' result.
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName() & ": ifoファイルの書き込みに失敗しました。")
            m_vmsObj.printMsgToVMS(ex.Message)
            Return False
        End Try

        Return True

    End Function

    '-----------------------------------------------
    'info読み込み
    '-----------------------------------------------
    Private Function loadInfo() As Boolean

        Dim ret As Boolean = False
        ' Stays False unless every saved value loads and the controls are synced.
        m_info_loaded = False

        'インフォファイルの存在を調べる
        Try
            ' With no info file, the function returns False without syncing, so the Initialize
            ' defaults remain.
            If Not System.IO.File.Exists(m_vmsObj.m_ifoFile) Then
                Exit Function
            End If

            Dim str As String = ""


            '確定候補（オプションに影響する）のものから読み込み
            '項目名は、makeInfoと同じものを使用すること
            '（必ず入力があるかどうか、チェックを入れる）
            m_vmsObj.readInfoMsg("キーの数", str)
            '提案データからキーにデータを読み込む
            m_optdata.load_nkey_from_str(str)
            '確定候補（オプションに影響する）のものから読み込み
            '項目名は、makeInfoと同じものを使用すること
            '（必ず入力があるかどうか、チェックを入れる）
            m_vmsObj.readInfoMsg("目的変数", str)
            '提案データからキーにデータを読み込む
            m_optdata.load_target_var_from_str(str)
            ' The same str buffer is reused for each label.
            m_vmsObj.readInfoMsg("説明変数", str)
            m_optdata.load_exp_vars_from_str(str)
            m_vmsObj.readInfoMsg("繰り返し最大数", str)
            m_optdata.load_epoch_max_from_str(str)
            m_vmsObj.readInfoMsg("スケーリング有無", str)
            m_optdata.load_scaling_flag_from_str(str)
            m_vmsObj.readInfoMsg("チューニング有無", str)
            m_optdata.load_tunign_flag_from_str(str)
        Catch ex As Exception
            ' An exception here skips syncWithOptData, so m_optdata may keep values loaded before
            ' the failure while the controls still show the defaults.
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName() & ": ifoファイルの読み込みに失敗しました。")
            m_vmsObj.printMsgToVMS(ex.Message)
            Return False
        End Try


        ' The sync runs only after every value has been read into m_optdata.
        Call syncWithOptData()
        m_info_loaded = True

        Return True
    End Function


    Private Sub syncWithOptData()
        Dim i As Integer
        Dim ntarget_var As Integer
        Dim exp_var_idx() As Integer

        '目的変数を同期
        For i = 0 To UBound(m_idx_ht)
            ' Finds the combo item whose column equals the saved target; setting SelectedIndex
            ' fires the combo handler, which recolours that row and calls set_target_var again.
            If m_idx_ht(i) = m_optdata.get_target_position() Then
                FrmObjectiveComboBox.SelectedIndex = i
                ' If no item matches, the target chosen by Initialize stays.
                m_selected_key_idx = m_idx_ht(i)
            End If
        Next i
        '説明変数[]を同期
        '-------
        'Initializeで"X"を表示しているが、
        'optdataに必要以上に説明変数が存在する場合に対処
        '-------
        '一度、すべて""にする
        exp_var_idx = m_optdata.get_exp_positions()
        ' Clears the X and the flag on the first get_nkey rows before marking the saved columns
        ' again.
        ntarget_var = m_optdata.get_nkey()
        For i = 0 To ntarget_var - 1
            m_optdata.reset_exp_var(i)
            FrmGridView.Item(2, i).Value = ""
        Next i

        '同期
        For i = 0 To UBound(exp_var_idx)
            ' Grid rows and column indexes are the same, so each saved column index is used
            ' directly as a row; an empty array gives no iterations.
            m_optdata.set_exp_var(exp_var_idx(i))
            FrmGridView.Item(2, exp_var_idx(i)).Value = "X"
        Next i

        ' Setting these controls fires their change handlers, which write the same values back
        ' into m_optdata; a value outside the up-down's Minimum and Maximum throws.
        FrmEpochUpDown.Value = m_optdata.get_epoch_max()
        FrmScalingCheckBox.Checked = m_optdata.get_scaling_flag()
        FrmTuningCheckBox.Checked = m_optdata.get_tuning_flag()


    End Sub
#End Region

#Region "イベントプロシージャ"
    '-----------------------------------------------------------------
    '繰り返し最大数の値を書き換え
    '-----------------------------------------------------------------
    Private Sub FrmEpochUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmEpochUpDown.ValueChanged
        ' The up-down holds a Decimal; it is converted to Int32 before storing.
        m_optdata.set_epoch_max(Convert.ToInt32(FrmEpochUpDown.Value))
    End Sub
    '-----------------------------------------------------------------
    'OKButton設定
    '-----------------------------------------------------------------
    Private Sub FrmOKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmOKButton.Click

        '説明変数が選択されていることを確認
        'ダイアログを表示してからreturn
        If m_optdata.get_exp_positions().Length = 0 Then
            ' Without any explanatory column the form stays open and nothing runs.
            MsgBox("説明変数が選択されていません", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Big Data Module")
            Return
        End If


        ' The result of run is ignored; the form closes whether or not the run succeeded.
        run()


        Me.Close()
    End Sub
    '-----------------------------------------------------------------
    'Cancelボタン設定
    '-----------------------------------------------------------------
    Private Sub FrmCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmCancelButton.Click
        'プロシージャが選択されずにフォームを閉じる->実行しない

        m_paramFormCancelIsPushed = True
        ' Closes without calling run.
        Me.Close()
    End Sub
    '-----------------------------------------------------------------
    'スケーリングボタンの設定
    '-----------------------------------------------------------------
    Private Sub FrmScalingCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmScalingCheckBox.CheckedChanged

        ' The check box state is mirrored into m_optdata on every change, including changes made
        ' by syncWithOptData.
        If FrmScalingCheckBox.Checked Then
            m_optdata.set_scaling_flag()
        Else
            m_optdata.reset_scaling_flag()
        End If
    End Sub
    '-----------------------------------------------------------------
    'チューニングボタンの設定
    '-----------------------------------------------------------------
    Private Sub FrmTuningCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmTuningCheckBox.CheckedChanged
        ' Same mirroring as the scaling check box, for the tuning flag.
        If FrmTuningCheckBox.Checked Then
            m_optdata.set_tuning_flag()
        Else
            m_optdata.reset_tuning_flag()
        End If
    End Sub
    '-----------------------------------------------------------------
    '目的変数選択ListBoxの設定
    '-----------------------------------------------------------------
    Private Sub FrmObjectiveListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    '----------------------------------------------------------------------------
    'GridView CellClick設定
    '----------------------------------------------------------------------------
    Private Sub FrmGridView_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FrmGridView.CellClick
        Dim i, num_of_selected_cell As Integer
        Dim selected_row, selected_col As Integer

        ' Clicks on the header row (index -1) are ignored.
        If e.RowIndex < 0 Then Return
        num_of_selected_cell = FrmGridView.SelectedCells.Count
        ' With one cell selected, i is still 0, so SelectedCells(i) is that cell.
        If num_of_selected_cell = 1 Then
            selected_row = FrmGridView.SelectedCells(i).RowIndex
            selected_col = FrmGridView.SelectedCells(i).ColumnIndex
            '選択要素の行と目的変数が被っていれば無視
            If selected_row = m_selected_key_idx Then
                Return
            End If

            '説明変数設定
            If selected_col = 2 Then
                ' Only column 2 toggles the explanatory mark; clicks in other columns change
                ' nothing.
                If FrmGridView.SelectedCells(i).Value = "X" Then
                    FrmGridView.SelectedCells(i).Value = ""
                    m_optdata.reset_exp_var(selected_row)
                Else
                    FrmGridView.SelectedCells(i).Value = "X"
                    m_optdata.set_exp_var(selected_row)
                End If
            End If

        Else
            ' With several cells, the cell at index Count - 1 is the reference: each other
            ' selected cell in column 2 copies its X or blank, and that cell itself is left
            ' unchanged.
            For i = 0 To num_of_selected_cell - 2
                selected_row = FrmGridView.SelectedCells(i).RowIndex
                selected_col = FrmGridView.SelectedCells(i).ColumnIndex
                '選択要素の行と目的変数が被っていれば無視
                If selected_row = m_selected_key_idx Then
                    Continue For
                End If

                '説明変数設定
                If selected_col = 2 Then
                    If FrmGridView.SelectedCells(num_of_selected_cell - 1).Value = "X" Then
                        FrmGridView.SelectedCells(i).Value = "X"
                        m_optdata.set_exp_var(selected_row)
                    Else
                        FrmGridView.SelectedCells(i).Value = ""
                        m_optdata.reset_exp_var(selected_row)
                    End If
                End If

            Next i
        End If

        ' Reloads the target row from the combo box after the grid changes.
        m_selected_key_idx = m_idx_ht(FrmObjectiveComboBox.SelectedIndex)

    End Sub
    '-----------------------------------------------------------------------------------
    '目的変数ComboBox設定
    '-----------------------------------------------------------------------------------
    Private Sub FrmObjectiveComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmObjectiveComboBox.SelectedIndexChanged

        '最後に選択されていた、目的変数の選択マークを除去
        FrmGridView.Rows(m_selected_key_idx).Cells(2).Style.BackColor = Color.White
        FrmGridView.Rows(m_selected_key_idx).Cells(2).Style.ForeColor = Color.Black
        FrmGridView.Rows(m_selected_key_idx).Cells(2).Style.SelectionBackColor = Color.White
        FrmGridView.Rows(m_selected_key_idx).Cells(2).Style.SelectionForeColor = Color.Black

        '新しい目的変数行の背景色を変える
        m_selected_key_idx = m_idx_ht(FrmObjectiveComboBox.SelectedIndex)
        ' The combo index is mapped to the column index before storing the target.
        m_optdata.set_target_var(m_idx_ht(FrmObjectiveComboBox.SelectedIndex))
        ' Making the text the same colour as the background hides the X in the target row; the
        ' explanatory flag for that row is not changed here.
        FrmGridView.Rows(m_selected_key_idx).Cells(2).Style.BackColor = Color.LightGreen
        FrmGridView.Rows(m_selected_key_idx).Cells(2).Style.ForeColor = Color.LightGreen
        FrmGridView.Rows(m_selected_key_idx).Cells(2).Style.SelectionBackColor = Color.LightGreen
        FrmGridView.Rows(m_selected_key_idx).Cells(2).Style.SelectionForeColor = Color.LightGreen

    End Sub
#End Region


#Region "入力ファイルのチェック処理"

    ''' <summary>
    ''' Returns True only when the input table and every file it lists exist, agree in column count,
    ''' names and types, and have at least one non-string column; m_inputDataFormat is rebuilt only
    ''' on success.
    ''' </summary>
    Private Function checkVdtFiles(ByVal inputTable As String) As Boolean

        Dim actDsIndex As Integer
        Dim inputCols As Integer
        Dim ret As Boolean
        Dim hasNumberData As Boolean
        Dim i, j As Integer
        Dim inputCnames() As String
        Dim inputTypes2() As Short
        Dim inputCols2 As Integer

        ' These one-element arrays exist so that the host calls have arrays to fill.
        Dim inpFiles() As String = {""}
        Dim inpIndexes() As Integer = {0}
        Dim txtInpF() As String = {""}
        'データ型（数値型データの存在を確認するため）
        Dim txtTypes() As Short = {0}

        ret = False

        'int列、double列どちらかに数値データが存在すればtrue
        '入力ファイルに数値データが存在しない場合、回帰分析は行えない
        hasNumberData = False

        '型の定数
        Dim stringtype As Short = 1
        Dim inttype As Short = 2
        Dim doubletype As Short = 3


        Try

            ' inputTable is the file of the control; the data files it lists are checked next.
            If Not System.IO.File.Exists(inputTable) Then
                'コントロールに割り当てられているファイルが存在しない
                MsgBox("入力テーブルが見つかりません。")
                Return False
            End If

            'IdxFileから読み込んだ情報を取り出す
            m_vmsObj.getDsColStringsAndCount(inputTable, 0, Integer.MaxValue, inpFiles, inpIndexes)
            'これはテーブルのファイル名（パス含む）とそのテーブルの列数

            'inpFiles(0)がテーブルのパス
            If inpFiles(0) = "" Then
                'ファイル情報の読み込みに失敗した場合
                MsgBox("ファイル情報の読み込みに失敗しました。" & vbCrLf & "入力テーブルが正しくない可能性があります。")
                Return False
            End If

            ' inpFiles(0) is the first data file, and its column layout is the reference for the
            ' rest.
            If Not System.IO.File.Exists(inpFiles(0)) Then
                MsgBox("「" & inpFiles(0) & "」が存在しません。")
                Return False
            End If

            'txtTypesには入力テーブルの列の型が入ってくる
            'txtInpFには入力テーブルの列名
            If Not m_vmsObj.getDataSheetInfoByFileName(inpFiles(0), actDsIndex, inputCols, txtInpF, txtTypes) Then

                MsgBox("「" & inpFiles(0) & "」からのファイル情報の読み込みに失敗しました。" & vbCrLf & "ファイルが壊れている可能性があります。")
                Return False
            End If
            'inputColsが2つ目以降のテーブルとの比較に使われる

            '入力テーブルに数値列が存在すればtrue
            For i = 0 To inputCols - 1
                ' Any type code other than the string code counts as numeric.
                If txtTypes(i) <> stringtype Then
                    hasNumberData = True
                End If
            Next i

            ' Extra files must match the first one position by position in names and types.
            If inpFiles.Length > 1 Then
                ReDim inputCnames(0)
                ReDim inputTypes2(0)

                '入力テーブルが複数のファイルを指している場合は、それぞれを比較
                For i = 1 To inpFiles.Length - 1

                    If Not System.IO.File.Exists(inpFiles(i)) Then
                        MsgBox("「" & inpFiles(i) & "」が存在しません。")
                        Return False
                    End If

                    '２つめ以降のテーブル情報を取得
                    If Not m_vmsObj.getDataSheetInfoByFileName(inpFiles(i), actDsIndex, inputCols2, inputCnames, inputTypes2) Then
                        MsgBox("「" & inpFiles(i) & "」からのファイル情報の読み込みに失敗しました。" & vbCrLf & "ファイルが壊れている可能性があります。")
                        Return False
                    End If

                    '１つめのテーブルと列数が異なるテーブルは存在してはいけない
                    If inputCols2 <> inputCols Then
                        ' Files with a different column count are rejected before the per-column
                        ' comparison, which indexes txtTypes by the second file's count.
                        MsgBox("「" & inpFiles(0) & "」と「" & inpFiles(i) & "」の列数が一致しません。")
                        Return False
                    End If

                    For j = 0 To inputCols2 - 1


                        '型が異なれば同じテーブルとはみなさない
                        If inputTypes2(j) <> txtTypes(j) Or inputCnames(j) <> txtInpF(j) Then
                            ' Or evaluates both comparisons; either mismatch rejects the whole
                            ' input.
                            MsgBox("「" & inpFiles(0) & "」と「" & inpFiles(i) & "」の列名または列型が一致しません。")
                            Return False
                        End If

                        If inputTypes2(j) <> stringtype Then
                            hasNumberData = True
                        End If
                    Next
                Next

            End If

        Catch ex As Exception
            ' Any exception during validation is shown and rejects the input.
            MsgBox(ex.Message)
            Return False
        End Try


        If Not hasNumberData Then
            ' Regression needs at least one int or double column, so the input is rejected without
            ' one.
            MsgBox("入力ファイル群に数値データが存在しないため、回帰分析を行うことができません。")
            Return False
        End If

        'データシートのフォーマット（データ型の列名）を取得
        m_vmsObj.getDataSheetInfoByFileName(inpFiles(0), actDsIndex, inputCols, txtInpF, txtTypes)
        '入力データのフォーマットを生成
        m_inputDataFormat = ""
        ' Builds comma-joined name,type pairs in column order; see the example at
        ' m_inputDataFormat.
        For i = 0 To inputCols - 1
            If i = 0 Then
                m_inputDataFormat = txtInpF(0) & "," & Str(txtTypes(0))
            Else
                m_inputDataFormat &= "," & txtInpF(i) & "," & Str(txtTypes(i))
            End If
        Next

        ret = True

        Return ret

    End Function

    Public Function hasInputChanged() As Boolean

        ' Defaults to changed, so a missing format entry in the info file also counts as a change.
        Dim ret_bool As Boolean = True
        Dim prv_inputDataFormat As String = ""

        '前回の入力データフォーマットを取得
        If m_vmsObj.readInfoMsg("入力データ形式", prv_inputDataFormat) Then
            '入力が一致
            If prv_inputDataFormat = m_inputDataFormat Then
                ' Only an exact string match of the saved and current formats counts as unchanged.
                ret_bool = False
            End If
        End If

        Return ret_bool

    End Function

#End Region

#Region "Module独自関数"
    '-----------------------------------------------
    ' msgQueueの出力
    '-----------------------------------------------
    Private Sub printMsgFromExecutable(ByVal msgfile As String)

        ' Each line of the message file is forwarded to the host with a trailing space; a missing
        ' file makes FileOpen throw to the caller.
        Dim absindex As Integer = FreeFile()
        Dim buff As String
        FileOpen(absindex, msgfile, OpenMode.Input)

        While Not EOF(absindex)
            buff = LineInput(absindex)
            m_vmsObj.printMsgToVMS(buff + " ")
        End While
        FileClose(absindex)

    End Sub
#End Region


End Class

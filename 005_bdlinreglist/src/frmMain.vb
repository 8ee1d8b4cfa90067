' Presents a settings sheet for a linear-regression step run through a late-bound host object, and
' turns the user's choices into an external run. loadObject first checks the input table and the
' data files it lists, then fills the grid with one row per column and its type. If the saved
' input format still matches, it restores the earlier choices from the info file. The user assigns
' the ID, target, key and value roles in grid columns 2 to 5 and sets the epoch, scaling and
' tuning options, all of which are kept in m_optdata. On OK, run writes the option and script
' files, has the host execute them, and writes the info file back; it judges success only by the
' code the executable leaves in a temp file.
Imports System.IO

Public Class frmMain

    Private m_vmsObj As Object
    Private m_optdata As New OptionData
    Private m_info_loaded As Boolean
    Private m_input_changed As Boolean
    Private m_inputDataFormat As String = ""
    Private m_actual_types() As Integer
    Private m_exe_path As String

    ''' <summary>
    ''' Starts empty and gets one type code per data column from Initialize, indexed by grid row.
    ''' The codes are 1 for string, 2 for integer and 3 for real, matching the labels shown in grid
    ''' column 1. isSelectable reads it, so Initialize must fill it before any cell is colored or
    ''' clicked.
    ''' </summary>
    Private m_coltype(-1) As Integer
    ''' <summary>
    ''' Each role has its own color, which is painted on the chosen role cell and on that row's name
    ''' and type cells. The inactive gray also serves as state: CellClick ignores any cell whose
    ''' BackColor equals m_color_inactive.
    ''' </summary>
    Private m_color_id As Color = Color.LightSkyBlue
    Private m_color_target As Color = Color.FromArgb(192, 255, 192)
    Private m_color_key As Color = Color.FromArgb(255, 255, 192)
    Private m_color_value As Color = Color.FromArgb(255, 224, 192)
    Private m_color_inactive As Color = Color.FromArgb(242, 242, 242)
    Private m_color_default As Color = Color.White

    ''' <summary>
    ''' Returns False if the file checks or Initialize fail. If an exception is thrown in the
    ''' data-sheet size and info block, it is only shown, and the method still returns True.
    ''' </summary>
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        Dim rvalue As Boolean = False

        m_vmsObj = vmsObj 'VMS本体のオブジェクトを保存する
        m_exe_path = m_vmsObj.systemRoot & "\cmd\bd_linreg_list.exe"

        ' Besides validating the files, checkVdtFiles sets m_inputDataFormat, which
        ' hasInputChanged compares below, so this call must come first.
        If Not checkVdtFiles(m_vmsObj.getInputVdtFile(0)) Then
            Exit Function
        End If

        Try
            ' Initialize has to run before loadInfo because syncWithOptData paints grid rows that
            ' Initialize adds, and isSelectable reads the m_coltype it fills.
            Call Initialize() 'このパラメタシートの初期化処理
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

        ' Saved settings are restored only when the stored format string equals the current one.
        ' Otherwise the fresh OptionData created by Initialize stays in place, and m_input_changed
        ' records that the input differs.
        If Not hasInputChanged() Then
            Call loadInfo()
            m_input_changed = False
        Else
            m_input_changed = True
        End If

        'イニシャライズエリア==================================
        'データシートの次元数と列のタイプを調査する
        Dim colname() As String = {""}, coltype() As Short = {0}
        Dim ncol As Integer
        Dim nrow As Integer, nkeys As Integer
        ncol = 0
        Try
            If vmsObj.getDataSheetSize(ncol, nrow, nkeys) = False Then
                MsgBox("loadObject getDataSheetSize error")
                Exit Function
            End If

            ' Both arrays are sized from the nrow value returned by getDataSheetSize before they
            ' are passed by reference to be filled.
            ReDim colname(nrow)
            ReDim coltype(nrow)

            If vmsObj.getDataSheetInfo(ncol, nkeys, nrow, colname, coltype) = False Then
                MsgBox("loadObject DS-Info error")
                Exit Function
            End If

            'イニシャライズ・エリア終り=============================
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        rvalue = True 'ロードの成否を返す
        Return rvalue

    End Function
    ''' <summary>
    ''' Returns True only when the executable's result file holds exactly the code 0. An exception
    ''' during the script leaves the function at its default False without reading that file.
    ''' </summary>
    Public Function run() As Boolean
        Dim rcode As String = m_vmsObj.getOneTempFile() 'ランスクリプト用一時ファイル名
        Dim inp_vdt_file As String = m_vmsObj.getInputVdtFile(0)
        Dim out_vdt_file_pred As String = m_vmsObj.getOutputVdtFile(0)
        ' The coefficient file shares the prediction file's folder and base name with a .mod
        ' extension. For example, C:\w\pred.vdt gives C:\w/pred.mod.
        Dim out_vdt_file_coef As String = Path.GetDirectoryName(out_vdt_file_pred) & "/" & Path.GetFileNameWithoutExtension(out_vdt_file_pred) & ".mod"
        Dim out_vdt_file_info As String = m_vmsObj.getOutputVdtFile(1)
        Dim message_file As String = m_vmsObj.getOneTempFile()
        Dim temp_result_file As String = m_vmsObj.getOneTempFile() '一時ファイル名
        Dim result As Short = CShort(FreeFile())
        ' Seeding the result file with -1 means that if the executable never overwrites it, the
        ' parsed code stays nonzero and the run is reported as failed.
        FileOpen(result, temp_result_file, OpenMode.Output)
        Print(result, "-1")
        FileClose(result)
        Dim option_file As String = m_vmsObj.getOneTempFile()

        ' The option file carries every output path together with the per-column type codes
        ' collected by Initialize, so it must be written before the script that references it.
        Call makeOptionFile(option_file, m_optdata, _
                            out_vdt_file_pred, _
                            out_vdt_file_coef, _
                            message_file, _
                            out_vdt_file_info, _
                            temp_result_file, _
                            m_actual_types)

        Call makeScriptFile(rcode, inp_vdt_file, m_exe_path, out_vdt_file_pred, out_vdt_file_info, option_file)

        Try

            'ランスクリプトの実行
            If m_vmsObj.runScript(rcode) Then
                Call printMsgFromExecutable(message_file)
                ' If printMsgFromExecutable cannot open the message file, the exception it throws
                ' is caught below and reported as an abnormal end.
                Call makeInfo()
            Else
                m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 実行に失敗しました")
            End If

        Catch ex As Exception
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 異常終了")
            m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function
        End Try

        result = CShort(FreeFile())
        FileOpen(result, temp_result_file, OpenMode.Input)
        Dim rcode_from_exe As Short = -1
        Dim rmsg_from_exe As String = ""
        ' If the first line is missing, empty or not numeric, parsing throws, and the code falls
        ' back to -1, which counts as failure.
        Try
            rmsg_from_exe = LineInput(result)
            rcode_from_exe = Short.Parse(rmsg_from_exe)
        Catch ex As Exception
            rcode_from_exe = -1
        End Try
        FileClose(result)

        If rcode_from_exe <> 0 Then
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": 実行に失敗しました")
        Else
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": OK")
            run = True
        End If
    End Function

    ''' <summary>
    ''' Takes the first string of the input table as the data file name and reads that file's column
    ''' names and types. It then builds one grid row per column and grays out the role cells the
    ''' column type does not allow. If reading the file info fails, it only shows a message and
    ''' continues with whatever column count came back.
    ''' </summary>
    Private Sub Initialize()
        Dim inputTable As String
        Dim idx As Integer, nrow As Integer
        Dim colnames() As String
        inputTable = m_vmsObj.getInputVdtFile(0)
        nrow = 10000
        ReDim colnames(0)
        Call m_vmsObj.getColStrInfo(inputTable, idx, nrow, colnames)
        Dim InputDataFileName As String = colnames(0)
        Dim nc As Integer, wrk_nr As Integer
        Dim tblnames() As String = {""}, tblcoltypes() As Short = {0}

        If Not m_vmsObj.getDataSheetInfoByFileName( _
               InputDataFileName, _
            wrk_nr _
          , nc _
          , tblnames _
          , tblcoltypes _
          ) Then

            MsgBox("「" + InputDataFileName + "」からのファイル情報の読み込みに失敗しました。" + vbCrLf + "ファイルが壊れている可能性があります。")
        End If

        ' Replaces any earlier OptionData with one sized to the column count, so all role
        ' positions and options start from OptionData's own defaults.
        m_optdata = New OptionData
        m_optdata.initialize(nc)

        Dim i As Integer, r As Integer

        Dim c_skey As Short, c_sint As Short, c_sflo As Short

        c_skey = 1
        c_sint = 2
        c_sflo = 3
        Dim skey As Integer = 0
        Dim sint As Integer = 0
        Dim sflo As Integer = 0
        ' Grid column 0 gets the column name and column 1 a type label. m_actual_types and
        ' m_coltype grow by one entry per column through ReDim Preserve. A type code other than 1,
        ' 2 or 3 leaves m_coltype at 0, which isSelectable allows in every role.
        For r = 0 To nc - 1
            With FrmGridView
                .Rows.Add()
                Dim index As Integer
                index = .Rows.Count - 1
                .Rows(index).Cells(0).Value = tblnames(r)
                ReDim Preserve m_actual_types(r)
                m_actual_types(r) = tblcoltypes(r)
                ReDim Preserve m_coltype(r)
                If tblcoltypes(r) = 1 Then
                    skey += 1
                    .Rows(index).Cells(1).Value = "文字列値"
                    ReDim Preserve m_coltype(r)
                    m_coltype(r) = 1
                ElseIf tblcoltypes(r) = 2 Then
                    sint += 1
                    .Rows(index).Cells(1).Value = "整数値"
                    ReDim Preserve m_coltype(r)
                    m_coltype(r) = 2
                ElseIf tblcoltypes(r) = 3 Then
                    sflo += 1
                    .Rows(index).Cells(1).Value = "実数値"
                    ReDim Preserve m_coltype(r)
                    m_coltype(r) = 3
                End If

                ' Grid columns 2 to 5 are the ID, target, key and value role cells. For example, a
                ' real column (type 3) gets cells 2 and 4 grayed, and a string column (type 1)
                ' gets cell 3 grayed.
                For i = 2 To 5
                    If Not isSelectable(r, i) Then
                        .Rows(r).Cells(i).Style.BackColor = m_color_inactive
                        .Rows(r).Cells(i).Style.SelectionBackColor = m_color_inactive
                    End If
                Next i

            End With
        Next r

    End Sub

    ''' <summary>
    ''' Writes each setting as a named entry, including the input format that hasInputChanged
    ''' compares on the next load and the predictor and tester class names. The names must match
    ''' those loadInfo reads. Returns False after reporting any failure.
    ''' </summary>
    Private Function makeInfo() As Boolean
        Try
            m_vmsObj.writeInfoMsg("キーの数", m_optdata.get_nkey_str)
            m_vmsObj.writeInfoMsg("繰り返し最大数", m_optdata.get_epoch_max_str)
            m_vmsObj.writeInfoMsg("スケーリング有無", m_optdata.get_scaling_flag_str)
            m_vmsObj.writeInfoMsg("チューニング有無", m_optdata.get_tuning_flag_str)

            m_vmsObj.writeInfoMsg("入力データ形式", m_inputDataFormat)

            m_vmsObj.writeInfoMsg("ID列", m_optdata.get_id_pos_str)
            m_vmsObj.writeInfoMsg("目的変数列", m_optdata.get_target_pos_str)
            m_vmsObj.writeInfoMsg("Key列", m_optdata.get_key_pos_str)
            m_vmsObj.writeInfoMsg("Value列", m_optdata.get_value_pos_str)

            m_vmsObj.writeInfoMsg("_PREDICTORCLASS", "bd_linreg_list_predict.clsStart")
            m_vmsObj.writeInfoMsg("_TESTERCLASS", "bd_linreg_list_test.clsStart")
            ' Closing the info write finishes the entries written above; any failure here is
            ' caught and reported like the others.
            m_vmsObj.writeInfoMsgClose(0, Split(""))

        Catch ex As Exception
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": ifoファイルの書き込みに失敗しました。")
            m_vmsObj.printMsgToVMS(ex.Message)
            Return False 'infoファイルの書込に失敗
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns False and leaves m_info_loaded False when the info file is absent or a read throws.
    ''' In that case the grid and controls are not synchronized.
    ''' </summary>
    Private Function loadInfo() As Boolean
        Dim RESULT As Boolean = False

        m_info_loaded = False


        Try
            If Not File.Exists(m_vmsObj.m_ifoFile) Then
                Exit Function
            End If

            ' One buffer is reused for every entry. Each OptionData loader parses the string right
            ' after its read, so the order of read and load pairs matters.
            Dim value As String = ""
            m_vmsObj.readInfoMsg("キーの数", value)
            m_optdata.load_nkey_from_str(value)
            m_vmsObj.readInfoMsg("繰り返し最大数", value)
            m_optdata.load_epoch_max_from_str(value)
            m_vmsObj.readInfoMsg("スケーリング有無", value)
            m_optdata.load_scaling_flag_from_str(value)
            m_vmsObj.readInfoMsg("チューニング有無", value)
            m_optdata.load_tuning_flag_from_str(value)

            m_vmsObj.readInfoMsg("ID列", value)
            m_optdata.load_id_pos(value)
            m_vmsObj.readInfoMsg("目的変数列", value)
            m_optdata.load_target_pos(value)
            m_vmsObj.readInfoMsg("Key列", value)
            m_optdata.load_key_pos(value)
            m_vmsObj.readInfoMsg("Value列", value)
            m_optdata.load_value_pos(value)

        Catch ex As Exception
            m_vmsObj.printMsgToVMS(m_vmsObj.myCaptionName & ": ifoファイルの読み込みに失敗しました。")
            m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function 'infoファイルの読込に失敗
        End Try
        Call syncWithOptData()

        m_info_loaded = True

        RESULT = True
        Return RESULT
    End Function
    ''' <summary>
    ''' Pushes the loaded options into the controls and repaints the four stored role rows. Setting
    ''' the spinner and check boxes fires their change handlers, which write the same values back
    ''' into m_optdata.
    ''' </summary>
    Private Sub syncWithOptData()
        Dim nkey As Integer = m_optdata.get_nkey

        FrmEpochUpDown.Value = m_optdata.get_epoch_max
        FrmScalingCheckBox.Checked = m_optdata.get_scaling_flag
        FrmTuningCheckBox.Checked = m_optdata.get_tuning_flag

        Call select_gridcell(m_optdata.get_id_pos, 2)
        Call select_gridcell(m_optdata.get_target_pos, 3)
        Call select_gridcell(m_optdata.get_key_pos, 4)
        Call select_gridcell(m_optdata.get_value_pos, 5)

    End Sub

    Private Sub FrmEpochUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmEpochUpDown.ValueChanged
        m_optdata.set_epoch_max(CInt(FrmEpochUpDown.Value))
    End Sub

    ''' <summary>
    ''' Gathers the name of every role whose position is still -1. If any role is unset, it lists
    ''' them and leaves the form open. Otherwise it runs and closes the form whatever run returns.
    ''' </summary>
    Private Sub FrmOKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmOKButton.Click
        Dim err_args() As String = {}
        Dim err_idx As Integer = 0
        If m_optdata.get_id_pos = -1 Then
            ReDim Preserve err_args(err_idx)
            err_args(err_idx) = "識別子列"
            err_idx = err_idx + 1
        End If
        If m_optdata.get_target_pos = -1 Then
            ReDim Preserve err_args(err_idx)
            err_args(err_idx) = "目的変数列"
            err_idx = err_idx + 1
        End If
        If m_optdata.get_key_pos = -1 Then
            ReDim Preserve err_args(err_idx)
            err_args(err_idx) = "Key列"
            err_idx = err_idx + 1
        End If
        If m_optdata.get_value_pos = -1 Then
            ReDim Preserve err_args(err_idx)
            err_args(err_idx) = "Value列"
            err_idx = err_idx + 1
        End If
        If err_idx <> 0 Then
            Dim err_msg As String = "以下の列が指定されていません。"
            For i As Integer = 0 To err_idx - 1 Step 1
                err_msg = err_msg & vbCrLf & "- " & err_args(i)
            Next
            MsgBox(err_msg, MsgBoxStyle.Exclamation, "Big Data Module")
        Else
            Call run()
            Me.Close()
        End If
    End Sub

    Private Sub FrmCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmCancelButton.Click
        ' Sets the cancel flag before closing so the caller can tell a cancel from an OK.
        m_paramFormCancelIsPushed = True
        Me.Close()
    End Sub

    Private Sub FrmScalingCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmScalingCheckBox.CheckedChanged
        If FrmScalingCheckBox.Checked Then
            m_optdata.set_scaling_flag()
        Else
            m_optdata.reset_scaling_flag()
        End If
    End Sub

    Private Sub FrmTuningCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrmTuningCheckBox.CheckedChanged
        If FrmTuningCheckBox.Checked Then
            m_optdata.set_tuning_flag()
        Else
            m_optdata.reset_tuning_flag()
        End If
    End Sub

    Private Sub FrmObjectiveListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Clicking a role cell assigns that role to the clicked row. Clicking the cell that already
    ''' holds the role clears it.
    ''' </summary>
    Private Sub FrmGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles FrmGridView.CellClick
        ' The event arguments give the clicked cell. Header cells have a negative index.
        Dim row_index As Integer = e.RowIndex
        Dim col_index As Integer = e.ColumnIndex

        ' Columns 0 and 1 hold the name and type labels, and a negative row index is the header,
        ' so neither can take a role.
        If col_index < 2 Or row_index < 0 Then
            Exit Sub
        End If

        ' A gray cell is either ruled out by the column's type or blocked because its row already
        ' holds another role. This keeps each row to at most one role.
        If FrmGridView.Rows(row_index).Cells(col_index).Style.BackColor = m_color_inactive Then
            Exit Sub
        End If

        If isSelectable(row_index, col_index) = False Then
            Exit Sub
        End If

        ' The click is a toggle only when it hits the row currently stored for that column's role.
        ' Clicking a different row moves the role there instead.
        Dim reselect As Boolean = False
        If col_index = 2 And row_index = m_optdata.get_id_pos Then
            reselect = True
        ElseIf col_index = 3 And row_index = m_optdata.get_target_pos Then
            reselect = True
        ElseIf col_index = 4 And row_index = m_optdata.get_key_pos Then
            reselect = True
        ElseIf col_index = 5 And row_index = m_optdata.get_value_pos Then
            reselect = True
        End If

        If reselect Then
            Call unselect_gridcell(row_index, col_index)
        Else
            Call select_gridcell(row_index, col_index)
        End If

    End Sub

    ''' <summary>
    ''' Moves the role for colidx to rowidx; within this class it is only called with colidx 2 to 5.
    ''' The role's previous row, if any, gets its role cells and label cells reset to white. The new
    ''' row's role and label cells then take the role color, and its other selectable role cells are
    ''' grayed. For example, moving the ID from row 1 to row 4 whitens row 1 and paints row 4 light
    ''' blue.
    ''' </summary>
    Private Sub select_gridcell(ByVal rowidx As Integer, ByVal colidx As Integer)

        Dim cols As Color
        Dim r_pos As Integer

        If colidx = 2 Then
            r_pos = m_optdata.get_id_pos
            cols = m_color_id
            m_optdata.set_id_pos(rowidx)
        ElseIf colidx = 3 Then
            r_pos = m_optdata.get_target_pos
            cols = m_color_target
            m_optdata.set_target_pos(rowidx)
        ElseIf colidx = 4 Then
            r_pos = m_optdata.get_key_pos
            cols = m_color_key
            m_optdata.set_key_pos(rowidx)
        ElseIf colidx = 5 Then
            r_pos = m_optdata.get_value_pos
            cols = m_color_value
            m_optdata.set_value_pos(rowidx)
        End If

        If r_pos <> -1 Then
            Call activate_cell(r_pos, colidx)
            Call activate_horizontal(r_pos, colidx)
            FrmGridView.Rows(r_pos).Cells(0).Style.BackColor = m_color_default
            FrmGridView.Rows(r_pos).Cells(0).Style.SelectionBackColor = m_color_default
            FrmGridView.Rows(r_pos).Cells(1).Style.BackColor = m_color_default
            FrmGridView.Rows(r_pos).Cells(1).Style.SelectionBackColor = m_color_default
        End If

        FrmGridView.Rows(rowidx).Cells(colidx).Style.BackColor = cols
        FrmGridView.Rows(rowidx).Cells(colidx).Style.SelectionBackColor = cols
        FrmGridView.Rows(rowidx).Cells(0).Style.BackColor = cols
        FrmGridView.Rows(rowidx).Cells(0).Style.SelectionBackColor = cols
        FrmGridView.Rows(rowidx).Cells(1).Style.BackColor = cols
        FrmGridView.Rows(rowidx).Cells(1).Style.SelectionBackColor = cols

        Call inactivate_horizontal(rowidx, colidx)

    End Sub
    ''' <summary>
    ''' Whitens every cell in the row that isSelectable allows. Because isSelectable does not
    ''' restrict columns 0 and 1, the name and type labels are reset too, while type-excluded cells
    ''' stay gray. The role's position is then set to -1.
    ''' </summary>
    Private Sub unselect_gridcell(ByVal rowidx As Integer, ByVal colidx As Integer)
        Dim colidx_each As Integer
        For colidx_each = 0 To FrmGridView.ColumnCount - 1
            If isSelectable(rowidx, colidx_each) Then
                FrmGridView.Rows(rowidx).Cells(colidx_each).Style.BackColor = m_color_default
                FrmGridView.Rows(rowidx).Cells(colidx_each).Style.SelectionBackColor = m_color_default
            End If
        Next colidx_each
        If colidx = 2 Then
            m_optdata.set_id_pos(-1)
        ElseIf colidx = 3 Then
            m_optdata.set_target_pos(-1)
        ElseIf colidx = 4 Then
            m_optdata.set_key_pos(-1)
        ElseIf colidx = 5 Then
            m_optdata.set_value_pos(-1)
        End If

    End Sub

    Private Sub activate_cell(ByVal rowidx As Integer, ByVal colidx As Integer)

        FrmGridView.Rows(rowidx).Cells(colidx).Style.BackColor = m_color_default
        FrmGridView.Rows(rowidx).Cells(colidx).Style.SelectionBackColor = m_color_default

    End Sub

    Private Sub inactivate_cell(ByVal rowidx As Integer, ByVal colidx As Integer)

        FrmGridView.Rows(rowidx).Cells(colidx).Style.BackColor = m_color_inactive
        FrmGridView.Rows(rowidx).Cells(colidx).Style.SelectionBackColor = m_color_inactive

    End Sub

    ''' <summary>
    ''' Only role columns that the row's type allows are reopened, so cells grayed for type reasons
    ''' stay gray. The excluded colidx cell is restored separately by activate_cell.
    ''' </summary>
    Private Sub activate_horizontal(ByVal rowidx As Integer, ByVal colidx As Integer)
        For j As Integer = 2 To FrmGridView.Columns.Count - 1
            If isSelectable(rowidx, j) And Not j = colidx Then
                Call activate_cell(rowidx, j)
            End If
        Next j
    End Sub
    ''' <summary>
    ''' Grays the row's other allowed role cells so the row cannot take a second role while it holds
    ''' this one.
    ''' </summary>
    Private Sub inactivate_horizontal(ByVal rowidx As Integer, ByVal colidx As Integer)
        For j As Integer = 2 To FrmGridView.Columns.Count - 1
            If isSelectable(rowidx, j) And Not j = colidx Then
                Call inactivate_cell(rowidx, j)
            End If
        Next j
    End Sub


    ''' <summary>
    ''' A string column (1) cannot be the target (3), and a real column (3) cannot be the ID (2) or
    ''' key (4). Integer columns and all other columns are unrestricted. Exit Function returns the
    ''' False default, and rowidx must be within m_coltype.
    ''' </summary>
    Private Function isSelectable(ByVal rowidx As Integer, ByVal colidx As Integer) As Boolean
        Dim selectable As Boolean = False
        Dim i As Integer = 0

        If m_coltype(rowidx) = 1 Then
            If colidx = 3 Then
                Exit Function
            End If
        ElseIf m_coltype(rowidx) = 2 Then
        ElseIf m_coltype(rowidx) = 3 Then
            If colidx = 2 Or colidx = 4 Then
                Exit Function
            End If
        End If

        selectable = True

        Return selectable
    End Function
    ''' <summary>
    ''' Reads the list of data files named in the input table, takes the first as the reference, and
    ''' tallies its column types. Every further file must match its column count, names and types.
    ''' It then requires enough string and integer columns and enough columns overall, and on
    ''' success builds m_inputDataFormat.
    ''' </summary>
    Private Function checkVdtFiles(ByVal inputTable As String) As Boolean
        Dim inputtable_array() As String = {""}
        Dim startrow_array() As Integer = {0}
        Dim tblnames() As String = {""}, tblcoltypes() As Short = {0} '列名、列型のチェック用
        Dim rvalue As Boolean = False
        Dim nc As Integer, nr As Integer, ncheck As Integer
        Dim skey As Integer = 0, sint As Integer = 0, sflo As Integer = 0
        Dim c_skey As Short = 1, c_sint As Short = 2, c_sflo As Short = 3
        Dim i As Integer, id As Integer

        Try

            If Not IO.File.Exists(inputTable) Then
                MsgBox("入力テーブルが見つかりません。")
                Exit Function
            End If

            ' This collects every file name listed in the table, from row 0 up to Integer.MaxValue
            ' rows.
            m_vmsObj.getDsColStringsAndCount( _
                inputTable _
                , 0 _
                , Integer.MaxValue _
                , inputtable_array _
                , startrow_array _
            )

            If inputtable_array(0) = "" Then
                MsgBox("ファイル情報の読み込みに失敗しました。" + vbCrLf + "入力テーブルが正しくない可能性があります。")
                Exit Function
            End If

            If Not File.Exists(inputtable_array(0)) Then
                MsgBox("「" + inputtable_array(0) + "」が存在しません。")
                Exit Function
            End If

            If Not m_vmsObj.getDataSheetInfoByFileName( _
                inputtable_array(0), _
                nr _
                , nc _
                , tblnames _
                , tblcoltypes _
                ) Then

                MsgBox("「" + inputtable_array(0) + "」からのファイル情報の読み込みに失敗しました。" + vbCrLf + "ファイルが壊れている可能性があります。")
                Exit Function
            End If


            For i = 0 To nc - 1
                If tblcoltypes(i) = c_skey Then
                    skey = skey + 1
                ElseIf tblcoltypes(i) = c_sint Then
                    sint = sint + 1
                ElseIf tblcoltypes(i) = c_sflo Then
                    sflo = sflo + 1
                End If
            Next i


            If inputtable_array.Length > 1 Then
                Dim tblcols2(0) As String, tblcoltypes2(0) As Short
                For id = 1 To inputtable_array.Length - 1
                    If Not File.Exists(inputtable_array(id)) Then
                        MsgBox("「" + inputtable_array(id) + "」が存在しません。")
                        Exit Function
                    End If
                    If Not m_vmsObj.getDataSheetInfoByFileName( _
                        inputtable_array(id) _
                        , nr _
                        , ncheck _
                        , tblcols2 _
                        , tblcoltypes2 _
                    ) Then
                        MsgBox("「" + inputtable_array(id) + "」からのファイル情報の読み込みに失敗しました。" + vbCrLf + "ファイルが壊れている可能性があります。")
                        Exit Function
                    End If

                    If ncheck <> nc Then
                        MsgBox("「" + inputtable_array(0) + "」と「" + inputtable_array(id) + "」の列数が一致しません。")
                        Exit Function
                    End If

                    ' Columns are compared by position. The same names in a different order, or a
                    ' different type for the same name, fail the check.
                    For i = 0 To ncheck - 1
                        If tblcoltypes2(i) <> tblcoltypes(i) Or tblcols2(i) <> tblnames(i) Then
                            MsgBox("「" + inputtable_array(0) + "」と「" + inputtable_array(id) + "」の列名または列型が一致しません。")
                            Exit Function
                        End If
                    Next i

                Next id

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Function
        End Try
        ' Any early exit inside the Try returns False before this point. Example: with 1 string, 1
        ' integer and 1 real column the first test passes (2), but the total of 3 fails the
        ' second. With 0 string, 1 integer and 5 real columns the first test fails.
        If skey + sint < 2 Then
            MsgBox("入力ファイル群に定義されている文字列値データ列・整数値データ列が合わせて" + Str((skey + sint)) + "列しか定義されていないため、線形回帰による分類を行うことはできません(少なくとも合わせて3列以上必要です)。")
        ElseIf skey + sint + sflo < 4 Then
            MsgBox("入力ファイル群に定義されている列数が少なすぎます。4列以上定義されている必要があります。")
        Else
            Call m_vmsObj.getDataSheetInfoByFileName( _
                inputtable_array(0), _
                nr _
                , nc _
                , tblnames _
                , tblcoltypes _
                )

            ' Builds comma-joined name and type pairs, and Str puts a leading space before
            ' non-negative numbers. For example, columns id (2) and x (3) give "id, 2,x, 3".
            m_inputDataFormat = ""
            For i = 0 To nc - 1
                If i = 0 Then
                    m_inputDataFormat = tblnames(0) + "," + Str(tblcoltypes(0))
                Else
                    m_inputDataFormat = m_inputDataFormat + "," + tblnames(i) + "," + Str(tblcoltypes(i))
                End If
            Next i

            rvalue = True

        End If
        Return rvalue

    End Function
    ''' <summary>
    ''' Reports True unless a stored format exists and equals the current string. A missing info
    ''' file or missing entry therefore counts as changed. It relies on checkVdtFiles having set
    ''' m_inputDataFormat first.
    ''' </summary>
    Public Function hasInputChanged() As Boolean
        Dim result As Boolean = True
        Dim previous_format As String = ""
        If m_vmsObj.readInfoMsg("入力データ形式", previous_format) Then
            If previous_format = m_inputDataFormat Then
                result = False
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Relays each line the executable wrote to the host's message output, appending a space to
    ''' each. If the file cannot be opened, the error propagates to the caller.
    ''' </summary>
    Private Sub printMsgFromExecutable(ByVal msgfile As String)
        Dim fid As Integer, msg As String
        fid = FreeFile()
        FileOpen(fid, msgfile, OpenMode.Input)
        While Not EOF(fid)
            msg = LineInput(fid)
            m_vmsObj.printMsgToVMS(msg & " ")
        End While
        FileClose(fid)
    End Sub

End Class

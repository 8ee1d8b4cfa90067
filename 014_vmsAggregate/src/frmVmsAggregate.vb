' ********************************************************************************
' * PURPOSE:
' * HAVING THE AGGREGATE BLOCK INFORMATION AND THE INPUT TABLE INFORMATION,
' * FIGURE OUT THE COLUMNS TO ANALYZE
' * AND DO THE AGGREGATE ANALYSIS WITH VMS
' ********************************************************************************

Public Class frmVmsAggregate
    ''' <summary>
    ''' Parallel arrays filled by the host from the input table, one entry per column; the type code
    ''' in m_colTypes decides which controls show the column in setColInfoFromVdt.
    ''' </summary>
    Private m_colNames() As String
    Private m_colTypes() As Short
    ''' <summary>
    ''' Late-bound host object, so every call on it is resolved at run time and its methods must
    ''' exist with matching argument counts.
    ''' </summary>
    Private m_vmsObj As Object

    Private m_inputTable As String
    ''' <summary>
    ''' Anchor for Shift-click ranges in the key list; -1 means no anchor yet, which turns off range
    ''' checking.
    ''' </summary>
    Private m_checkedListBoxPreviousIndex As Integer
    ''' <summary>
    ''' Read by start to decide whether the dialog is shown at all.
    ''' </summary>
    Private m_startMainForm As Boolean
    Private m_inputVdtPath As String
    ''' <summary>
    ''' Both flags are reported back to the host through isSuccessed and isCancellPushed after the
    ''' dialog or run finishes.
    ''' </summary>
    Private m_success As Boolean
    Private m_cancelPushed As Boolean

    ''' <summary>
    ''' ëºÇÃÉvÉçÉOÉâÉÄÇ©ÇÁVMSÇÃä®ëSÇ»â∫Ç≈âÒÇ≥ÇÍÇÈÇΩÇﬂÇÃÉ|ÉCÉìÉg
    ''' äÑÇËçûÇÒÇæVMSÇëºÇÃÉvÉçÉOÉâÉÄÇ∆Ç∑ÇÈÇΩÇﬂÇÃ
    ''' ì‡ïîïœêîÇÃílÇì«Ç›çûÇﬁ
    ''' </summary>
    ''' <returns>ê¨å˜éûTrue</returns>
    Public Function loadObject(ByVal vmsObj As Object) As Boolean
        ' Stores the host, builds the controls from the input table's columns, then restores saved
        ' choices; setColInfoFromVdt must run before loadInfo because loadInfo writes into grid
        ' rows and list items that only exist after it.
        Dim loadObjectSuccess As Boolean = False

        Try
            'ÉIÉuÉWÉFÉNÉgÇÉÅÉìÉoÇ…ë„ì¸
            m_vmsObj = vmsObj

            'ÉÅÉCÉìÉtÉHÅ[ÉÄÇÃãNìÆÇ»Çµ
            m_startMainForm = True

            ''InputVdtÉtÉ@ÉCÉãÇÃÉpÉXÇéÊìæ
            m_inputVdtPath = vmsObj.getInputVdtFile(0)


            m_success = False
            ' Starts as True so that closing the dialog by any route other than a successful OK
            ' reports a cancel; run and ButtonOK_Click clear it.
            m_cancelPushed = True


            ' A failed column read returns False before loadInfo, so no saved state is applied to
            ' empty controls.
            If setColInfoFromVdt(m_inputVdtPath) = False Then
                Return loadObjectSuccess
            End If
            ' loadInfo catches its own errors, so a partial or missing restore does not make
            ' loadObject fail.
            loadInfo()
            ' Column 0 holds the labels and the select-all row; blocking header sorting keeps row
            ' 0 on top and keeps row numbers in step with the saved 0/1 lists.
            DataGridViewTarget.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable


        Catch ex As Exception
            ' Any exception is sent to the host's message output and the load reports False.
            m_vmsObj.printMsgToVMS(ex.Message)
            Return loadObjectSuccess
        End Try

        loadObjectSuccess = True

        Return loadObjectSuccess
    End Function

    ''' <summary>
    ''' VMSÇ©ÇÁã@î\Çé¿çsÇ∑ÇÈÇΩÇﬂÇÃÉ|ÉCÉìÉg
    ''' Ç±Ç±ÇÃëOḈloadObjectä÷êîÇ≈ì«Ç›çûÇ›ÇµÇΩï˚ñ@Ç…Ç∑Ç◊ÇƒÇÃÉ|ÉCÉìÉgÇ∆åvéZåãâ 
    ''' </summary>
    Public Function run() As Boolean
        ' Writes the script to a host temp file, has the host run it, and only after a successful
        ' run saves the GUI choices through makeInfo; it is called by ButtonOK_Click and can also
        ' be called by the host directly.
        Dim success As Boolean = False
        Dim scriptFile As String
        Try
            m_cancelPushed = False
            scriptFile = m_vmsObj.getOneTempFile()
            If makeScriptFile(scriptFile) = False Then
                Return success
            End If
            If m_vmsObj.runScript(scriptFile) Then
                ' Settings are saved only when the script succeeded, so a failed run leaves the
                ' previously stored choices untouched.
                makeInfo()
            Else
                m_vmsObj.printMsgToVMS("スクリプト実行に失敗しました")
                Return success
            End If
        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.Message)
            ' Exit Function returns the default False after closing the form.
            Me.Close()
            Exit Function
        End Try
        success = True
        m_success = True
        Me.Close()
        Return success
    End Function

    ''' <summary>
    ''' VMSÇ©ÇÁGUIÇãNìÆÇ∑ÇÈÇΩÇﬂÇÃÉ|ÉCÉìÉg
    ''' Ç±ÇÃåãâ Ç≈GUIè„Ç≈ÅuOKÅvÇâüÇµÇΩÇ∆Ç´runä÷êîÇÇÊÇÒÇ≈Ç¢ÇÈ
    ''' </summary>
    Public Sub start()
        ' Shows the form modally; the OK button then drives run, so the call returns only after
        ' the dialog closes.
        If m_startMainForm Then
            'ÉVÉÉÉhÉEÉÇÅ[ÉhÇ≈GUIãNìÆ
            Me.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' VMSÇ≈ÇÃéÛÇØìnÇµóp
    ''' StartMainFormÇ™Trueà»äOÇÃÇ∆Ç´ÇÕÅAGUIÇãNìÆÇ∑ÇÈÇLÇÌÇ¢Ç™Ç»Ç©Ç¡ÇΩÅB
    ''' ÇªÇ§Ç¢Ç§Ç∆Ç´ÇÕ Ç±ÇÃä÷êîÇ™False
    ''' </summary>
    ''' <remarks>VMSòAìØÇ…ëŒâû</remarks>
    Public Function isSuccessed() As Boolean
        ' True only after run has completed the script and saved the settings.
        Dim success As Boolean = True
        success = m_success
        Return success
    End Function

    Public Function isCancellPushed() As Boolean
        Dim cancelPushed As Boolean = True
        cancelPushed = m_cancelPushed
        Return cancelPushed
    End Function

    ''' <summary>
    ''' VDTï\ç\ópÉ|ÉCÉìÉ^Ç©ÇÁÅAóÒêîÅAóÒñºÇè¡ÇµÇƒÅAExcelÉlÉCÉeÉBÉuï\ÇÃÇáÇ§Ç…ï\é¶
    ''' </summary>
    ''' <returns>ê¨å˜Ç»ÇÁTrue</returns>
    Private Function setColInfoFromVdt(ByVal vdtfile As String) As Boolean
        Dim success As Boolean = False
        Dim colNum As Integer
        Dim rowNum As Integer
        Try
            ' The arrays are reset to one element before the host refills them by reference.
            ReDim m_colNames(0)
            ReDim m_colTypes(0)

            ' The host returns the row and column counts through rowNum and colNum and fills the
            ' name and type arrays.
            If Not m_vmsObj.getDataSheetInfoByFileName(vdtfile, rowNum, colNum,
                                                    m_colNames, m_colTypes) Then
                ' The message names the file and is shown on top, and the function returns False.
                msgboxTopmost("「" + vdtfile + "」からのファイル情報の読み込みに失敗しました。" + vbCrLf +
                                "ファイルが壊れている可能性があります。")
                Return success
            End If

            Dim i As Integer = 0
            Dim r As Integer = 0

            ' Trims both arrays to exactly colNum entries, so index i matches column i of the
            ' table.
            ReDim Preserve m_colNames(colNum - 1)
            ReDim Preserve m_colTypes(colNum - 1)

            ' Clearing first keeps a second load from appending duplicate rows and items.
            DataGridViewTarget.Rows.Clear()
            CheckedListBoxKey.Items.Clear()
            ComboBoxWeight.Items.Clear()

            ' Without the blank new-row line, RowCount is exactly 1 plus the number of numeric
            ' columns, which makeInfo, loadInfo and makeScriptFile rely on.
            DataGridViewTarget.AllowUserToAddRows = False


            ' Row 0 is the gray select-all row; data rows start at index 1 everywhere else in the
            ' class.
            DataGridViewTarget.Rows.Add()
            DataGridViewTarget.Item(0, 0).Value = "全選択"

            For Each c As DataGridViewCell In DataGridViewTarget.Rows(0).Cells
                c.Style.BackColor = Color.LightGray
            Next

            ' Index 0 of the weight list is always "なし", so a saved SelectedIndex of 0 means no
            ' weight.
            ComboBoxWeight.Items.Add("なし")
            ComboBoxWeight.SelectedIndex = 0

            ' Type 1 goes only to the key list, type 2 to grid, weight and key list, type 3 to
            ' grid and weight; other codes are skipped. Example: A(1), B(2), C(3) gives grid rows
            ' 全選択, B<整数>, C<実数> and key items A<文字>, B<整数>.
            For i = 0 To colNum - 1
                If m_colTypes(i) = 1 Then
                    CheckedListBoxKey.Items.Add(m_colNames(i) & "<文字>")
                ElseIf m_colTypes(i) = 2 Then
                    DataGridViewTarget.Rows.Add()
                    DataGridViewTarget.Item(0, DataGridViewTarget.Rows.Count - 1).Value = _
                                    m_colNames(i) & "<整数>"
                    ComboBoxWeight.Items.Add(m_colNames(i) & "<整数>")
                    CheckedListBoxKey.Items.Add(m_colNames(i) & "<整数>")
                ElseIf m_colTypes(i) = 3 Then
                    DataGridViewTarget.Rows.Add()
                    DataGridViewTarget.Item(0, DataGridViewTarget.Rows.Count - 1).Value = _
                                    m_colNames(i) & "<実数>"
                    ComboBoxWeight.Items.Add(m_colNames(i) & "<実数>")
                End If
            Next i

            ' The key list was rebuilt, so any old anchor index is no longer valid.
            m_checkedListBoxPreviousIndex = -1

            For r = 0 To DataGridViewTarget.RowCount - 1
                DataGridViewTarget.Item(0, r).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            Next


        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.Message)
            Return success
        End Try

        success = True


        Return success
    End Function

    ''' <summary>
    ''' Serializes the GUI state for the host: per aggregate column, a 0/1 list over data rows; then
    ''' the checked key indices; then the weight index. Example: two data rows with only the first
    ''' ticked in column 2 writes "1,0" under 集計選択列2.
    ''' </summary>
    Private Function makeInfo() As Boolean
        Dim success As Boolean = False

        Dim i As Integer
        Dim j As Integer
        Dim valueStr As String
        Try

            For i = 1 To DataGridViewTarget.Columns.Count - 1
                valueStr = ""
                ' Starts at row 1 so the select-all row is not saved.
                For j = 1 To DataGridViewTarget.Rows.Count - 1

                    ' An unset cell holds Nothing, which converts to False here.
                    If DataGridViewTarget.Item(i, j).Value Then
                        valueStr = valueStr & ",1"

                    Else
                        valueStr = valueStr & ",0"
                    End If
                Next
                If Not valueStr = "" Then
                    ' Drops the leading comma; the value stays empty when there are no data rows
                    ' or no checked keys.
                    valueStr = valueStr.Substring(1)
                End If
                m_vmsObj.writeInfoMsg("集計選択列" & i.ToString, valueStr)
            Next

            valueStr = ""
            ' Reuses the Integer i to walk the checked indices, e.g. items 0 and 2 checked gives
            ' "0,2".
            For Each i In CheckedListBoxKey.CheckedIndices
                valueStr = valueStr & "," & i.ToString
            Next
            If Not valueStr = "" Then
                valueStr = valueStr.Substring(1)
            End If
            m_vmsObj.writeInfoMsg("キーインデックス", valueStr)

            m_vmsObj.writeInfoMsg("重み列インデックス", ComboBoxWeight.SelectedIndex.ToString())

            ' Closes the info record after all three keys have been written.
            m_vmsObj.writeInfoMsgClose(0, Split("", " "))

        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.Message)
            Return success
        End Try

        success = True

        Return success
    End Function


    ''' <summary>
    ''' Mirrors makeInfo; the fixed range 1 to 8 matches the eight named entries of aggregateFuncs
    ''' in makeScriptFile, which are addressed by the same grid column number.
    ''' </summary>
    Private Function loadInfo()
        Dim i As Integer
        Dim j As Integer
        Dim valueStr As String = ""
        Dim valueStrArray() As String = {""}
        Dim success = False
        Dim indexStr As String
        Try


            For i = 1 To 8
                m_vmsObj.readInfoMsg("集計選択列" & i, valueStr)
                valueStrArray = Split(valueStr, ",")
                For j = 0 To valueStrArray.Length - 1
                    ' The text entry is compared with 0 by implicit conversion; an empty or
                    ' non-numeric entry, or more entries than grid rows, throws and the catch
                    ' below ends the whole restore.
                    If valueStrArray(j) > 0 Then
                        ' j + 1 skips the select-all row, matching makeInfo's loop from row 1.
                        DataGridViewTarget.Item(i, j + 1).Value = True
                    Else
                        DataGridViewTarget.Item(i, j + 1).Value = False
                    End If
                Next
            Next

            m_vmsObj.readInfoMsg("キーインデックス", valueStr)

            If Not valueStr = "" Then
                valueStrArray = Split(valueStr, ",")
                For Each indexStr In valueStrArray

                    ' The index text converts to Integer and must still exist in the rebuilt key
                    ' list, otherwise the restore stops here.
                    CheckedListBoxKey.SetItemChecked(indexStr, True)
                Next

            End If

            m_vmsObj.readInfoMsg("重み列インデックス", valueStr)
            ' The saved index text is converted implicitly; an index past the weight list throws
            ' and ends the restore.
            ComboBoxWeight.SelectedIndex = valueStr

            m_vmsObj.readInfoMsg("並列実行コア数", valueStr)


        Catch ex As Exception
            ' Errors are swallowed: controls keep whatever was set up to the failing step, with
            ' defaults from setColInfoFromVdt for the rest.
            Return success
        End Try

        success = True
        Return success
    End Function

    ''' <summary>
    ''' îíï®ñºÇ©ÇÁåªÇÒÇ‹ÇÍÇƒÇ¢ÇÈâºÇÃå^ÉåÅ[ÉãÇìxéèÇ≈ÉgÉäÉÄÇ∑ÇÈÇΩÇﬂÇÃÉ|ÉCÉìÉg
    ''' </summary>
    Private Function trimColumnType(ByVal colNameWithType As String) As String
        ' Removes the four-character type suffix added in setColInfoFromVdt, e.g. "Price<実数>"
        ' becomes "Price"; inputs shorter than four characters give an empty string.
        If Len(colNameWithType) < 4 Then
            Return ""
        Else
            Return colNameWithType.Substring(0, Len(colNameWithType) - 4)
        End If
    End Function

    ''' <summary>
    ''' ï∂éöóÒÇÃëOå„Ç…É_ÉuÉãÉNÉHÅ[ÉgÇ‚ÉVÉìÉOÉãÉNÉHÅ[ÉgÇ‚égÇ§ÇÃÇñhéûÇ∑Ç÷ÇÃìÀÇ´
    ''' </summary>
    Private Function quote(ByVal str As String) As String
        ' Used to write file paths and the weight column as string literals in the generated
        ' script.
        Return """" & str & """"
    End Function


    ''' <summary>
    ''' ànèWçáÇùÇ¬íPç¿åãçáÇ⁄óÒÇÇÒêîï™í ﬂÇ≈ÉtÉ@ÉCÉãÇ…ë„ì¸
    ''' </summary>
    ''' <param name="colName">èëÇÀíºÇ∑óÒñº</param>
    ''' <param name="textPath">ë„ì¸ÇÒÇ∑ÉeÉLÉXÉgÇ÷ÉpÉX</param>
    ''' <param name="ignore0">íPç¿åãçáÇ6Ç◊ïœä∑ÇÃéûÇÕ0Ç…ïœä∑Ç≥ÇÍÇÈÇÃÇ≈ñ≥éãÇµÇΩÇ¢Ç∆Ç´Ç…True</param>
    Private Sub writeArrayToText(ByVal array() As String, ByVal colName As String, ByVal textPath As String, ByVal ignore0 As Boolean)
        'óÒñº
        Dim writer As New System.IO.StreamWriter(textPath, False, System.Text.Encoding.GetEncoding("shift_jis"))
        ' The first line is the header name; with ignore0 True, element 0 is skipped, which is the
        ' placeholder every array in makeScriptFile starts with. Output is Shift_JIS and
        ' overwrites the file.
        writer.WriteLine(colName)
        Dim i As Integer
        Dim j As Integer
        If ignore0 Then
            For i = 1 To array.Length - 1
                writer.WriteLine(array(i))
            Next
        Else
            For j = 0 To array.Length - 1
                writer.WriteLine(array(j))
            Next
        End If
        writer.Close()
    End Sub

    ''' <summary>
    ''' GUIÇ‡ZSÇ⁄TEXTï“ã∆ÅAVMSÇ‡Ç≥ÇÒÇ÷ï¿óÒé¿çsÇ π¿êßå‰
    ''' </summary>
    Private Function makeScriptFile(ByRef scriptFile As String)
        ' Builds the column-name lists from the selections, writes each to its own host temp file,
        ' then writes a script that reads those files, aggregates, and derives mean and variance.
        Dim success As Boolean = False

        ' Index equals grid column number, with index 0 empty for the label column; e.g. a tick in
        ' grid column 3 yields the suffix 平均.
        Dim aggregateFuncs() As String = {"", "件数", "合計", "平均", "分散", "最小", "最大", "二乗和", "積"}
        ' The statistics produced directly per target column; mean and variance are derived later
        ' in the script from 件数, 合計 and 二乗和.
        Dim aggregateFuncs2() As String = {"件数", "合計", "二乗和", "最小", "最大", "積"}
        Dim targetColNameFile As String
        Dim keyColNameFile As String
        Dim resultColNameFile As String
        Dim aggregateColNameFile As String
        Dim i, j, k As Integer
        Dim script As String

        ' Each array starts with one placeholder at index 0, so real names start at index 1.
        Dim targetColNames() As String = {""}
        Dim keyColNames() As String = {""}
        Dim resultColNames() As String
        Dim aggregateColNames() As String
        Dim weightColName As String
        targetColNameFile = m_vmsObj.getOneTempFile()
        keyColNameFile = m_vmsObj.getOneTempFile()
        aggregateColNameFile = m_vmsObj.getOneTempFile()
        resultColNameFile = m_vmsObj.getOneTempFile()

        Try
            ' A data row becomes a target column when any of its aggregate checkboxes is ticked.
            For i = 1 To DataGridViewTarget.RowCount - 1
                If checkedRow(i) Then
                    ReDim Preserve targetColNames(targetColNames.Length)
                    targetColNames(targetColNames.Length - 1) = trimColumnType(DataGridViewTarget.Item(0, i).Value)
                End If
            Next

            For Each colName As String In CheckedListBoxKey.CheckedItems
                ReDim Preserve keyColNames(keyColNames.Length)
                keyColNames(keyColNames.Length - 1) = trimColumnType(colName)
            Next

            ' The "なし" entry means no weight and is passed to the script as an empty string.
            If Not ComboBoxWeight.SelectedItem.ToString() = "なし" Then
                weightColName = trimColumnType(ComboBoxWeight.SelectedItem.ToString())
            Else
                weightColName = ""
            End If

            ' Starts from the key names; ReDim Preserve makes a new array, so keyColNames is not
            ' changed. Example: key Shop and row Price<実数> ticked in columns 2 and 3 gives Shop,
            ' Price.合計, Price.平均 after the placeholder.
            resultColNames = keyColNames
            For j = 1 To DataGridViewTarget.RowCount - 1
                For i = 1 To DataGridViewTarget.ColumnCount - 1
                    If DataGridViewTarget.Item(i, j).Value Then
                        ReDim Preserve resultColNames(resultColNames.Length)
                        resultColNames(resultColNames.Length - 1) = _
                            trimColumnType(DataGridViewTarget.Item(0, j).Value) & "." & aggregateFuncs(i)

                    End If
                Next
            Next

            ' Keys followed by the six aggregateFuncs2 names for each target, e.g. Price.件数,
            ' Price.合計, Price.二乗和, Price.最小, Price.最大, Price.積.
            aggregateColNames = keyColNames
            For k = 1 To targetColNames.Length - 1
                For Each str As String In aggregateFuncs2
                    ReDim Preserve aggregateColNames(aggregateColNames.Length)
                    aggregateColNames(aggregateColNames.Length - 1) = targetColNames(k) & "." & str
                Next
            Next


            ' All four lists are written with ignore0 True, so the placeholder never reaches the
            ' files.
            writeArrayToText(keyColNames, "keyColName", keyColNameFile, True)
            writeArrayToText(targetColNames, "targetColName", targetColNameFile, True)
            writeArrayToText(aggregateColNames, "aggregateColName", aggregateColNameFile, True)
            writeArrayToText(resultColNames, "resultColName", resultColNameFile, True)

            '-----ÉXÉNÉäÉvÉgçÏê¨ÅAÇ±Ç±Ç©ÇÁ----'

            script = ""
            'filePath
            script = script & "filePath = " & quote(m_vmsObj.getInputVdtFile(0)) & ";" & vbCrLf

            'targetColNames
            script = script & "targetColNames = read_file(" & quote(targetColNameFile) & ");" & vbCrLf
            script = script & "keyColNames = read_file(" & quote(keyColNameFile) & ");" & vbCrLf
            'keyColNames
            If keyColNames.Length = 1 Then
                ' Length 1 means only the placeholder, i.e. no key column was checked, so the
                ' script gets an empty key string.
                script = script & "keyColNames = """";" & vbCrLf
            Else
                script = script & "keyColNames = read_file(" & quote(keyColNameFile) & ");" & vbCrLf
            End If
            'weightColNames
            script = script & "weightColName = " & quote(weightColName) & ";" & vbCrLf
            'ÉäÉXÉgñº
            script = script & "resultColNames = read_file(" & quote(resultColNameFile) & ");" & vbCrLf

            script = script & "aggregateColNames = read_file(" & quote(aggregateColNameFile) & ");" & vbCrLf
            script = script & vbCrLf

            ' Mean is 合計/件数 and variance is 二乗和/件数 minus the mean squared; for values 2 and 4 that
            ' is 6/2 = 3 and 20/2 − 9 = 1.
            script = script & "result(aggregateColNames) = aggregate_bd_block(filePath,targetColNames,keyColNames,weightColName);" & vbCrLf
            script = script & vbCrLf
            script = script & "rowCol = result(paste(targetColNames,"".件数""));" & vbCrLf
            script = script & "sumXCol = result(paste(targetColNames,"".合計""));" & vbCrLf
            script = script & "sumX2Col = result(paste(targetColNames,"".二乗和""));" & vbCrLf
            script = script & "meanXCol(paste(targetColNames,"".平均"")) = sumXCol/rowCol;" & vbCrLf
            script = script & "varXCol(paste(targetColNames,"".分散"")) = sumX2Col/rowCol - meanXCol^2;" & vbCrLf
            script = script & "result = cbind(result,meanXCol,varXCol);" & vbCrLf
            script = script & vbCrLf
            ' The final selection keeps only the keys and the statistics the user ticked, in
            ' resultColNames order.
            script = script & "result = result(resultColNames);"
            ' The script is written in Shift_JIS, overwriting the temp file.
            My.Computer.FileSystem.WriteAllText(scriptFile, script, False _
                                                , System.Text.Encoding.GetEncoding("shift_jis"))

        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.Message)
            Return success
        End Try

        success = True


        Return success
    End Function

    ''' <summary>
    ''' Returns True as soon as one aggregate column in the row is ticked; on an exception it
    ''' reports to the host and returns the default False.
    ''' </summary>
    Private Function checkedRow(ByVal rowIndex As Integer) As Boolean
        Dim checked As Boolean = False
        Dim j As Integer
        Try
            For j = 1 To DataGridViewTarget.ColumnCount - 1
                If DataGridViewTarget.Item(j, rowIndex).Value Then
                    checked = True
                    Exit Try
                End If
            Next
        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.Message)
            m_vmsObj.printMsgToVMS("チェックボックスの状態確認に失敗しました。")
            Exit Function
        End Try

        Return checked
    End Function

    Private Function checkVdtFiles(ByVal inputTable As String) As Boolean
        Dim success As Boolean = False
        Dim cols() As String = {""}
        Dim rows() As Integer = {0}

        Try
            ' A missing input table is reported to the host and skips the column query.
            If Not System.IO.File.Exists(inputTable) Then
                m_vmsObj.printMsgToVMS("入力テーブルが見つかりません。")
                Exit Try
            End If


            m_vmsObj.getDsColStringsAndCount(inputTable, 0, Int32.MaxValue, cols, rows)
        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.Message)
            Exit Try
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Blocks OK until at least one aggregate checkbox is ticked in some data row, showing a
    ''' message otherwise.
    ''' </summary>
    Private Function checkParameter() As Boolean
        Dim chk As Boolean = False
        Dim i As Integer
        For i = 1 To DataGridViewTarget.RowCount - 1
            If checkedRow(i) Then
                chk = True
                Exit For
            End If
        Next

        If chk = False Then
            msgboxTopmost("集計項目を１つ以上選択してください。")
        End If

        Return chk
    End Function


    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Both branches close the form; m_success is set here as well when run returns True.
        If checkParameter() Then
            m_cancelPushed = False
            If Not run() Then
                Me.Close()
            Else
                m_success = True
                Me.Close()
            End If
        End If
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' Passes the form's window handle as Int32 so the help opens relative to this dialog.
        m_vmsObj.showHelp(Me.Handle.ToInt32)
    End Sub

    Private Sub DataGridViewTarget_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridViewTarget.CellMouseDown
        With DataGridViewTarget
            If .SelectedCells.Count > 0 Then


                ' At mouse-down the first selected cell is still the earlier selection, so it
                ' serves as the anchor of a Shift range.
                Dim x1 As Integer = .SelectedCells(0).ColumnIndex
                Dim y1 As Integer = .SelectedCells(0).RowIndex
                ' Only data cells take part (column and row above 0), which keeps the label column
                ' and select-all row out of range fills.
                If ((System.Windows.Forms.Control.ModifierKeys And Keys.Shift) = Keys.Shift) And
                   x1 > 0 And y1 > 0 And e.ColumnIndex > 0 And e.RowIndex > 0 Then


                    Dim x2 As Integer = e.ColumnIndex
                    Dim y2 As Integer = e.RowIndex
                    Dim minX As Integer = Math.Min(x1, x2)
                    Dim maxX As Integer = Math.Max(x1, x2)
                    Dim minY As Integer = Math.Min(y1, y2)
                    Dim maxY As Integer = Math.Max(y1, y2)


                    Dim tempx, tempy As Integer
                    For tempx = minX To maxX
                        For tempy = minY To maxY
                            ' Copies the anchor's value over the whole rectangle; e.g. anchor
                            ' (2,1) ticked and Shift-click on (4,3) ticks columns 2 to 4 in rows 1
                            ' to 3.
                            .Item(tempx, tempy).Value = .Item(x1, y1).Value

                        Next tempy
                    Next tempx

                End If
            End If
        End With
    End Sub

    Private Sub DataGridViewTarget_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewTarget.CellClick


        Dim x As Integer = e.ColumnIndex
        Dim y As Integer = e.RowIndex

        Dim tmp As Boolean

        ' Shift clicks are handled by the mouse-down handler, so no toggle happens here then.
        If ((System.Windows.Forms.Control.ModifierKeys And Keys.Shift)) <> Keys.Shift Then
            If y = 0 And x > 0 Then
                ' The select-all cell's current value decides the new state, and the loop includes
                ' row 0 itself, so the next click flips the whole column back.
                tmp = DataGridViewTarget.Item(x, 0).Value
                Dim i As Integer
                For i = 0 To DataGridViewTarget.RowCount - 1
                    DataGridViewTarget.Item(x, i).Value = Not tmp
                Next

            ElseIf y > 0 And x > 0 Then

                DataGridViewTarget.Item(x, y).Value = Not DataGridViewTarget.Item(x, y).Value
            End If

        End If

        ' Commits the programmatic value change so the checkbox cell does not keep a pending edit.
        DataGridViewTarget.EndEdit()

    End Sub

    Private Sub CheckedListBoxKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBoxKey.Click
        Dim x As Integer = CheckedListBoxKey.SelectedIndex

        ' Shift-click copies the anchor item's check state to every item between the anchor and
        ' the clicked item.
        If ((System.Windows.Forms.Control.ModifierKeys And Keys.Shift) = Keys.Shift) And
               x >= 0 And m_checkedListBoxPreviousIndex >= 0 Then


            Dim minX As Integer = Math.Min(x, m_checkedListBoxPreviousIndex)
            Dim maxX As Integer = Math.Max(x, m_checkedListBoxPreviousIndex)

            Dim tempx As Integer
            For tempx = minX To maxX
                CheckedListBoxKey.SetItemChecked(tempx, CheckedListBoxKey.GetItemChecked(m_checkedListBoxPreviousIndex))
            Next tempx
        ElseIf Not x = m_checkedListBoxPreviousIndex And x >= 0 Then
            CheckedListBoxKey.SetItemChecked(x, Not CheckedListBoxKey.GetItemChecked(x))
        End If
        m_checkedListBoxPreviousIndex = x
    End Sub

    Private Sub CheckedListBoxKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBoxKey.SelectedIndexChanged
        Dim y As Integer = CheckedListBoxKey.SelectedIndex
        ' Only keyboard selection changes (no mouse button down) move the anchor here; mouse
        ' clicks leave it to the Click handler, which needs the old value for its comparison.
        If System.Windows.Forms.Control.MouseButtons = System.Windows.Forms.MouseButtons.None Then
            m_checkedListBoxPreviousIndex = y
        End If
    End Sub
End Class

''' <summary>
''' 今回のモジュール全体で使われる共通ルーチン・グローバル変数等
''' </summary>
''' <remarks></remarks>
Module modCommon

    Public m_paramFormCancelIsPushed As Boolean    ' 各パラメタを設定するフォームのキャンセルボタンが押されたか

    ''' <summary>
    ''' Writes an R script that reads the binary table list and its Base, String and Range info. It
    ''' then passes these, with the executable path and option file, to data_stream_proc and reads
    ''' the result and summary files back. Each path is written between double quotes (Chr(34)).
    ''' </summary>
    Sub makeScriptFile(ByVal scriptFile As String, _
                       ByVal tablePath As String, _
                       ByVal exePath As String, _
                       ByVal resultFile As String, _
                       ByVal summaryFile As String, _
                       ByVal optFile As String)
        ' R-scriptファイル起動用ファイルを作成する

        Dim hFile As Short  ' ファイル番号

        ' 初期化
        hFile = FreeFile()

        ' Output mode creates the script file or overwrites an existing one.
        FileOpen(hFile, scriptFile, OpenMode.Output)
        PrintLine(hFile, "filename=" & Chr(34) & tablePath & Chr(34) & ";")
        PrintLine(hFile, "fileList=read_binary(filename);")
        PrintLine(hFile, "exePath=cbind(" & Chr(34) & exePath & Chr(34) & ");")
        PrintLine(hFile, "infoBase = read_vdt_info_bd(fileList, " & Chr(34) & "Base" & Chr(34) & ");")
        PrintLine(hFile, "infoString = read_vdt_info_bd(fileList, " & Chr(34) & "String" & Chr(34) & ");")
        PrintLine(hFile, "infoRange = read_vdt_info_bd(fileList, " & Chr(34) & "Range" & Chr(34) & ");")


        PrintLine(hFile, "resultFile=" & Chr(34) & resultFile & Chr(34) & ";")
        PrintLine(hFile, "summaryFile=" & Chr(34) & summaryFile & Chr(34) & ";")
        PrintLine(hFile, "optTable=cbind(" & Chr(34) & optFile & Chr(34) & ");")
        PrintLine(hFile, "ret = data_stream_proc(fileList, exePath, infoBase, infoString, infoRange, optTable);")
        ' The result and summary paths read back here should match result_vdt_file and
        ' summary_vdt_file written by makeOptionFile. Otherwise the script reads files that the
        ' processing step did not produce.
        PrintLine(hFile, "result = read_binary(resultFile);")
        PrintLine(hFile, "summary = read_binary(summaryFile);")

        FileClose(hFile)

    End Sub

    ''' <summary>
    ''' Writes the option file referenced by optTable in the script, one key per line with a tab
    ''' between the key and its values.
    ''' </summary>
    Sub makeOptionFile(ByVal optFile As String, _
                       ByVal opt As optInfo, _
                       ByVal resultFile As String, _
                       ByVal summaryFile As String, _
                       ByVal modFile As String, _
                       ByVal msgFile As String, _
                       ByVal statusFile As String)
        Dim hOpt As Short  ' 使用するファイルの番号
        Dim i As Integer
        Dim tmp_val As String
        Dim actual_types As String

        hOpt = FreeFile()
        FileOpen(hOpt, optFile, OpenMode.Output)

        ' Str keeps its leading space here too: a target position of 3 is written as "target_var",
        ' a tab, then " 3".
        PrintLine(hOpt, "target_var" & vbTab & Str(opt.m_targetVarPos))

        ' 説明変数の列の設定
        tmp_val = ""
        ' Joins positions with tabs and no leading tab. For example, {2, 5} gives " 2", a tab,
        ' then " 5". With the empty array set by optInfo's constructor, UBound is -1, the loop
        ' does nothing and the line holds only "exp_vars" and a tab.
        For i = 0 To UBound(opt.m_expVarPos)
            If i = 0 Then
                tmp_val = Str(opt.m_expVarPos(i))
            Else
                tmp_val = tmp_val & vbTab & Str(opt.m_expVarPos(i))
            End If
        Next
        PrintLine(hOpt, "exp_vars" & vbTab & tmp_val)

        ' 結果ファイルの設定
        PrintLine(hOpt, "result_vdt_file" & vbTab & resultFile)

        ' サマリーファイルの設定
        PrintLine(hOpt, "summary_vdt_file" & vbTab & summaryFile)

        ' モデルファイルの設定
        PrintLine(hOpt, "model_org_file" & vbTab & modFile)

        ' メッセージファイルの設定
        PrintLine(hOpt, "msg_file" & vbTab & msgFile)

        ' ステータスファイルの設定
        PrintLine(hOpt, "status_file" & vbTab & statusFile)

        ' 型情報の設定
        actual_types = ""
        ' Builds the type list the same way, so an empty m_actualType also writes just the key and
        ' a tab.
        For i = 0 To UBound(opt.m_actualType)
            If i = 0 Then
                actual_types = Str(opt.m_actualType(i))
            Else
                actual_types = actual_types & vbTab & Str(opt.m_actualType(i))
            End If
        Next
        PrintLine(hOpt, "actual_types" & vbTab & actual_types)

        FileClose(hOpt)

    End Sub

End Module

' Writes the two text files an external run needs. One is an option file of tab-separated
' key/value lines. The other is a script that reads a binary table, passes it and the option file
' to data_stream_proc, then reads result, summary, recall and precision back. The script reads
' those four outputs from the same paths that makeOptionFile records under its *_vdt_file keys
' only when the caller passes matching values to both.
Imports System.Windows.Forms

Module modCommon
    Public m_paramFormCancelIsPushed As Boolean

    Public Sub makeScriptFile(ByVal scriptFile As String, _
        ByVal tablePath As String, _
        ByVal exePath As String, _
        ByVal resultFile As String, _
        ByVal summaryFile As String, _
        ByVal recallFile As String, _
        ByVal precisionFile As String, _
        ByVal optionFile As String _
        )

        Dim i As Short

        ' FreeFile returns an unused file number, so the handle won't clash with other open files.
        ' OpenMode.Output replaces any existing file, and FileClose releases the number.
        i = FreeFile()
        FileOpen(i, scriptFile, OpenMode.Output)

        ' Each path becomes a double-quoted string literal inside the generated script.
        PrintLine(i, "filename=""" & tablePath & """;")
        PrintLine(i, "fileList=read_binary(filename);")
        PrintLine(i, "exePath=cbind(""" & exePath & """);")
        PrintLine(i, "infoBase = read_vdt_info_bd(fileList, ""Base"");")
        PrintLine(i, "infoString = read_vdt_info_bd(fileList, ""String"");")
        PrintLine(i, "infoRange = read_vdt_info_bd(fileList, ""Range"");")
        PrintLine(i, "resultFile=""" & resultFile & """;")
        PrintLine(i, "summaryFile=""" & summaryFile & """;")
        PrintLine(i, "recallFile=""" & recallFile & """;")
        PrintLine(i, "precisionFile=""" & precisionFile & """;")
        PrintLine(i, "optionFile=""" & optionFile & """;")
        ' The option file path is passed on as optTable, so makeOptionFile's output must exist
        ' before the script runs.
        PrintLine(i, "optTable=cbind(optionFile);")
        PrintLine(i, "ret = data_stream_proc(fileList, exePath, infoBase, infoString, infoRange, optTable);")
        PrintLine(i, "result = read_binary(resultFile);")
        PrintLine(i, "summary = read_binary(summaryFile);")
        PrintLine(i, "recall = read_binary(recallFile);")
        PrintLine(i, "precision = read_binary(precisionFile);")

        FileClose(i)
    End Sub

    Public Sub makeOptionFile(ByVal optionFile As String, _
        ByVal opt As optInfo, _
        ByVal resultFile As String, _
        ByVal summaryFile As String, _
        ByVal recallFile As String, _
        ByVal precisionFile As String, _
        ByVal modFile As String, _
        ByVal msgFile As String, _
        ByVal statusFile As String _
        )

        Dim i As Short

        i = FreeFile()
        FileOpen(i, optionFile, OpenMode.Output)

        ' Str puts a space before non-negative numbers, so column 2 is written as "id_col", a tab,
        ' then " 2".
        PrintLine(i, "id_col" & vbTab & Str(opt.m_IDCol))
        PrintLine(i, "target_col" & vbTab & Str(opt.m_targetCol))
        PrintLine(i, "key_col" & vbTab & Str(opt.m_keyCol))
        PrintLine(i, "value_col" & vbTab & Str(opt.m_valueCol))
        PrintLine(i, "result_vdt_file" & vbTab & resultFile)
        PrintLine(i, "summary_vdt_file" & vbTab & summaryFile)
        PrintLine(i, "recall_vdt_file" & vbTab & recallFile)
        PrintLine(i, "precision_vdt_file" & vbTab & precisionFile)
        PrintLine(i, "model_org_file" & vbTab & modFile)
        PrintLine(i, "msg_file" & vbTab & msgFile)
        PrintLine(i, "status_file" & vbTab & statusFile)
        Dim s As String
        Dim j As Integer
        s = ""
        ' This joins the types with tabs and no leading tab, so {1, 0} becomes " 1", a tab, then "
        ' 0". An empty array gives UBound -1, skips the loop and writes only the key.
        For j = 0 To UBound(opt.m_actualType)
            If (j = 0) Then
                s = Str(opt.m_actualType(j))
            Else
                s = s & vbTab & Str(opt.m_actualType(j))
            End If
        Next
        PrintLine(i, "actual_types" & vbTab & s)
        FileClose(i)
    End Sub


End Module

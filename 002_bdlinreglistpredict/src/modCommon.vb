''' <summary>
''' Writes the two text files that drive an external data-stream run. makeScriptFile emits a script
''' that reads the binary table at tablePath, calls data_stream_proc with exePath and the option
''' file, and then reads resultFile back. makeOptionFile writes that option file as tab-separated
''' name/value lines taken from an optInfo. The optionFile and resultFile given to both calls should
''' name the same files, so the script uses the options and result that the option file declares.
''' Each call creates or overwrites its file and closes it before returning.
''' </summary>
Module modCommon
    ' global variable declaration
    Public m_paramFormCancelIsPushed As Boolean    ' param form control flag

    Public Sub makeScriptFile(ByVal scriptFile As String, ByVal tablePath As String, _
                              ByVal exePath As String, _
                              ByVal resultFile As String, ByVal optionFile As String)
        Dim fh As Short
        fh = FreeFile()
        FileOpen(fh, scriptFile, OpenMode.Output)

        PrintLine(fh, "filename=""" & tablePath & """;")
        PrintLine(fh, "fileList=read_binary(filename);")
        PrintLine(fh, "exePath=cbind(""" & exePath & """);")
        PrintLine(fh, "infoBase = read_vdt_info_bd(fileList, ""Base"");")
        PrintLine(fh, "infoString = read_vdt_info_bd(fileList, ""String"");")
        PrintLine(fh, "infoRange = read_vdt_info_bd(fileList, ""Range"");")
        PrintLine(fh, "resultFile=""" & resultFile & """;")
        PrintLine(fh, "optionFile=""" & optionFile & """;")
        PrintLine(fh, "optTable=cbind(optionFile);")
        PrintLine(fh, "ret = data_stream_proc(fileList, exePath, infoBase, infoString, infoRange, optTable);")
        PrintLine(fh, "result = read_binary(resultFile);")

        FileClose(fh)
    End Sub

    Public Sub makeOptionFile(ByVal optionFile As String, ByVal opt As optInfo, _
                                ByVal resultFile As String, ByVal modFile As String, _
                                ByVal msgFile As String, ByVal statusFile As String)
        Dim fh As Short
        Dim i As Integer
        Dim buf As String

        fh = FreeFile()
        FileOpen(fh, optionFile, OpenMode.Output)

        ' output option file
        PrintLine(fh, "id_col" & vbTab & Str(opt.m_IDCol))
        PrintLine(fh, "key_col" & vbTab & Str(opt.m_keyCol))
        PrintLine(fh, "value_col" & vbTab & Str(opt.m_valueCol))
        PrintLine(fh, "result_vdt_file" & vbTab & resultFile)
        PrintLine(fh, "model_org_file" & vbTab & modFile)
        PrintLine(fh, "msg_file" & vbTab & msgFile)
        PrintLine(fh, "status_file" & vbTab & statusFile)
        buf = ""
        ' Str gives non-negative numbers a leading space, so {1, 2} builds " 1", a tab, " 2". An
        ' empty m_actualType has UBound -1, so the loop is skipped and the line ends in a bare
        ' tab.
        For i = 0 To UBound(opt.m_actualType)
            If i = 0 Then
                buf = Str(opt.m_actualType(i))
            Else
                buf = buf & vbTab & Str(opt.m_actualType(i))
            End If
        Next i
        PrintLine(fh, "actual_types" & vbTab & buf)

        FileClose(fh)
    End Sub
End Module

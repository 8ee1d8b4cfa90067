''' <summary>
''' Writes the two text files that drive an external processing run. makeOptionFile writes
''' tab-separated key/value lines giving the target and explanatory column positions, the output
''' file paths and the actual types. makeScriptFile writes a script that reads the table, runs
''' data_stream_proc with that option file, then reads back the result, summary, recall and
''' precision files. The same output paths should go to both calls, so that the script reads what
''' the option file names. The option file must exist before the script runs.
''' </summary>
Module modCommon
  Public m_paramFormCancelIsPushed As Boolean

  ''' <summary>
  ''' Each path becomes a double-quoted string literal in a statement ending in a semicolon. For
  ''' example, tablePath C:\d\t.bin yields filename="C:\d\t.bin";.
  ''' </summary>
  Sub makeScriptFile(ByVal scriptFile As String, _
                     ByVal tablePath As String, _
                     ByVal exePath As String, _
                     ByVal resultFile As String, _
                     ByVal summaryFile As String, _
                     ByVal recallFile As String, _
                     ByVal precisionFile As String, _
                     ByVal optionFile As String)

    Dim fNum As Short
    ' FreeFile returns an unused file number, and OpenMode.Output creates the file or overwrites
    ' an existing one.
    fNum = FreeFile()
    FileOpen(fNum, scriptFile, OpenMode.Output)

    PrintLine(fNum, "filename=""" & tablePath & """;")
    PrintLine(fNum, "fileList=read_binary(filename);")
    PrintLine(fNum, "exePath=cbind(""" & exePath & """);")
    PrintLine(fNum, "infoBase = read_vdt_info_bd(fileList, ""Base"");")
    PrintLine(fNum, "infoString = read_vdt_info_bd(fileList, ""String"");")
    PrintLine(fNum, "infoRange = read_vdt_info_bd(fileList, ""Range"");")

    PrintLine(fNum, "resultFile=""" & resultFile & """;")
    PrintLine(fNum, "summaryFile=""" & summaryFile & """;")
    PrintLine(fNum, "recallFile=""" & recallFile & """;")
    PrintLine(fNum, "precisionFile=""" & precisionFile & """;")
    PrintLine(fNum, "optionFile=""" & optionFile & """;")

    PrintLine(fNum, "optTable=cbind(optionFile);")

    ' The processing call receives the output paths only through the option file in optTable. The
    ' resultFile and related variables set above are used only by the read_binary calls that
    ' follow.
    PrintLine(fNum, "ret = data_stream_proc(fileList, exePath, infoBase, infoString, infoRange, optTable);")

    PrintLine(fNum, "result = read_binary(resultFile);")
    PrintLine(fNum, "summary = read_binary(summaryFile);")
    PrintLine(fNum, "recall = read_binary(recallFile);")
    PrintLine(fNum, "precision = read_binary(precisionFile);")

    FileClose(fNum)

  End Sub

  Public Sub makeOptionFile(ByVal optionFile As String, _
                            ByVal opt As optInfo, _
                            ByVal resultFile As String, _
                            ByVal summaryFile As String, _
                            ByVal recallFile As String, _
                            ByVal precisionFile As String, _
                            ByVal modFile As String, _
                            ByVal msgFile As String, _
                            ByVal statusFile As String)


    Dim i As Integer
    Dim fNum As Short
    fNum = FreeFile()
    FileOpen(fNum, optionFile, OpenMode.Output)

    Dim expVarStr As String
    Dim target_type As String
    ' Str puts a leading space before a non-negative number, so position 3 is written as
    ' "target_var", a tab, then " 3".
    PrintLine(fNum, "target_var" & Chr(9) & Str(opt.m_targetVarPos))


    expVarStr = ""
    ' Positions are joined with tabs and no trailing tab, so {2,5} gives " 2<tab> 5". An empty
    ' array has UBound -1, which skips the loop and leaves the value empty.
    For i = 0 To UBound(opt.m_expVarPos)
      If i = 0 Then
        expVarStr = Str(opt.m_expVarPos(i))
      Else
        expVarStr = expVarStr & Chr(9) & Str(opt.m_expVarPos(i))
      End If
    Next
    PrintLine(fNum, "exp_vars" & Chr(9) & expVarStr)

    PrintLine(fNum, "result_vdt_file" & Chr(9) & resultFile)
    PrintLine(fNum, "summary_vdt_file" & Chr(9) & summaryFile)
    PrintLine(fNum, "recall_vdt_file" & Chr(9) & recallFile)
    PrintLine(fNum, "precision_vdt_file" & Chr(9) & precisionFile)
    PrintLine(fNum, "model_org_file" & Chr(9) & modFile)
    PrintLine(fNum, "msg_file" & Chr(9) & msgFile)
    PrintLine(fNum, "status_file" & Chr(9) & statusFile)

    ' The actual types are joined the same way as exp_vars, one tab-separated value per array
    ' element.
    target_type = ""
    For i = 0 To UBound(opt.m_actualType)
      If i = 0 Then
        target_type = Str(opt.m_actualType(i))
      Else
        target_type = target_type & Chr(9) & Str(opt.m_actualType(i))
      End If
    Next
    PrintLine(fNum, "actual_types" & Chr(9) & target_type)

    FileClose(fNum)
  End Sub

End Module

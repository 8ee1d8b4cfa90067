''' <summary>
''' Builds the two text files a run needs. The first is a script that loads a file list, runs
''' data_stream_proc over it and reads back the result and the model. The second is a tab-separated
''' option file taken from an OptionData plus several file paths. The script passes the option
''' file's name to data_stream_proc, so makeOptionFile should have written that file by the time the
''' script runs. Both routines overwrite their target file and close it before returning.
''' </summary>
Module modCommon

  Public m_paramFormCancelIsPushed As Boolean
  
  Sub makeScriptFile(ByVal scriptFile As String, _
                     ByVal tablePath As String, _
                     ByVal exePath As String, _
                     ByVal resultFile As String, _
                     ByVal modelVdtFile As String, _
                     ByVal optionFile As String)
    Dim fileNo As Short
    ' FreeFile gives an unused file number, and OpenMode.Output creates the file or replaces its
    ' contents.
    fileNo = FreeFile()
    FileOpen(fileNo, scriptFile, OpenMode.Output)
    ' Each path is placed between double quotes so the script reads it as a string literal.
    PrintLine(fileNo, "filename=""" + tablePath + """;")
    PrintLine(fileNo, "fileList=read_binary(filename);")
    PrintLine(fileNo, "nFile = nrow(fileList);")
    PrintLine(fileNo, "fileList = shuffle(fileList);")
    PrintLine(fileNo, "exePath=cbind(""" + exePath + """);")
    PrintLine(fileNo, "infoBase = read_vdt_info_bd(fileList, ""Base"");")
    PrintLine(fileNo, "infoString = read_vdt_info_bd(fileList, ""String"");")
    PrintLine(fileNo, "infoRange = read_vdt_info_bd(fileList, ""Range"");")
    PrintLine(fileNo, "resultFile=""" + resultFile + """;")
    PrintLine(fileNo, "modelVdtFile=""" + modelVdtFile + """;")
    PrintLine(fileNo, "optionFile=""" + optionFile + """;")
    ' optTable pairs the option file name with nFile, so the nrow line above must come first.
    PrintLine(fileNo, "optTable=cbind(optionFile, nFile);")
    PrintLine(fileNo, "ret = data_stream_proc(fileList, exePath, infoBase, infoString, infoRange, optTable);")
    PrintLine(fileNo, "result = read_binary(resultFile);")
    PrintLine(fileNo, "model = read_binary(modelVdtFile);")

    FileClose(fileNo)
  End Sub
  
  Sub makeOptionFile (ByVal optionFile As String, _
                      ByVal optdata As OptionData, _
                      ByVal resultFile As String, _
                      ByVal modelFile As String, _
                      ByVal msgFile As String, _
                      ByVal modelVdtFile As String, _
                      ByVal statusFile As String, _
                      ByVal actualTypes( ) As Integer)
    Dim fileNo As Short
    Dim i As Integer
    Dim typesStr As String
    
    fileNo = FreeFile()
    FileOpen(fileNo, optionFile, OpenMode.Output)
    
    ' Each line holds a key, a tab and a value; numbers go through Str, so a position of 3 is
    ' written as the key, a tab and " 3" with a leading space, while -1 stays "-1".
    PrintLine(fileNo, "id_col" + vbTab + optdata.get_id_pos_str() )

    PrintLine(fileNo, "target_col" + vbTab + optdata.get_target_pos_str() )
    
    PrintLine(fileNo, "key_col" + vbTab + optdata.get_key_pos_str() )
    
    PrintLine(fileNo, "value_col" + vbTab + optdata.get_value_pos_str() )
     PrintLine(fileNo, "result_vdt_file" + vbTab + resultFile )
    
    PrintLine(fileNo, "model_org_file" + vbTab + modelFile )
     PrintLine(fileNo, "model_vdt_file" + vbTab + modelVdtFile )
    
    PrintLine(fileNo, "msg_file" + vbTab + msgFile )
    
    PrintLine(fileNo, "status_file" + vbTab + statusFile )
    
    PrintLine(fileNo, "epoch_max" + vbTab + Str(optdata.get_epoch_max()))
    ' Flags are written as 1 or 0 rather than through Str.
    if optdata.get_scaling_flag Then
      PrintLine(fileNo, "scaling_flag" + vbTab + "1")
    Else
      PrintLine(fileNo, "scaling_flag" + vbTab + "0")
    End If
    if optdata.get_tuning_flag Then
      PrintLine(fileNo, "tuning_flag" + vbTab + "1")
    Else
      PrintLine(fileNo, "tuning_flag" + vbTab + "0")
    End If
    
    typesStr = ""
    ' Values are joined with tabs, and each one keeps Str's leading space, so {2, 0, 1} gives "
    ' 2", tab, " 0", tab, " 1". An empty array has a UBound of -1, so the loop never runs and the
    ' line ends right after the key's tab.
    For i=0 To UBound(actualTypes)
      If i=0 Then
        typesStr = Str(actualTypes(i))
      Else
        typesStr = typesStr + vbTab + Str(actualTypes(i))
      End If
    Next
    PrintLine(fileNo, "actual_types" + vbTab + typesStr)
    
    FileClose(fileNo)
  End Sub
  
End Module

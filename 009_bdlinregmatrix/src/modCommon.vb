''' <summary>
''' modCommon writes the two text files that drive an external run. makeScriptFile writes a script:
''' it reads and shuffles a binary file list, reads three info tables from it, and passes the list,
''' an executable path and an option table to data_stream_proc. It then reads back the result file
''' and the model file. makeOptionFile writes the tab-separated option file that the script names.
''' That file holds the output file paths, the settings taken from an OptionData, and the actual
''' column types.
''' </summary>
Module modCommon
    Public m_paramFormCancelIsPushed As Boolean

    Public Sub makeScriptFile(ByVal scriptFile As String, ByVal tablePath As String, ByVal exePath As String, ByVal resultFile As String, ByVal modelVdtFile As String, ByVal optionFile As String)
        ' FreeFile returns a file number not in use at the moment, and FileClose releases it at
        ' the end.
        Dim filenum As Short = FreeFile()

        FileOpen(filenum, scriptFile, OpenMode.Output)
        ' Each path is written between quote characters exactly as given, with no escaping of its
        ' contents.
        PrintLine(filenum, "filename=" & ControlChars.Quote & tablePath & ControlChars.Quote & ";")

        PrintLine(filenum, "fileList=read_binary(filename);")
        PrintLine(filenum, "nFile = nrow(fileList);")
        ' The files are shuffled after nFile is taken, so the count is unaffected and only the
        ' processing order changes.
        PrintLine(filenum, "fileList = shuffle(fileList);")

        PrintLine(filenum, "exePath=cbind(" & ControlChars.Quote & exePath & ControlChars.Quote & ");")
        PrintLine(filenum, "infoBase = read_vdt_info_bd(fileList, " & ControlChars.Quote & "Base" & ControlChars.Quote & ");")
        PrintLine(filenum, "infoString = read_vdt_info_bd(fileList, " & ControlChars.Quote & "String" & ControlChars.Quote & ");")
        PrintLine(filenum, "infoRange = read_vdt_info_bd(fileList, " & ControlChars.Quote & "Range" & ControlChars.Quote & ");")
        PrintLine(filenum, "resultFile=" & ControlChars.Quote & resultFile & ControlChars.Quote & ";")
        PrintLine(filenum, "modelVdtFile=" & ControlChars.Quote & modelVdtFile & ControlChars.Quote & ";")
        PrintLine(filenum, "optionFile=" & ControlChars.Quote & optionFile & ControlChars.Quote & ";")
        ' The option table pairs the option file path with the file count for data_stream_proc.
        PrintLine(filenum, "optTable=cbind(optionFile, nFile);")

        PrintLine(filenum, "ret = data_stream_proc(fileList, exePath, infoBase, infoString, infoRange, optTable);")
        ' These reads run only after data_stream_proc has returned, so they pick up the files
        ' named in the option file.
        PrintLine(filenum, "result = read_binary(resultFile);")
        PrintLine(filenum, "model = read_binary(modelVdtFile);")
        FileClose(filenum)
    End Sub

    Public Sub makeOptionFile(ByVal optFile As String, ByVal optdata As OptionData, ByVal resultFile As String, ByVal modelFile As String, ByVal msgFile As String, ByVal modelVdtFile As String, ByVal statusFile As String, ByVal actualTypes() As Integer)
        Dim filenum As Short = FreeFile()
        Dim ret As Integer
        FileOpen(filenum, optFile, OpenMode.Output)
        PrintLine(filenum, "result_vdt_file" & vbTab & resultFile)
        PrintLine(filenum, "model_org_file" & vbTab & modelFile)
        PrintLine(filenum, "msg_file" & vbTab & msgFile)
        PrintLine(filenum, "model_vdt_file" & vbTab & modelVdtFile)
        PrintLine(filenum, "status_file" & vbTab & statusFile)
        ' Each line is a key, a tab and a value. Str puts a leading space before non-negative
        ' numbers, so an epoch limit of 10 is written as " 10".
        PrintLine(filenum, "epoch_max" & vbTab & Str(optdata.get_epoch_max()))

        ' The booleans are written as 1 or 0 rather than as True or False.
        If optdata.get_scaling_flag() = True Then
            PrintLine(filenum, "scaling_flag" & vbTab & Str(1))
        Else
            PrintLine(filenum, "scaling_flag" & vbTab & Str(0))
        End If
        If optdata.get_tuning_flag() = True Then
            PrintLine(filenum, "tuning_flag" & vbTab & Str(1))
        Else
            PrintLine(filenum, "tuning_flag" & vbTab & Str(0))
        End If
        PrintLine(filenum, "target_var" & vbTab & Str(optdata.get_target_position()))

        Dim expEntryStr As String
        expEntryStr = ""

        Dim expp() As Integer

        expp = optdata.get_exp_positions()
        ' Positions are joined with tabs here, not commas as in get_exp_positions_str. With no
        ' explanatory columns, an empty value follows the key.
        For ret = 0 To UBound(expp)
            If ret = 0 Then
                expEntryStr = Str(expp(0))
            Else
                expEntryStr = expEntryStr & vbTab & Str(expp(ret))
            End If
        Next
        PrintLine(filenum, "exp_vars" & vbTab & expEntryStr)

        Dim s As String
        s = ""
        ' actualTypes is written in order, one tab-separated value per element, so an empty array
        ' leaves the value blank.
        For ret = 0 To UBound(actualTypes)
            If ret = 0 Then
                s = Str(actualTypes(ret))
            Else
                s = s & vbTab & Str(actualTypes(ret))
            End If
        Next
        PrintLine(filenum, "actual_types" & vbTab & s)
        FileClose(filenum)

    End Sub


End Module

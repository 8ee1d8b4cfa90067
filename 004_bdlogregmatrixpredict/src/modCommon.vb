''' <summary>
''' Writes the two files an external script run needs. One is a script that loads the table list and
''' its info, runs data_stream_proc with the option file, and then reads the result. The other is a
''' tab-separated option file of variable positions, file paths and data types. Both calls should
''' get the same optionFile and resultFile paths, since the script names them.
''' </summary>
Module modCommon
' フラグ変数
' パラメータ設定画面の「キャンセル」ボタンが押されたかどうか
Public m_paramFormCancelIsPushed As Boolean

Sub makeScriptFile(scriptFile As String, _
	tablePath As String, _
	exePath As String, _
	resultFile As String, _
	optionFile As String)
Dim ff as Int16

	ff = FreeFile
	' OpenMode.Output creates or overwrites the script, and Chr(34) wraps each path in double
	' quotes inside it.
	FileOpen(ff, scriptFile, OpenMode.Output)
	' 読み込み
	' データテーブル一覧
	PrintLine(ff, "filename=" + Chr(34) + tablePath + Chr(34) + ";")
	PrintLine(ff, "fileList=read_binary(filename);")
	
	PrintLine(ff, "exePath=cbind(" + Chr(34) + exePath + Chr(34) + ");")
	
	PrintLine(ff, "infoBase = read_vdt_info_bd(fileList, " + Chr(34) + "Base" + Chr(34) + ");")
	PrintLine(ff, "infoString = read_vdt_info_bd(fileList, " + Chr(34) + "String" + Chr(34) + ");")
	PrintLine(ff, "infoRange = read_vdt_info_bd(fileList, " + Chr(34) + "Range" + Chr(34) + ");")
	
	' 出力
	PrintLine(ff, "resultFile=" + Chr(34) + resultFile + Chr(34) + ";")
	
	' パラメータ・オプション
	PrintLine(ff, "optionFile=" + Chr(34) + optionFile + Chr(34) + ";")
	PrintLine(ff, "optTable=cbind(optionFile);")
	
	' データストリームの処理
	PrintLine(ff, "ret = data_stream_proc(fileList, exePath, infoBase, infoString, infoRange, optTable);")
	
	PrintLine(ff, "result = read_binary(resultFile);")
	
	FileClose(ff)
End Sub


Sub makeOptionFile(optionFile As String, opt As optInfo, resultFile As String, modFile As String, msgFile As String, statusFile As String)
Dim ff As Int16
Dim i As Integer
Dim outStr As String

	ff = FreeFile
	FileOpen(ff, optionFile, OpenMode.Output)
	
	outStr = ""
	' Values are joined by tabs with no leading tab, and Str gives each non-negative number a
	' leading space, so positions 2 and 5 give "exp_vars", tab, " 2", tab, " 5".
	For i = 0 To UBound(opt.m_expVarPos)
		If i = 0 Then
			outStr = Str(opt.m_expVarPos(i))
		Else
			outStr = outStr + VbTab + Str(opt.m_expVarPos(i))
		End If
	Next
	PrintLine(ff, "exp_vars" + VbTab + outStr)
	
	PrintLine(ff, "result_vdt_file" + VbTab + resultFile)
	PrintLine(ff, "model_org_file" + VbTab + modFile)
	PrintLine(ff, "msg_file" + VbTab + msgFile)
	PrintLine(ff, "status_file" + VbTab + statusFile)
	
	outStr = ""
	For i = 0 To UBound(opt.m_actualType)
		If i = 0 Then
			outStr = Str(opt.m_actualType(i))
		Else
			outStr = outStr + VbTab + Str(opt.m_actualType(i))
		End If
	Next
	PrintLine(ff, "actual_types" + VbTab + outStr)
	
	FileClose(ff)
	
End Sub

End Module

''' <summary>
''' Writes the given file paths into a script that combines them with rbind and stores the result
''' under "vdtFiles"; also holds a public cancel flag.
''' </summary>
Module modCommon
    Public m_paramFormCancelIsPushed As Boolean

    Public Sub makeScriptFile(ByVal scriptFile As String, ByVal fileList() As String)
        Dim instanceFreeFile As Short = FreeFile()
        ' OpenMode.Output replaces any existing script file rather than appending.
        FileOpen(instanceFreeFile, scriptFile, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        PrintLine(instanceFreeFile, "fileList = rbind(")

        Dim i As Integer
        For i = 0 To UBound(fileList)
            If i = 0 Then
                ' Only the first path has no leading comma, so paths ["a","b"] give "a" then ,"b".
                PrintLine(instanceFreeFile, """" & fileList(i) & """")
            Else
                PrintLine(instanceFreeFile, ",""" & fileList(i) & """")
            End If
        Next i

        ' With a zero-length array the loop never runs, leaving an empty rbind().
        PrintLine(instanceFreeFile, ");")
        PrintLine(instanceFreeFile, "result(""vdtFiles"") = fileList;")
        FileClose(instanceFreeFile)
    End Sub


End Module

Public Structure BigDataFolder
    Public files() As String
    Public folderPath As String
End Structure

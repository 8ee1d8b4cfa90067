' Launches processes and provides small file and string utilities. pub_run_script builds a quoted
' command line for the script executable, turns its backslashes into slashes with
' seperatorFullPath and hands it to shellRun, which blocks until the process ends. myDeleteFolder
' retries deletion through the FileObject declared in Module1, and makeArray splits a
' comma-separated line into a string array.
Option Strict Off
Option Explicit On

Module modOthers


    Const SYNCHRONIZE As Integer = &H100000
    Const INFINITE As Short = -1

    Public Const VERSION_NUMBER As Integer = 1
    Const WM_CLOSE As Short = &H10
    Const WM_KEYDOWN As Short = &H100
    Const WM_KEYUP As Short = &H101
    Const VK_ESCAPE As Short = &H1B
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function IsWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Shell returns a process ID, which OpenProcess turns into a handle with only SYNCHRONIZE
    ''' access, enough for WaitForSingleObject. INFINITE (-1, seen by the API as 0xFFFFFFFF) makes
    ''' the caller wait with no timeout until the hidden process exits.
    ''' </summary>
    Private Sub shellRun(ByVal cmd As String)
        Dim hndl, r, ret As Integer

        ' シェルを実行する
        hndl = Shell(cmd, vbHide)

        ' シェル実行したプロセスのハンドルを取得する
        r = OpenProcess(SYNCHRONIZE, 1, hndl)

        ' シェルが終了するま実行を停止する
        ret = WaitForSingleObject(r, INFINITE)

        ' ハンドルをクローズする
        ret = CloseHandle(r)
    End Sub

    Public Sub pub_run_script(ByVal script_file_full_path As String, _
                              ByVal sysCmd As String, _
                              ByVal sysRoot As String, _
                              ByVal mem_size As Integer)

        Dim cmdline As String

        ' Example: sysCmd C:\tools becomes C:/tools, and since it has no trailing slash the
        ' executable name is added after a '/', giving "C:/tools/vmsScript.exe" followed by a
        ' space.
        cmdline = seperatorFullPath(sysCmd, "/")

        If Right(sysCmd, 1) = "/" Then
            cmdline = """" & cmdline & "vmsScript.exe"" "
        Else
            cmdline = """" & cmdline & "/vmsScript.exe"" "
        End If

        ' Arguments follow in a fixed order: the quoted system root, the quoted script path, the
        ' memory size as a number, then a constant marker token.
        cmdline = cmdline & """" & sysRoot & """ """ & script_file_full_path & """ " & _
                  CStr(mem_size) & " InternalCallFromNuopt20040203"

        ' This second pass also converts any backslashes in sysRoot and the script path, so every
        ' path on the command line uses '/'.
        cmdline = seperatorFullPath(cmdline, "/")
        shellRun(cmdline)


    End Sub
    
    ''' <summary>
    ''' Walks the string one character at a time and swaps each backslash (character code 92) for
    ''' sep. An empty input gives an empty string, and fPath is left unchanged despite being ByRef.
    ''' The loop counter is a Short, so inputs are limited to 32767 characters.
    ''' </summary>
    Public Function seperatorFullPath(ByRef fPath As String, ByVal sep As String) As String

        Dim i As Short
        Dim changefPath As String

        changefPath = ""
        For i = 1 To Len(fPath)
            If Asc(Mid(fPath, i, 1)) = 92 Then
                changefPath = changefPath & sep
            Else
                changefPath = changefPath & Mid(fPath, i, 1)
            End If
        Next

        seperatorFullPath = changefPath
    End Function

    Public Function myDeleteFolder(ByVal folderPath As String) As Boolean
        Dim i As Integer

        myDeleteFolder = False

        ' Errors from DeleteFolder are ignored so that a locked folder leads to another try. There
        ' are up to three tries, 100 ms apart, and True is returned as soon as the folder no
        ' longer exists.
        On Error Resume Next
        For i = 1 To 3
            FileObject.DeleteFolder(folderPath, True)
            If Not FileObject.FolderExists(folderPath) Then
                myDeleteFolder = True
                Exit Function
            End If
            ' 0.1秒処理を停止する
            Call Sleep(100)
        Next i

        ' Reached only after all three attempts leave the folder in place; the function then
        ' returns False.
        MsgBox("フォルダ " & folderPath & " がロックされています。")


    End Function

    ''' <summary>
    ''' Works in two passes: the first counts commas so the array can be sized to count + 1 fields,
    ''' and the second copies the text between commas.
    ''' </summary>
    Public Function makeArray(ByVal sLine As String) As System.Array
        Dim i As Integer
        Dim sIndex As Integer
        Dim len_sLine As Integer
        Dim k As Integer
        Dim count As Integer
        Dim newArray() As String

        len_sLine = Len(sLine)
        count = 0
        For i = 1 To len_sLine
            If Mid(sLine, i, 1) = "," Then
                count = count + 1
            End If
        Next i

        ReDim newArray(count)

        sIndex = 0
        k = 0
        For i = 1 To len_sLine
            If Mid(sLine, i, 1) = "," Then
                newArray(sIndex) = Mid(sLine, k + 1, i - k - 1)
                k = i
                sIndex = sIndex + 1
            End If
        Next i

        ' After the loop, i equals len_sLine + 1, so this takes everything after the last comma.
        ' Example: a,b, gives three fields a, b and an empty string, and an empty line gives one
        ' empty field.
        newArray(sIndex) = Mid(sLine, k + 1, i - k - 1)

        makeArray = newArray
    End Function
End Module

Option Explicit On

' The settings the server reads from its info file and the bridge that carries out a client's
' command (frmMonitor.txtCtlMsg_TextChanged passes the command's LF-split lines, name first).
Module modForDLL

    ' Info file lines 1 to 5 (modMessaging.Main) and the info file's own path.
    Public systemCmd As String
    Public systemTemp As String
    Public systemRoot As String
    Public systemIcon As String
    Public max_work_memory_size As String
    Public sysOptionFilePath As String

    ' DLLs loaded by vmsDynLoadDll, by the path the command named.
    Private loadedDll As New Dictionary(Of String, System.Reflection.Assembly)

    Public Sub msgboxShow(ByVal msg As String)
        MsgBox(msg)
    End Sub

    ' SendMessage: lines 2 on are the text for hwnd. SendMessageDirected: line 2 is the window to
    ' send to, lines 3 on its text. vmsDynLoadDll: line 2 is the DLL to load; its name goes to hwnd.
    ' Each ends at frmMonitor.sendMessageToClient.
    Public Sub callVCPP(ByVal hwnd As Integer, ByVal args() As String)
        Select Case args(0)
            Case "SendMessage"
                monitor.sendMessageToClient(hwnd, Join(args.Skip(1).ToArray(), vbLf))
            Case "SendMessageDirected"
                monitor.sendMessageToClient(CInt(args(1)), Join(args.Skip(2).ToArray(), vbLf))
            Case "vmsDynLoadDll"
                loadedDll(args(1)) = System.Reflection.Assembly.LoadFrom(args(1))
                monitor.sendMessageToClient(hwnd, loadedDll(args(1)).FullName)
        End Select
    End Sub

    ' CallProc: line 2 is a DLL loaded by vmsDynLoadDll, line 3 a procedure in it (Namespace.Type.Method),
    ' lines 4 on its arguments; what the procedure returns goes to hwnd as text.
    Public Sub callVCPPDs(ByVal hwnd As Integer, ByVal args() As String)
        Dim p As Integer = InStrRev(args(2), ".")
        Dim procType As Type = loadedDll(args(1)).GetType(Left(args(2), p - 1), True)
        Dim result As Object = CompilerServices.NewLateBinding.LateGet(Nothing, procType, Mid(args(2), p + 1), args.Skip(3).ToArray(), Nothing, Nothing, Nothing)
        monitor.sendMessageToClient(hwnd, CStr(result))
    End Sub

End Module

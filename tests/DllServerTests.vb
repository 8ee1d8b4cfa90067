Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

' 016_VMSDLLServer run as the studio runs it: its Main (arguments 100 200 info file) in the sender
' stand-in's process, each command set into txtCtlMsg. Mono's method trace shows each relay's window
' handle and text at frmMonitor.sendMessageToClient, where it meets SendMessageA (a no-op on Mono).
Public Class DllServerTests
    Implements IDisposable
    ''' <summary>
    ''' The server and MessageSender.exe are both looked up in the directory the tests run from.
    ''' </summary>
    Private ReadOnly dir As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly server As String = Path.Combine(dir, "VMSDLLServer.exe")
    ''' <summary>
    ''' The GUID gives each test instance its own info file, so tests never read each other's
    ''' answers. Dispose removes this file and every file whose name starts with it.
    ''' </summary>
    Private ReadOnly info As String = Path.Combine(Path.GetTempPath(), "dllserver" & Guid.NewGuid().ToString("N") & ".inf")

    ''' <summary>
    ''' Holds the process that Start launched last. StartReadsInfoFileAndWritesAnswerFiles compares
    ''' its Id with the content of the second answer file.
    ''' </summary>
    Private proc As Process

    Public Sub New()
        ' Writes a default five-line info file with CRLF line ends. Tests that need other contents
        ' overwrite it, and MissingInfoFileShowsItsMessage deletes it.
        File.WriteAllText(info, "c" & vbCrLf & "t" & vbCrLf & "r" & vbCrLf & "i" & vbCrLf & "1" & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The pattern name & "*" also catches files written beside the info file, such as
        ' info.answer.tmp and info.answer.tmp.tmp. It still finds them after a test has deleted
        ' the info file itself.
        For Each f As String In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(info) & "*")
            File.Delete(f)
        Next
    End Sub

    Private Function Start(ByVal commands As String, ByVal traced As String) As Process
        ' --trace=M: limits mono's trace to the one method named by traced. The sender gets 100,
        ' 200 and the info path, and the 100 comes back as the window handle in ordinary relays,
        ' for example "100:hello".
        Dim psi As New ProcessStartInfo("mono", "--trace=M:" & traced & " """ & Path.Combine(dir, "MessageSender.exe") & """ 100 200 """ & info & """")
        ' SENDER_PROGRAM names the server executable to the sender process.
        psi.EnvironmentVariables("SENDER_PROGRAM") = server
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        ' Reading the trace as UTF-8 keeps Japanese text such as "sccad 日本" intact in the relays.
        psi.StandardOutputEncoding = Text.Encoding.UTF8
        proc = Process.Start(psi)
        ' All commands are written at once. Closing stdin then lets the program see the end of its
        ' input after the last command.
        proc.StandardInput.Write(commands)
        proc.StandardInput.Close()
        Return proc
    End Function

    ' Runs the commands to the end of the program; gives each relay as "hwnd:text".
    Private Function Relays(ByVal commands As String) As List(Of String)
        Dim p As Process = Start(commands, "VMSDLLServer.frmMonitor:sendMessageToClient")
        ' Waits at most 60 seconds; a hung run is killed so the test fails instead of blocking.
        ' The failing assert then carries the captured trace as its message.
        Dim ended As Boolean = p.WaitForExit(60000)
        If Not ended Then p.Kill()
        Dim out As String = p.StandardOutput.ReadToEnd()
        Assert.True(ended AndAlso p.ExitCode = 0, out)
        ' Each match is one ENTER line of sendMessageToClient. Group 1 is the integer argument
        ' just before the string, and group 2 is the string's text. Singleline lets the lazy .*?
        ' run across newlines inside the text up to the first "])" and newline. So "..., 100,
        ' [STRING:0x1f:hello\nworld])" gives "100:hello\nworld".
        Return Regex.Matches(out, "\] ENTER: VMSDLLServer\.frmMonitor:sendMessageToClient [^\n]*?, (-?\d+), \[STRING:0x[0-9a-f]+:(.*?)\]\)\n", RegexOptions.Singleline).Cast(Of Match)().Select(Function(m) m.Groups(1).Value & ":" & m.Groups(2).Value).ToList()
    End Function

    <Fact>
    Public Sub StartReadsInfoFileAndWritesAnswerFiles()
        ' The server reads the info file as Shift_JIS. Its first line and its "512" line come back
        ' as the answers of the two procedure calls.
        File.WriteAllText(info, "sccad 日本" & vbCrLf & "/tmp" & vbCrLf & "/root" & vbCrLf & "/icon" & vbCrLf & "512" & vbCrLf, Text.Encoding.GetEncoding("Shift_JIS"))
        ' Each command is its name and its argument lines, ended by an empty line, as every test
        ' here builds them.
        Dim load As String = "vmsDynLoadDll" & vbLf & server & vbLf & vbLf
        Dim r = Relays(load & "CallProc" & vbLf & server & vbLf & "VMSDLLServer.modForDLL.max_work_memory_size" & vbLf & vbLf &
                       "CallProc" & vbLf & server & vbLf & "VMSDLLServer.modForDLL.systemCmd" & vbLf & vbLf & "VMS_CMD_disconnection")
        ' Skip(1) drops the relay answering vmsDynLoadDll, leaving the two procedure answers in
        ' call order.
        Assert.Equal({"100:512", "100:sccad 日本"}, r.Skip(1))
        Assert.NotEqual(0, CInt(File.ReadAllText(info & ".answer.tmp")))
        ' The second answer file holds the process id of the sender that ran the server.
        Assert.Equal(proc.Id, CInt(File.ReadAllText(info & ".answer.tmp.tmp")))
    End Sub

    <Fact>
    Public Sub MissingInfoFileShowsItsMessage()
        File.Delete(info)
        ' Traces MsgBox instead, then reads lines until its entry or the end of output. The
        ' process is killed afterwards because the message box would otherwise wait.
        Dim p As Process = Start("", "Microsoft.VisualBasic.Interaction:MsgBox")
        Dim line As String
        Do
            line = p.StandardOutput.ReadLine()
        Loop Until line Is Nothing OrElse line.Contains("ENTER: Microsoft.VisualBasic.Interaction:MsgBox")
        If Not p.HasExited Then p.Kill()
        ' If output ended without a MsgBox entry, line is Nothing and this check fails.
        Assert.Contains("VMSDLLServer:Main Read infofile error(", line)
        Assert.False(File.Exists(info & ".answer.tmp"))
    End Sub

    <Fact>
    Public Sub SendMessageRelaysLinesToClient()
        ' A multi-line message goes out as one relay, its lines joined by LF.
        Assert.Equal({"100:hello" & vbLf & "world"}, Relays("SendMessage" & vbLf & "hello" & vbLf & "world" & vbLf & vbLf & "VMS_CMD_disconnection"))
    End Sub

    <Fact>
    Public Sub SendMessageDirectedRelaysToNamedWindow()
        ' The first argument line names the target window handle, so 4242 replaces the default
        ' 100.
        Assert.Equal({"4242:hi"}, Relays("SendMessageDirected" & vbLf & "4242" & vbLf & "hi" & vbLf & vbLf & "VMS_CMD_disconnection"))
    End Sub

    <Fact>
    Public Sub LoadedDllProcedureAnswersClient()
        ' The Microsoft.VisualBasic assembly serves as the loaded DLL. Loading answers with its
        ' full name, and StrReverse("olleh") answers "hello".
        Dim vb As String = GetType(Strings).Assembly.Location
        Dim r = Relays("vmsDynLoadDll" & vbLf & vb & vbLf & vbLf & "CallProc" & vbLf & vb & vbLf & "Microsoft.VisualBasic.Strings.StrReverse" & vbLf & "olleh" & vbLf & vbLf & "VMS_CMD_disconnection")
        Assert.Equal({"100:" & GetType(Strings).Assembly.FullName, "100:hello"}, r)
    End Sub

    <Fact>
    Public Sub DisconnectionEndsProgram()
        ' Nothing after disconnection is relayed, and Relays still requires exit code 0.
        Assert.Empty(Relays("VMS_CMD_disconnection" & vbLf & vbLf & "SendMessage" & vbLf & "late"))
    End Sub

    <Fact>
    Public Sub SendButtonRelaysToServerWindow()
        ' Clicking cmdSend relays an empty text to the server's window handle.
        Assert.Equal({"100:"}, Relays("#click cmdSend" & vbLf & vbLf & "VMS_CMD_disconnection"))
    End Sub
End Class

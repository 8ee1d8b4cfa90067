' Stands in for the studio's main program as the sender of window messages to a program whose
' hidden frmMonitor.txtCtlMsg takes commands (016_VMSDLLServer, 013_Viewer). On Windows the studio
' sets that TextBox's text by window message; here this program runs the program's own Main in this
' process with this program's own arguments (so Command() and CmdArgs see them unchanged), and puts
' each command read from standard input into txtCtlMsg on the form's thread. The program is named
' by the environment variable SENDER_PROGRAM; commands are blocks of lines parted by a blank line,
' each block's lines joined with LF, the form processMsg reads; a block "#click NAME" presses the
' form's button NAME instead, and "#close TITLE" closes the program's window of that title.
Module Sender
    Private commands() As String

    <STAThread()>
    Sub Main(ByVal args() As String)
        Dim entry As Reflection.MethodInfo = Reflection.Assembly.LoadFrom(Environment.GetEnvironmentVariable("SENDER_PROGRAM")).EntryPoint
        commands = Console.In.ReadToEnd().Replace(vbCrLf, vbLf).Split(New String() {vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
        AddHandler Application.Idle, AddressOf FormIdle
        If entry.GetParameters().Length = 0 Then
            entry.Invoke(Nothing, Nothing)
        Else
            entry.Invoke(Nothing, New Object() {args})
        End If
    End Sub

    ' On the program's UI thread, waiting for messages: once the form that holds txtCtlMsg is shown
    ' modally (the program is then set up and has written its answer files), the commands start.
    Private Sub FormIdle(ByVal sender As Object, ByVal e As EventArgs)
        Dim form As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Controls.Find("txtCtlMsg", True).Length > 0)
        If form Is Nothing Then Return
        RemoveHandler Application.Idle, AddressOf FormIdle
        Dim feeder As New Threading.Thread(Sub() Send(form))
        feeder.IsBackground = True
        feeder.Start()
    End Sub

    ' Sets txtCtlMsg's text once a command, on the form's thread, as the message would.
    Private Sub Send(ByVal form As Form)
        For Each cmd As String In commands.Select(Function(c) c.Trim(ChrW(10)))
            Console.WriteLine("sent: " & cmd.Replace(vbLf, "|"))
            Dim click As Boolean = cmd.StartsWith("#click ")
            Dim target As Control = form.Controls.Find(If(click, cmd.Substring(7), "txtCtlMsg"), True)(0)
            Try
                If cmd.StartsWith("#close ") Then
                    ' The program's window of that title closes, as the user's close (WM_CLOSE) would.
                    form.Invoke(Sub() Application.OpenForms.Cast(Of Form)().First(Function(f) f.Text = cmd.Substring(7)).Close())
                ElseIf click Then
                    ' The control's own OnClick, as a user's click (PerformClick skips a form shown hidden).
                    form.Invoke(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty}))
                Else
                    form.Invoke(Sub() target.Text = cmd)
                End If
            Catch ex As Exception
                ' The program's own error while taking the command; the next command still goes.
                Console.WriteLine("error: " & ex.GetBaseException().Message)
            End Try
        Next
    End Sub
End Module

' Relays command text written into the txtCtlMsg box to a client window. Load publishes that box's
' handle in myCtlHwnd. Each incoming text is split on line feeds and routed by its first line to
' callVCPP or callVCPPDs with the stored client message handle, then cleared. setClientHwnd must
' run first, or the stored handle is still zero.
Option Strict Off
Option Explicit On

Friend Class frmMonitor
    Inherits System.Windows.Forms.Form

    Public myCtlHwnd As Integer
    Dim clientMsgHwnd, clientCtlHwnd As Integer

    Public Sub setClientHwnd(ByVal MsgHwnd As Integer, ByVal CtlHwnd As Integer)
        clientMsgHwnd = MsgHwnd
        clientCtlHwnd = CtlHwnd
    End Sub

    Public Function getClientMsgHwnd() As Integer
        getClientMsgHwnd = clientMsgHwnd
    End Function

    Public Function getClientCtlHwnd() As Integer
        getClientCtlHwnd = clientCtlHwnd
    End Function

    Private Sub cmdSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
        On Error GoTo hell
        Dim i As Object
        For i = 1 To 10
            Dim curString As String
            curString = i & " ABCD 漢字ｴﾗｰエラーXYZ時間"

        Next
        Dim vbuff(1) As String
        vbuff(0) = "SendMessage"

        ' A non-numeric txtServeHwnd makes CInt fail, so control jumps to hell and the error text
        ' is shown.
        callVCPP(CInt(txtServeHwnd.Text), vbuff)
        Exit Sub
hell:
        msgboxShow(Err.Description)
    End Sub

    Public Function sendMessageToClient(ByVal hwnd As Integer, ByVal msg As String) As Integer
        sendMessageToClient = modMessaging.SendMessage(hwnd, 12, 0, msg)
    End Function

    Private Sub frmMonitor_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.lblMyHwnd.Text = txtCtlMsg.Handle.ToInt32
        myCtlHwnd = txtCtlMsg.Handle.ToInt32
        Timer1.Stop()
    End Sub

    Private Sub txtCtlMsg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCtlMsg.TextChanged

        ' Clearing the box below fires this handler again with empty text, and this check makes
        ' that second pass do nothing.
        If Trim(txtCtlMsg.Text) <> "" Then

            ' Application disconnection
            If txtCtlMsg.Text = "VMS_CMD_disconnection" Then
                ' End stops the whole process, so the split and the clear never run.
                Close()
                End
            End If

            ' The command name comes first and the remaining lines follow. For example, "CallProc"
            ' & vbLf & "X" gives {"CallProc","X"}, which goes to callVCPPDs.
            Dim ary() As String = Split(txtCtlMsg.Text, vbLf)

            If ary(0) = "SendMessage" Then
                callVCPP(clientMsgHwnd, ary)
            ElseIf ary(0) = "SendMessageDirected" Then
                callVCPP(clientMsgHwnd, ary)
            ElseIf ary(0) = "vmsDynLoadDll" Then
                callVCPP(clientMsgHwnd, ary)
            ElseIf ary(0) = "CallProc" Then
                callVCPPDs(clientMsgHwnd, ary)
            End If
        End If
        txtCtlMsg.Text = ""
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub
End Class

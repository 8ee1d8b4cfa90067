' Hidden receiver for control messages: text written into txtCtlMsg is handed to
' m_ctlMsgMod.processMsg and the box is then cleared. getServerHwnd exposes the text box's window
' handle.
Option Strict Off
Option Explicit On
Public Class frmMonitor

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Public m_ctlMsgMod As clsStart

    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Public Function getServerHwnd() As Integer
        Return Me.txtCtlMsg.Handle.ToInt32()
    End Function

    Private Sub txtCtlMsg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCtlMsg.TextChanged
        If Trim(Me.txtCtlMsg.Text) <> "" And Not (Me.doNotAcceptMsg) AndAlso Not (Me.m_ctlMsgMod Is Nothing) Then

            Me.m_ctlMsgMod.processMsg(Me.txtCtlMsg.Text)
        End If
        ' Clearing raises TextChanged again, but the blank-text test stops that second call. The
        ' box is also cleared when doNotAcceptMsg is True, so such text is dropped.
        Me.txtCtlMsg.Text = ""
    End Sub

    Public doNotAcceptMsg As Boolean = False
End Class

' Holds the column indices and per-column actual types that makeOptionFile writes out, and can
' show them in a message box.
Imports System.Windows.Forms

Public Class optInfo
    Public m_IDCol As Integer
    Public m_targetCol As Integer
    Public m_keyCol As Integer
    Public m_valueCol As Integer
    ''' <summary>
    ''' Starting as an empty array makes UBound return -1, so loops over it run zero times.
    ''' </summary>
    Public m_actualType() As Integer = {}

    Public Sub showMySelf()
        Dim i As Integer
        Dim s As String = ""
        s = "ID列:" & Str(m_IDCol)
        s = s & vbCrLf & "目的変数列:" & Str(m_targetCol)
        s = s & vbCrLf & "key列:" & Str(m_keyCol)
        s = s & vbCrLf & "value列:" & Str(m_valueCol)
        s = s & vbCrLf & "真の型:"
        For i = 0 To UBound(m_actualType)
            s = s & Str(m_actualType(i)) & " "
        Next
        MsgBox(s)
    End Sub
End Class

' Holds a learner's icon key, file paths, column names and per-header input formats, and renders
' them as a labelled multi-line text profile.
Imports System.Windows.Forms

Public Class learnerInfo
    Public m_iconKey As Integer
    Public m_ifoFile As String
    Public m_modFile As String
    Public m_IDColName As String
    Public m_targetColName As String
    Public m_keyColName As String
    Public m_valueColName As String
    Public m_inputHeader As String()
    Public m_inputFormat As New Hashtable

    Public Function getProfile() As String
        Dim res As String = ""
        Dim i As Integer
        Dim s As String = ""
        s = "====== learnerInfo ======" & vbCrLf
        s = s & "iconKey: " & Str(m_iconKey) & vbCrLf
        s = s & "ifoFile: " & m_ifoFile & vbCrLf
        s = s & "modFile: " & m_modFile & vbCrLf
        s = s & "ID列: " & m_IDColName & vbCrLf
        s = s & "目的変数列: " & m_targetColName & vbCrLf
        s = s & "key列: " & m_keyColName & vbCrLf
        s = s & "value列: " & m_valueColName & vbCrLf
        ' Each header's format is looked up in m_inputFormat by name, so index 2 gives " [2] name(
        ' 3) ". Trim removes the leading space Str adds to the index but not to the format.
        ' m_inputHeader must be assigned first.
        For i = 0 To UBound(m_inputHeader)
            s = s & " [" & Trim(Str(i)) & "] " & m_inputHeader(i) & "(" & Str(m_inputFormat.Item(m_inputHeader(i))) & ") " & vbCrLf
        Next
        res = s
        Return res
    End Function

End Class

''' <summary>
''' Carries settings between the parameter step and file writing. optInfo holds the column numbers
''' and type codes that makeOptionFile writes, and learnerInfo collects file names, column names and
''' per-column input formats, which getProfile renders as text.
''' </summary>
Public Class optInfo
    Public m_IDCol As Integer
    Public m_keyCol As Integer
    Public m_valueCol As Integer
    Public m_actualType() As Integer

    Public Sub New()
        ' ReDim to -1 leaves an empty array rather than Nothing, so UBound returns -1 and loops
        ' over it run zero times.
        ReDim m_actualType(-1)
    End Sub
End Class

Public Class learnerInfo
    Public m_iconKey As Integer
    Public m_ifoFile As String
    Public m_modFile As String
    Public m_IDColName As String
    Public m_targetColName As String
    Public m_keyColName As String
    Public m_valueColName As String
    Public m_inputHeader() As String
    Public m_inputFormat As System.Collections.Hashtable

    Public Sub New()
        m_inputFormat = New System.Collections.Hashtable()
    End Sub

    Public Function getProfile() As String
        'abstract   : return profile of append information
        'output     : profile str

        Dim buf As String = ""
        Dim i As Integer
        Dim profStr As String = ""

        profStr = "====== learnerInfo ======" & vbCrLf
        profStr = profStr & "iconKey: " & Str(m_iconKey) & vbCrLf
        profStr = profStr & "ifoFile: " & m_ifoFile & vbCrLf
        profStr = profStr & "modFile: " & m_modFile & vbCrLf
        profStr = profStr & "ID列: " & m_IDColName & vbCrLf
        profStr = profStr & "目的変数列: " & m_targetColName & vbCrLf
        profStr = profStr & "key列: " & m_keyColName & vbCrLf
        profStr = profStr & "value列: " & m_valueColName & vbCrLf
        ' New does not set m_inputHeader, so it must be assigned before this call. Each header
        ' gives a line like " [0] name( 3) ", with its format looked up in m_inputFormat by header
        ' name.
        For i = 0 To UBound(m_inputHeader)
           profStr = profStr & " [" & Trim(Str(i)) & "] " & m_inputHeader(i) & "(" & Str(m_inputFormat(m_inputHeader(i))) & ") " & vbCrLf
        Next i
        buf = profStr

        getProfile = buf
    End Function
End Class

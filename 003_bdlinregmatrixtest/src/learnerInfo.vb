''' <summary>
''' 学習器に関する情報を記録するクラス
''' </summary>
''' <remarks></remarks>
Public Class learnerInfo
    Public m_iconKey As Integer
    Public m_ifoFile As String
    Public m_modFile As String
    Public m_targetVarName As String
    Public m_expVarNames() As String
    Public m_inputHeader() As String
    ''' <summary>
    ''' Maps each name in m_inputHeader to its format value; getProfile reads it by header name, so
    ''' every header shown there needs a matching key here.
    ''' </summary>
    Public m_inputFormat As New Hashtable

    ''' <summary>
    ''' Builds a multi-line text: the scalar fields, the explanatory variable names on one
    ''' space-separated line, then one indexed line per input header. For example, header "x" at
    ''' index 0 with format 2 gives " [0] x( 2) ". Both arrays must be assigned before this call,
    ''' because UBound fails on an array that is Nothing.
    ''' </summary>
    Public Function getProfile() As String
        ' このクラスの内容物をStringで返す

        Dim res As String = ""  ' 返り値

        Dim i As Integer
        Dim prof As String = ""

        prof = "====== learnerInfo ======" & vbCrLf
        ' Str puts a leading space before a non-negative number, so a key of 5 prints as "iconKey:
        ' 5".
        prof = prof & "iconKey: " & Str(m_iconKey) & vbCrLf
        prof = prof & "ifoFile: " & m_ifoFile & vbCrLf
        prof = prof & "modFile: " & m_modFile & vbCrLf
        prof = prof & "目的変数: " & m_targetVarName & vbCrLf
        prof = prof & "説明変数:"
        For i = 0 To UBound(m_expVarNames)
            prof = prof & " " & m_expVarNames(i)
        Next i
        prof = prof & vbCrLf
        For i = 0 To UBound(m_inputHeader)
            prof = prof & " [" & Trim(Str(i)) & "] " & m_inputHeader(i) & "(" & Str(m_inputFormat.Item(m_inputHeader(i))) & ") " & vbCrLf
        Next

        res = prof

        Return (res)
    End Function


End Class

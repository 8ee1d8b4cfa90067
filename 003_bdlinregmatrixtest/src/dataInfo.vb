''' <summary>
''' Holds a data file path, ordered input header names and a format table keyed by those names, and
''' renders them as a text profile.
''' </summary>
Public Class dataInfo
    Public m_dataVdtFile As String
    Public m_inputHeader() As String
    ''' <summary>
    ''' getProfile looks up each header name here to print its format value.
    ''' </summary>
    Public m_inputFormat As Hashtable

    Public Sub New()
        '--- Data information
        m_inputFormat = New Hashtable
    End Sub

    ''' <summary>
    ''' returns the profile
    ''' </summary>
    Public Function getProfile() As String
        Dim profile As String = ""
        Dim i As Integer
        Dim txt As String = ""
        txt = "====== dataInfo ======"
        txt = txt & "vdtfile: " & m_dataVdtFile & vbCrLf
        ' m_inputHeader must be assigned before calling, since UBound needs an array.
        For i = 0 To UBound(m_inputHeader)
            txt = txt & " [" & Trim(Str(i)) & "] " & m_inputHeader(i) & _
                    "(" & Str(m_inputFormat.Item(m_inputHeader(i))) & ") " & vbCrLf
        Next
        profile = txt
        getProfile = profile
    End Function
End Class

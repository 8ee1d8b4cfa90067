''' <summary>
''' Holds one learner's settings: an icon key, info and model file paths, target and explanatory
''' variable names, and input column headers with a format for each header kept in a hashtable keyed
''' by header name. getProfile renders all of these as a multi-line text report.
''' </summary>
Public Class learnerInfo
  Public m_iconKey As Integer
  Public m_ifoFile As String
  Public m_modFile As String

  '学習用情報
  Public m_targetVarName As String
  Public m_expVarNames() As String
  Public m_inputHeader() As String
  Public m_inputFormat As New Hashtable

  Public Function getProfile() As String
    getProfile = ""

    Dim j As Integer
    Dim profile As String = ""

    profile = "====== learnerInfo ======" & vbCrLf
    profile = profile & "iconKey: " & Str(m_iconKey) & vbCrLf
    profile = profile & "ifoFile: " & m_ifoFile & vbCrLf
    profile = profile & "modFile: " & m_modFile & vbCrLf
    profile = profile & "目的変数: " & m_targetVarName & vbCrLf

    profile = profile & "説明変数:"
    For j = 0 To UBound(m_expVarNames)
      profile = profile & " " & m_expVarNames(j)
    Next
    profile = profile & vbCrLf

    For j = 0 To UBound(m_inputHeader)
      ' The format is looked up by the header text itself. Trim(Str(j)) drops the leading space
      ' Str adds, so index 0 prints as " [0] name( value) ".
      profile = profile & " [" & Trim(Str(j)) & "] " & m_inputHeader(j) & "(" & Str(m_inputFormat.Item(m_inputHeader(j))) & ") " & vbCrLf
    Next

    getProfile = profile

  End Function

End Class

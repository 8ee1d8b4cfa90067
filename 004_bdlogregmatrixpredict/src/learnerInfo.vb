''' <summary>
''' Holds a learner's key, its ifo and model file names, the target and explanatory variable names,
''' and the input columns with their format values looked up by column name, and getProfile renders
''' all of these as a readable multi-line text profile.
''' </summary>
Public Class learnerInfo
	Public m_iconKey As Integer
	Public m_ifoFile As String
	Public m_modFile As String
	Public m_targetVarName As String
	Public m_expVarNames() As String
	
	Public m_inputHeader() As String
	Public m_inputFormat As New Hashtable

Public Function getProfile() As String
Dim retStr As String = ""
Dim i As Integer
Dim outStr As String
	outStr = ""
	
	outStr = "====== learnerInfo ======" + VbCrLf
	outStr = outStr + "iconKey: " + Str(m_iconKey) + VbCrLf
	outStr = outStr + "ifoFile: " + m_ifoFile + VbCrLf
	outStr = outStr + "modFile: " + m_modFile + VbCrLf
	outStr = outStr + "目的変数: " + m_targetVarName + VbCrLf
	
	outStr = outStr + "説明変数:"
	For i = 0 To UBound(m_expVarNames)
		outStr = outStr + " " + m_expVarNames(i)
	Next
	outStr = outStr + VbCrLf
	
	For i = 0 To UBound(m_inputHeader)
		' Each column line looks like " [0] name( 3) ": Trim strips the leading space that Str
		' gives non-negative numbers from the index only.
		outStr = outStr + " " + "[" + Trim(Str(i)) + "] " + m_inputHeader(i) + "(" + Str(m_inputFormat(m_inputHeader(i))) + ") " + VbCrLf
	Next
	
	retStr = outStr
	Return retStr
End Function

End Class

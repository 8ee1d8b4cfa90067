''' <summary>
''' Holds one-based explanatory variable positions and data types, both starting empty.
''' </summary>
Public Class optInfo
	Public m_expVarPos() As Integer			' 説明変数の位置（１から始まる）
	Public m_actualType() As Integer		' データ型

Public Sub New()
	ReDim m_expVarPos(-1)
	ReDim m_actualType(-1)
End Sub

End Class

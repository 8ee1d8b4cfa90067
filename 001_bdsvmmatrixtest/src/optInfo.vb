''' <summary>
''' Holds target and explanatory column positions plus actual types for makeOptionFile. The arrays
''' start out empty.
''' </summary>
Public Class optInfo
  Public m_targetVarPos As Integer
  Public m_expVarPos() As Integer = {}
  Public m_actualType() As Integer = {}
End Class

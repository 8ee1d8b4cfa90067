''' <summary>
''' オプションを記録するクラス
''' </summary>
''' <remarks></remarks>
Public Class optInfo

    Public m_targetVarPos As Integer
    Public m_expVarPos() As Integer
    Public m_actualType() As Integer

#Region "Constructor"

    ''' <summary>
    ''' Starting both arrays as empty, not Nothing, lets the UBound loops in makeOptionFile run zero
    ''' times instead of failing.
    ''' </summary>
    Public Sub New()
        ReDim m_expVarPos(-1)
        ReDim m_actualType(-1)
    End Sub

#End Region

End Class

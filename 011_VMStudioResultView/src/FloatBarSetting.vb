''' <summary>
''' A BarSetting whose chart type becomes FloatBar after base construction.
''' </summary>
Public Class FloatBarSetting
    Inherits BarSetting

    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)

        m_chartType = ChartType.FloatBar
    End Sub

End Class

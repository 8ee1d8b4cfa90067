''' <summary>
''' Holds a data file path together with a base setting.
''' </summary>
Public Class ChartViewerSetting
    Public dataFilePath As String
    Public baseSetting As BaseSetting

End Class

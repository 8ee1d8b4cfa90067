''' <summary>
''' Chooses whether only the chart, only the sheet, or both are shown.
''' </summary>
Public Enum ViewMode As Integer
    showOnlyChart
    showOnlySheet
    showBoth
End Enum

''' <summary>
''' Pairs a data sheet name with a freshly created ResultView.BaseSetting.
''' </summary>
Public Class ChartInitSetting
	Public dataSheetName As String
	Public baseSetting As ResultView.BaseSetting

	Public Sub New()
		baseSetting = New ResultView.BaseSetting
	End Sub
End Class

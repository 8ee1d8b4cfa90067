' Base for scatter-style series that read X and Y columns once and draw them incrementally.
' SetData loads the columns into the public oneCol arrays, sets axis types and ranges, records
' maximumPointNo and leaves the Nevron series empty; subclasses then append points over time,
' tracked by currentPointNo. Resize and ValuesClear reset that progress, while SelectRegion,
' GetSelectScript and ApplySelect turn a dragged rectangle into selected points, a selection
' script and highlight colours.
Option Strict Off

Imports VMStudio.ResultView
Imports Nevron.NChart
Imports Nevron.Standard
Imports Nevron.Utility
Imports Nevron.GraphicsCore

Imports VMStudio.ResultView.BaseSetting

Namespace Global.VMStudio.ResultView
	Public MustInherit Class FastXYScatterSeries
		Inherits Series
		'XValSelectionMode=False=>select by y value
		'XValSelectionMode=True=>select by x value
		Protected Property XValSelectionMode() As Boolean
			Get
				XValSelectionMode = _XValSelectionMode
			End Get
			Set(ByVal Value As Boolean)
				_XValSelectionMode = Value
			End Set
		End Property

		''' <summary>
		''' Defaults to the y mode, so SelectRegion tests both coordinates unless a subclass sets
		''' it.
		''' </summary>
		Private _XValSelectionMode As Boolean = False
		Private _XColName As String
		Private _YColName As String
		''' <summary>
		''' Column data kept after SetData; oneCol_Y must be set before ValuesClear or Resize, which
		''' read its length.
		''' </summary>
		Public oneCol_X As Array
		Public oneCol_Y As Array
		Public oneCol_Z As Array
		Public oneCol_Label As Array

		''' <summary>
		''' currentPointNo is the next row to append and maximumPointNo the row count; together they
		''' track incremental drawing.
		''' </summary>
		Public currentPointNo As Integer
		Public maximumPointNo As Integer
		Public isIncreamentFlag As Boolean = True

		Private Sub Swap(ByRef i As ValueType, ByRef j As ValueType)
			Dim temp As Object
			temp = i
			i = j
			j = temp
		End Sub

		Public Overrides Sub InitStyle()

			MyBase.InitStyle()
			Dim xySeries As NXYScatterSeries = _series
		End Sub

		''' <summary>
		''' Points are coloured in order until either the values or the fill effects run out; a row
		''' ds reports selected gets RealDataColor brightened by 0.5, every other row the plain
		''' colour.
		''' </summary>
		Public Overrides Sub ApplySelect(ByVal ds As Object)

			Dim seriesStyle As NFillEffect
			Dim i As Integer
			Dim xySeries As NXYScatterSeries = _series
			For i = 0 To xySeries.Values.Count - 1
				If xySeries.Appearance.FillEffects.Count <= i Then
					Exit For
				End If
				seriesStyle = CType(xySeries.Appearance.FillEffects(i), NFillEffect)
				Dim outputColor As Color
				If Not IsNothing(ds) Then
					Dim isSelected As Boolean = ds.Selected(i)
					If isSelected Then
						outputColor = ColorUtil.GetBrightColor(RealDataColor, 0.5)
					Else
						outputColor = RealDataColor
					End If
				Else
					outputColor = RealDataColor
				End If

				seriesStyle.Color = outputColor
			Next

		End Sub

		''' <summary>
		''' Recolours the base's first legend entry with MarkerColor, so the base must return at
		''' least one item.
		''' </summary>
		Public Overloads Overrides Function GetLegendItems() As NLegendDataItemCollection
			Dim items As NLegendDataItemCollection = MyBase.GetLegendItems

			Dim item As NLegendDataItem = items(0)

			item.MarkFillEffect.Color = MarkerColor

			Return items

		End Function

		''' <summary>
		''' Normalises the rectangle so from holds the smaller corner, then intersects inclusive
		''' range filters on the series values: X only in x mode, X and Y otherwise, so a point
		''' exactly on an edge is selected.
		''' </summary>
		Public Overrides Function SelectRegion(ByVal p_from As Nevron.GraphicsCore.NVector, ByVal p_to As Nevron.GraphicsCore.NVector) As Nevron.NChart.NDataSeriesSubset
			Dim scatterSeries As NXYScatterSeries = _series
			Dim from As NVector = p_from
			Dim to_Renamed As NVector = p_to

			If from.x > to_Renamed.x Then
				Swap(from.x, to_Renamed.x)
			End If

			If from.y > to_Renamed.y Then
				Swap(from.y, to_Renamed.y)
			End If

			Dim subset As NDataSeriesSubset
			Dim res As NDataSeriesSubset = New NDataSeriesSubset
			Dim xValDataSeries, yValDataSeries As NDataSeries
			xValDataSeries = scatterSeries.XValues
			yValDataSeries = scatterSeries.Values

			Dim xGreaterSubSet, ySmallerSubSet As NDataSeriesSubset
			If XValSelectionMode = True Then
				'select by x value
				Dim xSmallerSubSet As NDataSeriesSubset
				xGreaterSubSet = xValDataSeries.Filter(Nevron.NChart.CompareMethod.GreaterOrEqual, from.x)
				xSmallerSubSet = xValDataSeries.Filter(Nevron.NChart.CompareMethod.SmallerOrEqual, to_Renamed.x)
				subset = xGreaterSubSet
				subset.Intersect(xSmallerSubSet)
			Else
				'select by y coordinate value
				xGreaterSubSet = xValDataSeries.Filter(Nevron.NChart.CompareMethod.GreaterOrEqual, from.x)
				ySmallerSubSet = yValDataSeries.Filter(Nevron.NChart.CompareMethod.GreaterOrEqual, from.y)
				Dim xSmallerSubSet, yGreaterSubSet As NDataSeriesSubset

				xSmallerSubSet = xValDataSeries.Filter(Nevron.NChart.CompareMethod.SmallerOrEqual, to_Renamed.x)
				yGreaterSubSet = yValDataSeries.Filter(Nevron.NChart.CompareMethod.SmallerOrEqual, to_Renamed.y)
				subset = xGreaterSubSet
				subset.Intersect(ySmallerSubSet)
				subset.Intersect(xSmallerSubSet)
				subset.Intersect(yGreaterSubSet)
			End If
			res.Combine(subset)
			Return res
		End Function

		''' <summary>
		''' The column names saved by SetData are joined with ScriptUtil's per-axis conditions into
		''' one sel call over table that requires both conditions.
		''' </summary>
		Public Overrides Function GetSelectScript(ByVal p_from As Nevron.GraphicsCore.NVector, ByVal p_to As Nevron.GraphicsCore.NVector, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAxis As ChartAxis) As String
			Dim xSelectScript As String = ScriptUtil.GetAxisSelectScript(_XColName, xAxis, p_from.x, p_to.x)
			Dim ySelectScript As String = ScriptUtil.GetAxisSelectScript(_YColName, yAxis, p_from.y, p_to.y)
			Return "result = sel( " & vbCrLf & _
					"  " & xSelectScript & vbCrLf & _
					"  and " & ySelectScript & vbCrLf & _
					"  , table );" & vbCrLf
		End Function

		''' <summary>
		''' The base result is ignored; False is returned only for an empty Y column, checked after
		''' the base call.
		''' </summary>
		Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
			MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
			Dim scatterSeries As NXYScatterSeries = _series
			If YCol = "" Then
				Return False
			End If

			Dim i As Integer
			_XColName = XCol
			_YColName = YCol

			If XCol <> "" Then
				oneCol_X = StringUtil.ReadMultiCol(ds, XCol)
				' The type of the first element decides the axis type.
				If oneCol_X.Length > 0 AndAlso oneCol_X(0).GetType.Name = "String" Then
					' A string first element makes a category axis: labels a, b, c give an axis
					' spanning 0 to 2.
					xAxis.Type = ChartAxisType.Dimension
					xAxis.Labels = CType(oneCol_X, String())
					xAxis.SetMinMaxRange(0, oneCol_X.Length - 1, False, True, True)

					scatterSeries.UseXValues = False
					scatterSeries.XValues.Clear()
					Dim xLength As Integer = ds.nRow
					For i = 0 To xLength - 1
						scatterSeries.XValues.Add(i)
					Next
				Else
					xAxis.Type = ChartAxisType.Numeric
					xAxis.SetMinMaxVal(oneCol_X, False)
					scatterSeries.UseXValues = True
					scatterSeries.XValues.Clear()
				End If
				maximumPointNo = oneCol_X.Length
			Else
				xAxis.Type = ChartAxisType.Numeric

				scatterSeries.UseXValues = False
				scatterSeries.XValues.Clear()
				Dim xLength As Integer = ds.nRow
				' Without an X column, X is the row index, so 4 rows give 0, 1, 2, 3 and the axis
				' is ranged over them.
				Dim array(xLength - 1) As Double
				For i = 0 To xLength - 1
					array(i) = i
				Next
				scatterSeries.XValues.FillFromEnumerable(array)
				xAxis.SetMinMaxVal(array, False)
				maximumPointNo = array.Length
			End If

			scatterSeries.Values.Clear()
			oneCol_Y = StringUtil.ReadMultiCol(ds, YCol)
			yAxis.Type = ChartAxisType.Numeric
			' Y scaling is skipped only for exactly AreaSeries or LineSeries; the exact type test
			' does not skip their subclasses.
			If Not Me.GetType.Equals(GetType(AreaSeries)) AndAlso Not Me.GetType.Equals(GetType(LineSeries)) Then
				yAxis.SetMinMaxVal(oneCol_Y, False)
			End If
			maximumPointNo = oneCol_Y.Length
			' X values filled above are cleared here, and maximumPointNo now follows the Y length,
			' so a successful SetData leaves both value lists empty for incremental drawing.
			scatterSeries.XValues.Clear()
			scatterSeries.Values.Clear()

			Return True
		End Function

		''' <summary>
		''' Restarts drawing from row 0 with ten points per step.
		''' </summary>
		Public Overloads Overrides Sub Resize()
			ValuesClear()
			oneStepAmount = 10
			currentPointNo = 0
			isDrawing = True
		End Sub

		Public Overrides Sub ValuesClear()
			Dim scatterSeries As NXYScatterSeries = _series
			maximumPointNo = oneCol_Y.Length
			scatterSeries.XValues.Clear()
			scatterSeries.Values.Clear()
			currentPointNo = 0
		End Sub

	End Class
End Namespace

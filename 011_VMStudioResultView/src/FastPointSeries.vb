' Draws a point chart series on top of the incremental scatter base, with optional Z values for a
' 3D chart, a label column and a per-row colour column. SetData runs the base loader first, then
' records the chart dimension, stores the Z and label arrays and, when a colour column is given,
' builds one colour per row for ApplySelect and GetLegendItems to use. InitStyle copies the point,
' border and label settings onto the Nevron series. Points are not loaded at once: ValuesClear
' empties the series and each TimerTick appends the next block of X/Y values until maximumPointNo
' is reached.
Option Strict Off

Imports VMStudio.ResultView
Imports Nevron.NChart
Imports Nevron.Standard
Imports Nevron.GraphicsCore
Imports Nevron.Utility

Namespace Global.VMStudio.ResultView
	Public Class FastPointSeries
		Inherits FastXYScatterSeries

		Public Sub New()
			MyBase.New()

		End Sub
		''' <summary>
		''' Maps a point style to a legend mark, with 3D styles falling back to flat shapes; a style
		''' not listed reaches the end of the function, which returns the enum's default value.
		''' </summary>
		Private Function GetLegendMark(ByVal mark As Nevron.NChart.PointStyle) As Nevron.NChart.LegendMarkShape
			Select Case mark
				Case PointStyle.Diamond
					Return LegendMarkShape.Diamond
				Case PointStyle.HollowCircle
					Return LegendMarkShape.HollowCircle
				Case PointStyle.HollowSquare
					Return LegendMarkShape.HollowSquare
				Case PointStyle.LowerSphereGallery
					Return LegendMarkShape.HollowCircle
				Case PointStyle.LowerTetraGallery
					Return LegendMarkShape.HollowSquare
				Case PointStyle.RegularTriangle
					Return LegendMarkShape.RegularTriangle
				Case PointStyle.Cone
					Return LegendMarkShape.Diamond
				Case PointStyle.Cross
					Return LegendMarkShape.Cross
				Case PointStyle.Pyramid
					Return LegendMarkShape.Square
				Case PointStyle.Upstroke
					Return LegendMarkShape.Square
				Case PointStyle.DiagonalCross
					Return LegendMarkShape.DiagonalCross
			End Select
		End Function


		''' <summary>
		''' Chart2D or Chart3D, set by the last SetData call depending on whether a Z column was
		''' given; before any SetData it is the enum's default.
		''' </summary>
		Public Overrides ReadOnly Property Dimension() As ChartDimension
			Get
				Return _dimension
			End Get
		End Property
		Private _dimension As ChartDimension
		Private _pointSize As Single
		<System.ComponentModel.DefaultValue(1.0F)> _
		Public Property PointSize() As Single
			Get
				PointSize = _pointSize
			End Get
			Set(ByVal Value As Single)
				_pointSize = Value
			End Set
		End Property

		Private _pointType As PointType
		<System.ComponentModel.DefaultValue(GetType(PointType), "DiagonalCross")> _
		Public Property PointType() As PointType
			Get
				PointType = _pointType
			End Get
			Set(ByVal Value As PointType)
				_pointType = Value
			End Set
		End Property

		''' <summary>
		''' With a colour column, each point gets its row colour, brightened by 0.3 while the series
		''' is active and by a further 0.5 when ds reports the row selected, so an active selected
		''' point is brightened twice; without one, the base single-colour logic runs. Errors are
		''' shown in a message box and not rethrown.
		''' </summary>
		Public Overrides Sub ApplySelect(ByVal ds As Object)
			Dim pointSeries As NPointSeries = _series
			Try
				If _useColorCol = True Then
					Dim seriesStyle As NFillEffect
					Dim i As Integer
					For i = 0 To pointSeries.Values.Count - 1
						seriesStyle = CType(pointSeries.Appearance.FillEffects(i), NFillEffect)
						Dim outputColor As Color
						outputColor = _dataColors(i)
						If Me.Active = True Then
							Dim maxbrightness As Double = 0.3
							outputColor = ColorUtil.GetBrightColor(outputColor, maxbrightness)
						Else
							outputColor = outputColor
						End If

						Dim isSelected As Boolean
						If Not IsNothing(ds) Then
							isSelected = ds.Selected(i)
							If isSelected = True Then
								Dim maxbrightness As Double = 0.5
								outputColor = ColorUtil.GetBrightColor(outputColor, maxbrightness)
							End If
						End If
						seriesStyle.Color = outputColor
					Next
					' Returning here keeps the base call below from replacing the per-row colours
					' with the single series colour.
					Exit Sub
				End If
				MyBase.ApplySelect(ds)

			Catch
				MsgBox(Err.Description)
			End Try
		End Sub

		Public Overrides Sub InitStyle()
			MyBase.InitStyle()
			Dim pointSeries As NPointSeries = _series
			pointSeries.Markers.Visible = False

			pointSeries.PointStyle = CType(EnumUtil.EnumConvert(_pointType, GetType(Nevron.NChart.PointStyle)), Nevron.NChart.PointStyle)
			pointSeries.Size = _pointSize

			pointSeries.PointBorder.Width = BorderWidth
			pointSeries.PointBorder.Pattern = CType(EnumUtil.EnumConvert(Me.BorderPattern, GetType(Nevron.GraphicsCore.LinePattern)), Nevron.GraphicsCore.LinePattern)
			pointSeries.PointBorder.Color = BorderColor

			If DataLabelVisible = True Then
				pointSeries.DataLabels.Mode = Nevron.NChart.DataLabelsMode.Text
			Else
				pointSeries.DataLabels.Mode = Nevron.NChart.DataLabelsMode.None
			End If
		End Sub

		Protected Overrides Sub CreateSeries(ByVal seriesCollection As NSeriesCollection)
			_series = seriesCollection.Add(Nevron.NChart.SeriesType.Point)
			TypeName = "散布図"
		End Sub

		Private _colorGen As ColorUtil
		Private _useColorCol As Boolean
		Private _dataColors() As Color
		''' <summary>
		''' With a colour column, builds one legend entry per element of the generator's DataArray,
		''' each with the current point shape and the colour ColorUtil.GetColor gives for its index;
		''' otherwise the base entries are used.
		''' </summary>
		Public Overrides Function GetLegendItems() As NLegendDataItemCollection
			If _useColorCol = True Then
				' Create a legend data items collection
				Dim items As New NLegendDataItemCollection

				' the legend data items collection will be created for each value in the X domain
				Dim arColor As ArrayList = _colorGen.DataArray
				' Go through each value in the title array
				Dim i As Integer
				For i = 0 To arColor.Count - 1
					' Create a legend data item
					Dim item As New NLegendDataItem

					' Set the text 
					item.Text = CType(arColor(i), String)

					' Set the mark shape
					item.MarkShape = GetLegendMark(Me.PointType)
					item.MarkFillEffect.Color = ColorUtil.GetColor(i)

					' Add the item to the legend data items collection
					items.Add(item)
				Next

				' Return the legend data items
				Return items
			End If
			Return MyBase.GetLegendItems()
		End Function

		''' <summary>
		''' Returns what the base returned.
		''' </summary>
		Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean
			Dim result As Boolean = MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
			Dim pointSeries As NPointSeries = _series
			Dim i As Integer
			Dim oneCol As Array

			' A non-empty Z column switches the series to Z values, scales the Z axis to that
			' column and makes Dimension report a 3D chart.
			If ZCol <> "" Then
				pointSeries.UseZValues = True
				zAXis.Type = ChartAxisType.Numeric
				oneCol = DSUtil.GetOneCol(ds, ZCol)
				zAXis.SetMinMaxVal(oneCol, False)
				_dimension = ChartDimension.Chart3D
				oneCol_Z = oneCol
			Else
				_dimension = ChartDimension.Chart2D
			End If

			' The labels are only cleared and the label column stored in oneCol_Label here; this
			' class does not write them back to the series.
			If VCol <> "" Then
				pointSeries.Labels.Clear()
				oneCol = StringUtil.ReadMultiCol(ds, VCol)
				oneCol_Label = oneCol
			End If

			' The colour column fills _dataColors with one generator colour per row; if the column
			' cannot be read, colouring is switched off.
			If WCol <> "" Then
				Dim XLength As Integer = pointSeries.Values.Count
				oneCol = DSUtil.GetOneCol(ds, WCol)
				If Not IsNothing(oneCol) Then
					XLength = oneCol.Length
				End If
				_colorGen = New ColorUtil()
				_useColorCol = True

				' ReDim takes an upper bound, so 5 rows give indices 0 to 5; the loop fills 0 to 4
				' and the last slot keeps the default colour.
				ReDim _dataColors(XLength)
				If Not IsNothing(oneCol) Then
					_colorGen.RegistData(oneCol)
					For i = 0 To XLength - 1
						_dataColors(i) = _colorGen.GetDataColor(oneCol(i))
					Next
				Else
					_useColorCol = False
				End If
			Else
				_useColorCol = False
			End If
			Return result
		End Function

		Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
			Return BaseSetting.BaseChartType.Point
		End Function

		Public Overrides Function IsIncremental() As Boolean
			Return isIncreamentFlag
		End Function

		''' <summary>
		''' Unlike the base Resize, this neither clears the series nor resets currentPointNo; it
		''' only recomputes the step size from the Y count and restarts drawing.
		''' </summary>
		Public Overrides Sub Resize()
			SetOneStepAmount(oneCol_Y.Length)
			isDrawing = True
		End Sub

		Public Overrides Sub ValuesClear()
			Dim scatterSeries As NXYScatterSeries = _series

			maximumPointNo = oneCol_Y.Length
			scatterSeries.XValues.Clear()
			scatterSeries.Values.Clear()
			currentPointNo = 0
		End Sub

		''' <summary>
		''' Appends a full step while it still ends before the last index, otherwise the rest. With
		''' 25 points and a step of 10, ticks add rows 0–9 and 10–19; then 20+10 = 30 &gt; 24, so
		''' the third tick adds 20–24, sets currentPointNo to 25 and clears isDrawing.
		''' </summary>
		Public Overrides Sub TimerTick()
			Dim scatterSeries As NXYScatterSeries = _series
			Dim i As Integer
			Try
				If currentPointNo + oneStepAmount <= maximumPointNo - 1 Then
					' not called from controls, called from timer.
					isDrawing = True
					For i = currentPointNo To currentPointNo + oneStepAmount - 1
						' Without an X column, each point's X is its 1-based row number.
						If IsNothing(oneCol_X) Then
							scatterSeries.XValues.Add(i + 1)
						Else
							scatterSeries.XValues.Add(oneCol_X(i))
						End If
						scatterSeries.Values.Add(oneCol_Y(i))
					Next
					currentPointNo = currentPointNo + oneStepAmount

				Else
					' not called from controls, called from timer.
					For i = currentPointNo To maximumPointNo - 1
						If IsNothing(oneCol_X) Then
							scatterSeries.XValues.Add(i + 1)
						Else
							scatterSeries.XValues.Add(oneCol_X(i))
						End If
						scatterSeries.Values.Add(oneCol_Y(i))
					Next
					currentPointNo = maximumPointNo
					isDrawing = False
				End If
			Catch ex As Exception
				' The error is shown and then rethrown, so the timer's caller still receives it.
				MsgBox("XYScatterSeries/TimeTick:" & vbCr & ex.Message)
				Throw ex
			End Try
		End Sub


	End Class
End Namespace

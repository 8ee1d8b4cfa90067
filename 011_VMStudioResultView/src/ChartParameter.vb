' Holds the display settings of one chart (dimension, view angles, zoom, size, depth, style,
' position) and keeps them in step with a Nevron view and chart once both are attached. Until then
' every setter stores its value in a backing field and raises the Changed flag. Once a view and a
' chart are both present, SetValue pushes all stored values across in one pass, running Init first
' so that a pending dimension change applies its preset sizes. While attached, the getters read
' live values from the Nevron objects and refresh the backing fields, and the setters write
' straight through. Width, height and the X and Y depths are scaled by the aspect ratio, and the
' direction of that scaling depends on the chart style.
Imports System.ComponentModel

#Region "Parameters"

''' <summary>
''' チャートパラメータクラス
''' </summary>
<Serializable()> _
Public Class ChartParameter

	''' <summary>
	''' チャートが指すNevronView
	''' </summary>
	Private _view As Nevron.Standard.NView

	''' <summary>
	''' チャートが指すNevronChartオブジェクト
	''' </summary>
	Private _chart As Nevron.NChart.NChart

	''' <summary>
	''' チャートの次元数を保持します
	''' </summary>
	Private _viewDimension As ChartDimension

	''' <summary>
	''' 初期化をすべきかどうかを保持するフラグ
	''' </summary>
	Private _needInit As Boolean

	''' <summary>
	''' パラメータが変更されたかどうか
	''' </summary>
	Private _changed As Boolean

	''' <summary>
	''' グラフのNevronオブジェクトを設定します
	''' </summary>
	Friend Property NevronView() As Nevron.Standard.NView
		Get
			Return Me._view
		End Get
		Set(ByVal Value As Nevron.Standard.NView)
			' Attaching either object retries SetValue when values are pending. SetValue acts only
			' once both view and chart are present, so the two may be attached in either order.
			Me._view = Value
			If Me._changed Then SetValue()
		End Set
	End Property

	''' <summary>
	''' グラフのNevronオブジェクトを設定します
	''' </summary>
	Friend Property NevronChart() As Nevron.NChart.NChart
		Get
			Return Me._chart
		End Get
		Set(ByVal Value As Nevron.NChart.NChart)
			Me._chart = Value
			If Me._changed Then SetValue()
		End Set
	End Property

	''' <summary>
	''' パラメータが変更されたかどうかを保持するフラグ
	''' </summary>
	Friend Property Changed() As Boolean
		Get
			Return Me._changed
		End Get
		Set(ByVal Value As Boolean)
			Me._changed = Value
		End Set
	End Property

	''' <summary>
	''' PredefieldChartStyleに依存しないアスペクト比を求めます
	''' </summary>
	Private ReadOnly Property ConditionalAspectRatio() As Double
		Get
			' Vertical charts use the ratio as given and every other style uses its reciprocal, so
			' the ratio stretches width on vertical charts and height on the rest. With a ratio of
			' 2, Vertical gives 2 and any other style gives 0.5.
			If Me._chartStyle = PredefinedChartStyle.Vertical Then
				Return Me._AspectRatio
			Else
				Return 1 / Me._AspectRatio
			End If
		End Get
	End Property

	''' <summary>
	''' アスペクト比を取得または設定します
	''' </summary>
	Friend Property AspectRatio() As Double
		Get
			Return Me._AspectRatio
		End Get
		Set(ByVal Value As Double)
			Me._AspectRatio = Value
			' A zero ratio is replaced by 1, because ConditionalAspectRatio divides by it and the
			' depth and size conversions divide or multiply by it.
			If 0 = Me._AspectRatio Then Me._AspectRatio = 1

			' Re-assigning the stored width and height through their setters rescales an attached
			' chart to the new ratio, or marks the parameters changed when no chart is attached.
			Me.Width = Me._width
			Me.Height = Me._height
		End Set
	End Property

#Region "実体"
	''' <summary>
	''' チャートの次元数を取得または設定します
	''' </summary>
	<DefaultValue(GetType(ChartDimension), "None")> _
	Public Property Dimension() As ChartDimension
		Get
			Return Me._viewDimension
		End Get
		Set(ByVal Value As ChartDimension)
			' Setting the same dimension again returns here, so no re-initialisation is queued.
			If Me._viewDimension = Value Then Return

			Me._viewDimension = Value
			' Both flags are raised so that Init, called now or later from SetValue, resets the
			' projection and sizes. Init does nothing until both view and chart are attached.
			Me._needInit = True
			Me._changed = True

			Me.Init()
		End Set
	End Property

	Private _Elevetion As Single
	<DefaultValue(0)> _
	Public Property Elevetion() As Single
		Get
			' This is the pattern shared by the view properties below. With no view attached the
			' stored value is returned; otherwise the live view value is returned and copied into
			' the backing field, so a later SetValue re-applies it.
			If IsNothing(Me._view) Then
				Return Me._Elevetion
			Else
				Me._Elevetion = Me._view.Elevation
				Return Me._view.Elevation
			End If
		End Get
		Set(ByVal Value As Single)
			Me._Elevetion = Value

			' Without a view the value waits in the backing field, and Changed makes the next
			' SetValue push it. With a view it is written straight through.
			If IsNothing(Me._view) Then
				Me._changed = True
			Else
				Me._view.Elevation = Value
			End If
		End Set
	End Property

	Private _PerspectiveAngle As Single
	<DefaultValue(60)> _
	Public Property PerspectiveAngle() As Single
		Get
			If IsNothing(Me._view) Then
				Return Me._PerspectiveAngle
			Else
				Me._PerspectiveAngle = Me._view.PerspectiveAngle
				Return Me._view.PerspectiveAngle
			End If
		End Get
		Set(ByVal Value As Single)
			Me._PerspectiveAngle = Value

			If IsNothing(Me._view) Then
				Me._changed = True
			Else
				Me._view.PerspectiveAngle = Value
			End If
		End Set
	End Property

	Private _Projection As ProjectionType
	<DefaultValue(GetType(ProjectionType), "Orthogonal")> _
	Public Property Projection() As ProjectionType
		Get
			If IsNothing(Me._view) Then
				Return Me._Projection
			Else
				' EnumUtil.EnumConvert maps between the view's projection enum and this class's
				' ProjectionType, in both directions.
				Me._Projection = CType(EnumUtil.EnumConvert(Me._view.Projection, GetType(ProjectionType)), ProjectionType)
				Return Me._Projection
			End If
		End Get
		Set(ByVal Value As ProjectionType)
			Me._Projection = Value

			If IsNothing(Me._view) Then
				Me._changed = True
			Else
				Me._view.Projection = CType(EnumUtil.EnumConvert(Value, GetType(Nevron.GraphicsCore.ProjectionType)), Nevron.GraphicsCore.ProjectionType)
			End If
		End Set
	End Property

	Private _Rotation As Single
	<DefaultValue(0)> _
	Public Property Rotation() As Single
		Get
			If IsNothing(Me._view) Then
				Return Me._Rotation
			Else
				Me._Rotation = Me._view.Rotation
				Return Me._view.Rotation
			End If
		End Get
		Set(ByVal Value As Single)
			Me._Rotation = Value

			If IsNothing(Me._view) Then
				Me._changed = True
			Else
				Me._view.Rotation = Value
			End If
		End Set
	End Property

	Private _ViewerRotation As Single
	<DefaultValue(0)> _
	Public Property ViewerRotation() As Single
		Get
			If IsNothing(Me._view) Then
				Return Me._ViewerRotation
			Else
				Me._ViewerRotation = Me._view.ViewerRotation
				Return Me._view.ViewerRotation
			End If
		End Get
		Set(ByVal Value As Single)
			Me._ViewerRotation = Value

			If IsNothing(Me._view) Then
				Me._changed = True
			Else
				Me._view.ViewerRotation = Value
			End If
		End Set
	End Property

	Private _XDepth As Single
	<DefaultValue(0)> _
	Public Property XDepth() As Single
		Get
			If IsNothing(Me._view) Then
				Return Me._XDepth
			Else
				' The backing field keeps the view value divided by the aspect ratio, and SetValue
				' multiplies it back. For example, a view XDepth of 10 with ratio 2 is stored as 5
				' and re-applied as 10. The getter itself returns the raw view value.
				Me._XDepth = CType(Me._view.XDepth / Me._AspectRatio, Single)
				Return Me._view.XDepth
			End If
		End Get
		Set(ByVal Value As Single)
			Me._XDepth = Value

			If IsNothing(Me._view) Then
				Me._changed = True
			Else
				Me._view.XDepth = Value
			End If
		End Set
	End Property

	Private _YDepth As Single
	<DefaultValue(0)> _
	Public Property YDepth() As Single
		Get
			If IsNothing(Me._view) Then
				Return Me._YDepth
			Else
				' This mirrors XDepth: the value is stored as the view value times the ratio and
				' divided back in SetValue, so a view YDepth of 10 with ratio 2 is stored as 20.
				Me._YDepth = CType(Me._view.YDepth * Me._AspectRatio, Single)
				Return Me._view.YDepth
			End If
		End Get
		Set(ByVal Value As Single)
			Me._YDepth = Value

			If IsNothing(Me._view) Then
				Me._changed = True
			Else
				Me._view.YDepth = Value
			End If
		End Set
	End Property

	Private _Zoom As Single
	''' <summary>
	''' ズームを設定します
	''' </summary>
	<DefaultValue(100)> _
	Public Property Zoom() As Single
		Get
			If IsNothing(Me._view) Then
				Return Me._Zoom
			Else
				Me._Zoom = Me._view.Zoom
				Return Me._view.Zoom
			End If
		End Get
		Set(ByVal Value As Single)
			Me._Zoom = Value

			If IsNothing(Me._view) Then
				Me._changed = True
			Else
				Me._view.Zoom = Value
			End If
		End Set
	End Property


	Private _width As Single
	''' <summary>
	''' 横幅を設定します
	''' </summary>
	<DefaultValue(70.0F)> _
	Public Property Width() As Single
		Get
			If IsNothing(Me._chart) Then
				Return Me._width
			Else
				' The chart holds the width multiplied by ConditionalAspectRatio, so it is divided
				' back here. A chart width of 140 with ratio 2 on a vertical chart reads as 70.
				Me._width = CType(Me._chart.Width / Me.ConditionalAspectRatio, Single)
				Return Me._width
			End If
		End Get
		Set(ByVal Value As Single)
			Me._width = Value

			If IsNothing(Me._chart) Then
				Me.Changed = True
			Else
				' This applies the same factor the getter divides out. Width 70 with ratio 2 gives
				' a chart width of 140 in Vertical style and 35 in any other style.
				Me._chart.Width = CType(Value * Me.ConditionalAspectRatio, Single)
			End If
		End Set
	End Property

	Private _height As Single
	''' <summary>
	''' 高さを設定します
	''' </summary>
	<DefaultValue(70.0F)> _
	Public Property Height() As Single
		Get
			If IsNothing(Me._chart) Then
				Return Me._height
			Else
				' Height uses the inverse of the Width scaling, so with ratio 2 on a vertical
				' chart a chart height of 35 reads as 70.
				Me._height = CType(Me._chart.Height * Me.ConditionalAspectRatio, Single)
				Return Me._height
			End If
		End Get
		Set(ByVal Value As Single)
			Me._height = Value

			If IsNothing(Me._chart) Then
				Me.Changed = True
			Else
				Me._chart.Height = CType(Value / Me.ConditionalAspectRatio, Single)
			End If
		End Set
	End Property

	Private _depth As Single
	''' <summary>
	''' 奥行きを設定します
	''' </summary>
	<DefaultValue(10.0F)> _
	Public Property Depth() As Single
		Get
			If IsNothing(Me._chart) Then
				Return Me._depth
			Else
				' Depth is passed through without aspect scaling.
				Me._depth = Me._chart.Depth
				Return Me._chart.Depth
			End If
		End Get
		Set(ByVal Value As Single)
			Me._depth = Value

			If IsNothing(Me._chart) Then
				Me.Changed = True
			Else
				Me._chart.Depth = Value
			End If
		End Set
	End Property

	Private _chartStyle As PredefinedChartStyle
	''' <summary>
	''' チャートスタイル(縦棒グラフ、横棒グラフ、円グラフ、折れ線グラフ...)を設定します
	''' </summary>
	<DefaultValue(GetType(PredefinedChartStyle), "Vertical")> _
	Public Property ChartStyle() As PredefinedChartStyle
		Get
			If IsNothing(Me._chart) Then
				Return Me._chartStyle
			Else
				Me._chartStyle = CType(EnumUtil.EnumConvert(Me._chart.PredefinedChartStyle, GetType(PredefinedChartStyle)), PredefinedChartStyle)
				Return Me._chartStyle
			End If
		End Get
		Set(ByVal Value As PredefinedChartStyle)
			Me._chartStyle = Value

			If IsNothing(Me._chart) Then
				Me.Changed = True
			Else
				Me._chart.PredefinedChartStyle = CType(EnumUtil.EnumConvert(Value, GetType(Nevron.NChart.PredefinedChartStyle)), Nevron.NChart.PredefinedChartStyle)
			End If

			' ConditionalAspectRatio depends on the style, so width and height are re-applied
			' after a style change to move the ratio onto the other axis.
			Me.Width = Me._width
			Me.Height = Me._height
		End Set
	End Property

	Private _Location As System.Drawing.PointF
	''' <summary>
	''' グラフのX, Yの絶対値を返します
	''' </summary>
	Public Property Position() As System.Drawing.PointF
		Get
			If IsNothing(Me._chart) Then
				Return Me._Location
			Else
				' Only the margin location is read back; the setter always gives the margins a
				' fixed 100 by 100 size.
				Me._Location = Me._chart.Margins.Location
				Return Me._chart.Margins.Location
			End If
		End Get
		Set(ByVal Value As System.Drawing.PointF)
			Me._Location = Value

			If IsNothing(Me._chart) Then
				Me.Changed = True
			Else
				Me._chart.Margins = New System.Drawing.RectangleF(Value, New System.Drawing.SizeF(100, 100))
			End If
		End Set
	End Property
#End Region

#Region "Nevron"
	''' <summary>
	''' Starts at 1 so that the width, height and depth scaling is neutral until a ratio is set.
	''' </summary>
	Private _AspectRatio As Double = 1
	Private _x As Single
	Private _y As Single
#End Region

	Public Sub New()
		Dim info As System.Reflection.PropertyInfo()
		' GetProperties returns public properties only, so the Friend properties such as
		' AspectRatio and Changed receive no defaults here.
		info = Me.GetType().GetProperties()
		For Each prop As Reflection.PropertyInfo In info
			' Only properties that can be both read and written, and that carry a DefaultValue
			' attribute found through TypeDescriptor, are assigned.
			If Not prop.CanRead Or Not prop.CanWrite Then
				Continue For
			End If

			Dim vv As DefaultValueAttribute = CType(TypeDescriptor.GetProperties(Me)(prop.Name).Attributes(GetType(DefaultValueAttribute)), DefaultValueAttribute)

			Dim infoName As String = prop.Name
			If Not IsNothing(vv) Then
				' The assignment runs through each setter. With no view or chart attached yet, the
				' setters only fill backing fields and raise Changed.
				prop.SetValue(Me, vv.Value, Nothing)
			End If

		Next
		' Defaults are not a user change, so the flag raised by the setters above is cleared.
		' Attaching view and chart therefore pushes nothing until Changed is raised again.
		Me._changed = False
	End Sub

	''' <summary>
	''' NevronChartの初期化を行います
	''' </summary>
	Public Sub Init()
		' Runs only while a dimension change is pending and both view and chart exist. The flag is
		' cleared so the presets are applied once per change; a dimension other than Chart2D or
		' Chart3D clears it without changing anything.
		If Me._needInit AndAlso (Not IsNothing(Me._view) And Not IsNothing(Me._chart)) Then
			Me._needInit = False

			Select Case Me._viewDimension
				Case ChartDimension.Chart2D
					' The 2D and 3D cases differ in the predefined projection passed to the view
					' and in the preset depth (10 versus 70). Width and height are set through the
					' setters, so they are scaled by the aspect ratio and also overwrite the
					' stored values.
					Me._view.SetPredefinedProjection(CType(0, Nevron.GraphicsCore.PredefinedProjection))

					Me.Width = 70
					Me.Height = 70
					Me.Depth = 10

					Exit Select
				Case ChartDimension.Chart3D
					Me._view.SetPredefinedProjection(CType(7, Nevron.GraphicsCore.PredefinedProjection))

					Me.Width = 70
					Me.Height = 70
					Me.Depth = 70

					Exit Select
			End Select
		End If
	End Sub

	''' <summary>
	''' パラメータをNevronChartオブジェクトに設定します
	''' </summary>
	Public Sub SetValue()
		If Me._changed AndAlso (Not IsNothing(Me._view) And Not IsNothing(Me._chart)) Then
			' Init runs first, so a pending dimension change replaces the stored width, height and
			' depth with its presets before they are pushed.
			Me.Init()
			' The flag is cleared before the push. The values below are written to the Nevron
			' objects directly rather than through the property setters.
			Me._changed = False

			Me._chart.PredefinedChartStyle = DirectCast(EnumUtil.EnumConvert(Me._chartStyle, GetType(Nevron.NChart.PredefinedChartStyle)), Nevron.NChart.PredefinedChartStyle)
			' This uses the same scaling as the Width and Height setters: width is multiplied by
			' ConditionalAspectRatio and height is divided by it.
			Me._chart.Width = CType(Me._width * Me.ConditionalAspectRatio, Single)
			Me._chart.Height = CType(Me._height / Me.ConditionalAspectRatio, Single)
			Me._chart.Depth = Me._depth
			Me._chart.Margins = New System.Drawing.RectangleF(Me._Location, New System.Drawing.SizeF(100, 100))

			Me._view.Elevation = Me._Elevetion
			Me._view.PerspectiveAngle = Me._PerspectiveAngle
			Me._view.Projection = DirectCast(EnumUtil.EnumConvert(Me._Projection, GetType(Nevron.GraphicsCore.ProjectionType)), Nevron.GraphicsCore.ProjectionType)
			Me._view.Rotation = Me._Rotation
			Me._view.ViewerRotation = Me._ViewerRotation
			' The stored X and Y depths are rescaled here, the inverse of the division and
			' multiplication their getters apply when storing them.
			Me._view.XDepth = CType(Me._XDepth * Me._AspectRatio, Single)
			Me._view.YDepth = CType(Me._YDepth / Me._AspectRatio, Single)
			Me._view.Zoom = Me._Zoom
		End If
	End Sub

	''' <summary>
	''' 一部パラメータを、正面から見たときと同じ状態に戻します
	''' </summary>
	Public Sub SetPlanarView()
		' Writes to the view directly and expects one to be attached. The backing fields are left
		' as they are, but the getters read these values from the view while it is attached.
		Me._view.Elevation = 0
		Me._view.PerspectiveAngle = 0
		Me._view.Rotation = 0
		Me._view.ViewerRotation = 0
		Me._view.Zoom = 100
	End Sub
End Class
#End Region

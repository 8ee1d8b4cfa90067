' Holds per-layer chart display settings and copies them to and from a layer's property list under
' fixed string keys. LayerSetting keeps axis, data-label, marker and border choices on top of
' LayerSettingBase, and HistSetting adds histogram binning and range values on top of that.
' Writing goes base-first down the chain, with each level adding its own keys to the same
' propList. Filling also runs base-first and returns False as soon as a base level reports
' failure. The shared Get...Enum and Get...Str helpers translate between Nevron.Chart enum values
' and the Japanese display labels declared here, and fall back to a fixed default when nothing
' matches.
Imports Nevron.Chart

''' <summary>
''' Settings for one chart layer, identified by the index and group index passed to the base
''' constructor. Each field starts from its declared default and changes only through an explicit
''' property set or when FillPropertyFromLayer finds a stored value of the right type.
''' </summary>
Public Class LayerSetting
    Inherits LayerSettingBase

#Region "Declaration"
    ''' <summary>
    ''' Which standard axes the layer plots against: primary X and Y unless a stored layer says
    ''' otherwise.
    ''' </summary>
    Protected m_xAxis As StandardAxis = StandardAxis.PrimaryX
    Protected m_yAxis As StandardAxis = StandardAxis.PrimaryY
    Protected m_showDataLabel As Boolean = False
    ''' <summary>
    ''' This field has no initializer, so it holds the DataLabelFormat enum's default value until a
    ''' property set or a stored value replaces it.
    ''' </summary>
    Protected m_dataLabelFormat As DataLabelFormat
    Protected m_dataLabelLocation As DataLabelLocation = DataLabelLocation.Top
    ''' <summary>
    ''' This field also has no initializer, so it starts at 0.
    ''' </summary>
    Protected m_dataLabelTransparency As Single
    ''' <summary>
    ''' getColor fills this when each instance is created. layerDataColor reads and writes this same
    ''' field, so the data colour and the marker colour are one value.
    ''' </summary>
    Protected m_markerColor As Color = getColor(FillColorTable)
    Protected m_showMarker As Boolean = False
    Protected m_markerStyle As MarkerStyle = MarkerStyle.Cylinder
    ''' <summary>
    ''' Stored in the unscaled unit that goes into propList. layerMarkerSize multiplies by 20, so
    ''' the default 2.0 appears as 40 through the property.
    ''' </summary>
    Protected m_markerSize As Single = 2.0F
    ''' <summary>
    ''' FillPropertyFromLayer reads this from propList under Key_LayerMarkerTransPercent, and
    ''' layerMarkerTransparency exposes it. The default is 10.
    ''' </summary>
    Protected m_markerTransPercent As Single = 10.0F
    Protected m_borderPattern As BorderPattern = BorderPattern.Solid
    Protected m_borderWidth As Integer = 1
    Protected m_borderColor As Color = getColor(BorderColorTable)

    ''' <summary>
    ''' Key names for the layer's propList. A stored list is matched by these exact strings, so if
    ''' one is renamed, FillPropertyFromLayer skips values written under the old name and keeps the
    ''' field's current value.
    ''' </summary>
    Public Shared ReadOnly Key_LayerXAxis As String = "XAxis"
    Public Shared ReadOnly Key_LayerYAxis As String = "YAxis"
    Public Shared ReadOnly Key_LayerDataLabelVisible As String = "DataLabelVisible"
    Public Shared ReadOnly Key_LayerDataLabelFormat As String = "DataLabelFormat"
    Public Shared ReadOnly Key_LayerDataLabelLocation As String = "DataLabelLocation"
    Public Shared ReadOnly Key_LayerDataLabelTransparency As String = "DataLabelTransparency"
    Public Shared ReadOnly Key_LayerMarkerColor As String = "MarkerColor"

    Private Shared m_defaultDataColor As Color = Color.Aqua
    Public Shared ReadOnly Key_LayerMarkerVisible As String = "MarkerVisible"
    Public Shared ReadOnly Key_LayerMarkerStyle As String = "MarkerStyle"
    Public Shared ReadOnly Key_LayerMarkerSize As String = "MarkerSize"
    Public Shared ReadOnly Key_LayerMarkerTransPercent As String = "MarkerTransperencyPercent"
    Public Shared ReadOnly Key_LayerBorderPattern As String = "BorderPattern"
    Public Shared ReadOnly Key_LayerBorderWidth As String = "BorderWidth"
    Public Shared ReadOnly Key_LayerBorderColor As String = "BorderColor"
    Private Shared default_border_color As Color = Color.Aqua

    ' label strings
    Public Shared ReadOnly datalabel_format_value_and_label As String = "ラベルと値"
    Public Shared ReadOnly datalabel_format_value As String = "値のみ"
    Public Shared ReadOnly datalabel_format_label As String = "ラベルのみ"

    ''' <summary>
    ''' Display labels for DataLabelLocation. GetDataLabelLocationStr returns them and
    ''' GetDataLabelLocationEnum matches them by exact string equality.
    ''' </summary>
    Public Shared ReadOnly datalabel_location_top As String = "データの先端"
    Public Shared ReadOnly datalabel_location_center As String = "中央"
    Public Shared ReadOnly datalabel_location_bottom As String = "データの根元"

    ''' <summary>
    ''' Marker style labels. They are all distinct from one another, so GetMarkerStyleStr followed
    ''' by GetMarkerStyleEnum gives back the same style for each of the eleven listed styles. Some
    ''' of these texts repeat in the type_ labels below, which form a separate set.
    ''' </summary>
    Public Shared ReadOnly marker_style_bar As String = "バー"
    Public Shared ReadOnly marker_style_cylinder As String = "シリンダー"
    Public Shared ReadOnly marker_style_cone As String = "コーン"
    Public Shared ReadOnly marker_style_inverted_cone As String = "逆さコーン"
    Public Shared ReadOnly marker_style_pyramid As String = "ピラミッド"
    Public Shared ReadOnly marker_style_inverted_pyramid As String = "逆さピラミッド"
    Public Shared ReadOnly marker_style_sphere As String = "楕円"
    Public Shared ReadOnly marker_style_ellipse As String = "円"
    Public Shared ReadOnly marker_style_cross As String = "十字"
    Public Shared ReadOnly marker_style_diagonal_cross As String = "バツ印"
    Public Shared ReadOnly marker_style_star As String = "アスタリスク"

    ''' <summary>
    ''' Border pattern labels, one for each BorderPattern that GetBorderPatternEnum tests.
    ''' </summary>
    Public Shared ReadOnly border_pattern_solid As String = "実線"
    Public Shared ReadOnly border_pattern_dot As String = "点線"
    Public Shared ReadOnly border_pattern_dash As String = "破線"
    Public Shared ReadOnly border_pattern_dashdot As String = "１点鎖線"
    Public Shared ReadOnly border_pattern_dashdotdot As String = "２点鎖線"

    ''' <summary>
    ''' Bar shape labels used by GetBarTypeEnum and GetBarTypeStr. The nine texts are distinct, so
    ''' those two functions invert each other for the nine BarType values they list.
    ''' </summary>
    Public Shared ReadOnly type_bar As String = "バー"
    Public Shared ReadOnly type_cone As String = "コーン"
    Public Shared ReadOnly type_cylinder As String = "シリンダー"
    Public Shared ReadOnly type_inverted_cone As String = "逆さコーン"
    Public Shared ReadOnly type_ellipsoid As String = "楕円"
    Public Shared ReadOnly type_pyramid As String = "ピラミッド"
    Public Shared ReadOnly type_inverted_pyramid As String = "逆さピラミッド"
    Public Shared ReadOnly type_smooth_edge_bar As String = "スムースエッジバー"
    Public Shared ReadOnly type_cut_edge_bar As String = "エッジバー"

#End Region

    ''' <summary>
    ''' Only the indices go to the base constructor; every settings field keeps its declared
    ''' default.
    ''' </summary>
    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)
    End Sub

#Region "Property accessor"
    Public Property layerXAxis() As StandardAxis
        Get
            Return m_xAxis
        End Get
        Set(ByVal Value As StandardAxis)
            m_xAxis = Value
        End Set
    End Property

    Public Property layerYAxis() As StandardAxis
        Get
            Return m_yAxis
        End Get
        Set(ByVal Value As StandardAxis)
            m_yAxis = Value
        End Set
    End Property

    Public Property layerDataLabelVisible() As Boolean
        Get
            Return m_showDataLabel
        End Get
        Set(ByVal Value As Boolean)
            m_showDataLabel = Value
        End Set
    End Property

    Public Property layerDataLabelFormat() As DataLabelFormat
        Get
            Return m_dataLabelFormat
        End Get
        Set(ByVal Value As DataLabelFormat)
            m_dataLabelFormat = Value
        End Set
    End Property

    Public Property layerDataLabelLocation() As DataLabelLocation
        Get
            Return m_dataLabelLocation
        End Get
        Set(ByVal Value As DataLabelLocation)
            m_dataLabelLocation = Value
        End Set
    End Property

    Public Property layerDataLabelTransparency() As Single
        Get
            Return m_dataLabelTransparency
        End Get
        Set(ByVal Value As Single)
            m_dataLabelTransparency = Value
        End Set
    End Property

    Public Property layerDataColor() As Color
        Get
            Return m_markerColor
        End Get
        Set(ByVal Value As Color)
            m_markerColor = Value
        End Set
    End Property

    Public Property layerMarkerVisible() As Boolean
        Get
            Return m_showMarker
        End Get
        Set(ByVal Value As Boolean)
            m_showMarker = Value
        End Set
    End Property

    Public Property layerMarkerStyle() As MarkerStyle
        Get
            Return m_markerStyle
        End Get
        Set(ByVal Value As MarkerStyle)
            m_markerStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Scales by 20 between the stored value and the one callers see. For example, setting 60
    ''' stores 60 / 20 = 3.0, and getting it back returns 3.0 * 20 = 60.
    ''' </summary>
    Public Property layerMarkerSize() As Single
        Get
            Return m_markerSize * 20
        End Get
        Set(ByVal Value As Single)
            m_markerSize = CType(Value, Single) / 20
        End Set
    End Property

    Public Property layerMarkerTransparency() As Single
        Get
            Return m_markerTransPercent
        End Get
        Set(ByVal Value As Single)
            m_markerTransPercent = Value
        End Set
    End Property

    Public Property layerBorderPattern() As BorderPattern
        Get
            Return m_borderPattern
        End Get
        Set(ByVal Value As BorderPattern)
            m_borderPattern = Value
        End Set
    End Property

    Public Property layerBorderWidth() As Integer
        Get
            Return m_borderWidth
        End Get
        Set(ByVal Value As Integer)
            m_borderWidth = Value
        End Set
    End Property

    Public Property layerBorderColor() As Color
        Get
            Return m_borderColor
        End Get
        Set(ByVal Value As Color)
            m_borderColor = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Lets the base write its keys, then copies this level's fields into layer.propList under the
    ''' Key_ names. Returns True regardless of what the base call reports.
    ''' </summary>
    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean

        MyBase.WritePropertyToLayer(layer)

        With layer.propList
            .Item(Key_LayerXAxis) = m_xAxis
            .Item(Key_LayerYAxis) = m_yAxis
            .Item(Key_LayerDataLabelVisible) = m_showDataLabel
            .Item(Key_LayerDataLabelFormat) = m_dataLabelFormat
            .Item(Key_LayerDataLabelLocation) = m_dataLabelLocation
            .Item(Key_LayerDataLabelTransparency) = m_dataLabelTransparency
            .Item(Key_LayerMarkerVisible) = m_showMarker
            .Item(Key_LayerMarkerColor) = m_markerColor
            .Item(Key_LayerMarkerStyle) = m_markerStyle
            ' Writes the unscaled field, for example 2.0 for a property value of 40.
            ' FillPropertyFromLayer reads it back into the same field without rescaling.
            .Item(Key_LayerMarkerSize) = m_markerSize
            .Item(Key_LayerBorderWidth) = m_borderWidth
            .Item(Key_LayerBorderPattern) = m_borderPattern
            .Item(Key_LayerBorderColor) = m_borderColor

        End With

        Return True

    End Function

    ''' <summary>
    ''' Restores the fields from layer.propList after the base level has restored its own. If a
    ''' key's value is Nothing or is not of the field's expected type, that field is left unchanged,
    ''' so a partial list still yields a setting made of defaults plus whatever was found.
    ''' </summary>
    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean

        ' If the base fill fails, nothing on this level is read and all fields keep their current
        ' values.
        If MyBase.FillPropertyFromLayer(layer) = False Then
            Return False
        End If

        Dim dum As Object

        ' Each block below has an empty Then branch, so the condition describes the case that is
        ' skipped. VB's Or evaluates both sides, which causes no error here because TypeOf on
        ' Nothing is simply False.
        dum = layer.propList.Item(Key_LayerXAxis)
        If dum Is Nothing Or Not (TypeOf dum Is StandardAxis) Then
        Else
            m_xAxis = CType(dum, StandardAxis)
        End If

        dum = layer.propList.Item(Key_LayerYAxis)
        If dum Is Nothing Or Not (TypeOf dum Is StandardAxis) Then
        Else
            m_yAxis = CType(dum, StandardAxis)
        End If

        dum = layer.propList.Item(Key_LayerDataLabelVisible)
        If dum Is Nothing Or Not (TypeOf dum Is Boolean) Then
        Else
            m_showDataLabel = CType(dum, Boolean)
        End If

        dum = layer.propList.Item(Key_LayerDataLabelFormat)
        If dum Is Nothing Or Not (TypeOf dum Is DataLabelFormat) Then
        Else
            m_dataLabelFormat = CType(dum, DataLabelFormat)
        End If

        dum = layer.propList.Item(Key_LayerDataLabelLocation)
        If dum Is Nothing Or Not (TypeOf dum Is DataLabelLocation) Then
        Else
            m_dataLabelLocation = CType(dum, DataLabelLocation)
        End If

        dum = layer.propList.Item(Key_LayerDataLabelTransparency)
        ' Only Nothing is skipped here. Any other value goes through CType, which converts numbers
        ' and numeric strings to Single and throws InvalidCastException for values it cannot
        ' convert.
        If dum Is Nothing Then
        Else
            m_dataLabelTransparency = CType(dum, Single)
        End If

        dum = layer.propList.Item(Key_LayerMarkerColor)
        If dum Is Nothing Or Not (TypeOf dum Is Color) Then
        Else
            m_markerColor = CType(dum, Color)
        End If

        dum = layer.propList.Item(Key_LayerMarkerVisible)
        If dum Is Nothing Or Not (TypeOf dum Is Boolean) Then
        Else
            m_showMarker = CType(dum, Boolean)
        End If

        dum = layer.propList.Item(Key_LayerMarkerStyle)
        If dum Is Nothing Or Not (TypeOf dum Is MarkerStyle) Then
        Else
            m_markerStyle = CType(dum, MarkerStyle)
        End If

        dum = layer.propList.Item(Key_LayerMarkerSize)
        ' Accepts Integer as well as Single. CType widens an Integer, so a stored 3 becomes 3.0
        ' and reads as 60 through layerMarkerSize.
        If dum Is Nothing Or (Not (TypeOf dum Is Single) And Not (TypeOf dum Is Integer)) Then
        Else
            m_markerSize = CType(dum, Single)
        End If

        dum = layer.propList.Item(Key_LayerMarkerTransPercent)
        If dum Is Nothing Or Not (TypeOf dum Is Single) Then
        Else
            m_markerTransPercent = CType(dum, Single)
        End If

        ' The value must be a boxed Integer; a Single or Double width is skipped, not converted.
        dum = layer.propList.Item(Key_LayerBorderWidth)
        If dum Is Nothing Or Not (TypeOf dum Is Integer) Then
        Else
            m_borderWidth = CType(dum, Integer)
        End If

        dum = layer.propList.Item(Key_LayerBorderPattern)
        If dum Is Nothing Or Not (TypeOf dum Is BorderPattern) Then
        Else
            m_borderPattern = CType(dum, BorderPattern)
        End If

        dum = layer.propList.Item(Key_LayerBorderColor)
        If dum Is Nothing Or Not (TypeOf dum Is Color) Then
        Else
            m_borderColor = CType(dum, Color)
        End If

        ' Once the base has succeeded this returns True, even if every key was missing.
        Return True

    End Function

#Region "Utilities"

    ''' <summary>
    ''' Maps a display label to a DataLabelFormat by exact string equality. Nothing or any unlisted
    ''' text yields Value_and_Label.
    ''' </summary>
    Public Shared Function GetDataLabelFormatEnum(ByVal str As String) As DataLabelFormat
        If str = datalabel_format_value_and_label Then
            Return DataLabelFormat.Value_and_Label
        ElseIf str = datalabel_format_value Then
            Return DataLabelFormat.Value
        ElseIf str = datalabel_format_label Then
            Return DataLabelFormat.Label
        End If
        Return DataLabelFormat.Value_and_Label
    End Function

    ''' <summary>
    ''' Inverse of GetDataLabelFormatEnum. Any value other than the three tested gets the
    ''' value-and-label text, so the pair round-trips only for those three.
    ''' </summary>
    Public Shared Function GetDataLabelFormatStr(ByVal dlf As DataLabelFormat) As String
        If dlf = DataLabelFormat.Value_and_Label Then
            Return datalabel_format_value_and_label
        ElseIf dlf = DataLabelFormat.Label Then
            Return datalabel_format_label
        ElseIf dlf = DataLabelFormat.Value Then
            Return datalabel_format_value
        End If
        Return datalabel_format_value_and_label
    End Function

    ''' <summary>
    ''' Nothing or unmatched input falls back to Top, the same value as the m_dataLabelLocation
    ''' default.
    ''' </summary>
    Public Shared Function GetDataLabelLocationEnum(ByVal str As String) As DataLabelLocation
        If str = datalabel_location_center Then
            Return DataLabelLocation.Center
        ElseIf str = datalabel_location_top Then
            Return DataLabelLocation.Top
        ElseIf str = datalabel_location_bottom Then
            Return DataLabelLocation.Bottom
        End If
        Return DataLabelLocation.Top
    End Function

    ''' <summary>
    ''' Any DataLabelLocation other than Top, Center or Bottom is shown with the top label.
    ''' </summary>
    Public Shared Function GetDataLabelLocationStr(ByVal dll As DataLabelLocation) As String
        If dll = DataLabelLocation.Top Then
            Return datalabel_location_top
        ElseIf dll = DataLabelLocation.Center Then
            Return datalabel_location_center
        ElseIf dll = DataLabelLocation.Bottom Then
            Return datalabel_location_bottom
        End If
        Return datalabel_location_top
    End Function

    ''' <summary>
    ''' Starts from Cylinder, the same value as the m_markerStyle default, and replaces it only when
    ''' str equals one of the eleven marker labels.
    ''' </summary>
    Public Shared Function GetMarkerStyleEnum(ByVal str As String) As MarkerStyle
        Dim ms As MarkerStyle = MarkerStyle.Cylinder
        If str = marker_style_bar Then
            ms = MarkerStyle.Bar
        ElseIf str = marker_style_cone Then
            ms = MarkerStyle.Cone
        ElseIf str = marker_style_cross Then
            ms = MarkerStyle.Cross
        ElseIf str = marker_style_cylinder Then
            ms = MarkerStyle.Cylinder
        ElseIf str = marker_style_diagonal_cross Then
            ms = MarkerStyle.DiagonalCross
        ElseIf str = marker_style_ellipse Then
            ms = MarkerStyle.Ellipse
        ElseIf str = marker_style_inverted_cone Then
            ms = MarkerStyle.InvertedCone
        ElseIf str = marker_style_inverted_pyramid Then
            ms = MarkerStyle.InvertedPyramid
        ElseIf str = marker_style_pyramid Then
            ms = MarkerStyle.Pyramid
        ElseIf str = marker_style_sphere Then
            ms = MarkerStyle.Sphere
        ElseIf str = marker_style_star Then
            ms = MarkerStyle.Star
        End If
        Return ms
    End Function

    ''' <summary>
    ''' Reverse lookup. A MarkerStyle outside the eleven tested values returns the cylinder label,
    ''' which GetMarkerStyleEnum then turns into Cylinder rather than the original style.
    ''' </summary>
    Public Shared Function GetMarkerStyleStr(ByVal ms As MarkerStyle) As String
        Dim str As String = marker_style_cylinder
        If ms = MarkerStyle.Bar Then
            str = marker_style_bar
        ElseIf ms = MarkerStyle.Cone Then
            str = marker_style_cone
        ElseIf ms = MarkerStyle.Cross Then
            str = marker_style_cross
        ElseIf ms = MarkerStyle.Cylinder Then
            str = marker_style_cylinder
        ElseIf ms = MarkerStyle.DiagonalCross Then
            str = marker_style_diagonal_cross
        ElseIf ms = MarkerStyle.Ellipse Then
            str = marker_style_ellipse
        ElseIf ms = MarkerStyle.InvertedCone Then
            str = marker_style_inverted_cone
        ElseIf ms = MarkerStyle.InvertedPyramid Then
            str = marker_style_inverted_pyramid
        ElseIf ms = MarkerStyle.Pyramid Then
            str = marker_style_pyramid
        ElseIf ms = MarkerStyle.Sphere Then
            str = marker_style_sphere
        ElseIf ms = MarkerStyle.Star Then
            str = marker_style_star
        End If
        Return str
    End Function

    ''' <summary>
    ''' Unmatched text leaves the Solid default, which matches m_borderPattern's initial value.
    ''' </summary>
    Public Shared Function GetBorderPatternEnum(ByVal str As String) As BorderPattern
        Dim lp As BorderPattern = BorderPattern.Solid
        If str = border_pattern_solid Then
            lp = BorderPattern.Solid
        ElseIf str = border_pattern_dot Then
            lp = BorderPattern.Dot
        ElseIf str = border_pattern_dashdotdot Then
            lp = BorderPattern.DashDotDot
        ElseIf str = border_pattern_dashdot Then
            lp = BorderPattern.DashDot
        ElseIf str = border_pattern_dash Then
            lp = BorderPattern.Dash
        End If
        Return lp
    End Function

    ''' <summary>
    ''' Each of the five listed patterns maps to its own label; any other value gets the solid
    ''' label.
    ''' </summary>
    Public Shared Function GetBorderPatternStr(ByVal lp As BorderPattern) As String
        Dim str As String = border_pattern_solid
        If lp = BorderPattern.Dash Then
            str = border_pattern_dash
        ElseIf lp = BorderPattern.DashDot Then
            str = border_pattern_dashdot
        ElseIf lp = BorderPattern.DashDotDot Then
            str = border_pattern_dashdotdot
        ElseIf lp = BorderPattern.Dot Then
            str = border_pattern_dot
        ElseIf lp = BorderPattern.Solid Then
            str = border_pattern_solid
        End If
        Return str
    End Function

    ''' <summary>
    ''' Converts a bar type label to BarType, and unmatched input returns Bar. No field in this file
    ''' holds a BarType; only this pair of helpers uses the type_ labels.
    ''' </summary>
    Public Shared Function GetBarTypeEnum(ByVal str As String) As BarType
        If str = type_bar Then
            Return BarType.Bar
        ElseIf str = type_cone Then
            Return BarType.Cone
        ElseIf str = type_cut_edge_bar Then
            Return BarType.CutEdgeBar
        ElseIf str = type_cylinder Then
            Return BarType.Cylinder
        ElseIf str = type_ellipsoid Then
            Return BarType.Ellipsoid
        ElseIf str = type_inverted_cone Then
            Return BarType.InvertedCone
        ElseIf str = type_inverted_pyramid Then
            Return BarType.InvertedPyramid
        ElseIf str = type_pyramid Then
            Return BarType.Pyramid
        ElseIf str = type_smooth_edge_bar Then
            Return BarType.SmoothEdgeBar
        End If
        Return BarType.Bar
    End Function

    ''' <summary>
    ''' Reverse of GetBarTypeEnum, with the same fallback to Bar's label for unlisted values.
    ''' </summary>
    Public Shared Function GetBarTypeStr(ByVal bt As BarType) As String
        If bt = BarType.Bar Then
            Return type_bar
        ElseIf bt = BarType.Cone Then
            Return type_cone
        ElseIf bt = BarType.CutEdgeBar Then
            Return type_cut_edge_bar
        ElseIf bt = BarType.Cylinder Then
            Return type_cylinder
        ElseIf bt = BarType.Ellipsoid Then
            Return type_ellipsoid
        ElseIf bt = BarType.InvertedCone Then
            Return type_inverted_cone
        ElseIf bt = BarType.InvertedPyramid Then
            Return type_inverted_pyramid
        ElseIf bt = BarType.Pyramid Then
            Return type_pyramid
        ElseIf bt = BarType.SmoothEdgeBar Then
            Return type_smooth_edge_bar
        End If
        Return type_bar
    End Function

#End Region

End Class

''' <summary>
''' Histogram layer settings. It persists everything LayerSetting does, plus block count, interval,
''' block adjustment, and a min/max range with an automatic flag, each under its own Hist key.
''' </summary>
Public Class HistSetting
    Inherits LayerSetting

#Region "Declaration"
    ''' <summary>
    ''' Defaults that apply before any stored values: UseBlockNum type, 5 blocks, interval 10.0, no
    ''' adjustment and automatic min/max. The range fields below have no initializer; the
    ''' constructor sets them to 0.0 and 100.0.
    ''' </summary>
    Private m_histgramType As HistType = HistType.UseBlockNum
    Private m_blockNum As Integer = 5
    Private m_interval As Double = 10.0
    Private m_blockAdjust As Boolean = False
    Private m_histMin As Double
    Private m_histMax As Double
    Private m_autoMinMax As Boolean = True

    Public Shared ReadOnly Key_HistgramType As String = "HistgramType"
    Public Shared ReadOnly Key_BlockNum As String = "HistBlockNum"
    Public Shared ReadOnly Key_Interval As String = "HistInterval"
    Public Shared ReadOnly Key_BlockAdjust As String = "HistBlockAdjust"
    Public Shared ReadOnly Key_HistMin As String = "HistMin"
    Public Shared ReadOnly Key_HistMax As String = "HistMax"
    Public Shared ReadOnly Key_AutoMinMax As String = "HistAutoMinMax"
#End Region

    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)
        ' Marks these settings with the Histgram chart type. The LayerSetting constructor does not
        ' set m_chartType, so only this class changes it.
        m_chartType = VMStudio.ResultView.ChartType.Histgram
        m_histMax = 100.0
        m_histMin = 0.0
    End Sub

#Region "Property accessor"

    Public Property histgramType() As HistType
        Get
            Return m_histgramType
        End Get
        Set(ByVal Value As HistType)
            m_histgramType = Value
        End Set
    End Property

    Public Property blockNum() As Integer
        Get
            Return m_blockNum
        End Get
        Set(ByVal Value As Integer)
            m_blockNum = Value
        End Set
    End Property

    Public Property interval() As Double
        Get
            Return m_interval
        End Get
        Set(ByVal Value As Double)
            m_interval = Value
        End Set
    End Property

    Public Property blockAdjust() As Boolean
        Get
            Return m_blockAdjust
        End Get
        Set(ByVal Value As Boolean)
            m_blockAdjust = Value
        End Set
    End Property

    Public Property histMin() As Double
        Get
            Return m_histMin
        End Get
        Set(ByVal Value As Double)
            m_histMin = Value
        End Set
    End Property

    Public Property histMax() As Double
        Get
            Return m_histMax
        End Get
        Set(ByVal Value As Double)
            m_histMax = Value
        End Set
    End Property

    Public Property histAutoMinMax() As Boolean
        Get
            Return m_autoMinMax
        End Get
        Set(ByVal Value As Boolean)
            m_autoMinMax = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Writes the LayerSetting and base keys first, then the seven histogram keys, all into the
    ''' same propList. The values go through the public properties, which here just return the
    ''' fields.
    ''' </summary>
    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean

        ' The result of the base write is ignored, as it is in LayerSetting, and this method
        ' always returns True.
        MyBase.WritePropertyToLayer(layer)

        With layer.propList
            .Item(Key_HistgramType) = histgramType
            .Item(Key_BlockNum) = blockNum
            .Item(Key_Interval) = interval
            .Item(Key_BlockAdjust) = blockAdjust
            .Item(Key_HistMin) = histMin
            .Item(Key_HistMax) = histMax
            .Item(Key_AutoMinMax) = histAutoMinMax
        End With

        Return True

    End Function

    ''' <summary>
    ''' Runs the LayerSetting fill, and through it the base fill, first. If that fails, it returns
    ''' False without touching the histogram fields. Otherwise each histogram key is applied only
    ''' when its value has the exact expected type, and the assignment goes through the properties.
    ''' </summary>
    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean

        If MyBase.FillPropertyFromLayer(layer) = False Then
            Return False
        End If

        Dim dum As Object
        With layer.propList

            dum = .Item(Key_HistgramType)
            If dum Is Nothing Or Not (TypeOf dum Is HistType) Then
            Else
                histgramType = CType(dum, HistType)
            End If

            dum = .Item(Key_BlockNum)
            If dum Is Nothing Or Not (TypeOf dum Is Integer) Then
            Else
                blockNum = CType(dum, Integer)
            End If

            ' The type test is exact. An Integer such as 10 stored under HistInterval is skipped
            ' and interval keeps its previous value; HistMin and HistMax below behave the same
            ' way.
            dum = .Item(Key_Interval)
            If dum Is Nothing Or Not (TypeOf dum Is Double) Then
            Else
                interval = CType(dum, Double)
            End If

            dum = .Item(Key_BlockAdjust)
            If dum Is Nothing Or Not (TypeOf dum Is Boolean) Then
            Else
                blockAdjust = CType(dum, Boolean)
            End If

            dum = .Item(Key_HistMin)
            If dum Is Nothing Or Not (TypeOf dum Is Double) Then
            Else
                histMin = CType(dum, Double)
            End If

            dum = .Item(Key_HistMax)
            If dum Is Nothing Or Not (TypeOf dum Is Double) Then
            Else
                histMax = CType(dum, Double)
            End If

            dum = .Item(Key_AutoMinMax)
            If dum Is Nothing Or Not (TypeOf dum Is Boolean) Then
            Else
                histAutoMinMax = CType(dum, Boolean)
            End If

        End With

        ' Returns True once the base fill has succeeded, whether or not any histogram key was
        ' present.
        Return True

    End Function

End Class

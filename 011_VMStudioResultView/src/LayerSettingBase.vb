' Holds the chart settings for one layer: a layer index, a group index, the chart type and six
' data column names. WritePropertyToLayer stores these values in a layer's property Hashtable
' under the Key_ names. FillPropertyFromLayer reads the column names back from the same keys, so
' the two methods must agree on the key strings. Shared helpers convert chart types and axes to
' and from display labels. getColor derives a colour from the layer and group indices.
Imports VMStudio.ResultView
Imports Nevron.GraphicsCore
Imports Nevron.NChart
Imports Nevron.NChartCore
Namespace Global.VMStudio.ResultView

Public Class LayerSettingBase
    ''' <summary>
    ''' Layer position, fixed by the constructor; getColor uses it to pick a table entry.
    ''' </summary>
    Protected m_myIdx As Integer
    ''' <summary>
    ''' Group position; the GroupIndex setter keeps it non-negative, but the constructor stores any
    ''' value it is given.
    ''' </summary>
    Protected m_groupIdx As Integer = 0
    Protected m_chartType As ChartType
    ''' <summary>
    ''' Column names for up to six data dimensions; FillPropertyFromLayer sets each missing one to
    ''' an empty string rather than Nothing.
    ''' </summary>
    Protected m_XCol As String
    Protected m_YCol As String
    Protected m_ZCol As String
    Protected m_VCol As String
    Protected m_WCol As String
    Protected m_UCol As String

    ''' <summary>
    ''' Hashtable keys shared by WritePropertyToLayer and FillPropertyFromLayer; renaming one stops
    ''' layers written under the old key from being read back.
    ''' </summary>
    Public Shared ReadOnly Key_ChartType As String = "ChartType"
    Public Shared ReadOnly Key_XCol As String = "XCol"
    Public Shared ReadOnly Key_YCol As String = "YCol"
    Public Shared ReadOnly Key_ZCol As String = "ZCol"
    Public Shared ReadOnly Key_VCol As String = "VCol"
    Public Shared ReadOnly Key_WCol As String = "WCol"
    Public Shared ReadOnly Key_UCol As String = "UCol"

    ''' <summary>
    ''' Display labels that GetChartTypeEnum matches and GetChartTypeStr produces; each label pairs
    ''' with exactly one ChartType, so the two methods round-trip for all thirteen listed types.
    ''' </summary>
    Private Shared ReadOnly chart_type_bar As String = "棒グラフ"
    Private Shared ReadOnly chart_type_float_bar As String = "フロートバー"
    Private Shared ReadOnly chart_type_line As String = "折れ線グラフ"
    Private Shared ReadOnly chart_type_area As String = "エリアチャート"
    Private Shared ReadOnly chart_type_point As String = "散布図"
    Private Shared ReadOnly chart_type_bubble As String = "バブルチャート"
    Private Shared ReadOnly chart_type_stock As String = "ストック"
    Private Shared ReadOnly chart_type_highlow As String = "HighLowチャート"
    Private Shared ReadOnly chart_type_pie As String = "円グラフ"
    Private Shared ReadOnly chart_type_polar As String = "ポーラーチャート"
    Private Shared ReadOnly chart_type_radar As String = "レーダーチャート"
    Private Shared ReadOnly chart_type_histgram As String = "ヒストグラム"
    Private Shared ReadOnly chart_type_surface As String = "等高線"

    ''' <summary>
    ''' Axis labels for the axis conversion helpers; each X helper recognises only the X pair and
    ''' each Y helper only the Y pair.
    ''' </summary>
    Public Shared ReadOnly x1_str As String = "X1"
    Public Shared ReadOnly x2_str As String = "X2"
    Public Shared ReadOnly y1_str As String = "Y1"
    Public Shared ReadOnly y2_str As String = "Y2"

    ''' <summary>
    ''' Each table holds seven colours; getColor wraps the layer index around the table length, so
    ''' layer 7 reuses the first entry and layer 8 the second.
    ''' </summary>
    Protected Shared FillColorTable() As Color = {Color.Blue, Color.Green, Color.Purple, Color.Firebrick, Color.OrangeRed, Color.DarkGoldenrod, Color.Gray}
    Protected Shared BorderColorTable() As Color = {Color.DarkBlue, Color.DarkGreen, Color.Maroon, Color.Indigo, Color.Crimson, Color.SaddleBrown, Color.DarkGray}

    Public Sub New(ByVal layerIdx As Integer, ByVal groupIdx As Integer)
        m_myIdx = layerIdx
        m_groupIdx = groupIdx
    End Sub

    ReadOnly Property layerIdx() As Integer
        Get
            Return m_myIdx
        End Get
    End Property

    Public Property GroupIndex() As Integer
        Get
            Return m_groupIdx
        End Get
        Set(ByVal idx As Integer)
            ' Negative values are clamped to 0, so for values set here getColor's Mod 3 always
            ' lands on 0, 1 or 2.
            If idx < 0 Then
                m_groupIdx = 0
            Else
                m_groupIdx = idx
            End If
        End Set
    End Property

    Public Property ChartType() As ChartType
        Get
            Return m_chartType
        End Get
        Set(ByVal ct As ChartType)
            m_chartType = ct
        End Set
    End Property

    Public Property XCol() As String
        Get
            Return m_XCol
        End Get
        Set(ByVal value As String)
            m_XCol = value
        End Set
    End Property

    Public Property YCol() As String
        Get
            Return m_YCol
        End Get
        Set(ByVal value As String)
            m_YCol = value
        End Set
    End Property

    Public Property ZCol() As String
        Get
            Return m_ZCol
        End Get
        Set(ByVal value As String)
            m_ZCol = value
        End Set
    End Property

    Public Property VCol() As String
        Get
            Return m_VCol
        End Get
        Set(ByVal value As String)
            m_VCol = value
        End Set
    End Property

    Public Property WCol() As String
        Get
            Return m_WCol
        End Get
        Set(ByVal value As String)
            m_WCol = value
        End Set
    End Property

    Public Property UCol() As String
        Get
            Return m_UCol
        End Get
        Set(ByVal value As String)
            m_UCol = value
        End Set
    End Property


    ''' <summary>
    ''' Creates the Hashtable on first use, then overwrites all seven keys, including empty or
    ''' Nothing column names, so no earlier value under these keys survives. Always returns True.
    ''' </summary>
    Public Overridable Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        If layer.propList Is Nothing Then
            layer.propList = New Hashtable
        End If

        layer.propList(Key_ChartType) = m_chartType
        layer.propList(Key_XCol) = m_XCol
        layer.propList(Key_YCol) = m_YCol
        layer.propList(Key_ZCol) = m_ZCol
        layer.propList(Key_VCol) = m_VCol
        layer.propList(Key_WCol) = m_WCol
        layer.propList(Key_UCol) = m_UCol

        Return True
    End Function

    ''' <summary>
    ''' Returns False without changing any field when the layer or its table is absent. Otherwise it
    ''' restores the six column names, and each one becomes an empty string when its key is missing
    ''' or holds a non-string.
    ''' </summary>
    Public Overridable Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        If (layer Is Nothing OrElse layer.propList Is Nothing) Then
            Return False
        End If

        Dim tmp As Object

        tmp = layer.propList(Key_XCol)
        If tmp Is Nothing Or Not TypeOf tmp Is String Then
            m_XCol = ""
        Else
            m_XCol = CType(tmp, String)
        End If

        tmp = layer.propList(Key_YCol)
        If tmp Is Nothing Or Not TypeOf tmp Is String Then
            m_YCol = ""
        Else
            m_YCol = CType(tmp, String)
        End If

        tmp = layer.propList(Key_ZCol)
        If tmp Is Nothing Or Not TypeOf tmp Is String Then
            m_ZCol = ""
        Else
            m_ZCol = CType(tmp, String)
        End If

        tmp = layer.propList(Key_VCol)
        If tmp Is Nothing Or Not TypeOf tmp Is String Then
            m_VCol = ""
        Else
            m_VCol = CType(tmp, String)
        End If

        tmp = layer.propList(Key_WCol)
        If tmp Is Nothing Or Not TypeOf tmp Is String Then
            m_WCol = ""
        Else
            m_WCol = CType(tmp, String)
        End If

        tmp = layer.propList(Key_UCol)
        If tmp Is Nothing Or Not TypeOf tmp Is String Then
            m_UCol = ""
        Else
            m_UCol = CType(tmp, String)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares the text with each display label in turn. Any unrecognised text falls back to
    ''' ChartType.Bar, so bad input turns into a bar chart instead of an error.
    ''' </summary>
    Public Function GetChartTypeEnum(ByVal str As String) As ChartType
        Dim idx As ChartType

        If str = chart_type_bar Then
            idx = ChartType.Bar
        ElseIf str = chart_type_float_bar Then
            idx = ChartType.FloatBar
        ElseIf str = chart_type_line Then
            idx = ChartType.Line
        ElseIf str = chart_type_area Then
            idx = ChartType.Area
        ElseIf str = chart_type_point Then
            idx = ChartType.Point
        ElseIf str = chart_type_bubble Then
            idx = ChartType.Bubble
        ElseIf str = chart_type_stock Then
            idx = ChartType.Stock
        ElseIf str = chart_type_highlow Then
            idx = ChartType.HighLow
        ElseIf str = chart_type_pie Then
            idx = ChartType.Pie
        ElseIf str = chart_type_polar Then
            idx = ChartType.Polar
        ElseIf str = chart_type_radar Then
            idx = ChartType.Radar
        ElseIf str = chart_type_histgram Then
            idx = ChartType.Histgram
        ElseIf str = chart_type_surface Then
            idx = ChartType.Surface
        Else
            idx = ChartType.Bar
        End If

        Return idx
    End Function

    ''' <summary>
    ''' Inverse of GetChartTypeEnum; any ChartType value outside the thirteen listed ones is given
    ''' the bar label.
    ''' </summary>
    Public Function GetChartTypeStr(ByVal ct As ChartType) As String
        Dim res As String

        Select Case ct
            Case ChartType.Bar
                res = chart_type_bar
            Case ChartType.FloatBar
                res = chart_type_float_bar
            Case ChartType.Line
                res = chart_type_line
            Case ChartType.Area
                res = chart_type_area
            Case ChartType.Point
                res = chart_type_point
            Case ChartType.Bubble
                res = chart_type_bubble
            Case ChartType.Stock
                res = chart_type_stock
            Case ChartType.HighLow
                res = chart_type_highlow
            Case ChartType.Pie
                res = chart_type_pie
            Case ChartType.Polar
                res = chart_type_polar
            Case ChartType.Radar
                res = chart_type_radar
            Case ChartType.Histgram
                res = chart_type_histgram
            Case ChartType.Surface
                res = chart_type_surface
            Case Else
                res = chart_type_bar
        End Select

        Return res
    End Function

    ''' <summary>
    ''' Any text other than the two X labels maps to PrimaryX. GetXAxisStr likewise gives the X1
    ''' label for any axis that is not an X axis, so a Y axis passed to it comes back as X1.
    ''' </summary>
    Public Shared Function GetXAxisEnum(ByVal str As String) As StandardAxis
        Dim idx As StandardAxis

        If str = x1_str Then
            idx = StandardAxis.PrimaryX
        ElseIf str = x2_str Then
            idx = StandardAxis.SecondaryX
        Else
            idx = StandardAxis.PrimaryX
        End If

        Return idx
    End Function

    Public Shared Function GetXAxisStr(ByVal x As StandardAxis) As String
        Dim res As String

        If x = StandardAxis.PrimaryX Then
            res = x1_str
        ElseIf x = StandardAxis.SecondaryX Then
            res = x2_str
        Else
            res = x1_str
        End If

        Return res
    End Function


    ''' <summary>
    ''' Mirrors the X helpers: unknown text gives PrimaryY, and any axis that is not a Y axis gives
    ''' the Y1 label.
    ''' </summary>
    Public Shared Function GetYAxisEnum(ByVal str As String) As StandardAxis
        Dim idx As StandardAxis

        If str = y1_str Then
            idx = StandardAxis.PrimaryY
        ElseIf str = y2_str Then
            idx = StandardAxis.SecondaryY
        Else
            idx = StandardAxis.PrimaryY
        End If

        Return idx
    End Function

    Public Shared Function GetYAxisStr(ByVal y As StandardAxis) As String
        Dim res As String

        If y = StandardAxis.PrimaryY Then
            res = y1_str
        ElseIf y = StandardAxis.SecondaryY Then
            res = y2_str
        Else
            res = y1_str
        End If

        Return res
    End Function

    ''' <summary>
    ''' Picks colorTable(m_myIdx Mod length), then permutes its channels by group. Group Mod 3 of 0
    ''' keeps the colour. 1 moves blue into red, red into green and green into blue. 2 moves green
    ''' into red, blue into green and red into blue. For example, Color.Blue (0,0,255) becomes
    ''' (255,0,0) in group 1 and (0,255,0) in group 2. The three-argument FromArgb makes the result
    ''' fully opaque. A negative layer index or an empty table yields white.
    ''' </summary>
    Protected Function getColor(ByRef colorTable() As Color) As Color
        If m_myIdx < 0 Or colorTable Is Nothing Or colorTable.Length <= 0 Then
            Return Color.White
        End If

        Dim idx As Integer = m_myIdx Mod colorTable.Length
        Dim fillColor As Color = colorTable(idx)
        Dim lineColor As Color = New Color

        ' A negative group index, possible only through the constructor, gives a remainder of 0,
        ' -1 or -2, and the last two take the Else branch.
        Dim mod_base As Integer = m_groupIdx Mod 3
        If mod_base = 0 Then
            lineColor = fillColor
        ElseIf mod_base = 1 Then
            lineColor = Color.FromArgb(fillColor.B, fillColor.R, fillColor.G)
        Else
            lineColor = Color.FromArgb(fillColor.G, fillColor.B, fillColor.R)
        End If

        Return lineColor
    End Function

End Class

End Namespace

' Holds the options for a pie-chart layer on top of the LayerSetting base: the pie shape, edge
' percent, total angle, begin angle and depth. It moves these to and from a layer's propList
' hashtable under fixed string keys. The constructor sets defaults, and WritePropertyToLayer
' stores the values after the base class writes its own entries. FillPropertyFromLayer reads them
' back and keeps the current value for any entry that is missing or has the wrong type. Two
' helpers translate PieType values to and from Japanese display labels.
Imports Nevron.Chart
Imports Nevron.Chart.WinForm

Public Class PieSetting
    Inherits LayerSetting


#Region "計算"
#Region "Field"

    'Pie type 
    Protected m_pieType As PieType

    ''' <summary>
    ''' These key names are used by both WritePropertyToLayer and FillPropertyFromLayer, so renaming
    ''' one stops values already stored under the old key from being read back.
    ''' </summary>
    Public Const Key_PieType As String = "PieType"
    'Pie edge percent
    Protected m_pieEdgePercent As Integer

    Public Const Key_PieEdgePercent As String = "PieEdgePercent"
    'Total angle
    Protected m_totalAngle As Integer

    Public Const Key_PieTotalAngle As String = "PieTotalAngle"
    'パイチャートの開始位置(単位:°)
    'Begin angle
    Protected m_beginAngle As Integer

    Public Const Key_PieBeginAngle As String = "PieBeginAngle"
    'Pie Depth
    Protected m_pieDepth As Integer

    Public Const Key_PieDepth As String = "PieDepth"

#End Region
#End Region

#Region "属性"

    Public Property pieType() As PieType
        Get
            Return m_pieType
        End Get
        Set(ByVal Value As PieType)
            m_pieType = Value
        End Set
    End Property

    Public Property pieEdgePercent() As Integer
        Get
            Return m_pieEdgePercent
        End Get
        Set(ByVal Value As Integer)
            m_pieEdgePercent = Value
        End Set
    End Property

    Public Property totalAngle() As Integer
        Get
            Return m_totalAngle
        End Get
        Set(ByVal Value As Integer)
            m_totalAngle = Value
        End Set
    End Property

    Public Property pieBeginAngle() As Integer
        Get
            Return m_beginAngle
        End Get
        Set(ByVal Value As Integer)
            m_beginAngle = Value
        End Set
    End Property

    Public Property pieDepth() As Integer
        Get
            Return m_pieDepth
        End Get
        Set(ByVal Value As Integer)
            m_pieDepth = Value
        End Set
    End Property

#End Region

#Region "永続化"

    Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)

        ' The defaults are a smooth-edge pie with edge percent 50, a full 360° sweep starting at
        ' 0°, depth 30, and data labels shown; FillPropertyFromLayer replaces a default only when
        ' the layer holds a valid entry for it.
        Me.ChartType = VMStudio.ResultView.ChartType.Pie
        Me.m_pieType = PieType.SmoothEdgePie
        Me.m_pieEdgePercent = 50
        Me.m_totalAngle = 360
        Me.m_beginAngle = 0
        Me.m_pieDepth = 30
        Me.m_showDataLabel = True

    End Sub


    ''' <summary>
    ''' レイヤ設定をレイヤに記録する
    ''' </summary>
    ''' <param name="layer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        ' The base class writes its entries first, and the pie entries are then added or
        ' overwritten by key; True is returned whatever the base call returned.
        MyBase.WritePropertyToLayer(layer)

        With layer.propList
            .Item(Key_PieType) = m_pieType
            .Item(Key_PieEdgePercent) = m_pieEdgePercent
            .Item(Key_PieTotalAngle) = m_totalAngle
            .Item(Key_PieBeginAngle) = m_beginAngle
            .Item(Key_PieDepth) = m_pieDepth
        End With
        Return True
    End Function


    ''' <summary>
    ''' レイヤの情報をレイヤ設定に記録する
    ''' </summary>
    ''' <param name="layer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FillPropertyFromLayer( _
                ByVal layer As BLayer) As Boolean
        ' Returns early, before any pie field is touched, when the base class could not read the
        ' layer.
        If MyBase.FillPropertyFromLayer(layer) = False Then Return False

        'PieType
        Dim ht As Hashtable = layer.propList
        Dim obj As Object
        obj = ht.Item(Key_PieType)
        ' TypeOf is False for Nothing, so each entry is applied only when it is present and of the
        ' exact type; for example, a Long 45 stored under PieBeginAngle fails the Integer test,
        ' and m_beginAngle keeps the value it already held, which is 0 after construction.
        If Not (obj Is Nothing Or Not TypeOf obj Is PieType) Then m_pieType = CType(obj, PieType)
        'PieEdgePercent
        obj = ht.Item(Key_PieEdgePercent)
        If Not (obj Is Nothing Or Not TypeOf obj Is Integer) Then m_pieEdgePercent = CInt(obj)
        'TotalAngle
        obj = ht.Item(Key_PieTotalAngle)
        If Not (obj Is Nothing Or Not TypeOf obj Is Integer) Then m_totalAngle = CInt(obj)
        'BeginAngle
        obj = ht.Item(Key_PieBeginAngle)
        If Not (obj Is Nothing Or Not TypeOf obj Is Integer) Then m_beginAngle = CInt(obj)
        'Pie depth
        obj = ht.Item(Key_PieDepth)
        If Not (obj Is Nothing Or Not TypeOf obj Is Integer) Then m_pieDepth = CInt(obj)

        Return True

    End Function

#End Region

#Region "ローカル文字列変換"
    ''' <summary>
    ''' These are the display labels that GetPieTypeEnum and GetPieTypeStr map to and from PieType
    ''' values.
    ''' </summary>
    Public Const pie_type_pie As String = "ノーマル"
    Public Const pie_type_torus As String = "ドーナッツ"
    Public Const pie_type_smooth_edge_pie As String = "スムース"


    Public Function GetPieTypeEnum(ByVal str As String) As PieType
        ' A string that matches none of the three labels yields PieType.Pie.
        Dim set_pt As PieType = PieType.Pie
        If StrComp(str, pie_type_pie) = 0 Then
            set_pt = PieType.Pie
        ElseIf StrComp(str, pie_type_torus) = 0 Then
            set_pt = PieType.Torus
        ElseIf StrComp(str, pie_type_smooth_edge_pie) = 0 Then
            set_pt = PieType.SmoothEdgePie
        End If
        Return set_pt
    End Function


    Public Function GetPieTypeStr(ByVal pt As PieType) As String
        ' Starting from the smooth label means any PieType other than the three handled here
        ' becomes "スムース"; unknown labels in GetPieTypeEnum fall back to Pie instead, so the two
        ' fallbacks differ.
        Dim set_str As String = pie_type_smooth_edge_pie
        If pt = PieType.Pie Then
            set_str = pie_type_pie
        ElseIf pt = PieType.Torus Then
            set_str = pie_type_torus
        ElseIf pt = PieType.SmoothEdgePie Then
            set_str = pie_type_smooth_edge_pie
        End If
        Return set_str
    End Function

#End Region


End Class

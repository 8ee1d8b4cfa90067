''' <summary>
''' Holds the extra display options of a high-low chart layer on top of the scatter options it
''' inherits: fill colours for the high and low areas, a depth percentage and whether drop lines are
''' shown. The constructor marks the chart type as high-low and sets defaults, which stay in force
''' until FillPropertyFromLayer overwrites them. WritePropertyToLayer and FillPropertyFromLayer
''' mirror each other through the four shared key strings. Each calls the base class first, so the
''' inherited scatter options travel in the same property list.
''' </summary>
Public Class HighLowSetting
    Inherits ScatterSetting

    Private m_highAreaColor As Color
    Private m_lowAreaColor As Color
    Private m_highLowDepthPercent As Integer
    Private m_dropLineVisible As Boolean

    ''' <summary>
    ''' These keys are the only link between what WritePropertyToLayer stores and what
    ''' FillPropertyFromLayer reads back, so changing one stops older layers from restoring that
    ''' value.
    ''' </summary>
    Public Shared ReadOnly Key_HighLowHighColor As String = "HighLowHighColor"
    Public Shared ReadOnly Key_HighLowLowColor As String = "HighLowLowColor"
    Public Shared ReadOnly Key_HighLowDepthPercent As String = "HighLowDepthPercent"
    Public Shared ReadOnly Key_HighLowDropLineVisible As String = "HighLowDropLineVisible"

    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)

        Me.m_chartType = ChartType.HighLow
        Me.m_highAreaColor = getColor(HighColorTable)
        Me.m_lowAreaColor = getColor(LowColorTable)
        ' The default depth is 50; neither this property nor the layer loader limits the range of
        ' the value.
        Me.m_highLowDepthPercent = 50
        Me.m_dropLineVisible = False
        ' Overrides whatever border colour the base constructor chose, so high-low charts start
        ' with black borders.
        Me.m_borderColor = Color.Black
    End Sub

    Public Property highAreaColor() As System.Drawing.Color
        Get
            Return Me.m_highAreaColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.m_highAreaColor = Value
        End Set
    End Property

    Public Property lowAreaColor() As System.Drawing.Color
        Get
            Return Me.m_lowAreaColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.m_lowAreaColor = Value
        End Set
    End Property

    Public Property highLowDepthPercent() As Integer
        Get
            Return Me.m_highLowDepthPercent
        End Get
        Set(ByVal Value As Integer)
            Me.m_highLowDepthPercent = Value
        End Set
    End Property

    Public Property highLowDropLineVisible() As Boolean
        Get
            Return Me.m_dropLineVisible
        End Get
        Set(ByVal Value As Boolean)
            Me.m_dropLineVisible = Value
        End Set
    End Property

    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        ' The base result is not checked, so this method returns True whatever the base call
        ' reports.
        Call MyBase.WritePropertyToLayer(layer)
        With layer.propList
            .item(Key_HighLowHighColor) = Me.highAreaColor
            .item(Key_HighLowLowColor) = Me.lowAreaColor
            .item(Key_HighLowDepthPercent) = Me.highLowDepthPercent
            .item(Key_HighLowDropLineVisible) = Me.highLowDropLineVisible
        End With
        Return True
    End Function

    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        ' A failed base load stops here, and none of the high-low fields are touched.
        If Not MyBase.FillPropertyFromLayer(layer) Then
            Return False
        End If

        Dim data As Object
        With layer.propList
            data = .item(Key_HighLowHighColor)
            ' An entry that is missing or holds another type is skipped, so the field keeps its
            ' current value, which is the constructor default on a fresh object.
            If Not (data Is Nothing Or Not (TypeOf (data) Is System.Drawing.Color)) Then
                Me.m_highAreaColor = CType(data, System.Drawing.Color)
            End If
            data = .item(Key_HighLowLowColor)
            If Not (data Is Nothing Or Not (TypeOf (data) Is System.Drawing.Color)) Then
                Me.m_lowAreaColor = CType(data, System.Drawing.Color)
            End If

            data = .item(Key_HighLowDepthPercent)
            If Not (data Is Nothing Or Not (TypeOf (data) Is Integer)) Then
                Me.m_highLowDepthPercent = CType(data, Integer)
            End If
            data = .item(Key_HighLowDropLineVisible)
            If Not (data Is Nothing Or Not (TypeOf (data) Is Boolean)) Then
                Me.m_dropLineVisible = CType(data, Boolean)
            End If

        End With
        Return True
    End Function
End Class

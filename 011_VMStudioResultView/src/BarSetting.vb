''' <summary>
''' Settings for a bar layer, kept in the layer's propList under the names of BarSeries'
''' properties, so ChartLayer.ImportProperty hands them to the series.
''' </summary>
Public Class BarSetting
    Inherits LayerSetting

    ''' <summary>
    ''' Keeps one bar layer's settings in fields with their defaults and copies them into and out of
    ''' the layer's propList. WritePropertyToLayer writes the inherited entries first, then the six
    ''' bar entries. FillPropertyFromLayer reads the inherited entries first and reads the bar
    ''' entries only when that succeeds. Both methods use the same Key_ names, so a fill after a
    ''' write on the same layer reads back what was written.
    ''' </summary>
    Protected m_barType As BarType = BarType.Bar
    Protected m_barWidth As Integer = 80
    Protected m_barEdgePercentage As Integer = 10
    Protected m_barHasTopEdge As Boolean = False
    Protected m_barHasBottomEdge As Boolean = False
    Protected m_barMultiBarMode As MultiBarMode = MultiBarMode.Clustered

    ''' <summary>
    ''' These strings are the only link between a stored layer and the fields. If one is renamed,
    ''' values stored under the old name are no longer found, and the field keeps its default.
    ''' </summary>
    Public Shared ReadOnly Key_BarType As String = "BarType"
    Public Shared ReadOnly Key_BarWidth As String = "BarWidth"
    Public Shared ReadOnly Key_BarEdgePercentage As String = "BarEdgePercentage"
    Public Shared ReadOnly Key_BarHasTopEdge As String = "BarHasTopEdge"
    Public Shared ReadOnly Key_BarHasBottomEdge As String = "BarHasBottomEdge"
    Public Shared ReadOnly Key_BarMultiMode As String = "BarMultiMode"

    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)

        ' The base constructor runs first, so this assignment replaces any chart type the base
        ' set.
        m_chartType = ChartType.Bar
    End Sub

    Public Property barType() As BarType
        Get
            Return m_barType
        End Get
        Set(ByVal Value As BarType)
            m_barType = Value
        End Set
    End Property

    Public Property barWidth() As Integer
        Get
            Return m_barWidth
        End Get
        Set(ByVal Value As Integer)
            m_barWidth = Value
        End Set
    End Property

    Public Property barEdgePercentage() As Integer
        Get
            Return m_barEdgePercentage
        End Get
        Set(ByVal Value As Integer)
            m_barEdgePercentage = Value
        End Set
    End Property

    Public Property barHasTopEdge() As Boolean
        Get
            Return m_barHasTopEdge
        End Get
        Set(ByVal Value As Boolean)
            m_barHasTopEdge = Value
        End Set
    End Property

    Public Property barHasBottomEdge() As Boolean
        Get
            Return m_barHasBottomEdge
        End Get
        Set(ByVal Value As Boolean)
            m_barHasBottomEdge = Value
        End Set
    End Property

    Public Property barMultiBarMode() As MultiBarMode
        Get
            Return m_barMultiBarMode
        End Get
        Set(ByVal Value As MultiBarMode)
            m_barMultiBarMode = Value
        End Set
    End Property

    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        ' The result of the base call is not checked, and this method always returns True.
        Call MyBase.WritePropertyToLayer(layer)
        With layer.propList
            .Item(Key_BarType) = m_barType
            .Item(Key_BarWidth) = m_barWidth
            .Item(Key_BarEdgePercentage) = m_barEdgePercentage
            .Item(Key_BarHasTopEdge) = m_barHasTopEdge
            .Item(Key_BarHasBottomEdge) = m_barHasBottomEdge
            .Item(Key_BarMultiMode) = m_barMultiBarMode
        End With
        Return True
    End Function

    ''' <summary>
    ''' A missing or wrongly typed entry keeps the current value.
    ''' </summary>
    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        ' When the base fill fails, the method stops here and no bar field is changed.
        If Not MyBase.FillPropertyFromLayer(layer) Then
            Return False
        End If

        Dim data As Object
        With layer.propList
            data = .Item(Key_BarType)
            ' TypeOf compares the boxed type, so only a value stored as a BarType passes. For
            ' example, a plain Integer 1 under this key fails the test and m_barType stays as it
            ' was.
            If TypeOf data Is BarType Then m_barType = CType(data, BarType)
            data = .Item(Key_BarWidth)
            ' Only a boxed Integer passes. A Double 80.0 or a String "80" under this key leaves
            ' m_barWidth unchanged.
            If TypeOf data Is Integer Then m_barWidth = CInt(data)
            data = .Item(Key_BarEdgePercentage)
            If TypeOf data Is Integer Then m_barEdgePercentage = CInt(data)
            data = .Item(Key_BarHasTopEdge)
            If TypeOf data Is Boolean Then m_barHasTopEdge = CBool(data)
            data = .Item(Key_BarHasBottomEdge)
            If TypeOf data Is Boolean Then m_barHasBottomEdge = CBool(data)
            data = .Item(Key_BarMultiMode)
            If TypeOf data Is MultiBarMode Then m_barMultiBarMode = CType(data, MultiBarMode)
        End With
        Return True
    End Function
End Class

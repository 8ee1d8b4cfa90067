''' <summary>
''' Extends the scatter settings with area chart properties: fill width, fill color, separator
''' visibility and multi-area mode. The constructor marks the chart type as Area and sets defaults.
''' WritePropertyToLayer stores the four values in the layer's property list under the shared keys,
''' after the base class has written its own. FillPropertyFromLayer reads them back. It keeps the
''' current value for any key whose stored object is Nothing or of another type. The keys must stay
''' the same in both methods for values to survive a round trip.
''' </summary>
Public Class AreaSetting
    Inherits ScatterSetting

    ''' <summary>
    ''' Renaming any of these keys means values written under the old name are no longer read back.
    ''' </summary>
    Public Shared ReadOnly Key_AreaWidth As String = "AreaWidth"
    Public Shared ReadOnly Key_AreaColor As String = "AreaColor"
    Public Shared ReadOnly Key_AreaSeparatorVisible As String = "AreaSeparatorVisible"
    Public Shared ReadOnly Key_AreaMultiMode As String = "AreaMultiMode"
    Protected m_areaWidth As Integer
    Protected m_areaColor As Color
    Protected m_separatorVisible As Boolean
    Protected m_areaMultiMode As MultiAreaMode

    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)

        ChartType = ChartType.Area
        ' m_areaMultiMode is not set here, so it keeps the enum's zero value until a layer
        ' supplies one.
        m_areaWidth = 50
        m_areaColor = getColor(FillColorTable)
        m_separatorVisible = False
    End Sub

    Public Property areaWidth() As Integer
        Get
            Return m_areaWidth
        End Get
        Set(ByVal Value As Integer)
            m_areaWidth = Value
        End Set
    End Property

    Public Property areaColor() As Color
        Get
            Return m_areaColor
        End Get
        Set(ByVal Value As Color)
            m_areaColor = Value
        End Set
    End Property

    Public Property separatorVisible() As Boolean
        Get
            Return m_separatorVisible
        End Get
        Set(ByVal Value As Boolean)
            m_separatorVisible = Value
        End Set
    End Property

    Public Property areaMultiMode() As MultiAreaMode
        Get
            Return m_areaMultiMode
        End Get
        Set(ByVal Value As MultiAreaMode)
            m_areaMultiMode = Value
        End Set
    End Property

    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        ' The base result is ignored, so this method always returns True.
        MyBase.WritePropertyToLayer(layer)
        With layer.propList
            .Item(Key_AreaWidth) = Me.areaWidth
            .Item(Key_AreaColor) = Me.areaColor
            .Item(Key_AreaSeparatorVisible) = Me.separatorVisible
            .Item(Key_AreaMultiMode) = Me.areaMultiMode
        End With
        Return True
    End Function

    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        ' If the base read fails, the area fields are left untouched and keep their constructor
        ' defaults.
        If Not MyBase.FillPropertyFromLayer(layer) Then
            Return False
        End If

        Dim objVal As Object
        With layer.propList
            objVal = layer.propList.Item(Key_AreaWidth)
            ' TypeOf on Nothing is False, so the non-short-circuit Or cannot fail. A stored
            ' Integer 75 sets the width to 75, but a stored "75" string or a Long leaves it at 50.
            If Not (objVal Is Nothing Or Not TypeOf objVal Is Integer) Then
                m_areaWidth = CType(objVal, Integer)
            End If
            objVal = layer.propList.Item(Key_AreaColor)
            If Not (objVal Is Nothing Or Not TypeOf objVal Is System.Drawing.Color) Then
                m_areaColor = CType(objVal, Color)
            End If
            objVal = layer.propList.Item(Key_AreaSeparatorVisible)
            If Not (objVal Is Nothing Or Not TypeOf objVal Is Boolean) Then
                m_separatorVisible = CType(objVal, Boolean)
            End If
            objVal = layer.propList.Item(Key_AreaMultiMode)
            ' The boxed value must be a MultiAreaMode itself; a plain Integer is rejected and the
            ' mode is kept.
            If Not (objVal Is Nothing Or Not TypeOf objVal Is MultiAreaMode) Then
                m_areaMultiMode = CType(objVal, MultiAreaMode)
            End If
        End With
        Return True
    End Function
End Class

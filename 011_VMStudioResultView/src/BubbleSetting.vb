''' <summary>
''' Settings for a bubble layer, kept in the layer's propList under the names of BubbleSeries'
''' properties next to the inherited scatter settings.
''' </summary>
Public Class BubbleSetting
    Inherits ScatterSetting

    ''' <summary>
    ''' Adds four bubble fields to the inherited scatter settings and chains to the scatter versions
    ''' of WritePropertyToLayer and FillPropertyFromLayer. The scatter entries are written and read
    ''' before the bubble entries. The bubble entries are read only when the scatter fill returns
    ''' True.
    ''' </summary>
    Protected m_bubbleType As PointType = PointType.Sphere
    ''' <summary>
    ''' The defaults are a 5 to 15 radius range with no transparency. The setters store any value
    ''' they get.
    ''' </summary>
    Protected m_minRad As Single = 5
    Protected m_maxRad As Single = 15
    Protected m_bubbleTransPercent As Single = 0

    Public Shared ReadOnly Key_BubbleType As String = "BubbleType"
    Public Shared ReadOnly Key_BubbleMinRad As String = "BubbleMinRad"
    Public Shared ReadOnly Key_BubbleMaxRad As String = "BubbleMaxRad"
    Public Shared ReadOnly Key_BubbleTransPercent As String = "BubbleTransPercent"

    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)

        ' This runs after the ScatterSetting constructor, so it overrides the chart type set
        ' there.
        m_chartType = ChartType.Bubble
    End Sub

    Public Property bubbleType() As PointType
        Get
            Return m_bubbleType
        End Get
        Set(ByVal Value As PointType)
            m_bubbleType = Value
        End Set
    End Property

    Public Property minRad() As Single
        Get
            Return m_minRad
        End Get
        Set(ByVal Value As Single)
            m_minRad = Value
        End Set
    End Property

    Public Property maxRad() As Single
        Get
            Return m_maxRad
        End Get
        Set(ByVal Value As Single)
            m_maxRad = Value
        End Set
    End Property

    Public Property bubbleTransPercent() As Single
        Get
            Return m_bubbleTransPercent
        End Get
        Set(ByVal Value As Single)
            m_bubbleTransPercent = Value
        End Set
    End Property

    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        ' The base call writes the scatter entries into the same propList first, and its result is
        ' ignored.
        Call MyBase.WritePropertyToLayer(layer)
        With layer.propList
            .Item(Key_BubbleType) = m_bubbleType
            .Item(Key_BubbleMinRad) = m_minRad
            .Item(Key_BubbleMaxRad) = m_maxRad
            .Item(Key_BubbleTransPercent) = m_bubbleTransPercent
        End With
        Return True
    End Function

    ''' <summary>
    ''' A missing or wrongly typed entry keeps the current value.
    ''' </summary>
    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        ' When the scatter fill fails, False is returned and all four bubble fields keep their
        ' values.
        If Not MyBase.FillPropertyFromLayer(layer) Then
            Return False
        End If

        Dim data As Object
        With layer.propList
            data = .Item(Key_BubbleType)
            If TypeOf data Is PointType Then m_bubbleType = CType(data, PointType)
            data = .Item(Key_BubbleMinRad)
            ' Only a boxed Single passes. A radius stored as a Double, for example 5.0, fails the
            ' test and m_minRad keeps its value.
            If TypeOf data Is Single Then m_minRad = CSng(data)
            data = .Item(Key_BubbleMaxRad)
            If TypeOf data Is Single Then m_maxRad = CSng(data)
            data = .Item(Key_BubbleTransPercent)
            If TypeOf data Is Single Then m_bubbleTransPercent = CSng(data)
        End With
        Return True
    End Function
End Class

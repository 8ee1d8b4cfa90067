''' <summary>
''' Settings for a stock layer, kept in the layer's propList under the names of StockSeries'
''' properties next to the inherited scatter settings.
''' </summary>
Public Class StockSetting
    Inherits ScatterSetting

    ''' <summary>
    ''' Keeps a stock layer's seven settings in fields on top of the scatter settings.
    ''' WritePropertyToLayer and FillPropertyFromLayer extend the scatter versions with the same
    ''' Key_ names, and the bar or stick style is mapped to and from its display name. The scatter
    ''' entries are written and read first. The stock entries are read only after the scatter fill
    ''' returns True.
    ''' </summary>
    Protected m_stockType As StockType = StockType.Bar
    Protected m_stockWidth As Integer = 80
    ''' <summary>
    ''' By default, up values are drawn in blue and down values in red, and the high-low line and
    ''' both the open and close values are shown.
    ''' </summary>
    Protected m_stockUpColor As Color = Color.Blue
    Protected m_stockDownColor As Color = Color.Red
    Protected m_highLowLineVisible As Boolean = True
    Protected m_openValVisible As Boolean = True
    Protected m_closeValVisible As Boolean = True

    Public Shared ReadOnly Key_StockType As String = "StockType"
    Public Shared ReadOnly Key_StockWidth As String = "StockWidth"
    Public Shared ReadOnly Key_StockUpColor As String = "StockUpColor"
    Public Shared ReadOnly Key_StockDownColor As String = "StockDownColor"
    Public Shared ReadOnly Key_StockHighLowLineVisible As String = "StockHighLowLineVisible"
    Public Shared ReadOnly Key_StockOpenValVisible As String = "StockOpenValVisible"
    Public Shared ReadOnly Key_StockCloseValVisible As String = "StockCloseValVisible"

    ''' <summary>The style names StockPropertyPage lists.</summary>
    Public Const stock_type_bar As String = "バー"
    ''' <summary>
    ''' GetStockTypeEnum and GetStockTypeStr match against these exact strings.
    ''' </summary>
    Public Const stock_type_stick As String = "スティック"

    Public Sub New(ByVal idx As Integer, ByVal groupIdx As Integer)
        MyBase.New(idx, groupIdx)

        ' This runs after the ScatterSetting constructor, so it replaces the chart type set there.
        m_chartType = ChartType.Stock
    End Sub

    Public Property stockType() As StockType
        Get
            Return m_stockType
        End Get
        Set(ByVal Value As StockType)
            m_stockType = Value
        End Set
    End Property

    Public Property stockWidth() As Integer
        Get
            Return m_stockWidth
        End Get
        Set(ByVal Value As Integer)
            m_stockWidth = Value
        End Set
    End Property

    Public Property stockUpColor() As Color
        Get
            Return m_stockUpColor
        End Get
        Set(ByVal Value As Color)
            m_stockUpColor = Value
        End Set
    End Property

    Public Property stockDownColor() As Color
        Get
            Return m_stockDownColor
        End Get
        Set(ByVal Value As Color)
            m_stockDownColor = Value
        End Set
    End Property

    Public Property highLowLineVisible() As Boolean
        Get
            Return m_highLowLineVisible
        End Get
        Set(ByVal Value As Boolean)
            m_highLowLineVisible = Value
        End Set
    End Property

    Public Property openValVisible() As Boolean
        Get
            Return m_openValVisible
        End Get
        Set(ByVal Value As Boolean)
            m_openValVisible = Value
        End Set
    End Property

    Public Property closeValVisible() As Boolean
        Get
            Return m_closeValVisible
        End Get
        Set(ByVal Value As Boolean)
            m_closeValVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' Text other than the stick name gives Bar.
    ''' </summary>
    Public Function GetStockTypeEnum(ByVal str As String) As StockType
        ' The comparison is exact. A name with extra spaces, an empty string or Nothing all give
        ' Bar.
        If str = stock_type_stick Then
            Return StockType.Stick
        End If
        Return StockType.Bar
    End Function

    Public Function GetStockTypeStr(ByVal st As StockType) As String
        ' Every StockType value other than Stick gives the bar name. So GetStockTypeEnum applied
        ' to this result gives back Bar for any value that is not Stick.
        If st = StockType.Stick Then
            Return stock_type_stick
        End If
        Return stock_type_bar
    End Function

    Public Overrides Function WritePropertyToLayer(ByVal layer As BLayer) As Boolean
        ' The scatter entries go into the same propList first, and the base result is not checked.
        Call MyBase.WritePropertyToLayer(layer)
        With layer.propList
            .Item(Key_StockType) = m_stockType
            .Item(Key_StockWidth) = m_stockWidth
            .Item(Key_StockUpColor) = m_stockUpColor
            .Item(Key_StockDownColor) = m_stockDownColor
            .Item(Key_StockHighLowLineVisible) = m_highLowLineVisible
            .Item(Key_StockOpenValVisible) = m_openValVisible
            .Item(Key_StockCloseValVisible) = m_closeValVisible
        End With
        Return True
    End Function

    ''' <summary>
    ''' A missing or wrongly typed entry keeps the current value.
    ''' </summary>
    Public Overrides Function FillPropertyFromLayer(ByVal layer As BLayer) As Boolean
        ' When the scatter fill fails, False is returned before any stock field is read.
        If Not MyBase.FillPropertyFromLayer(layer) Then
            Return False
        End If

        Dim data As Object
        With layer.propList
            data = .Item(Key_StockType)
            If TypeOf data Is StockType Then m_stockType = CType(data, StockType)
            data = .Item(Key_StockWidth)
            If TypeOf data Is Integer Then m_stockWidth = CInt(data)
            data = .Item(Key_StockUpColor)
            ' Only a boxed Color passes. A colour stored as a name string, such as "Blue", is
            ' ignored and m_stockUpColor keeps its value.
            If TypeOf data Is Color Then m_stockUpColor = CType(data, Color)
            data = .Item(Key_StockDownColor)
            If TypeOf data Is Color Then m_stockDownColor = CType(data, Color)
            data = .Item(Key_StockHighLowLineVisible)
            If TypeOf data Is Boolean Then m_highLowLineVisible = CBool(data)
            data = .Item(Key_StockOpenValVisible)
            If TypeOf data Is Boolean Then m_openValVisible = CBool(data)
            data = .Item(Key_StockCloseValVisible)
            If TypeOf data Is Boolean Then m_closeValVisible = CBool(data)
        End With
        Return True
    End Function
End Class

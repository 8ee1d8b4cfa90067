Imports System.Drawing
Imports System.Xml.Serialization

''' <summary>
''' The legend of one chart block: position in percent of the block's draw region, like
''' ChartLabel, plus title, border width and grid lines; the items come from the block's layers.
''' </summary>
<Serializable()> Public Class ChartLegend

    ''' <summary>
    ''' Holds the legend's settings with positions in percent of _drawRegion, and copies them onto a
    ''' Nevron NLegend in Redraw. The New constructor applies the DefaultValue attributes by
    ''' reflection. The owner supplies the NLegend, the draw region and the items through the Friend
    ''' members, and Redraw turns the percents into absolute margins. SetPositionByAbsVal does the
    ''' reverse conversion. For example, with X 10 and Width 200, pos.X 170 gives (170-10)/200*100 =
    ''' 80, and Redraw turns 80 back into 80/100*200+10 = 170.
    ''' </summary>
    Dim _drawRegion As RectangleF = New RectangleF(0, 0, 100, 100)
    Protected _nevronLegend As Nevron.NChart.NLegend
    Protected _items As Nevron.NChart.NLegendDataItemCollection

    Friend Property DrawRegion() As RectangleF
        Get
            Return _drawRegion
        End Get
        Set(ByVal Value As RectangleF)
            _drawRegion = Value
        End Set
    End Property

    Friend Property NevronLegend() As Nevron.NChart.NLegend
        Get
            Return _nevronLegend
        End Get
        Set(ByVal Value As Nevron.NChart.NLegend)
            _nevronLegend = Value
        End Set
    End Property

    ''' <summary>
    ''' This property is read-only, so the constructor's default loop skips it.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return "凡例"
        End Get
    End Property

    <System.ComponentModel.DefaultValue(True)> _
    Public Property Visible() As Boolean
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property
    Protected _visible As Boolean

    ''' <summary>
    ''' In XML the margins are written under the element names X and Y, not under the property
    ''' names.
    ''' </summary>
    <XmlElement(ElementName:="X"), System.ComponentModel.DefaultValue(80)> _
    Public Property HorizontalMargin() As Single
        Get
            Return _HorizontalMargin
        End Get
        Set(ByVal Value As Single)
            _HorizontalMargin = Value
        End Set
    End Property
    Protected _HorizontalMargin As Single

    <XmlElement(ElementName:="Y"), System.ComponentModel.DefaultValue(10)> _
    Public Property VerticalMargin() As Single
        Get
            Return _VerticalMargin
        End Get
        Set(ByVal Value As Single)
            _VerticalMargin = Value
        End Set
    End Property
    Protected _VerticalMargin As Single

    <System.ComponentModel.DefaultValue(1)> _
    Public Property BorderWidth() As Integer
        Get
            Return _borderWidth
        End Get
        Set(ByVal Value As Integer)
            _borderWidth = Value
        End Set
    End Property
    Protected _borderWidth As Integer

    <System.ComponentModel.DefaultValue("")> _
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal Value As String)
            _title = Value
        End Set
    End Property
    Protected _title As String

    <System.ComponentModel.DefaultValue(False)> _
    Public Property GridVisible() As Boolean
        Get
            Return _gridVisible
        End Get
        Set(ByVal Value As Boolean)
            _gridVisible = Value
        End Set
    End Property
    Protected _gridVisible As Boolean

    ''' <summary>
    ''' Written to XML through GridLineColorName, as ChartAxis does with its colours.
    ''' </summary>
    <XmlIgnore()> _
    Public Property GridLineColor() As Color
        Get
            Return _gridLineColor
        End Get
        Set(ByVal Value As Color)
            _gridLineColor = Value
        End Set
    End Property
    Protected _gridLineColor As Color = Color.Black

    <System.ComponentModel.DefaultValue("Black")> _
    Public Property GridLineColorName() As String
        Get
            Return _gridLineColor.Name
        End Get
        Set(ByVal Value As String)
            ' Color.FromName does not throw on an unknown name. It gives a colour whose ARGB
            ' values are all zero.
            _gridLineColor = Color.FromName(Value)
        End Set
    End Property

    ''' <summary>
    ''' Applies each DefaultValue attribute through its setter, as ChartLabel does.
    ''' </summary>
    Sub New()
        ' Only public instance properties that can be both read and written are considered. An
        ' attribute on a field or on a read-only property has no effect.
        For Each prop As Reflection.PropertyInfo In Me.GetType.GetProperties
            If prop.CanRead And prop.CanWrite Then
                Dim defaultVal As System.ComponentModel.DefaultValueAttribute = CType(System.ComponentModel.TypeDescriptor.GetProperties(Me)(prop.Name).Attributes(GetType(System.ComponentModel.DefaultValueAttribute)), System.ComponentModel.DefaultValueAttribute)
                If Not IsNothing(defaultVal) Then
                    ' ChangeType bridges the type of the attribute's value and the property's
                    ' type. For example, DefaultValue(80) holds an Integer and is stored into
                    ' HorizontalMargin as Single 80.
                    prop.SetValue(Me, Convert.ChangeType(defaultVal.Value, prop.PropertyType), Nothing)
                End If
            End If
        Next
    End Sub

    Friend Sub SetLegendItems(ByVal items As Nevron.NChart.NLegendDataItemCollection)
        _items = items
    End Sub

    ''' <summary>
    ''' pos is in the units of the draw region; it is kept in percent of that region.
    ''' </summary>
    Friend Sub SetPositionByAbsVal(ByVal pos As PointF)
        ' The division is in Single, so a zero-width or zero-height region gives Infinity or NaN
        ' instead of throwing.
        HorizontalMargin = (pos.X - _drawRegion.X) / _drawRegion.Width * 100
        VerticalMargin = (pos.Y - _drawRegion.Y) / _drawRegion.Height * 100
    End Sub

    Public Sub Redraw()
        ' Before an NLegend is attached, settings change only the fields and nothing is drawn.
        If IsNothing(_nevronLegend) Then Exit Sub
        With _nevronLegend
            If _visible Then
                ' Manual mode places the legend at the margins computed below. Disabled hides it.
                .Mode = Nevron.NChart.LegendMode.Manual
            Else
                .Mode = Nevron.NChart.LegendMode.Disabled
            End If
            .HorizontalMargin = _HorizontalMargin / 100 * _drawRegion.Width + _drawRegion.X
            .VerticalMargin = _VerticalMargin / 100 * _drawRegion.Height + _drawRegion.Y
            .Header.Text = _title
            .Border.Width = _borderWidth
            .GridLines.Visible = _gridVisible
            .GridLines.Color = _gridLineColor
            ' The items are cleared before they are added, so a repeated Redraw does not duplicate
            ' them. When no items were set, the legend is left empty.
            .Data.Items.Clear()
            If Not IsNothing(_items) Then .Data.Items.AddRange(_items)
        End With
    End Sub
End Class

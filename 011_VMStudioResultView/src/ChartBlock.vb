' Holds one chart's settings (axes, legend, layers, titles, view angles, size, margins and style)
' in a form that XML serialization can save, and mirrors them into a Nevron NChart and its NView
' once those are attached. Each view or size setter writes straight to the Nevron object when one
' is attached; otherwise it sets the pending-change flag so that Redraw pushes the cached value
' later. Redraw runs the draw tool or the layers first, then titles and labels, then the chart
' layout if it has changed, then the 2D/3D projection, then axes and legend. Width and Height are
' scaled through ConditionalAspectRatio, so the stored values stay independent of the viewer's
' shape and of the chart style.
Imports VMStudio.ResultView
Imports Nevron.NChart
Imports Nevron.Utility
Imports Nevron.GraphicsCore
Imports Nevron.Standard
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Drawing

Namespace Global.VMStudio.ResultView
<Serializable()> Public Class ChartBlock
    Implements IDisposable
    ''' <summary>
    ''' Raised only when Active is set to True, and again each time it is set to True, even if it
    ''' was already active.
    ''' </summary>
    Public Event Activate As EventHandler


    '--------------various fields for udpate NChart
    Private _changed As Boolean, _dimensionChanged As Boolean = True
    ''' <summary>
    ''' Set through NevronChart; while it is Nothing, size and margin setters only record their
    ''' value and flag a pending change.
    ''' </summary>
    Private _nchart As NChart
    Private _nlabels As NLabelCollection
    ''' <summary>
    ''' Taken from the chart's View in the NevronChart setter, so it is attached and detached
    ''' together with _nchart.
    ''' </summary>
    Private _nview As NView
    Private _nlegend As NLegend
    Private _nlightScheme As Nevron.GraphicsCore.LightScheme = Nevron.GraphicsCore.LightScheme.SoftTopLeft
    Private _dataSheet As Object

    '--------------properties of visualizer
    Private _axes As New ChartAxisCollection
    ''' <summary>
    ''' Created eagerly because DrawRegion and Redraw use it without checking for Nothing.
    ''' </summary>
    Private _legend As New ChartLegend
    Private _layers As New ChartLayerCollection
    Private _title As New ChartTitle
    Private _matTitleX As New ChartTitle
    Private _matTitleY As New ChartTitle


    '--------view properties
    '-the NChart will update View when ChartStyle changed
    '-the viewer will update NView when these properties changed 
    Private _viewDimension As ChartDimension
    ''' <summary>
    ''' Cached view values; Redraw pushes these to the NView when _changed is set, so the getters
    ''' refresh them from the live view whenever one is attached.
    ''' </summary>
    Private _Elevation As Single, _PerspectiveAngle As Single
    Private _Projection As ProjectionType
    Private _Rotation As Single, _ViewerRotation As Single
    Private _XDepth As Single, _YDepth As Single
    Private _Zoom As Single
    '--------chart properties
    ' These attributes need to synchronize value with Nevron.NChart
    Private _width As Single, _height As Single, _depth As Single
    ''' <summary>
    ''' Decides in ConditionalAspectRatio whether the aspect ratio is applied directly or inverted.
    ''' </summary>
    Private _chartStyle As PredefinedChartStyle
    ''' <summary>
    ''' A multiplier on the viewer's own aspect ratio; the AspectRatio setter turns a zero into 1.
    ''' </summary>
    Private _AspectRatio As Double = 1
    Private _drawTool As BlockDataTool

    ' flags
    Private _projectionChanged As Boolean

    '--margin: in percentage and the content of property "Margin" are releative value half / half
    Private _margin As New RectangleF(10, 10, 80, 80)
    '--drawRegion: not change and equal to the value in NChart, so the content are absolute value
    Private _drawRegion As New RectangleF(0, 0, 100, 100)
    Private _active As Boolean


#Region "---Basic properties------------------------------------"
    ''' <summary>
    ''' Attaching a chart wires the axis collection to the Nevron axes and hands the chart and the
    ''' axes to the layers. Value must not be Nothing, because its View is read at once.
    ''' </summary>
    Friend Property NevronChart() As NChart
        Get
            Return _nchart
        End Get
        Set(Value As NChart)
            _nchart = Value
            _nview = _nchart.View

            ' The collection guards protect against use after Dispose, which sets these fields to
            ' Nothing.
            If Not IsNothing(_axes) Then _axes.NevronAxes = _nchart.Axes
            If Not IsNothing(_layers) Then
                _layers.NevronChart = _nchart
                _layers.Axes = _axes
            End If

            '_changed = True: to update this change to Nevron
            _changed = True
        End Set
    End Property
    Friend Property NevronLegend() As NLegend
        Get
            Return _nlegend
        End Get
        Set(Value As NLegend)
            _nlegend = Value
            ' Passes the Nevron legend down so that ChartLegend draws into it.
            If Not IsNothing(_legend) Then _legend.NevronLegend = _nlegend
            '_changed = True: to update this change to Nevron
            _changed = True
        End Set
    End Property
    Friend Property NevronLabels() As NLabelCollection
        Get
            Return _nlabels
        End Get
        Set(Value As NLabelCollection)
            _nlabels = Value
        End Set
    End Property
    ''' <summary>
    ''' Replacing the collection only flags the change; the link to the Nevron axes is made when
    ''' NevronChart is assigned.
    ''' </summary>
    <XmlArrayItem(GetType(ChartAxis), ElementName:="Axis", IsNullable:=True)> _
    <XmlArray(ElementName:="Axes")> _
    Public Property Axes() As ChartAxisCollection
        Get
            Return _axes
        End Get
        Set(Value As ChartAxisCollection)
            _axes = Value
            '_changed = True: to update this change to Nevron
            _changed = True
        End Set
    End Property
    <XmlElement(ElementName:="Legend")> _
    Public Property Legend() As ChartLegend
        Get
            Return _legend
        End Get
        Set(Value As ChartLegend)
            _legend = Value
            '_changed = True: to update this change to Nevron
            _changed = True
        End Set
    End Property
    <XmlArrayItem(GetType(ChartLayer), ElementName:="Layer")> _
    <XmlArray(ElementName:="Layers")> _
    Public Property Layers() As ChartLayerCollection
        Get
            Return _layers
        End Get
        Set(Value As ChartLayerCollection)
            ' Only flags the change; the new collection gets the chart, axes and data sheet when
            ' NevronChart and DataSheet are next assigned.
            _layers = Value
            '_changed = True: to update this change to Nevron
            _changed = True
        End Set
    End Property

    ''' <summary>
    ''' Applied only inside Redraw's pending-change block, through the chart's light model.
    ''' </summary>
    <DefaultValue(GetType(Nevron.GraphicsCore.LightScheme), "SoftTopLeft")> _
    Public Property LightScheme() As Nevron.GraphicsCore.LightScheme
        Get
            Return _nlightScheme
        End Get
        Set(Value As Nevron.GraphicsCore.LightScheme)
            _nlightScheme = Value
            _changed = True
        End Set
    End Property
    <XmlElement(ElementName:="Title")> _
    Public Property Title() As ChartTitle
        Get
            Return _title
        End Get
        Set(Value As ChartTitle)
            _title = Value
            '_changed = True: to update this change to Nevron
            _changed = True
        End Set
    End Property
    <XmlElement(ElementName:="MatrixTitleX")> _
    Public Property MatrixTitleX() As ChartTitle
        Get
            Return _matTitleX
        End Get
        Set(Value As ChartTitle)
            _matTitleX = Value
            '_changed = True: to update this change to Nevron
            _changed = True
        End Set
    End Property
    <XmlElement(ElementName:="MatrixTitleY")> _
    Public Property MatrixTitleY() As ChartTitle
        Get
            Return _matTitleY
        End Get
        Set(Value As ChartTitle)
            _matTitleY = Value
            '_changed = True: to update this change to Nevron
            _changed = True
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Not serialized; the sheet is passed to the layers at once and to the draw tool on each
    ''' Redraw.
    ''' </summary>
    <XmlIgnore()> _
    Public Overloads Property DataSheet() As Object
        Get
            Return _dataSheet
        End Get
        Set(Value As Object)
            _dataSheet = Value
            If Not IsNothing(_layers) Then _layers.DataSheet = _dataSheet
            _changed = True
        End Set
    End Property
    '--High frequency property used by another class in this assembly
    Friend Property Changed() As Boolean
        Get
            Return _changed
        End Get
        Set(Value As Boolean)
            _changed = Value
        End Set
    End Property

    ''' <summary>
    ''' Not serialized. Only the True transition raises Activate; setting False just stores the
    ''' flag.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(Value As Boolean)
            _active = Value
            If _active Then RaiseEvent Activate(Me, New EventArgs)
        End Set
    End Property
    '----------------------------------------------------
    '----------------------------------------------------
    '----------------------------------------------------
    ' The following udpatable properties are synchronized with NChart 
    ' they should automatically conform with aspect the view area has (chartStyle)
    Private ReadOnly Property ConditionalAspectRatio() As Double
        Get
            ' Worked example: with a draw region of 200 by 100 and _AspectRatio 1, the ratio is 2
            ' in Vertical style and 0.5 otherwise. The draw region's width and height are the
            ' divisors here.
            Dim viewerAspectRatio = _drawRegion.width / _drawRegion.height
            Dim cascadeRatio = _AspectRatio * viewerAspectRatio
            If _chartstyle = PredefinedChartStyle.Vertical Then Return cascadeRatio
            Return 1 / cascadeRatio
        End Get
    End Property
    Friend Property AspectRatio() As Double
        Get
            Return _AspectRatio
        End Get
        Set(Value As Double)
            ' Reassigning Width and Height makes their setters rescale the Nevron chart under the
            ' new ratio.
            _AspectRatio = Value
            If 0 = _AspectRatio Then _AspectRatio = 1
            Width = _width
            Height = _height
        End Set
    End Property
    <DefaultValue(GetType(ChartDimension), "None")> _
    Public Property Dimension() As ChartDimension
        Get
            Return _viewDimension
        End Get
        Set(Value As ChartDimension)
            ' Setting the same value does not clear a flag that is already raised; the flag starts
            ' True so that the first ViewSetting always applies the projection.
            If _viewDimension <> value Then _dimensionChanged = True
            _viewDimension = value
        End Set
    End Property
    <DefaultValue(0)> _
    Public Property Elevetion() As Single
        Get
            ' With a view attached, the getter caches the live value, so a later pushed Redraw
            ' sends back what the view showed when it was last read.
            If IsNothing(_nview) Then Return _Elevation
            _Elevation = _nview.Elevation
            Return _nview.Elevation
        End Get
        Set(Value As Single)
            _Elevation = Value
            If IsNothing(_nview) Then
                _changed = True
            Else
                _nview.Elevation = Value
            End If
        End Set
    End Property
    <DefaultValue(60)> _
    Public Property PerspectiveAngle() As Single
        Get
            If IsNothing(_nview) Then Return _PerspectiveAngle
            _PerspectiveAngle = _nview.PerspectiveAngle
            Return _nview.PerspectiveAngle
        End Get
        Set(Value As Single)
            _PerspectiveAngle = Value
            If IsNothing(_nview) Then
                _changed = True
            Else
                _nview.PerspectiveAngle = Value
            End If
        End Set
    End Property
    <DefaultValue(GetType(ProjectionType), "Orthogonal")> _
    Public Property Projection() As ProjectionType
        Get
            If IsNothing(_nview) Then Return _Projection
            ' Converts between the local ProjectionType enum and Nevron's enum of the same name
            ' through EnumUtil in both directions.
            _Projection = EnumUtil.EnumConvert(_nview.Projection, GetType(ProjectionType))
            Return _Projection
        End Get
        Set(Value As ProjectionType)
            _Projection = Value
            If IsNothing(_nview) Then
                _changed = True
            Else
                _nview.Projection = EnumUtil.EnumConvert(Value, GetType(Nevron.GraphicsCore.ProjectionType))
            End If
        End Set
    End Property
    <DefaultValue(0)> _
    Public Property Rotation() As Single
        Get
            If IsNothing(_nview) Then Return _Rotation
            _Rotation = _nview.Rotation
            Return _nview.Rotation
        End Get
        Set(Value As Single)
            _Rotation = Value
            If IsNothing(_nview) Then
                _changed = True
            Else
                _nview.Rotation = Value
            End If
        End Set
    End Property
    <DefaultValue(0)> _
    Public Property XDepth() As Single
        Get
            If IsNothing(_nview) Then Return _XDepth
            _XDepth = _nview.XDepth
            Return _nview.XDepth
        End Get
        Set(Value As Single)
            _XDepth = Value
            If IsNothing(_nview) Then
                _changed = True
            Else
                _nview.XDepth = Value
            End If
        End Set
    End Property
    <DefaultValue(0)> _
    Public Property YDepth() As Single
        Get
            If IsNothing(_nview) Then Return _YDepth
            _YDepth = _nview.YDepth
            Return _nview.YDepth
        End Get
        Set(Value As Single)
            _YDepth = Value
            If IsNothing(_nview) Then
                _changed = True
            Else
                _nview.YDepth = Value
            End If
        End Set
    End Property
    <DefaultValue(100)> _
    Public Property Zoom() As Single
        Get
            If IsNothing(_nview) Then Return _Zoom
            _Zoom = _nview.Zoom
            Return _nview.Zoom
        End Get
        Set(Value As Single)
            _Zoom = Value
            If IsNothing(_nview) Then
                _changed = True
            Else
                _nview.Zoom = Value
            End If
        End Set
    End Property

    <DefaultValue(70.0F)> _
    Public Property Width() As Single
        Get
            If IsNothing(_nchart) Then Return _width
            ' Inverse of the setter. For example, NChart width 140 with a ratio of 2 reads back as
            ' 70.
            _width = _nchart.Width / ConditionalAspectRatio
            Return _width
        End Get
        Set(Value As Single)
            _width = Value
            If IsNothing(_nchart) Then
                Changed = True
            Else
                ' For example, 70 with a ratio of 2 (Vertical style in a 2:1 region) gives an
                ' NChart width of 140.
                _nchart.Width = (Value * ConditionalAspectRatio)

            End If
        End Set
    End Property
    <DefaultValue(70.0F)> _
    Public Property Height() As Single
        Get
            If IsNothing(_nchart) Then Return _height
            ' Height uses the opposite scaling to Width: it multiplies on read and divides on
            ' write, so the two axes stretch in opposite directions.
            _height = _nchart.Height * ConditionalAspectRatio
            Return _height
        End Get
        Set(Value As Single)
            _height = Value
            If IsNothing(_nchart) Then
                Changed = True
            Else
                _nchart.Height = (Value / ConditionalAspectRatio)
            End If

        End Set
    End Property
    <DefaultValue(10.0F)> _
    Public Property Depth() As Single
        Get
            ' Depth has no aspect scaling and is passed through unchanged.
            If IsNothing(_nchart) Then Return _depth
            _depth = _nchart.Depth
            Return _nchart.Depth
        End Get
        Set(Value As Single)
            _depth = Value
            If IsNothing(_nchart) Then
                Changed = True
            Else
                _nchart.Depth = Value
            End If
        End Set
    End Property
    <DefaultValue(GetType(PredefinedChartStyle), "Vertical")> _
    Public Property ChartStyle() As PredefinedChartStyle
        Get
            Return _chartStyle
        End Get
        Set(Value As PredefinedChartStyle)
            _chartStyle = Value
            ' The axes are told the new style at once, while Width and Height are reassigned
            ' because ConditionalAspectRatio inverts when the style leaves or enters Vertical.
            If Not Axes Is Nothing Then Axes.SetChartStyleToAxis(_chartStyle)
            Width = _width
            Height = _height
            ' Flags the change so that Redraw sets PredefinedChartStyle on the NChart.
            Changed = True
        End Set
    End Property

    ''' <summary>
    ''' Serialized only as a DataTransposeTool element, so other BlockDataTool types are written
    ''' under that mapping.
    ''' </summary>
    <XmlElement(Type:=GetType(DataTransposeTool), ElementName:="DataTransposeTool")> _
    Public Property DrawTool() As BlockDataTool
        Get
            Return _drawTool
        End Get
        Set(value As BlockDataTool)
            _drawTool = value
        End Set
    End Property


    ''' <summary>
    ''' Disposes the layer collection and clears the axes, but only drops references to the Nevron
    ''' objects without disposing them. The block cannot be redrawn afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _dataSheet = Nothing
        If Not IsNothing(_layers) Then
            _layers.Dispose()
            _layers = Nothing
        End If
        _nlabels = Nothing
        _nlegend = Nothing
        _drawTool = Nothing

        _axes.Clear()
        _axes = Nothing
        _legend = Nothing
        _title = Nothing
        _matTitleX = Nothing
        _matTitleY = Nothing
        _nchart = Nothing
        _nview = Nothing
    End Sub

  
    ''' <summary>
    ''' Margins are percentages of the draw region. For example, with a region of (0,0,200,100), a
    ''' margin of (10,10,80,80) becomes X 20, Y 10, width 160, height 80.
    ''' </summary>
    Private Function ConvertMarginRelToAbs(rect As RectangleF) As RectangleF
        Return New RectangleF() With {.Width = rect.Width / 100 * _drawRegion.Width, _
                                      .Height = rect.Height / 100 * _drawRegion.Height, _
                                      .X = rect.X / 100 * _drawRegion.Width + _drawRegion.X, _
                                      .Y = rect.Y / 100 * _drawRegion.Height + _drawRegion.Y}
    End Function
    ''' <summary>
    ''' The exact inverse of ConvertMarginRelToAbs, so a read after a write returns the same
    ''' percentages for an unchanged draw region.
    ''' </summary>
    Private Function ConvertMarginAbsToRel(rect As RectangleF) As RectangleF
        Return New RectangleF() With {.Width = rect.Width / _drawRegion.Width * 100, _
                                      .Height = rect.Height / _drawRegion.Height * 100, _
                                      .X = (rect.X - _drawRegion.X) / _drawRegion.Width * 100, _
                                      .Y = (rect.Y - _drawRegion.Y) / _drawRegion.Height * 100}
    End Function
    Public Property Margin() As RectangleF
        Get
            ' Without a chart, the stored percentages are returned; with one, they are recomputed
            ' from the NChart's absolute margins.
            If IsNothing(_nchart) Then Return _margin
            _margin = ConvertMarginAbsToRel(_nchart.Margins)
            Return _margin
        End Get
        Set(value As RectangleF)
            _margin = value
            If IsNothing(_nchart) Then
                Changed = True
            Else
                _nchart.Margins = ConvertMarginRelToAbs(_margin)

            End If
        End Set
    End Property
    Friend Property DrawRegion() As RectangleF
        Get
            Return _drawRegion
        End Get
        Set(value As RectangleF)
            ' Also hands the region to the legend, which must exist. Reassigning Margin then
            ' converts the same percentages into absolute margins for the new region.
            _drawRegion = value
            _legend.DrawRegion = _drawRegion
            Changed = True
            Margin = _margin
        End Set
    End Property

    Public Sub New()
        ' Applies every DefaultValueAttribute on a readable and writable property through its
        ' setter, so side effects such as the ChartStyle axis update run as well. Margin has no
        ' attribute and keeps its field initializer.
        Dim properties = Me.GetType().GetProperties()
        For Each propInfo In properties
            '---get ReadWrite properties only, because static property can not be set
            '---like ChartMarker.GetSupportedFastMarker
            If (propInfo.CanRead And propInfo.CanWrite) Then
                ' Looked up through TypeDescriptor by name, so only attributes that are visible to
                ' component descriptors count.
                Dim description = CType(TypeDescriptor.GetProperties(Me)(propInfo.Name).Attributes(GetType(DefaultValueAttribute)), DefaultValueAttribute)
                Dim text = propInfo.Name
                If Not IsNothing(description) Then
                    propInfo.SetValue(Me, description.Value, Nothing)
                End If
            End If
        Next

        ' The setters flag changes while no chart is attached; the flag is cleared so that a new
        ' block starts with nothing pending.
        _changed = False
    End Sub

#Region "draw routine"
    Private Sub ScaleSetting()

        ' In 2D, the block is forced to 2D unless a DataTransposeTool is in use, and the depth is
        ' raised to at least 10 per layer. For example, 3 layers give a depth of at least 30.
        If _layers.Dimension = ChartDimension.Chart2D Then
            If IsNothing(_drawTool) Then
                '-2D doesn't alow axes too dense
                Me.Dimension = ChartDimension.Chart2D
                If _depth < _layers.Count * 10 Then _depth = _layers.Count * 10
            ElseIf Not _drawTool.GetType Is GetType(DataTransposeTool) Then
                '-2D doesn't alow axes too dense, DataTransposeTool keeps its dimension
                Me.Dimension = ChartDimension.Chart2D
                If _depth < _layers.Count * 10 Then _depth = _layers.Count * 10
            End If
        Else
            ' Any layer dimension other than 2D forces 3D, whatever draw tool is set.
            Me.Dimension = ChartDimension.Chart3D
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when the block already matches the layers' dimension and no dimension change is
    ''' pending. Otherwise it switches the Nevron projection and then syncs all cached values back.
    ''' </summary>
    Private Sub ViewSetting()
        If IsNothing(_layers) Then Return
        Dim layerDimension = _layers.Dimension
        If Me.Dimension = layerDimension AndAlso _dimensionChanged = False Then Return
        _dimensionChanged = False
        Me.Dimension = layerDimension

        ' The rotation, perspective and margins are saved before the predefined projection is
        ' applied and restored afterwards, so that only the projection type and the size change.
        Dim vr = _nview.ViewerRotation
        Dim rota = _nview.Rotation
        Dim persAngle = _nview.PerspectiveAngle
        Dim savedMargins = _nchart.Margins

        Select Case layerDimension
            Case ChartDimension.Chart2D : _nview.SetPredefinedProjection(PredefinedProjection.Planar)
                Width = _width
                Height = _height
                ' Reading Depth caches the chart's current depth and writing it back keeps the
                ' chart unchanged, so 2D keeps whatever depth is already set.
                Depth = Depth
            Case ChartDimension.Chart3D : _nview.SetPredefinedProjection(PredefinedProjection.UserDefined)
                ' 3D uses a fixed 70 by 70 by 70 box; Width and Height still pass through the
                ' aspect scaling.
                Width = 70
                Height = 70
                Depth = 70
        End Select

        _nview.ViewerRotation = vr
        _nview.Rotation = rota
        _nview.PerspectiveAngle = persAngle
        _nchart.Margins = savedMargins
        ' Pulls the final view and chart values back into the cached fields so that a later pushed
        ' Redraw does not restore stale ones.
        SynchronizeValue()
    End Sub

    ''' <summary>
    ''' Marks either the draw tool or, when there is none, each layer as changed, so that the next
    ''' Redraw regenerates their content.
    ''' </summary>
    Friend Sub PrepareAllRedraw()
        If Not IsNothing(DrawTool) Then
            DrawTool.Changed = True
        Else
            For Each lay As ChartLayer In Layers
                lay.Changed = True
            Next
        End If

    End Sub

    '-the DrawTool will become corrisponding to the datasheet, so the layeCollection changed
    Public Sub Redraw()
        ' The tool's result decides whether the layers are redrawn or emptied; when it returns
        ' False, the block shows no series.
        If Not IsNothing(_drawTool) Then
            If _drawTool.Redraw(_dataSheet, Me) Then
                _layers.Redraw()
            Else
                _layers.Clear()
            End If
        Else
            _layers.Redraw()
        End If

        '-the layers' legend items 
        Dim legendItems = _layers.GetLegendItems
        '-the block's legend draw routine
        _legend.SetLegendItems(legendItems)

        '-the title and label redraw and system label item add
        If Not _title Is Nothing Then
            If _title.Visible Then
                ' Each visible title is added to the label collection once, because Contains
                ' prevents duplicates; a hidden title is removed. It is redrawn in both cases.
                If Not _nlabels.Contains(_title.NevronLabel) Then _nlabels.Add(_title.NevronLabel)
            ElseIf _nlabels.Contains(_title.NevronLabel) Then
                _nlabels.Remove(_title.NevronLabel)
            End If

            _title.Redraw()
        End If
        If Not _matTitleX Is Nothing Then
            If _matTitleX.Visible Then
                If Not _nlabels.Contains(_matTitleX.NevronLabel) Then _nlabels.Add(_matTitleX.NevronLabel)
            ElseIf _nlabels.Contains(_matTitleX.NevronLabel) Then
                _nlabels.Remove(_matTitleX.NevronLabel)
            End If

            _matTitleX.Redraw()
        End If
        If Not _matTitleY Is Nothing Then
            If _matTitleY.Visible Then
                If Not _nlabels.Contains(_matTitleY.NevronLabel) Then _nlabels.Add(_matTitleY.NevronLabel)
            ElseIf _nlabels.Contains(_matTitleY.NevronLabel) Then
                _nlabels.Remove(_matTitleY.NevronLabel)
            End If
            _matTitleY.Redraw()
        End If


        '-layers' Label Redraw and system label item add
        Dim labels = _layers.GetLabels
        ' Layer labels are placed relative to the block's draw region and are never removed here,
        ' only added when missing.
        For Each Label In labels
            If Not _nlabels.Contains(Label.NevronLabel) Then _nlabels.Add(Label.NevronLabel)
            Label.DrawRegion = Me.DrawRegion
            Label.Redraw()
        Next


        '-change charts layout, must run before layer that require walls when creation
        If _changed AndAlso (Not IsNothing(_nview) And Not IsNothing(_nchart)) Then

            ' Runs before the cached depth is pushed, so the per-layer minimum depth reaches the
            ' chart.
            ScaleSetting()

            ' Cleared before the pushes below; they write to the Nevron objects directly rather
            ' than through the setters, so nothing raises the flag again.
            _changed = False

            _nchart.PredefinedChartStyle = EnumUtil.EnumConvert(_chartStyle, GetType(Nevron.NChart.PredefinedChartStyle))
            _nview.Projection = EnumUtil.EnumConvert(_Projection, GetType(Nevron.GraphicsCore.ProjectionType))
            _nchart.LightModel.SetPredefinedScheme(_nlightScheme)
            _nview.Elevation = _Elevation

            _nview.PerspectiveAngle = _PerspectiveAngle
            _nview.Rotation = _Rotation
            ' The same scaling as the Width and Height setters, applied from the cached unscaled
            ' values.
            _nchart.Width = _width * ConditionalAspectRatio
            _nchart.Height = _height / ConditionalAspectRatio

            _nchart.Depth = _depth
            ' Thin walls with different transparency for floor, back, left and right are reapplied
            ' on every pushed change.
            _nchart.Wall(ChartWallType.Back).Width = 0.05
            _nchart.Wall(ChartWallType.Left).Width = 0.05
            _nchart.Wall(ChartWallType.Floor).Width = 0.05
            _nchart.Wall(ChartWallType.Floor).FillEffect.SetTransparencyPercent(50)
            _nchart.Wall(ChartWallType.Back).FillEffect.SetTransparencyPercent(35)
            _nchart.Wall(ChartWallType.Left).FillEffect.SetTransparencyPercent(20)
            _nchart.Wall(ChartWallType.Right).FillEffect.SetTransparencyPercent(40)
            _nview.XDepth = _XDepth
            _nview.YDepth = _YDepth
            _nview.Zoom = _Zoom
            _nchart.MarginMode = Nevron.GraphicsCore.MarginMode.OuterVisible
        End If

        '-view setting redraw and system label item add
        ViewSetting()

        '-axis should run redraw after _changed setting
        If Not IsNothing(_axes) Then
            ' With no layers, the axis collection is emptied so that no stale axes are redrawn.
            If _layers.Count = 0 Then
                _axes.Clear()
            End If
            For Each axs As ChartAxis In _axes
                axs.Redraw()
            Next
        End If

        '-the blocks' legend draw routine
        If Not IsNothing(_legend) Then _legend.Redraw()

        '-set the chart depth for "3D" "DataTrans"
        If Layers.Count > 0 AndAlso Not Layers(0).Series Is Nothing Then
            ' A non-negative depth reported by the first layer's series overrides every depth set
            ' earlier in this method; a negative value leaves it as it is.
            Dim chartDepth = Layers(0).Series.GetChartDepth
            If chartDepth >= 0 Then _nchart.Depth = chartDepth
        End If
    End Sub

    ''' <summary>
    ''' Resetting rotation and zoom requires an attached chart. Reassigning the saved style
    ''' recomputes the scaled width and height and flags a full push on the next Redraw.
    ''' </summary>
    Public Sub SetPlanarView()
        Dim style = Me.ChartStyle
        ResetZoom()
        ResetRotation()
        ResetMargin()
        Me.ChartStyle = style
    End Sub
    Public Sub ResetZoom()
        ' Both the live view and the cache are set so that a pushed Redraw keeps 100.
        _nview.Zoom = 100
        _Zoom = 100
    End Sub
    Public Sub ResetRotation()
        ' Clears the viewer rotation as well, which Redraw never pushes; the cached field is reset
        ' only to stay consistent.
        _nview.PerspectiveAngle = 0
        _nview.Rotation = 0
        _nview.ViewerRotation = 0
        _nview.Elevation = 0
        _Rotation = 0
        _ViewerRotation = 0
        _PerspectiveAngle = 0
        _Elevation = 0
    End Sub
    Public Sub ResetMargin()
        ' The default of 10 percent on each side with an 80 percent span, converted to absolute
        ' values for the current draw region.
        _margin = New RectangleF(10, 10, 80, 80)
        _nchart.Margins = ConvertMarginRelToAbs(_margin)
        _nchart.MarginMode = Nevron.GraphicsCore.MarginMode.OuterVisible
    End Sub
    ''' <summary>
    ''' The reverse of Redraw's push. It needs both the view and the chart attached and reads the
    ''' size back through the same aspect scaling.
    ''' </summary>
    Public Sub SynchronizeValue()
        _Elevation = _nview.Elevation
        _PerspectiveAngle = _nview.PerspectiveAngle
        _Projection = EnumUtil.EnumConvert(_nview.Projection, GetType(ProjectionType))
        _Rotation = _nview.Rotation
        _XDepth = _nview.XDepth
        _YDepth = _nview.YDepth
        _Zoom = _nview.Zoom
        _width = _nchart.Width / ConditionalAspectRatio
        _height = _nchart.Height * ConditionalAspectRatio
        _depth = _nchart.Depth
    End Sub
#End Region

    ''' <summary>
    ''' Delegates to the layer collection; the result depends on that collection's lookup.
    ''' </summary>
    Public Function GetLayerBySeries(series As NSeriesBase) As ChartLayer
        Return _layers.GetLayerBySeries(series)
    End Function

    '"3D" "Simple"  " " these options should assign the value to many other value
    Public Sub RespectParameter()
        ' Applies the stored dimension without the save and restore done in ViewSetting, and
        ' clears the pending dimension flag so that the next Redraw skips ViewSetting when the
        ' layers match.
        _dimensionChanged = False
        Select Case _viewDimension
            Case ChartDimension.Chart2D : _nview.SetPredefinedProjection(PredefinedProjection.Planar)
                ' In 2D, the depth offsets produced by the planar projection are cached so that a
                ' later pushed Redraw sends them back unchanged.
                _XDepth = _nview.XDepth
                _YDepth = _nview.YDepth
            Case ChartDimension.Chart3D : _nview.SetPredefinedProjection(PredefinedProjection.UserDefined)
        End Select
    End Sub
End Class

End Namespace

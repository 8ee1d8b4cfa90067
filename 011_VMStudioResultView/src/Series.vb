' Shared base for 2D chart series. It keeps the border, marker and data-label settings and pushes
' them onto the Nevron series in InitStyle. SetData binds the series to the primary or secondary X
' and Y axes. GetLegendItems builds a single legend entry from the series name, marker colour and
' marker style. Subclasses create the concrete Nevron series in CreateSeries and override
' InitStyle and SetData, calling these base versions first. The property setters only store
' values, so a change appears on the chart only after InitStyle runs again.
Imports VMStudio.ResultView
Imports Nevron.NChart
Imports System.ComponentModel
Imports Nevron.GraphicsCore

Namespace Global.VMStudio.ResultView

#Region "ChartSeries"
''' <summary>
''' 2次元グラフの基となるシリーズ
''' </summary>
''' <remarks></remarks>
Public MustInherit Class Series
    Inherits SeriesBase


#Region "Listに出さず非表示になるプロパティ"
    Private _borderColor As Color
    Private _borderPattern As BorderPattern
    Private _borderWidth As Integer
    Private _markerVisible As Boolean = False
    Private _markerSize As Single = 2
    Private _markerStyle As MarkerStyle = MarkerStyle.Bar

    Private _markerTransparencyPercent As Single = 10
    Private _dataColor As Color = Color.Blue
    Private _DataLabelVisible As Boolean = False

    Private _DataLabelFormat As DataLabelFormat = DataLabelFormat.Value
    Private _DataLabelLocation As DataLabelLocation = DataLabelLocation.Top
    Private _DataLabelTransparency As Single = 100

    ''' <summary>
    ''' Subclasses may override this to report a clustered layout; the base reports False.
    ''' </summary>
    Friend Overridable ReadOnly Property IsClustered() As Boolean
        Get
            Return False
        End Get
    End Property

    <DefaultValue(GetType(Color), "Black")> _
    Public Property BorderColor() As Color
        Get
            Return _borderColor
        End Get
        Set(ByVal Value As Color)
            _borderColor = Value
        End Set
    End Property

    <DefaultValue(GetType(BorderPattern), "Solid")> _
    Public Property BorderPattern() As BorderPattern
        Get
            Return _borderPattern
        End Get
        Set(ByVal Value As BorderPattern)
            _borderPattern = Value
        End Set
    End Property

    <DefaultValue(1)> _
    Public Property BorderWidth() As Integer
        Get
            Return _borderWidth
        End Get
        Set(ByVal Value As Integer)
            _borderWidth = Value
        End Set
    End Property


    <DefaultValue(False)> _
    Public Property MarkerVisible() As Boolean
        Get
            Return _markerVisible
        End Get
        Set(ByVal Value As Boolean)
            _markerVisible = Value
        End Set
    End Property

    <DefaultValue(GetType(MarkerStyle), "Bar")> _
    Public Property MarkerStyle() As MarkerStyle
        Get
            Return _markerStyle
        End Get
        Set(ByVal Value As MarkerStyle)
            _markerStyle = Value
        End Set
    End Property
    <DefaultValue(2.0F)> _
    Public Property MarkerSize() As Single
        Get
            Return _markerSize
        End Get
        Set(ByVal Value As Single)
            _markerSize = Value
        End Set
    End Property


    <DefaultValue(10.0F)> _
    Public Property MarkerTransparencyPercent() As Single
        Get
            Return _markerTransparencyPercent
        End Get
        Set(ByVal Value As Single)
            _markerTransparencyPercent = Value
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property DataLabelVisible() As Boolean
        Get
            Return _DataLabelVisible
        End Get
        Set(ByVal Value As Boolean)
            _DataLabelVisible = Value
        End Set
    End Property

    <DefaultValue(0.0F)> _
    Public Property DataLabelTransparency() As Single
        Get
            Return _DataLabelTransparency
        End Get
        Set(ByVal Value As Single)
            _DataLabelTransparency = Value
        End Set
    End Property


    <DefaultValue(GetType(DataLabelFormat), "Value_and_Label")> _
    Public Property DataLabelFormat() As DataLabelFormat
        Get
            Return _DataLabelFormat
        End Get
        Set(ByVal Value As DataLabelFormat)
            _DataLabelFormat = Value
        End Set
    End Property

    <DefaultValue(GetType(DataLabelLocation), "Top")> _
    Public Property DataLabelLocation() As DataLabelLocation
        Get
            Return _DataLabelLocation
        End Get
        Set(ByVal Value As DataLabelLocation)
            _DataLabelLocation = Value
        End Set
    End Property
    <DefaultValue(GetType(Color), "Blue")> _
    Public Property MarkerColor() As Color
        Get
            Return _dataColor
        End Get
        Set(ByVal Value As Color)
            _dataColor = Value
        End Set
    End Property

    ''' <summary>
    ''' This reads the same field as MarkerColor, giving subclasses a read-only view of the marker
    ''' colour.
    ''' </summary>
    Protected ReadOnly Property RealDataColor() As Color
        Get
            Return _dataColor
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Maps a marker style to a flat legend shape: cones and pyramids become up or down triangles,
    ''' bars and cylinders a thick line, and spheres and ellipses a circle. A style not listed falls
    ''' out of the Select, and the function then returns the enum's zero value.
    ''' </summary>
    Private Function GetLegendMark(ByVal mark As MarkerStyle) As Nevron.NChart.LegendMarkShape
        Select Case mark
            Case MarkerStyle.Bar
                Return Nevron.NChart.LegendMarkShape.ThickLine
            Case MarkerStyle.Cone
                Return Nevron.NChart.LegendMarkShape.TriangleUp
            Case MarkerStyle.InvertedCone
                Return Nevron.NChart.LegendMarkShape.TriangleDown
            Case MarkerStyle.Pyramid
                Return Nevron.NChart.LegendMarkShape.TriangleUp
            Case MarkerStyle.InvertedPyramid
                Return Nevron.NChart.LegendMarkShape.TriangleDown
            Case MarkerStyle.Cross
                Return Nevron.NChart.LegendMarkShape.Cross
            Case MarkerStyle.Cylinder
                Return Nevron.NChart.LegendMarkShape.ThickLine
            Case MarkerStyle.DiagonalCross
                Return Nevron.NChart.LegendMarkShape.DiagonalCross
            Case MarkerStyle.Sphere
                Return Nevron.NChart.LegendMarkShape.Circle
            Case MarkerStyle.Ellipse
                Return Nevron.NChart.LegendMarkShape.Circle
            Case MarkerStyle.Star
                Return Nevron.NChart.LegendMarkShape.Star
        End Select
    End Function


#Region "初期化"


    Private Sub InitLabel()
        With CType(_series, Nevron.NChart.NSeries)
            .Labels.Clear()
            .DataLabels.Format = ""
            For i As Integer = 0 To .Values.Count - 1
                .Labels.Add("")
            Next
        End With
    End Sub


    ''' <summary>
    ''' Applies the stored style properties to the Nevron series. SeriesBase.InitStyle is empty, so
    ''' nothing has to run before this.
    ''' </summary>
    Public Overrides Sub InitStyle()
        With CType(_series, Nevron.NChart.NSeries)
            ' PerPoint lets each value take its own fill effect from the list built below.
            ' PolarSeries and RadarSeries switch this back to Default after calling here.
            .Appearance.FillMode = AppearanceFillMode.PerPoint
            .Interactivity.Tooltips.Clear()
            ' One fill effect is appended for each current value, so the count follows
            ' Values.Count at the time of the call, and a call made before data is loaded adds
            ' none.
            For i As Integer = 0 To .Values.Count - 1
                Dim f As New Nevron.Standard.NFillEffect
                .Appearance.FillEffects.Add(f)
            Next

            ' When visible, labels are drawn only for selected points; otherwise they are turned
            ' off entirely.
            If DataLabelVisible Then
                .DataLabels.Mode = Nevron.NChart.DataLabelsMode.SelectedPoints
            Else
                .DataLabels.Mode = Nevron.NChart.DataLabelsMode.None
            End If
            ' Label shows only the label, Value shows only the value, and any other format shows
            ' both, label first.
            Select Case DataLabelFormat
                Case DataLabelFormat.Label
                    .DataLabels.Format = "<label>"

                Case DataLabelFormat.Value
                    .DataLabels.Format = "<value>"
                Case Else
                    .DataLabels.Format = "<label> <value>"
            End Select

            ' Bottom and Center map directly; any other location, including Top, aligns the labels
            ' at the top.
            Select Case DataLabelLocation
                Case DataLabelLocation.Bottom
                    .DataLabels.VertAlign = VertAlign.Bottom
                Case DataLabelLocation.Center
                    .DataLabels.VertAlign = VertAlign.Center
                Case Else
                    .DataLabels.VertAlign = VertAlign.Top
            End Select

            ' DataLabelTransparency is passed as a percent to the fill of the label backplane; its
            ' field starts at 100.
            .DataLabels.Text.Backplane.FillEffect.SetTransparencyPercent(DataLabelTransparency)

            .Markers.Visible = MarkerVisible
            ' Width and height both take MarkerSize, so markers are always square.
            .Markers.Width = MarkerSize
            .Markers.Height = MarkerSize
            .Markers.Style = EnumUtil.EnumConvert(MarkerStyle, GetType(Nevron.NChart.PointStyle))


            ' The marker fill uses MarkerColor, the same colour GetLegendItems gives the legend
            ' mark, so the legend matches the plotted markers.
            .Markers.FillEffect.Color = MarkerColor
        End With

    End Sub
#End Region

#Region "データセット"


    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String _
                                      , ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String, _
                                      ByVal UCol As String, _
                                      ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAxis As ChartAxis) As Boolean

        ' In the shown code SeriesBase.SetData only stores the axis captions and returns True. A
        ' False from it would stop here before any axis binding.
        If Not MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, YCol, xAxis, yAxis, zAxis) Then Return False

        '座標系の設定
        If xAxis.Id <> StandardAxis.Polar And xAxis.Id <> StandardAxis.Radar Then
            ' Polar and radar axes skip this block. For other ids the series is bound to exactly
            ' one of primary or secondary X and hidden from the other, and Y is handled the same
            ' way. An id that is neither primary nor secondary leaves the existing binding
            ' unchanged.
            Select Case xAxis.Id
                Case StandardAxis.PrimaryX
                    _series.DisplayOnAxis(Nevron.NChart.StandardAxis.SecondaryX, False)
                    _series.DisplayOnAxis(Nevron.NChart.StandardAxis.PrimaryX, True)
                Case StandardAxis.SecondaryX
                    _series.DisplayOnAxis(Nevron.NChart.StandardAxis.PrimaryX, False)
                    _series.DisplayOnAxis(Nevron.NChart.StandardAxis.SecondaryX, True)
            End Select
            Select Case yAxis.Id
                Case StandardAxis.PrimaryY
                    _series.DisplayOnAxis(Nevron.NChart.StandardAxis.SecondaryY, False)
                    _series.DisplayOnAxis(Nevron.NChart.StandardAxis.PrimaryY, True)
                Case StandardAxis.SecondaryY
                    _series.DisplayOnAxis(Nevron.NChart.StandardAxis.PrimaryY, False)
                    _series.DisplayOnAxis(Nevron.NChart.StandardAxis.SecondaryY, True)
            End Select
        End If

        ' The result is True once the base succeeds, even when no axis case matched.
        Return True
    End Function


#End Region

    ''' <summary>
    ''' 凡例に表示する項目
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>形状等</remarks>
    Public Overrides Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        ' A fresh collection is built on each call and holds exactly one item, which RadarSeries
        ' relies on when it reads items(0).
        Dim items As New NLegendDataItemCollection
        Dim dataItem As NLegendDataItem
        dataItem = New NLegendDataItem
        items.Add(dataItem)
        ' Name reads _series.Name, so Init must already have created the series.
        dataItem.Text = Name
        dataItem.MarkFillEffect.Color = MarkerColor
        dataItem.MarkShape = GetLegendMark(MarkerStyle)
        Return items
    End Function


End Class
#End Region

End Namespace

' Root of the chart series wrappers. It owns one Nevron series object and the collection it was
' added to, along with captions, flags and overridable hooks that subclasses fill in. Init must be
' called first: it has the subclass create the series through CreateSeries, and Dispose later
' removes that series from the same collection. Most hooks here are empty or return a neutral
' value, so a subclass overrides only what its chart type needs.
Imports VMStudio.ResultView
Imports Nevron.NChart
Imports Nevron.GraphicsCore
Imports System.ComponentModel


Namespace Global.VMStudio.ResultView

#Region "ChartSeries"

Public MustInherit Class SeriesBase
    Implements IDisposable

#Region "メンバー"

    ''' <summary>
    ''' The subclass assigns _series in CreateSeries and Dispose clears it. _seriesCollection
    ''' remembers where the series was added so that Dispose can remove it.
    ''' </summary>
    Protected _series As NSeriesBase
    Protected _seriesCollection As NSeriesCollection

    Private _name As String = "<グラフ>"
    Private _typeName As String = "グラフ"
    Private _active As Boolean = False
    Private _axisXCaption As String = ""
    Private _axisYCaption As String = ""
    Private _axisZCaption As String = ""
    Private _groupLeader As Boolean = False
    Private _index As Integer = 0    'SeriesListでの順番
    Public isDrawing As Boolean
#End Region


#Region "Property"

    Friend Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal value As Integer)
            _index = value
        End Set
    End Property

    ''' <summary>
    ''' Name has no backing field of its own and goes straight to _series. It therefore fails when
    ''' used before Init or after Dispose, unlike Visible below, which checks for Nothing.
    ''' </summary>
    Friend Property Name() As String
        Get
            Return _series.Name
        End Get
        Set(ByVal Value As String)
            _series.Name = Value
        End Set
    End Property
    Friend Property TypeName() As String
        Get
            Return _typeName
        End Get
        Set(ByVal Value As String)
            _typeName = Value
        End Set
    End Property
    Friend Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(ByVal Value As Boolean)
            _active = Value
        End Set
    End Property

    ''' <summary>
    ''' This reads False and ignores writes while no series exists.
    ''' </summary>
    Friend Property Visible() As Boolean
        Get
            If IsNothing(_series) Then Return False
            Return _series.Visible
        End Get
        Set(ByVal Value As Boolean)
            If Not IsNothing(_series) Then
                _series.Visible = Value
            End If
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property GroupLeader() As Boolean
        Get
            Return _groupLeader
        End Get
        Set(ByVal Value As Boolean)
            _groupLeader = Value
        End Set
    End Property


    <DefaultValue(GetType(ChartDimension), "Chart3D")> _
    Public Overridable ReadOnly Property Dimension() As ChartDimension
        Get
            Return ChartDimension.Chart2D
        End Get
    End Property

    <DefaultValue("")> _
    Friend Property AxisXCaption() As String
        Get
            Return _axisXCaption
        End Get
        Set(ByVal Value As String)
            _axisXCaption = Value
        End Set
    End Property

    <DefaultValue("")> _
    Friend Property AxisYCaption() As String
        Get
            Return _axisYCaption
        End Get
        Set(ByVal Value As String)
            _axisYCaption = Value
        End Set
    End Property

    <DefaultValue("")> _
    Friend Property AxisZCaption() As String
        Get
            Return _axisZCaption
        End Get
        Set(ByVal Value As String)
            _axisZCaption = Value
        End Set
    End Property
#End Region


#Region "初期化"

    '後でBINDするからとりあえず追加しとく
    Public Sub Init(ByVal seriesCollection As NSeriesCollection)
        ' CreateSeries must assign _series, because the next lines store the collection and turn
        ' off InflateMargins on that series.
        CreateSeries(seriesCollection)
        _seriesCollection = seriesCollection
        _series.InflateMargins = False
    End Sub

    Protected MustOverride Sub CreateSeries(ByVal SeriesCollection As NSeriesCollection)


#End Region

#Region "終了処理"

    Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
        ' The series is removed only when both references exist and the collection still holds it.
        ' Both references are then cleared, so a second call does nothing.
        If Not IsNothing(_series) And Not IsNothing(_seriesCollection) Then
            With _seriesCollection
                If .Contains(_series) Then
                    .Remove(_series)
                End If
            End With
        End If
        _series = Nothing
        _seriesCollection = Nothing

    End Sub
#End Region

#Region "データセット"


    Public Overridable Function SetData(ByVal ds As Object, ByVal XCol As String _
                                        , ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String _
                                        , ByVal WCol As String, ByVal UCol As String _
                                        , ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAxis As ChartAxis) As Boolean

        ' Each caption is set to its column name only when that axis shows its title; otherwise
        ' the caption keeps its previous value.
        If xAxis.TitleVisible Then AxisXCaption = XCol
        If yAxis.TitleVisible Then AxisYCaption = YCol
        If zAxis.TitleVisible Then AxisZCaption = ZCol

        Return True

    End Function


    ''' <summary>
    ''' 格納前の設定
    ''' </summary>
    ''' <remarks>Border, Marker, DataLabelなど</remarks>
    Public Overridable Sub InitStyle()

    End Sub
#End Region

#Region "のりしろ"
    Public Overridable Sub ApplySelect(ByVal ds As Object)

    End Sub

    ''' <summary>
    ''' Without an override, SelectRegion and GetLegendItems end without a Return and so give
    ''' Nothing.
    ''' </summary>
    Public Overridable Function SelectRegion( _
            ByVal p_from As Nevron.GraphicsCore.NVector, _
            ByVal p_to As Nevron.GraphicsCore.NVector _
            ) As Nevron.NChart.NDataSeriesSubset
    End Function

    Public Overridable Function GetSelectScript _
    (ByVal p_from As NVector, ByVal p_to As NVector, _
    ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAxis As ChartAxis) As String
        Return ""
    End Function

    Public Overridable Function GetLegendItems() As NLegendDataItemCollection
    End Function

    Public Overridable Function GetLabel() As ChartLabel
        Return Nothing
    End Function


    Public Overridable Function GetChartDepth() As Integer
        Return -1
    End Function

    Public Overridable Function ContainSeries(ByVal ser As NSeriesBase) As Boolean
        ' The comparison is by reference, so only the exact Nevron object owned by this wrapper
        ' matches.
        Return ser Is Me._series
    End Function

#End Region

#Region "設定値受け渡し"
    ''' <summary>
    ''' Reports Bar unless a subclass overrides it, as PolarSeries and RadarSeries do.
    ''' </summary>
    Public Overridable Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Bar
    End Function

    Public Overrides Function ToString() As String
        ' This returns the Nevron series name, so ToString also needs an initialised series.
        Return Name
    End Function

#End Region

#Region "アップデート用処理"
    Public Overridable Sub Resize()
        'Nothing to do here
    End Sub


    ''' <summary>
    ''' 1クロック毎に呼ばれる処理
    ''' </summary>
    ''' <remarks>主に更新チャート用の監視</remarks>
    Public Overridable Sub TimerTick()
        'Nothing to do here
    End Sub

    ''' <summary>
    ''' 値の完全削除
    ''' </summary>
    ''' <remarks>主に更新チャート用</remarks>
    Public Overridable Sub ValuesClear()
        'Nothing to do here
    End Sub

    Public Overridable Sub SetOneStepAmount(ByVal wholeRecNum As Long)
        ' The / operator divides in floating point and CInt rounds to the nearest integer. For
        ' example, 100 records give about 14.29, so 14, and 25 records give about 3.57, so 4. A
        ' total above about seven times Integer.MaxValue overflows CInt.
        oneStepAmount = CInt(wholeRecNum / 7)
    End Sub
    Public oneStepAmount As Integer

    Public Overridable Function IsIncremental() As Boolean
        Return False
    End Function

#End Region

End Class

#End Region

End Namespace

' Polar chart series. CreateSeries adds a Nevron polar series to the chart's collection. InitStyle
' applies the inherited 2D styling and then sets the polar fill colour, style and contour closing.
' SetData fills radii, angles and labels from data columns. The three polar properties are read
' only in InitStyle, so a change to them shows only after InitStyle runs again.
Imports VMStudio.ResultView
Imports Nevron.NChart
Imports Nevron.GraphicsCore
Imports Infragistics.Win.UltraWinEditors
Imports System.ComponentModel

Namespace Global.VMStudio.ResultView

#Region "PolarSeries"
''' <summary>
''' ポーラーチャート
''' </summary>
''' <remarks></remarks>
Public Class PolarSeries
    Inherits Series


#Region "Listに出さず非表示になるプロパティ"


    Private _dummyAngle As Boolean
    Private _polarAreaColor As Color
    Private _polarType As PolarType
    Private _polarCloseContour As Boolean

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub CreateSeries(ByVal SeriesCollection As Nevron.NChart.NSeriesCollection)
        ' SeriesBase.Init calls this and needs _series to be assigned here before it sets
        ' InflateMargins on it.
        _series = SeriesCollection.Add(Nevron.NChart.SeriesType.Polar)
        TypeName = "ポーラーグラフ"
    End Sub


    <DefaultValue(GetType(Color), "Blue")> _
    Public Property PolarAreaColor() As Color
        Get
            Return _polarAreaColor
        End Get
        Set(ByVal Value As Color)
            _polarAreaColor = Value
        End Set
    End Property


    <DefaultValue(GetType(PolarType), "Line")> _
    Public Property PolarType() As PolarType
        Get
            Return _polarType
        End Get
        Set(ByVal Value As PolarType)
            _polarType = Value
        End Set
    End Property


    <DefaultValue(False)> _
    Public Property PolarCloseContour() As Boolean
        Get
            Return _polarCloseContour
        End Get
        Set(ByVal Value As Boolean)
            _polarCloseContour = Value
        End Set
    End Property

#End Region

#Region "初期化"

    Public Overrides Sub InitStyle()
        ' The base call must come first because it sets FillMode to PerPoint along with the marker
        ' and label settings, and the lines below then override the fill mode for this series
        ' type.
        MyBase.InitStyle()


        With CType(_series, Nevron.NChart.NPolarSeries)
            .Style = EnumUtil.EnumConvert(PolarType, GetType(Nevron.NChart.PolarStyle))
            .Appearance.FillMode = AppearanceFillMode.Default
            .PolarFillEffect.SetSolidColor(PolarAreaColor)
            ' The area fill is always drawn at 50 percent transparency, whatever PolarAreaColor
            ' is.
            .PolarFillEffect.SetTransparencyPercent(50)

            .CloseContour = PolarCloseContour

        End With

    End Sub

#End Region

#Region "データセット"

    Public Overrides Function SetData(ByVal ds As Object, ByVal XCol As String, ByVal YCol As String _
                                 , ByVal ZCol As String, ByVal VCol As String, ByVal WCol As String _
                                 , ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean

        ' The result is ignored. The base stores the axis captions and binds primary or secondary
        ' axes only when the x axis id is neither Polar nor Radar.
        MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)

        With CType(_series, Nevron.NChart.NPolarSeries)
            ' The method returns before Values.Clear, so an empty X column leaves the previous
            ' radii, angles and labels in place and returns False.
            If XCol = "" Then Return False

            .Values.Clear()

            Dim arX As Array = ds.GetOneCol(XCol)
            .Values.FillFromEnumerable(arX)
            xAxis.SetMinMaxVal(arX, False)

            If YCol <> "" Then
                'Ｙの角度にデータがある場合はそれを使う
                .Angles.Clear()
                Dim arY As Array = DSUtil.GetOneCol(ds, YCol)
                .Angles.FillFromEnumerable(arY)
            Else
                '無ければデータの数のループで処理
                .Angles.Clear()
                Dim i As Integer
                ' With no angle column, the row index is used as the angle, so 4 rows give the
                ' angles 0, 1, 2 and 3.
                For i = 0 To ds.nRow - 1
                    .Angles.Add(i)
                Next
            End If

            If ZCol <> "" Then
                .Labels.Clear()
                ' Labels are replaced only when a Z column is given; otherwise the labels from an
                ' earlier call remain.
                Dim ar As Array = StringUtil.ReadMultiCol(ds, ZCol)
                .Labels.FillFromEnumerable(ar)

            End If



        End With
        Return True
    End Function


    Public Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Polar
    End Function

#End Region

End Class
#End Region


End Namespace

' Wraps a chart library pie series. SetData loads one value column as the slices and, when a label
' column is given, adds one text label and one zero detachment per label read. InitStyle applies
' the pie style, edge and angles and paints slice i with palette colour i. ApplySelect pulls
' selected slices out by a fixed detachment, GetLegendItems builds one entry per slice with the
' same palette colour and label, and GetLabel captions the chart with the value column's name.
Option Explicit On 
Public Class PieSeries
    Inherits Series

#Region " 追加プロパティ "

    Private _pieType As PieType
    Private _pieEdgePercent As Double
    Private _pieBeginAngle As Integer
    Private _pieTotalAngle As Integer
    Private _pieDepth As Integer

    Private _pieTitle As String

    ''' <summary>
    ''' The detachment ApplySelect gives a selected slice; unselected slices get 0.
    ''' </summary>
    Const CONST_DETACHMENT_VALUE As Integer = 2

    <System.ComponentModel.DefaultValue(GetType(PieType), "Pie")> _
    Public Property PieType() As PieType
        Get
            Return _pieType
        End Get
        Set(ByVal Value As PieType)
            _pieType = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(50)> _
    Public Property PieEdgePercent() As Integer
        Get
            Return _pieEdgePercent
        End Get
        Set(ByVal Value As Integer)
            _pieEdgePercent = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0)> _
    Public Property PieBeginAngle() As Integer
        Get
            Return _pieBeginAngle
        End Get
        Set(ByVal Value As Integer)
            _pieBeginAngle = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(360)> _
    Public Property PieTotalAngle() As Integer
        Get
            Return _pieTotalAngle
        End Get
        Set(ByVal Value As Integer)
            _pieTotalAngle = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(30)> _
    Public Property PieDepth() As Integer
        Get
            Return _pieDepth
        End Get
        Set(ByVal Value As Integer)
            _pieDepth = Value
        End Set
    End Property

#End Region

    Protected Overrides Sub CreateSeries(ByVal seriesCollection As Nevron.NChart.NSeriesCollection)
        _series = seriesCollection.Add(Nevron.NChart.SeriesType.Pie)
        TypeName = "円グラフ"
    End Sub

    Private Function GetPieColor(ByVal index As Integer) As Color
        Return ColorUtil.GetColor(index)
    End Function

    Public Overrides Sub InitStyle()
        MyBase.InitStyle()
        Dim ns As Nevron.NChart.NPieSeries = _series
        ' The slice count is read now, so only values already loaded by SetData are coloured.
        Dim max As Integer = DirectCast(ns, Nevron.NChart.NSeries).Values.Count
        ns.PieStyle = EnumUtil.EnumConvert(_pieType, GetType(Nevron.NChart.PieStyle))
        ns.PieEdgePercent = _pieEdgePercent
        ns.BeginAngle = _pieBeginAngle
        ns.TotalAngle = _pieTotalAngle
        ' Top placement uses arrowed outside labels with a zero arrow length; any other location
        ' uses plain outside labels.
        If Me.DataLabelLocation = DataLabelLocation.Top Then
            ns.LabelMode = Nevron.NChart.PieLabelMode.ArrowedLabelsOutsideRound
            ns.DataLabels.ArrowLength = 0
        Else
            ns.LabelMode = Nevron.NChart.PieLabelMode.LabelsOutsideRound
        End If
        Dim i As Integer
        For i = 0 To max - 1
            Dim nfe As Nevron.Standard.NFillEffect = ns.Appearance.FillEffects(i)
            ' Slice i gets ColorUtil.GetColor(i), the same colour GetLegendItems gives entry i, so
            ' slices and legend match.
            nfe.Color = GetPieColor(i)
        Next
    End Sub

    Public Overrides Sub ApplySelect(ByVal ds As Object)
        Dim ns As Nevron.NChart.NPieSeries = _series
        Dim max As Integer = DirectCast(ns, Nevron.NChart.NSeries).Values.Count
        Dim i As Integer
        For i = 0 To max - 1
            ' With no data set nothing changes, and earlier detachments stay. Example: three
            ' slices with only the second selected end with detachments 0, 2, 0.
            If Not IsNothing(ds) Then
                If ds.Selected(i) Then
                    ns.Detachments(i) = CONST_DETACHMENT_VALUE
                Else
                    ns.Detachments(i) = 0
                End If
            End If
        Next
    End Sub

    Public Overrides Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        Dim ns As Nevron.NChart.NPieSeries = _series
        Dim items As New Nevron.NChart.NLegendDataItemCollection
        Dim max As Integer = DirectCast(ns, Nevron.NChart.NSeries).Values.Count
        Dim i As Integer
        For i = 0 To max - 1
            Dim li As New Nevron.NChart.NLegendDataItem
            li.MarkFillEffect.Color = GetPieColor(i)
            ' Entry i reads label i, which SetData adds for each row of the label column.
            li.Text = DirectCast(ns, Nevron.NChart.NSeries).Labels(i).ToString
            items.Add(li)
        Next
        Return items
    End Function

    Public Overrides Function GetLabel() As ChartLabel
        Dim cl As New ChartLabel
        cl.VerticalMargin = 95
        cl.HorizontalMargin = 50
        ' The caption is the Y column name stored by SetData, so it stays unset until SetData gets
        ' a non-empty YCol.
        cl.Caption = _pieTitle
        Return cl
    End Function

    Public Overrides Function GetChartDepth() As Integer
        Return _pieDepth
    End Function

    Public Overrides Function SetData(ByVal ds As Object, _
                                       ByVal XCol As String, ByVal YCol As String, ByVal ZCol As String, ByVal VCol As String, _
                                       ByVal WCol As String, ByVal UCol As String, ByVal xAxis As ChartAxis, ByVal yAxis As ChartAxis, ByVal zAXis As ChartAxis) As Boolean

        ' The base call runs even for an empty YCol, and its result is dropped. This method
        ' returns False only when YCol is empty, and True otherwise.
        MyBase.SetData(ds, XCol, YCol, ZCol, VCol, WCol, UCol, xAxis, yAxis, zAXis)
        Dim ns As Nevron.NChart.NPieSeries = _series
        If YCol = "" Then Return False
        _pieTitle = YCol
        ' Old values, labels and detachments are all cleared, so each call rebuilds the slices
        ' from scratch.
        ns.Values.Clear()
        Dim data As Array = DSUtil.GetOneCol(ds, YCol)
        ns.Values.FillFromEnumerable(data)

        ns.Labels.Clear()
        ns.Detachments.Clear()
        If XCol <> "" Then

            Dim i As Integer
            ns.DataLabels.Mode = Nevron.NChart.DataLabelsMode.Every
            ns.DataLabels.Format = "<label>"
            Dim labels As Array = StringUtil.ReadMultiCol(ds, XCol)
            ' String化
            For i = 0 To labels.Length - 1
                ns.Labels.Add(labels(i).ToString)
                ' Each label gets a detachment of 0, which gives ApplySelect an entry to set at
                ' the same index.
                ns.Detachments.Add(0)
            Next

        End If

        Return True
    End Function

    Public Overloads Overrides Function GetDetailedChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Pie
    End Function
End Class

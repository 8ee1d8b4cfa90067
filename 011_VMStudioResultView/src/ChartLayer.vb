' Wraps one plotted series of a Nevron chart that is bound to a late-bound data sheet, and keeps
' every setting (chart type, column names, axis choices and series styling) in a property bag so
' it can be edited in a dialog and serialized. Setters mark the layer changed, and Redraw then
' discards the old series, builds one of the chosen type, pushes the bag's values into it, binds
' it to the sheet columns and axes, and fills empty axis titles. Region selection maps two client
' points to axis scale values, asks the series which rows fall inside, and writes those rows and a
' selection script back to the sheet, merged with what PreserveSelectInfo captured beforehand. The
' chart and the axis collection must be assigned before Redraw, SelectRegion or the axis
' properties are used.
Option Strict Off
Imports Infragistics.Win
Imports System.ComponentModel
Imports VMStudio.ResultView.CommonLayer
Imports System.Xml.Serialization

''' <summary>
''' Properties marked XmlIgnore are left out of XML serialization, so the persisted state travels
''' through HashItems, which exposes the whole property bag.
''' </summary>
<Serializable()> _
Public Class ChartLayer
    Implements System.IDisposable, System.ICloneable

    '/////////////////////////
    ' EVENTS
    '/////////////////////////
    Event RequestRedraw As EventHandler
    ''' <summary>
    ''' Raised whenever Active is set to True, even if it was already True.
    ''' </summary>
    Event Activate As EventHandler

    '/////////////////////////
    ' MEMBERS
    '/////////////////////////
    Private _series As SeriesBase

    ''' <summary>
    ''' Assigning the chart marks the layer changed, so the next Redraw rebuilds the series into the
    ''' new chart's series collection.
    ''' </summary>
    Private _chart As Nevron.NChart.NChart
    ''' <summary>
    ''' Late-bound data sheet; the code uses its nRow, Selected(i), SelectByArray and
    ''' ScriptSrcForSelection members, which Option Strict Off allows without a declared type.
    ''' </summary>
    Private _targetDS As Object
    Private _axes As ChartAxisCollection
    Private _dimension As ChartDimension
    ''' <summary>
    ''' True means the next Redraw must dispose and rebuild the series; False means Redraw only
    ''' reapplies the sheet's selection.
    ''' </summary>
    Private _changed As Boolean
    ''' <summary>
    ''' Rows that were selected when PreserveSelectInfo ran; SelectRegion combines them with the
    ''' rows in the new region.
    ''' </summary>
    Private _prevSelects As Nevron.NChart.NDataSeriesSubset
    Private _prevSelectScript As String

    Private _polarAx As ChartAxis
    Private _radarAx As ChartAxis

    ''' <summary>
    ''' Holds every persisted setting, including the series properties copied in and out by
    ''' ImportProperty and ExportProperty.
    ''' </summary>
    Private _propList As PropertyBag

    Private _name As String
    Private _active As Boolean

    Private _paramXPos As Integer ' = 0
    Private _paramYPos As Integer ' = 0
    ''' <summary>
    ''' Starts at zero, so the first dialog opens on tab page 0; -1 lets the dialog pick its own
    ''' page.
    ''' </summary>
    Private _tabPageIndex As Integer
    ''' <summary>
    ''' Raw flag; the Incremental property only reports True for point and line charts without a Z
    ''' column.
    ''' </summary>
    Private _incremental As Boolean

    Private Const Key_Chart_Type As String = "ChartType"

    Private Const Key_XColName As String = "XCol"
    Private Const Key_YColName As String = "YCol"
    Private Const Key_ZColName As String = "ZCol"
    Private Const Key_VColName As String = "VCol"
    Private Const Key_WColName As String = "WCol"
    Private Const Key_UColName As String = "UCol"

    Private Const Key_XAxis As String = "XAxis"
    Private Const Key_YAxis As String = "YAxis"
    Private Const Key_ZAxis As String = "ZAxis"

    Private Const Key_GroupLeader As String = "GroupLeader"

    '/////////////////////////
    ' CONSTRUCTOR
    '/////////////////////////
    Public Sub New()
        ' Defaults: a 2D chart, a rebuild not yet needed, and the settings dialog first placed at
        ' (20, 40).
        _targetDS = Nothing
        _dimension = ChartDimension.Chart2D
        _changed = False
        _prevSelectScript = ""
        _propList = New PropertyBag
        _paramXPos = 20
        _paramYPos = 40
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Clear disposes the series before the references below are dropped.
        Clear()
        _chart = Nothing
        _axes = Nothing
        _targetDS = Nothing
        _prevSelects = Nothing
        _propList = Nothing
    End Sub

    Friend Sub Clear()
        ' A new empty subset forgets rows kept by PreserveSelectInfo, so the next region selection
        ' does not merge with the old sheet.
        _prevSelects = New Nevron.NChart.NDataSeriesSubset

        If Not IsNothing(_series) Then
            _series.Dispose()
        End If
        _series = Nothing
        ' Forces Redraw to build a fresh series, because the old one is gone.
        _changed = True
    End Sub

    Private Function CreateSeries() As SeriesBase
        'Series stored in _series

        Select Case ChartType
            Case ChartType.Bar
                Return New BarSeries
            Case ChartType.Line
                ' IIf evaluates both arguments, so both series objects are constructed and only
                ' one is returned. Example: a line chart with the incremental flag set and an
                ' empty ZCol gives FastLineSeries; with ZCol set, Incremental is False and
                ' LineSeries is returned.
                Return IIf(Incremental, New FastLineSeries, New LineSeries)
            Case ChartType.Area
                Return New AreaSeries
            Case ChartType.Bubble
                Return New BubbleSeries
            Case ChartType.Point
                Return IIf(Incremental, New FastPointSeries, New PointSeries)
            Case ChartType.HighLow
                Return New HighLowSeries
            Case ChartType.Stock
                Return New StockSeries
            Case ChartType.FloatBar
                Return New FloatBarSeries
            Case ChartType.Polar
                Return New PolarSeries
            Case ChartType.Radar
                Return New RadarSeries
            Case ChartType.Pie
                Return New PieSeries
            Case ChartType.Box
                Return New BoxSeries
            Case ChartType.Histgram
                Return New HistBarSeries
            Case ChartType.HistBubble
                Return New HistBubbleSeries
            Case ChartType.CountBar
                Return New CountBarSeries
            Case ChartType.Surface
                Return New SurfaceSeries
            Case Else
                ' Unknown chart types produce no series; Redraw then stores Nothing and returns
                ' True without drawing.
                Return Nothing
        End Select

    End Function

    Friend Function ContainSeries(ByVal ser As Nevron.NChart.NSeriesBase) As Boolean
        ' Expects a series to exist; callers need a prior successful Redraw.
        Return _series.ContainSeries(ser)
    End Function

    Friend Sub SetSpecialAxes(ByVal polarAx As ChartAxis, ByVal radarAx As ChartAxis)
        _polarAx = polarAx
        _radarAx = radarAx
    End Sub

    Friend Function Redraw() As Boolean
        Dim ser As Nevron.NChart.NDataSeries = Nothing
        Dim cnt As Integer

        If IsNothing(_series) Then

        End If

        If IsNothing(_targetDS) Then
            Return False
        End If

        ' Full rebuild path. Labels are cleared first so that labels from the previous series type
        ' do not carry over to the new one.
        If _changed Then
            If Not IsNothing(_series) Then
                _series.Dispose()
                _series = Nothing
            End If

            XAxis.Labels = Nothing
            YAxis.Labels = Nothing
            ZAxis.Labels = Nothing

            Dim series As SeriesBase = CreateSeries()
            _series = series
            If IsNothing(series) Then Return True

            ' Init runs before ImportProperty and SetData so the series already sits in the
            ' chart's collection when its properties and data are applied.
            series.Init(_chart.Series)

            'Applying parameter values
            If Not IsNothing(_propList) Then
                ImportProperty(series)
            End If

            ' Columns and axes come from the property bag, so changes made in the dialog reach the
            ' series here.
            series.SetData(_targetDS, XCol, YCol, ZCol, VCol, WCol, UCol, XAxis, YAxis, ZAxis)
            series.InitStyle()
            series.ApplySelect(_targetDS)
            XAxis.Visible = True
            YAxis.Visible = True
            ' 2D series take their name from the Y column and hide the depth axis. 3D series take
            ' the Z column name when one is set; otherwise they fall back to the Y column and
            ' treat the depth axis as a dimension axis.
            If series.Dimension = ChartDimension.Chart2D Then
                series.Name = YCol
                ZAxis.Type = ChartAxisType.Dimension
                ZAxis.Visible = False
            Else
                If ZCol = "" Then
                    series.Name = YCol
                    ZAxis.Type = ChartAxisType.Dimension
                Else
                    series.Name = ZCol
                End If
                ZAxis.Visible = True
            End If

            ' Titles the user already entered are kept; only empty titles receive the series'
            ' default captions.
            If XAxis.Title.Length = 0 Then
                XAxis.Title = series.AxisXCaption
            End If
            If YAxis.Title.Length = 0 Then
                YAxis.Title = series.AxisYCaption
            End If
            If ZAxis.Title.Length = 0 Then
                ZAxis.Title = series.AxisZCaption
            End If

            ApplySelectToChart()

            ' Incremental series are resized and emptied so that values can be appended later
            ' instead of loaded from the sheet at once.
            If Incremental Then
                With _series
                    .Resize()
                    .ValuesClear()
                End With
            End If

            _changed = False
            ' True reports that the series was rebuilt; the cheap path below returns False after
            ' only reapplying the selection.
            Return True
        Else
            ApplySelectToChart()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Compares the saved settings with the dialog's new ones for the axis and column keys and
    ''' raises RequestRedraw at most once, on the first key that differs. Values are compared as
    ''' strings. Example: old YCol "A" and new YCol "B" raise the event; an empty old bag never
    ''' raises it.
    ''' </summary>
    Private Sub CheckDependency(ByVal hash As Hashtable)
        Dim old As Hashtable = _propList.Hash
        If IsNothing(old) Then Exit Sub
        If old.Count = 0 Then Exit Sub

        Dim key As String
        For Each key In New String() {Key_XAxis, Key_YAxis, Key_ZAxis, _
                                      Key_XColName, Key_YColName, Key_ZColName, _
                                      Key_UColName, Key_VColName, Key_WColName}
            If IsNothing(old(key)) Then
                If Not IsNothing(hash(key)) Then
                    RaiseEvent RequestRedraw(Me, New EventArgs)
                    Exit For
                End If
            Else
                If IsNothing(hash(key)) Then
                    If Not IsNothing(old(key)) Then
                        RaiseEvent RequestRedraw(Me, New EventArgs)
                        Exit For
                    End If
                Else
                    If old(key).ToString <> hash(key).ToString Then
                        RaiseEvent RequestRedraw(Me, New EventArgs)
                        Exit For
                    End If
                End If
            End If
        Next

    End Sub

    Private Sub ApplySelectBySeriesSubset(ByVal ds As Object, ByVal selectedData As Nevron.NChart.NDataSeriesSubset)

        If IsNothing(selectedData) Or IsNothing(_series) Then Exit Sub

        Dim cnt As Integer = ds.nRow
        ' Adds the rows kept by PreserveSelectInfo, so a new region extends the earlier selection
        ' rather than replacing it.
        selectedData.Combine(_prevSelects)

        Dim i As Integer
        ' The sheet is checked by reflection. Without SelectByArray each row is set one by one;
        ' with it the rows are split into one selected and one unselected list and sent in two
        ' calls.
        If IsNothing(ds.GetType().GetMethod("SelectByArray")) Then
            For i = 0 To cnt - 1
                ds.Selected(i) = selectedData.Contains(i)

            Next

        Else
            ' Sized for the worst case and trimmed below. Example: 5 rows with rows 1 and 3 in the
            ' subset give a select list [1, 3] and an unselect list [0, 2, 4].
            Dim selectIndexList(cnt - 1) As Integer
            Dim unseltIndexList(cnt - 1) As Integer
            Dim selectCnt As Integer = 0
            Dim unselectCnt As Integer = 0
            For i = 0 To cnt - 1
                If selectedData.Contains(i) Then
                    selectIndexList(selectCnt) = i
                    selectCnt += 1
                Else
                    unseltIndexList(unselectCnt) = i
                    unselectCnt += 1
                End If
            Next

            ' With a count of zero the bound becomes -1, which leaves an empty array and skips the
            ' matching call below.
            ReDim Preserve selectIndexList(selectCnt - 1)
            ReDim Preserve unseltIndexList(unselectCnt - 1)

            If Not IsNothing(selectedData) Then
                If selectIndexList.Length > 0 Then ds.SelectByArray(selectIndexList, True)
                If unseltIndexList.Length > 0 Then ds.SelectByArray(unseltIndexList, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes two client-area points spanning the drag rectangle; non-selectable chart types and
    ''' layers without a series are ignored.
    ''' </summary>
    Friend Sub SelectRegion(ByVal p_from As Nevron.GraphicsCore.NVector, ByVal p_to As Nevron.GraphicsCore.NVector)

        If IsNothing(_series) Then Exit Sub
        If Not IsSelectable Then Exit Sub

        Dim from As New Nevron.GraphicsCore.NVector
        Dim nTo As New Nevron.GraphicsCore.NVector ' as to is vb's keyword..
        Dim prevSel As Nevron.NChart.NDataSeriesSubset
        Dim selectScript As String
        Dim mergedScript As String

        Dim tmpP_from As New Point(p_from.x, p_from.y)
        Dim tmpP_to As New Point(p_to.x, p_to.y)

        ' Both points are projected onto the plane at the depth axis minimum, then converted from
        ' model units to axis scale values, which is what the series uses to test its data points.
        _chart.MapClientPointToModelPlane(XAxis.NevronAxis, YAxis.NevronAxis, ZAxis.NevronAxis, ZAxis.Min, tmpP_from, from)
        _chart.MapClientPointToModelPlane(XAxis.NevronAxis, YAxis.NevronAxis, ZAxis.NevronAxis, ZAxis.Min, tmpP_to, nTo)

        from.x = XAxis.ConvertModelToScaleCoordinate(from.x, False)
        from.y = YAxis.ConvertModelToScaleCoordinate(from.y, False)
        nTo.x = XAxis.ConvertModelToScaleCoordinate(nTo.x, False)
        nTo.y = YAxis.ConvertModelToScaleCoordinate(nTo.y, False)

        prevSel = _series.SelectRegion(from, nTo)
        ApplySelectBySeriesSubset(_targetDS, prevSel)
        selectScript = _series.GetSelectScript(from, nTo, XAxis, YAxis, ZAxis)
        ' The region's script is merged with the script captured by PreserveSelectInfo, mirroring
        ' how the row subsets were combined above.
        mergedScript = ScriptUtil.GetMergedScript(_prevSelectScript, selectScript)
        Try
            ' Sheets that cannot accept the script throw here; the error is ignored, and the row
            ' selection made above stays in place.
            _targetDS.ScriptSrcForSelection = mergedScript
        Catch ex As Exception

        End Try

        ' The kept rows and script are used only once. A later region selection merges only
        ' with what the sheet holds after PreserveSelectInfo is called again.
        _prevSelectScript = ""
        _prevSelects = New Nevron.NChart.NDataSeriesSubset

    End Sub

    Friend Sub ApplySelectToChart()
        If IsNothing(_targetDS) Or IsNothing(_series) Then Exit Sub
        _series.ApplySelect(_targetDS)
    End Sub

    ''' <summary>
    ''' Called before a region selection that should add to the current one: it records the sheet's
    ''' selection script and every currently selected row.
    ''' </summary>
    Friend Sub PreserveSelectInfo()

        Dim i As Integer
        _prevSelects = New Nevron.NChart.NDataSeriesSubset

        Try
            ' Reading the script inside Try also covers a sheet that is Nothing or lacks the
            ' property; the script then starts empty.
            _prevSelectScript = _targetDS.ScriptSrcForSelection
        Catch ex As Exception
            _prevSelectScript = ""
        End Try

        If IsNothing(_targetDS) Then Exit Sub
        For i = 0 To _targetDS.nRow - 1
            If _targetDS.Selected(i) Then
                _prevSelects.AddIndex(i)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Forgets the kept rows and clears the selection of every row on the sheet. SelectByArray is
    ''' called directly here, so the sheet must provide it.
    ''' </summary>
    Friend Sub ResetSelectInfo()
        _prevSelects = New Nevron.NChart.NDataSeriesSubset()

        If IsNothing(_targetDS) Then Exit Sub
        Dim cnt As Integer = _targetDS.nRow
        Dim allIndex(cnt - 1) As Integer
        Dim i As Integer
        For i = 0 To cnt - 1
            allIndex(i) = i
        Next
        _targetDS.SelectByArray(allIndex, False)

    End Sub

    ''' <summary>
    ''' Copies values from the property bag into each public read-write property of the object. A
    ''' missing entry takes the value of the property's DefaultValueAttribute, which each such
    ''' property must carry because attr.Value is read without a check. The value is written back to
    ''' the bag, so afterwards the bag holds an entry for every one of these properties.
    ''' </summary>
    Sub ImportProperty(ByVal obj As Object)
        Dim lst As System.Reflection.PropertyInfo()
        lst = obj.GetType.GetProperties()

        For Each pi As System.Reflection.PropertyInfo In lst
            If pi.CanRead And pi.CanWrite Then

                If pi.GetSetMethod().IsPublic Then
                    Dim attr As DefaultValueAttribute = TypeDescriptor.GetProperties(obj).Item(pi.Name).Attributes.Item(GetType(DefaultValueAttribute))
                    Dim name As String = pi.Name

                    Dim value As Object

                    value = _propList.GetProperty(name, attr.Value)
                    _propList.SetProperty(name, value, attr.Value)
                    pi.SetValue(obj, value, Nothing)

                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reverse of ImportProperty: stores the series' current property values in the bag so the
    ''' dialog shows what is actually drawn.
    ''' </summary>
    Sub ExportProperty(ByVal obj As SeriesBase)

        If IsNothing(_propList) Then Return

        Dim lst As System.Reflection.PropertyInfo()
        lst = obj.GetType.GetProperties()


        For Each pi As System.Reflection.PropertyInfo In lst
            If pi.CanRead And pi.CanWrite Then

                If pi.GetGetMethod().IsPublic Then
                    Dim attr As DefaultValueAttribute = TypeDescriptor.GetProperties(obj).Item(pi.Name).Attributes.Item(GetType(DefaultValueAttribute))

                    Dim value As Object = pi.GetValue(obj, Nothing)
                    Dim name As String = pi.Name

                    _propList.SetProperty(name, value, attr.Value)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the default when the value is Nothing, otherwise the value itself.
    ''' </summary>
    Private Function ConditionalGetter(ByVal value As Object, ByVal defaultVal As Object) As Object
        If IsNothing(value) Then
            Return defaultVal
        Else
            Return value
        End If
    End Function

    Friend Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        If Not IsNothing(_series) Then
            Return _series.GetLegendItems()
        End If
        Return Nothing
    End Function

    Friend Function GetLabel() As ChartLabel
        If Not IsNothing(_series) Then
            Return _series.GetLabel
        End If
        Return Nothing
    End Function

    '/////////////////////////
    ' PROPERTIES
    '/////////////////////////
    Friend Property Axes() As ChartAxisCollection
        Get
            Return _axes
        End Get
        Set(ByVal Value As ChartAxisCollection)
            _axes = Value
        End Set
    End Property

    Friend ReadOnly Property Series() As SeriesBase
        Get
            Return _series
        End Get
    End Property

    Friend Property NevronChart() As Nevron.NChart.NChart
        Get
            Return _chart
        End Get
        Set(ByVal Value As Nevron.NChart.NChart)
            _chart = Value
            _changed = True
        End Set
    End Property

    Friend Property Changed() As Boolean
        Get
            Return _changed
        End Get
        Set(ByVal Value As Boolean)
            _changed = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the flag marks the layer changed because it decides between the fast and normal
    ''' series classes in CreateSeries.
    ''' </summary>
    Friend Property Incremental() As Boolean
        Get
            If _incremental AndAlso _
                (ChartType = ChartType.Point Or ChartType = ChartType.Line) And ZCol = "" Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            _incremental = Value
            _changed = True
        End Set
    End Property

    Friend ReadOnly Property IsClustered() As Boolean
        Get
            If IsNothing(_series) Then Return False
            ' IsSubclassOf excludes the type itself, so only types derived from Series report
            ' clustering.
            If Not _series.GetType().IsSubclassOf(GetType(Series)) Then Return False

            Dim ttt As ResultView.Series = CType(_series, ResultView.Series)
            Return ttt.IsClustered
        End Get
    End Property

    Friend Property Visible() As Boolean
        Get
            If IsNothing(_series) Then
                Return False
            Else
                Return _series.Visible
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Without a series the assignment is dropped and is not remembered for the next
            ' series.
            If IsNothing(_series) Then
            Else
                _series.Visible = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Series type name followed by the series name in parentheses when there is one, for example
    ''' "Bar" and "Y1" give "Bar(Y1)"; without a series a fixed placeholder text is returned.
    ''' </summary>
    Public ReadOnly Property FullName() As String
        Get
            If IsNothing(_series) Then
                Return "グラフ"
            End If

            Dim type As String = _series.TypeName
            If _series.Name <> "" Then
                type &= "(" & _series.Name & ")"
            End If

            Return type
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            If IsNothing(_series) Then
                Return "グラフ"
            End If

            Return _series.TypeName
        End Get
    End Property

    <XmlIgnore()> _
    Public Property Active() As Boolean
        Get
            Return _active
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is kept even without a series; a series created later does not receive it
            ' through this setter.
            _active = Value

            If Not IsNothing(_series) Then
                _series.Active = Value
            End If

            If _active Then
                RaiseEvent Activate(Me, New EventArgs)
            End If
        End Set
    End Property

    <XmlIgnore()> _
    Public Property XAxis() As ChartAxis
        Get
            Dim ax As StandardAxis
            If IsNothing(_axes) Then Return Nothing

            ' Polar and radar charts always use their own axis, whatever is stored; other types
            ' use the stored axis id, which defaults to the primary X axis.
            Select Case ChartType
                Case ChartType.Polar
                    ax = StandardAxis.Polar
                Case ChartType.Radar
                    ax = StandardAxis.Radar
                Case Else
                    ax = _propList.GetProperty(Key_XAxis, StandardAxis.PrimaryX)
            End Select

            Return _axes(ax)
        End Get
        Set(ByVal Value As ChartAxis)
            Dim ax As StandardAxis
            Select Case ChartType
                Case ChartType.Polar
                    ax = StandardAxis.Polar
                Case ChartType.Radar
                    ax = StandardAxis.Radar
                Case Else
                    ax = StandardAxis.PrimaryX
            End Select

            ' Stores the axis Id in the bag, where the getter reads it back as the index into the
            ' axis collection. The default passed along depends on the chart type in the same way
            ' as the getter.
            _propList.SetProperty(Key_XAxis, Value.Id, ax)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property YAxis() As ChartAxis
        Get
            If IsNothing(_axes) Then Return Nothing

            Dim ax As StandardAxis
            ax = _propList.GetProperty(Key_YAxis, StandardAxis.PrimaryY)
            Return _axes(ax)
        End Get
        Set(ByVal Value As ChartAxis)
            _propList.SetProperty(Key_YAxis, Value.Id, StandardAxis.PrimaryY)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ZAxis() As ChartAxis
        Get
            If IsNothing(_axes) Then Return Nothing

            Dim ax As StandardAxis
            ax = _propList.GetProperty(Key_ZAxis, StandardAxis.Depth)
            Return _axes(ax)
        End Get
        Set(ByVal Value As ChartAxis)
            _propList.SetProperty(Key_ZAxis, Value.Id, StandardAxis.Depth)
        End Set
    End Property

    ''' <summary>
    ''' Each column setter marks the layer changed, because the series binds to column names only
    ''' when Redraw rebuilds it.
    ''' </summary>
    <XmlIgnore()> _
    Public Property XCol() As String
        Get
            Return _propList.GetProperty(Key_XColName, "")
        End Get
        Set(ByVal Value As String)
            _propList.SetProperty(Key_XColName, Value, "")
            _changed = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property YCol() As String
        Get
            Return _propList.GetProperty(Key_YColName, "")
        End Get
        Set(ByVal Value As String)
            _propList.SetProperty(Key_YColName, Value, "")
            _changed = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ZCol() As String
        Get
            Return _propList.GetProperty(Key_ZColName, "")
        End Get
        Set(ByVal Value As String)
            _propList.SetProperty(Key_ZColName, Value, "")
            _changed = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property VCol() As String
        Get
            Return _propList.GetProperty(Key_VColName, "")
        End Get
        Set(ByVal Value As String)
            _propList.SetProperty(Key_VColName, Value, "")
            _changed = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property WCol() As String
        Get
            Return _propList.GetProperty(Key_WColName, "")
        End Get
        Set(ByVal Value As String)
            _propList.SetProperty(Key_WColName, Value, "")
            _changed = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property UCol() As String
        Get
            Return _propList.GetProperty(Key_UColName, "")
        End Get
        Set(ByVal Value As String)
            _propList.SetProperty(Key_UColName, Value, "")
            _changed = True
        End Set
    End Property

    Public ReadOnly Property Dimension() As ChartDimension
        Get
            If IsNothing(_series) Then
                Return ChartDimension.Chart2D
            End If

            Return _series.Dimension
        End Get
    End Property

    ''' <summary>
    ''' Pie and surface charts are always exclusive and bubble and point charts never are; other
    ''' types are exclusive only when their series is 3D, so before the first Redraw they report
    ''' False.
    ''' </summary>
    Public ReadOnly Property IsExclusive() As Boolean
        Get
            Select Case ChartType
                Case ChartType.Pie
                    Return True
                Case ChartType.Surface
                    Return True

                Case ChartType.Bubble
                    Return False
                Case ChartType.Point
                    Return False
                Case Else
                    If Dimension = ChartDimension.Chart3D Then
                        Return True
                    Else
                        Return False
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Histogram, histogram bubble, box and count bar charts refuse region selection; SelectRegion
    ''' checks this first.
    ''' </summary>
    Public ReadOnly Property IsSelectable() As Boolean
        Get

            Select Case ChartType
                Case ChartType.HistBubble
                    Return False
                Case ChartType.Histgram
                    Return False
                Case ChartType.Box
                    Return False
                Case ChartType.CountBar
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property


    <XmlIgnore()> _
    Friend Property DataSheet() As Object
        Get
            Return _targetDS
        End Get
        Set(ByVal Value As Object)
            ' Only a different sheet instance resets the layer; assigning the same sheet again
            ' keeps the series and the kept selection.
            If _targetDS IsNot Value Then

                Clear()

                _targetDS = Value
                _changed = True
            End If

        End Set
    End Property

    <XmlIgnore()> _
    Public Property ChartType() As ChartType
        Get
            ' Point is the chart type when none has been stored.
            Return _propList.GetProperty(Key_Chart_Type, ChartType.Point)
        End Get
        Set(ByVal Value As ChartType)
            _propList.SetProperty(Key_Chart_Type, Value, ChartType.Point)
            _changed = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property GroupLeader() As Boolean
        Get
            Dim val As Boolean = _propList.GetProperty(Key_GroupLeader, False)
            Return val
        End Get
        Set(ByVal Value As Boolean)
            _propList.SetProperty(Key_GroupLeader, Value, False)
            _changed = True
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PropertyBag() As PropertyBag
        Get
            Return _propList
        End Get
        Set(ByVal Value As PropertyBag)
            _propList = Value
            _changed = True
        End Set
    End Property

    <Browsable(False), XmlArray("Properties", ElementName:="Properties"), XmlArrayItem(GetType(HashItem), ElementName:="Property")> _
    Public Property HashItems() As HashItem()
        Get
            Return _propList.HashItems
        End Get
        Set(ByVal Value As HashItem())
            _propList.HashItems = Value
            _changed = True
        End Set
    End Property

    ''' <summary>
    ''' Opens the settings dialog on a copy of the layer's settings. The dialog's position is
    ''' remembered on every close, and a Retry result also remembers the open tab so the next call
    ''' reopens it. Cancel discards the edits; any other result replaces the bag and marks the layer
    ''' changed.
    ''' </summary>
    Public Overloads Function ShowPropertyDialog(Optional ByVal parent As IWin32Window = Nothing) As DialogResult
        Dim param As New Parameter
        Dim layer As BLayer = Nothing

        ' Current series values are exported first, so the dialog edits what is on screen rather
        ' than stale bag entries.
        If Not IsNothing(_series) Then ExportProperty(_series)
        layer = New BLayer
        With layer
            .propList = _propList.Hash
        End With
        param.SetLayer(layer, _targetDS)
        param.StartPosition = FormStartPosition.Manual

        param.Location = New Point(_paramXPos, _paramYPos)

        If 0 <= _tabPageIndex Then
            param.TabPageIndex = _tabPageIndex
        End If

        Dim dret As DialogResult
        If Not IsNothing(parent) Then
            dret = param.ShowDialog(parent)
        Else
            dret = param.ShowDialog()
        End If

        _paramXPos = param.Location.X
        _paramYPos = param.Location.Y

        If dret = DialogResult.Cancel Then Return dret

        If dret = DialogResult.Retry Then
            _tabPageIndex = param.TabPageIndex
        Else
            _tabPageIndex = -1
        End If


        layer = param.Layer
        ' Must run before the bag is replaced, because CheckDependency compares the new values
        ' with the hash still held by _propList.
        CheckDependency(layer.propList)

        _propList.Hash = layer.propList

        _changed = True

        Return dret

    End Function

    Public Sub SetPropertyValue(ByVal key As String, ByVal value As Object)
        ' Stores the value with an empty-string default and forces a rebuild on the next Redraw.
        _propList.SetProperty(key, value, "")
        _changed = True
    End Sub

    Public Function GetDetailedChartType() As BaseSetting.BaseChartType
        ' Bar is reported when no series has been built yet.
        If IsNothing(_series) Then Return BaseSetting.BaseChartType.Bar

        Return _series.GetDetailedChartType
    End Function

    'ICloneable
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' The clone gets settings only; its series stays empty until its own first Redraw. Active
        ' is copied first, while the new layer has no series and no handlers, so only the flag
        ' takes effect.
        Dim layer As New ChartLayer
        With layer
            .Active = Active
            .ChartType = ChartType
            .DataSheet = DataSheet
            .GroupLeader = GroupLeader
            ' HashItems is assigned after ChartType and GroupLeader and before the axes and
            ' columns, so the explicit assignments below decide the final values for those keys.
            .HashItems = HashItems

            .XAxis = XAxis
            .YAxis = YAxis
            .ZAxis = ZAxis

            .XCol = XCol
            .YCol = YCol
            .ZCol = ZCol
            .UCol = UCol
            .VCol = VCol
            .WCol = WCol

        End With

        Return layer
    End Function

End Class

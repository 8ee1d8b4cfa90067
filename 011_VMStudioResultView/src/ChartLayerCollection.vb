' Keeps an ordered list of ChartLayer objects for one chart, tracks which layer is active, and
' gives every layer the same data sheet, NChart instance and axis collection. Adding, inserting or
' replacing a layer hooks its Activate and RequestRedraw events: Activate makes that layer the
' active one, and RequestRedraw only sets the dirty flag. Redraw is the main entry point. When
' anything is dirty it clears all layers and axes, copies the active layer's axis settings to its
' group, redraws each layer, then sets up the active layer's Z axis. Layers are grouped by
' position: a layer with GroupLeader set starts a group that runs until the next leader. Redraw
' walks Axes whenever anything changed, so Axes needs to be assigned before that call.
Imports System.Collections
Imports Nevron.NChart

<Serializable()> _
Public Class ChartLayerCollection
    Implements System.Collections.IEnumerable, IDisposable, ICloneable

    Private _nchart As Nevron.NChart.NChart
    Private _axes As ChartAxisCollection

    ''' <summary>
    ''' Order matters here: it decides group membership and the order of Z axis labels.
    ''' </summary>
    Private _layers As ArrayList = New ArrayList
    ''' <summary>
    ''' Set to each newly registered layer, and moved to the last remaining layer when the active
    ''' one is removed.
    ''' </summary>
    Private _activeLayer As ChartLayer
    ''' <summary>
    ''' Collection-level dirty flag. Structural changes and layer RequestRedraw events set it, and
    ''' only Redraw clears it.
    ''' </summary>
    Private _changed As Boolean = False

    ''' <summary>
    ''' Cache only; the Dimension getter recomputes it on every read.
    ''' </summary>
    Private _dimension As ChartDimension = ChartDimension.Chart2D
    Private _datasheet As Object = Nothing

    ''' <summary>
    ''' Counts calls to Add only. Insert does not increase it and Remove does not decrease it.
    ''' </summary>
    Private _nCreatedLayer As Integer = 0

    ''' <summary>
    ''' Returns the last layer in the list, or Nothing when the list is empty, which lets the Clear
    ''' loop stop.
    ''' </summary>
    Private Function nextActiveLayer() As ChartLayer
        If _layers.Count > 0 Then
            Return _layers.Item(_layers.Count - 1)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts layers whose IsClustered is false. For example, three layers with one clustered gives
    ''' 2, so the 2D Z axis range becomes 0..1.
    ''' </summary>
    Private Function RealCount() As Integer
        Dim count As Integer = 0
        For i As Integer = 0 To Me.Count - 1
            If Not Item(i).IsClustered Then
                count += 1
            End If
        Next
        Return count
    End Function

#Region "Private"
    ''' <summary>
    ''' Copies the three shared references into one layer; the setters below reapply them to every
    ''' layer so no layer keeps a stale value.
    ''' </summary>
    Private Sub SetLayerParameter(ByVal layer As ChartLayer)
        layer.DataSheet = _datasheet
        layer.NevronChart = _nchart
        layer.Axes = _axes
    End Sub

    Private Sub SetAllLayerParameter()
        Dim layer As ChartLayer
        For Each layer In _layers
            SetLayerParameter(layer)
        Next
    End Sub

    ''' <summary>
    ''' Goes through the ActiveLayer setter, which ignores senders not in the list, then clears
    ''' Active on every other layer so only the sender stays active.
    ''' </summary>
    Private Sub ChartLayer_Activate(ByVal sender As Object, ByVal e As System.EventArgs)
        ActiveLayer = CType(sender, ChartLayer)

        Dim layer As ChartLayer
        For Each layer In _layers
            If layer IsNot sender Then
                layer.Active = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only marks the collection dirty; nothing is drawn until Redraw is called.
    ''' </summary>
    Private Sub ChartLayer_RequestRedraw(ByVal sender As Object, ByVal e As System.EventArgs)
        _changed = True
    End Sub

    ''' <summary>
    ''' Does not add the layer to the list, so callers add or insert it first; the registered layer
    ''' becomes the active one.
    ''' </summary>
    Private Sub RegisterLayer(ByVal layer As ChartLayer)
        _activeLayer = layer
        _changed = True

        AddHandler _activeLayer.Activate, AddressOf ChartLayer_Activate
        AddHandler _activeLayer.RequestRedraw, AddressOf ChartLayer_RequestRedraw

        SetLayerParameter(layer)
    End Sub
#End Region


    ''' <summary>
    ''' The setter ignores an index at or past Count. Replacing a layer disposes the old one, and
    ''' the active pointer follows the slot if the old layer was active.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As ChartLayer
        Get
            Return CType(_layers.Item(index), ChartLayer)
        End Get
        Set(ByVal Value As ChartLayer)
            _changed = True
            If index < _layers.Count Then
                Dim oldLayer As ChartLayer = CType(_layers(index), ChartLayer)
                oldLayer.Dispose()
                _layers(index) = Value
                If oldLayer Is _activeLayer Then
                    _activeLayer = Value
                End If
                AddHandler Value.Activate, AddressOf ChartLayer_Activate
                AddHandler Value.RequestRedraw, AddressOf ChartLayer_RequestRedraw
                SetLayerParameter(Value)
            End If
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return _layers.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns Chart3D if any layer is 3D, otherwise Chart2D, so an empty collection is 2D.
    ''' </summary>
    Public ReadOnly Property Dimension() As ChartDimension
        Get
            Dim layer As ChartLayer
            For Each layer In Me
                If layer.Dimension = ChartDimension.Chart3D Then
                    _dimension = ChartDimension.Chart3D
                    Return _dimension
                End If
            Next

            _dimension = ChartDimension.Chart2D
            Return _dimension
        End Get
    End Property

    Public Property DataSheet() As Object
        Get
            Return _datasheet
        End Get
        Set(ByVal Value As Object)
            ' Marks the collection dirty and pushes the new sheet into every existing layer.
            _changed = True

            _datasheet = Value

            SetAllLayerParameter()
        End Set
    End Property

    Public ReadOnly Property CreatedLayerNum() As Integer
        Get
            Return _nCreatedLayer
        End Get
    End Property

    Friend Property NevronChart() As Nevron.NChart.NChart
        Get
            Return _nchart
        End Get
        Set(ByVal Value As Nevron.NChart.NChart)
            _nchart = Value
            _changed = True

            SetAllLayerParameter()
        End Set
    End Property

    Friend Property Axes() As ChartAxisCollection
        Get
            Return _axes
        End Get
        Set(ByVal Value As ChartAxisCollection)
            _axes = Value
            _changed = True

            SetAllLayerParameter()
        End Set
    End Property

    ''' <summary>
    ''' True if the collection's own flag is set or any layer reports Changed; the Or evaluates
    ''' every layer.
    ''' </summary>
    Friend ReadOnly Property Changed() As Boolean
        Get
            If _changed Then
                Return True
            End If

            Dim bRet As Boolean = False
            Dim layer As ChartLayer
            For Each layer In _layers
                bRet = bRet Or layer.Changed
            Next

            Return bRet
        End Get
    End Property

    ''' <summary>
    ''' The getter always returns True; the setter only forwards the value to each layer.
    ''' </summary>
    Friend Property Visible() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            Dim layer As ChartLayer
            For Each layer In _layers
                layer.Visible = Value
            Next
        End Set
    End Property

#Region "Add"
    ''' <summary>
    ''' Appends a new ChartLayer, registers it as active and counts it in CreatedLayerNum.
    ''' </summary>
    Public Function Add() As ChartLayer
        Dim chart As New ChartLayer
        Dim nReturn As Integer

        nReturn = _layers.Add(chart)
        RegisterLayer(chart)
        _nCreatedLayer += 1

        Return chart
    End Function

    ''' <summary>
    ''' Returns the list index from ArrayList.Add; the object is cast to ChartLayer for
    ''' registration.
    ''' </summary>
    Public Function Add(ByVal layer As Object) As Integer
        Dim nReturn As Integer

        nReturn = _layers.Add(layer)
        RegisterLayer(CType(layer, ChartLayer))
        _nCreatedLayer += 1

        Return nReturn
    End Function
#End Region

    ''' <summary>
    ''' Disposes each layer, then drops all references, including the list itself.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        _activeLayer = Nothing
        _datasheet = Nothing

        Dim layer As ChartLayer
        For Each layer In _layers
            layer.Dispose()
        Next
        _layers.Clear()

        _layers = Nothing
        _nchart = Nothing
        _axes = Nothing
    End Sub

#Region "Remove"
    ''' <summary>
    ''' Indexes outside 0..Count-1 are ignored; otherwise removal is delegated to Remove(layer).
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If (0 <= index And index < _layers.Count) Then
            Dim layer As ChartLayer
            layer = _layers(index)
            Me.Remove(layer)

            layer.Dispose()
            layer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A layer not in the list is a no-op. Otherwise its handlers are unhooked and it is disposed;
    ''' if it was active, the last remaining layer takes over.
    ''' </summary>
    Public Sub Remove(ByVal layer As ChartLayer)
        If _layers.Contains(layer) Then
            _layers.Remove(layer)
            RemoveHandler layer.Activate, AddressOf ChartLayer_Activate
            RemoveHandler layer.RequestRedraw, AddressOf ChartLayer_RequestRedraw
            If layer Is _activeLayer Then
                _activeLayer = nextActiveLayer()
            End If
            layer.Dispose()
            _changed = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The inserted layer becomes active but is not counted in CreatedLayerNum.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal layer As ChartLayer)
        _layers.Insert(index, layer)
        RegisterLayer(layer)
    End Sub

    ''' <summary>
    ''' Each Remove makes the last remaining layer active, so the loop empties the list from the end
    ''' and stops when no active layer is left.
    ''' </summary>
    Public Sub Clear()
        Do While Not IsNothing(ActiveLayer)
            Me.Remove(ActiveLayer)
        Loop
    End Sub

    Public Property ActiveLayer() As ChartLayer
        Get
            Return _activeLayer
        End Get
        Set(ByVal Value As ChartLayer)
            ' Values not in the list are ignored, so the active layer is always a member or
            ' Nothing.
            If _layers.Contains(Value) Then
                _activeLayer = Value
            End If
        End Set
    End Property

    Public Function Contains(ByVal layer As ChartLayer) As Boolean
        Return _layers.Contains(layer)
    End Function

    Public Function IndexOf(ByVal layer As ChartLayer) As Integer
        Return _layers.IndexOf(layer)
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return _layers.GetEnumerator()
    End Function

    ''' <summary>
    ''' Layers are cloned through Add, so the last clone is active. The copy gets no data sheet,
    ''' chart or axes, and those must be set on it before Redraw.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim layernew As New ChartLayerCollection
        Dim layer As ChartLayer
        For Each layer In Me
            layernew.Add(layer.Clone())
        Next

        Return layernew
    End Function

    ''' <summary>
    ''' Returns True if the collection was dirty, otherwise whether any layer's Redraw reported
    ''' drawing.
    ''' </summary>
    Public Function Redraw() As Boolean
        Dim bRet As Boolean = False
        Dim bHaveAxis As Boolean = False

        If _activeLayer IsNot Nothing Then
            'If the current charttype have axes
            Dim nDetailType As BaseSetting.BaseChartType = _activeLayer.GetDetailedChartType()
            ' Only these bar, line and area types, plain or stacked, count as axis-based and
            ' trigger the group axis sync below.
            If nDetailType = BaseSetting.BaseChartType.Bar Or _
                nDetailType = BaseSetting.BaseChartType.Line Or _
                nDetailType = BaseSetting.BaseChartType.Area Or _
                nDetailType = BaseSetting.BaseChartType.StackBar Or _
                nDetailType = BaseSetting.BaseChartType.StackArea Or _
                nDetailType = BaseSetting.BaseChartType.StackLine Or _
                nDetailType = BaseSetting.BaseChartType.StackPercentBar Or _
                nDetailType = BaseSetting.BaseChartType.StackPercentArea Or _
                nDetailType = BaseSetting.BaseChartType.StackPercentLine Then
                bHaveAxis = True
            End If
        End If

        ' If anything is dirty, every layer is cleared and every axis is cleared and hidden before
        ' redrawing; layers and axes shown again are rebuilt by the layer redraws.
        If Me.Changed Then
            Dim i As Integer
            Dim layer As ChartLayer
            For i = 0 To _layers.Count - 1
                layer = CType(_layers(i), ChartLayer)
                layer.Clear()
            Next

            Dim axis As ChartAxis
            For Each axis In Me.Axes
                axis.Clear()
                axis.Visible = False
            Next
        End If

        'Add for Insert new layer and sync x
        If _activeLayer IsNot Nothing Then
            If bHaveAxis Then
                'Sync x
                Dim xAxis As Object = ActiveLayer.PropertyBag.Hash("XAxis")
                Dim yAxis As Object = _activeLayer.PropertyBag.Hash("YAxis")
                ' This call may set layer 0 as a group leader when no earlier leader exists.
                Dim leaderIndex As Integer = GetGroupLeaderIndex(_activeLayer)
                Dim group() As ChartLayer = GetGroup(leaderIndex)
                For Each layerTmp As ChartLayer In group
                    layerTmp.PropertyBag.Hash("XAxis") = xAxis
                    layerTmp.PropertyBag.Hash("YAxis") = yAxis
                Next
            End If
        End If
        'End of Add for Insert new layer and sync x

        Dim n As Integer
        Dim layerActive As ChartLayer
        ' Or does not short-circuit, so every layer redraws even after one returns True.
        For n = 0 To _layers.Count - 1
            layerActive = CType(_layers(n), ChartLayer)
            bRet = bRet Or layerActive.Redraw()
        Next

        If _activeLayer IsNot Nothing Then
            ' Applies to 3D charts other than Point, Bubble and Surface, and to 2D Area. Each
            ' layer's YCol becomes one Z label in list order; for example, layers with YCol a, b,
            ' c give labels a, b, c and range 0..2.
            If ((_activeLayer.Dimension = ChartDimension.Chart3D) And (_activeLayer.Dimension = ChartDimension.Chart3D And Not _activeLayer.ChartType = ChartType.Point And Not _activeLayer.ChartType = ChartType.Bubble And Not _
                _activeLayer.ChartType = ChartType.Surface)) Or (_activeLayer.Dimension = ChartDimension.Chart2D And _activeLayer.ChartType = ChartType.Area) Then
                Dim yAxiss As Integer = _layers.Count
                Dim yAxis(yAxiss - 1) As String

                For i As Integer = 0 To _layers.Count - 1
                    Dim tmplayer As ChartLayer
                    tmplayer = DirectCast(_layers(i), ChartLayer)
                    yAxis(i) = tmplayer.YCol
                Next

                ' Labels are reset to Nothing before the new array is assigned.
                _activeLayer.ZAxis.Type = ChartAxisType.Dimension
                _activeLayer.ZAxis.Labels = Nothing
                _activeLayer.ZAxis.Labels = yAxis
                _activeLayer.ZAxis.SetMinMaxRange(0, yAxis.Length - 1, False, True, True)

            ElseIf _activeLayer.Dimension = ChartDimension.Chart2D Then
                _activeLayer.ZAxis.Type = ChartAxisType.Dimension
                _activeLayer.ZAxis.Labels = Nothing
                _activeLayer.ZAxis.SetMinMaxRange(0, RealCount() - 1, False, True, True)
            End If
        End If

        ' The flag is cleared here only; layer-level Changed flags are left to the layers.
        If _changed Then
            _changed = False
            Return True
        Else
            Return bRet
        End If
    End Function

    ''' <summary>
    ''' Concatenates each layer's legend items in layer order, skipping layers that return Nothing.
    ''' </summary>
    Friend Function GetLegendItems() As Nevron.NChart.NLegendDataItemCollection
        Dim itemsall As New Nevron.NChart.NLegendDataItemCollection
        Dim layer As ChartLayer

        Dim n As Integer
        Dim items As Nevron.NChart.NLegendDataItemCollection

        For n = 0 To _layers.Count - 1
            layer = CType(_layers(n), ChartLayer)
            items = layer.GetLegendItems()

            If Not IsNothing(items) Then
                itemsall.AddRange(items)
            End If
        Next

        Return itemsall
    End Function

    ''' <summary>
    ''' Collects non-Nothing labels in layer order; with none, the array is sized -1, which gives a
    ''' zero-length array.
    ''' </summary>
    Friend Function GetLabels() As ChartLabel()
        Dim arr As New ArrayList
        Dim layer As ChartLayer

        Dim n As Integer
        Dim label As ChartLabel

        For n = 0 To Me.Count - 1
            layer = CType(Me(n), ChartLayer)
            label = layer.GetLabel()

            If Not IsNothing(label) Then
                arr.Add(label)
            End If
        Next

        Dim arrlabel(arr.Count - 1) As ChartLabel
        arr.CopyTo(arrlabel)

        Return arrlabel
    End Function

#Region "Group"
    ''' <summary>
    ''' Returns the first layer that contains the series, or Nothing.
    ''' </summary>
    Friend Function GetLayerBySeries(ByVal ser As Nevron.NChart.NSeriesBase) As ChartLayer
        Dim layer As ChartLayer
        For Each layer In Me._layers
            If layer.ContainSeries(ser) Then
                Return layer
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Valid only when the index is in range and that layer has GroupLeader set.
    ''' </summary>
    Private Function CheckLeaderIndex(ByVal leaderIndex As Integer) As Boolean
        If leaderIndex < 0 Or Me.Count <= leaderIndex Then
            Return False
        End If

        If Not Me.Item(leaderIndex).GroupLeader Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Walks back from the layer's index to index 1 looking for a leader. For example, with leaders
    ''' at 0 and 3, a layer at 5 gives 3. Reaching 0 forces layer 0 to be a leader, so the first
    ''' layer always starts a group. A layer not in the list gives -1.
    ''' </summary>
    Public Function GetGroupLeaderIndex(ByVal layer As ChartLayer) As Integer
        Dim nIndex As Integer = IndexOf(layer)
        Do While 0 < nIndex
            If Me.Item(nIndex).GroupLeader Then
                Return nIndex
            End If
            nIndex -= 1
        Loop

        If nIndex = 0 AndAlso Not Me.Item(nIndex).GroupLeader Then
            Me.Item(nIndex).GroupLeader = True
        End If

        Return nIndex
    End Function

    ''' <summary>
    ''' Returns -1 when the layer's own group starts at 0. Otherwise it scans back from the index
    ''' before the leader, falling back to 0. With leaders 0, 3 and 6, a layer at 7 scans 5, 4, 3
    ''' and returns 3.
    ''' </summary>
    Public Function GetPrevLeaderIndex(ByVal layer As ChartLayer) As Integer
        Dim nIndex As Integer = GetGroupLeaderIndex(layer)

        If nIndex = 0 Then
            Return -1
        End If

        nIndex -= 1
        Do While 0 < nIndex
            If Me.Item(nIndex).GroupLeader Then
                Return nIndex
            End If
            nIndex -= 1
        Loop

        Return 0
    End Function

    ''' <summary>
    ''' Scans forward from the layer's own leader; -1 means its group is the last one.
    ''' </summary>
    Public Function GetNextLeaderIndex(ByVal layer As ChartLayer) As Integer
        Dim nIndex As Integer = GetGroupLeaderIndex(layer)

        nIndex += 1
        Do While nIndex < Me.Count
            If Me.Item(nIndex).GroupLeader Then
                Return nIndex
            End If
            nIndex += 1
        Loop

        Return -1
    End Function

    ''' <summary>
    ''' The group is the leader plus the following non-leaders up to the next leader or the end.
    ''' With five layers and leaders at 0 and 3, group 0 is layers 0 to 2 and group 3 is layers 3
    ''' and 4.
    ''' </summary>
    Public Function GetGroup(ByVal leaderIndex As Integer) As ChartLayer()
        If Me.CheckLeaderIndex(leaderIndex) = False Then
            Return Nothing
        End If

        Dim arr As New ArrayList
        arr.Add(Me.Item(leaderIndex))

        leaderIndex += 1
        Do While leaderIndex < Me.Count
            If Me.Item(leaderIndex).GroupLeader Then
                Exit Do
            End If

            arr.Add(Me.Item(leaderIndex))
            leaderIndex += 1
        Loop

        Return CType(arr.ToArray(GetType(ChartLayer)), ChartLayer())
    End Function

    ''' <summary>
    ''' Counts hops through previous leaders until -1 to get a zero-based group ordinal. With
    ''' leaders 0 and 3, starting at 3 makes two hops (3 to 0, then 0 to -1), so the result is 1.
    ''' </summary>
    Public Function GetGroupIndexByLeader(ByVal leaderIndex As Integer) As Integer
        If leaderIndex < 0 Then
            Return -1
        End If

        Dim nIndex As Integer = 0
        Do While 0 <= leaderIndex
            nIndex += 1

            Dim layer As ChartLayer = Me.Item(leaderIndex)
            leaderIndex = GetPrevLeaderIndex(layer)
        Loop

        Return nIndex - 1
    End Function

    ''' <summary>
    ''' Counts GroupLeader flags, so layer 0 counts only once it is flagged, for example by
    ''' GetGroupLeaderIndex.
    ''' </summary>
    Public Function GetGroupNum() As Integer
        Dim n As Integer = 0
        Dim layer As ChartLayer
        For Each layer In _layers
            If layer.GroupLeader Then
                n += 1
            End If
        Next

        Return n
    End Function

    ''' <summary>
    ''' An invalid leader index does nothing. Each member goes through Remove(layer), so it is
    ''' unhooked and disposed, and the active layer is re-picked.
    ''' </summary>
    Public Sub RemoveGroup(ByVal leaderIndex As Integer)
        If Me.CheckLeaderIndex(leaderIndex) = False Then
            Return
        End If

        Dim arrLayer() As ChartLayer = GetGroup(leaderIndex)
        Dim n As Integer

        For n = arrLayer.Length - 1 To 0 Step -1
            Dim layer As ChartLayer = arrLayer(n)
            arrLayer(n) = Nothing

            Me.Remove(layer)
        Next
    End Sub
#End Region

End Class

' Keeps an ordered list of ChartBlock objects, pairs each one by index with a Nevron chart and
' legend, and lays them out as a grid in a 0–100 percentage space. Add, Remove and the indexer
' bind blocks through SetValue and hook each block's Activate event, so the clicked block becomes
' ActiveBlock, which also selects the matching chart index. Changes to the block count or MaxCol
' set _changed, and the next Redraw recomputes the grid with Adjust before redrawing every block.
' SetAllValues re-pairs all blocks and trims surplus charts and legends whenever the list or a
' bound collection changes.
Option Explicit On 

Imports System.Collections
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D


Imports Nevron.NChart
Imports Nevron

''' <summary>
''' ChartBlocks の配列を管理します。
''' </summary>
<Serializable()> Public Class ChartBlockCollection
    Implements IEnumerable, IDisposable

    Private _list As New ArrayList
    Private _drawMode As BlockDrawMode
    ''' <summary>
    ''' Upper limit on grid columns; fewer columns are used when there are fewer blocks than this.
    ''' </summary>
    Private _maxCol As Integer = 3
    Private _charts As NChartCollection
    Private _legends As NLegendCollection
    Private _dataSheet As Object
    Private _nCol, _nRow As Integer
    Private _size As SizeF
    Private _paddingLeft As Integer = 0
    Private _paddingTop As Integer = 0
    Private _nlabels As Nevron.Standard.NLabelCollection
    Private _changed As Boolean
    Private _activeBlock As ChartBlock
    Private _drawTool As ViewerDataTool
    '_changedは_nRowとか_nColとかが変わったら立てる
    Private Sub Adjust()
        Dim i As Integer
        Dim c, r As Integer
        Dim d As Integer = _list.Count

        'nColを決定
        _nCol = MaxCol
        If d < _nCol Then _nCol = d
        ' Guards the empty list so the divisions below never divide by zero.
        If _nCol <= 0 Then _nCol = 1

        'nRowの計算
        _nRow = (d - 1) \ _nCol + 1

        'サイズ計算
        _size = New SizeF((100.0F - _paddingLeft) / _nCol, _
                                (100.0F - _paddingTop) / _nRow)

        '(0,0)からスタートであることに注意
        Dim rect, blockRect As RectangleF

        '各チャートの左上座標位置を調整
        For i = 0 To d - 1
            ' Row-major placement: in the example above, block 4 lands at column 1, row 1, i.e.
            ' left 33.3 and top 50.
            c = i Mod _nCol
            r = i \ _nCol
            blockRect = New RectangleF(_size.Width * c + _paddingLeft, _
                                _size.Height * r + _paddingTop, _size.Width, _size.Height)
            rect = blockRect
            Me(i).DrawRegion = rect
            Me(i).Width = _size.Width
            Me(i).Height = _size.Height
        Next

    End Sub
    ''' <summary>
    ''' Picks the last remaining block, or Nothing when the list is empty; Clear relies on that
    ''' Nothing to stop.
    ''' </summary>
    Private Function nextActiveBlock() As ChartBlock
        If 0 < _list.Count Then
            Return CType(_list(_list.Count - 1), ChartBlock)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Binds the block at index to the chart and legend at the same index, appending one Nevron
    ''' entry when the collection ends before index, and hands the block the shared data sheet and
    ''' label collection.
    ''' </summary>
    Private Sub SetValue(ByVal index As Integer)
        Dim _block As ChartBlock = CType(_list(index), ChartBlock)
        If Not IsNothing(_legends) Then
            If _legends.Count - 1 < index Then _legends.Add()
            _block.NevronLegend = _legends(index)
        End If

        If Not IsNothing(_charts) Then
            If _charts.Count - 1 < index Then _charts.Add()
            _block.NevronChart = _charts(index)
        End If

        If Not IsNothing(_dataSheet) Then
            _block.DataSheet = _dataSheet
        End If
        _block.NevronLabels = _nlabels
    End Sub

    ''' <summary>
    ''' Re-binds every block in list order, then drops charts and legends from the end until their
    ''' counts equal the block count, keeping both collections index-aligned with the blocks after a
    ''' removal.
    ''' </summary>
    Private Sub SetAllValues()
        Dim d As Integer = _list.Count
        Dim i As Integer
        For i = 0 To d - 1
            SetValue(i)
        Next
        If Not IsNothing(_legends) Then
            While _list.Count < _legends.Count
                _legends.Remove(_legends(_legends.Count - 1))
            End While
        End If
        If Not IsNothing(_charts) Then
            While _list.Count < _charts.Count
                _charts.Remove(_charts(_charts.Count - 1))
            End While
        End If
    End Sub

    ''' <summary>
    ''' Raised by a block's Activate event; going through the ActiveBlock property also updates the
    ''' Nevron active chart.
    ''' </summary>
    Private Sub ChartBlock_Activate(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.ActiveBlock = sender
    End Sub

    ''' <summary>
    ''' Disposes each block before releasing the Nevron collections the blocks were bound to.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _drawTool = Nothing
        _dataSheet = Nothing
        _activeBlock = Nothing
        Dim item As ChartBlock
        For Each item In _list
            item.Dispose()
        Next
        _list.Clear()
        _list = Nothing

        _charts.Clear()
        _charts = Nothing

        _legends.Clear()
        _legends = Nothing

        _nlabels.Clear()
        _nlabels = Nothing

        GC.SuppressFinalize(Me)
    End Sub


    ' Property Array accessors
    Default Public Property Item(ByVal index As Integer) As ChartBlock
        Get
            Return CType(_list(index), ChartBlock)
        End Get
        Set(ByVal Value As ChartBlock)
            ' Replacing a block re-binds that slot to the chart and legend at the same index and
            ' subscribes the new block.
            _list(index) = Value
            SetValue(index)
            AddHandler Value.Activate, AddressOf ChartBlock_Activate
            _changed = True
        End Set
    End Property

    ' Property Generic Collection User Interface
    Public Function Add(ByVal value As Object) As Integer
        Dim _block As ChartBlock = CType(value, ChartBlock)
        ' The index returned by ArrayList.Add is the slot whose chart and legend SetValue binds.
        Dim result As Integer = _list.Add(_block)
        _activeBlock = _block
        _changed = True
        AddHandler _block.Activate, AddressOf ChartBlock_Activate
        SetValue(result)
        ' Assigning through the property, not only the field above, also moves the Nevron active
        ' chart to the new index.
        Me.ActiveBlock = _block
        Return result
    End Function

    Public Function IndexOf(ByVal value As ChartBlock) As Integer
        Return _list.IndexOf(value)
    End Function

    Public Sub Remove(ByVal value As ChartBlock)
        If Not IsNothing(value) Then
            ' Layers are emptied before removal; blocks after it shift down one index and
            ' SetAllValues re-pairs them with the charts and legends at their new positions.
            value.Layers.Clear()
        End If
        _list.Remove(value)
        _changed = True
        SetAllValues()


        ' After any removal the last block becomes active.
        Me.ActiveBlock = nextActiveBlock()
    End Sub

    Public Function Contains(ByVal value As ChartBlock) As Boolean
        Return _list.Contains(value)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _list.GetEnumerator()
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return _list.Count
        End Get
    End Property

    ''' <summary>
    ''' Removes the active block repeatedly; since Remove makes the last block active, the loop ends
    ''' once the list is empty.
    ''' </summary>
    Public Sub Clear()
        ' Check For Nothing
        While Not IsNothing(ActiveBlock)
            Me.Remove(ActiveBlock)
        End While
    End Sub

    ' Property Interface 
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property NevronCharts() As NChartCollection
        Get
            Return _charts
        End Get
        Set(ByVal Value As NChartCollection)
            _charts = Value
            SetAllValues()
            _changed = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property NevronLegends() As NLegendCollection
        Get
            Return _legends
        End Get
        Set(ByVal Value As NLegendCollection)
            _legends = Value
            SetAllValues()
            _changed = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property NevronLabels() As Nevron.Standard.NLabelCollection
        Get
            Return _nlabels
        End Get
        Set(ByVal Value As Nevron.Standard.NLabelCollection)
            ' Blocks receive this collection only when SetValue next runs for them.
            _nlabels = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property DataSheet() As Object
        Get
            Return _dataSheet
        End Get
        Set(ByVal Value As Object)
            _dataSheet = Value
            SetAllValues()
            _changed = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property DrawMode() As BlockDrawMode
        Get
            Return _drawMode
        End Get
        Set(ByVal Value As BlockDrawMode)
            _drawMode = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MaxCol() As Integer
        Get
            Return _maxCol
        End Get
        Set(ByVal Value As Integer)
            ' Takes effect at the next Redraw, which re-runs Adjust because _changed is set.
            _maxCol = Value
            _changed = True
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PaddingLeft() As Integer
        Get
            Return _paddingLeft
        End Get
        Set(ByVal Value As Integer)
            ' Not flagged as a change, so the new padding is applied only at a layout pass
            ' triggered by something else.
            _paddingLeft = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property PaddingTop() As Integer
        Get
            Return _paddingTop
        End Get
        Set(ByVal Value As Integer)
            _paddingTop = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ActiveBlock() As ChartBlock
        Get
            Return _activeBlock
        End Get
        Set(ByVal Value As ChartBlock)
            _activeBlock = Value
            If Not IsNothing(_charts) And Not IsNothing(Value) Then
                ' The chart index equals the block's list index because SetValue pairs them by
                ' position.
                _charts.ActiveChart = _list.IndexOf(Value)
            End If
        End Set
    End Property

    Public Sub SetAspectRatio(ByVal value As Double)
        If 0 < _nCol And 0 < _nRow Then
            ' Uses the grid from the last Adjust: with 3 columns and 2 rows, a ratio of 1.0
            ' becomes 1.5 for every block.
            value *= (_nCol) / (_nRow)
        End If

        Dim target As ChartBlock
        For Each target In Me
            target.AspectRatio = value
        Next
    End Sub
    ' Property Interface 

    'Interface for the class inheritting 
    Public Function GetNextLayer() As ChartLayer
        'Interface to solve the complicated  problem concerning about an array of charts
        If Me._drawMode = BlockDrawMode.MultiBlock Then
            'dividing, but avoiding the conflict
            Add(New ChartBlock) 'in this way, anyway we'd better create a new block
            ' In MultiBlock mode each request makes a new block and returns a fresh layer from it;
            ' in other modes the function returns Nothing.
            Return Me(Me.Count - 1).Layers.Add()
        Else

        End If
    End Function

    Public Sub Compile()
        Dim i As Integer
        Dim block As ChartBlock
        'Some of the blocks may have a chart with no layer; we must discard it.
        For i = _list.Count - 1 To 0 Step -1
            block = _list.Item(i)
            ' Walks backwards so removals don't shift unvisited indices; a block with no layers is
            ' removed only while at least two blocks remain, so one block always survives.
            If block.Layers.Count = 0 And 2 <= _list.Count Then
                block.Layers.Clear()
                Me.Remove(block)
            End If
        Next

    End Sub

    Public Sub Redraw()
        If _changed Then
            ' Reset before Adjust so layout runs once per batch of changes; the shared label
            ' collection is then emptied before the blocks redraw.
            _changed = False
            Adjust()
        End If
        _nlabels.Clear()
        Dim block As ChartBlock
        For Each block In _list
            block.Redraw()
        Next
    End Sub

    ''' <summary>
    ''' Forwards to each block in list order.
    ''' </summary>
    Public Sub RespectParameter()
        Dim block As ChartBlock
        For Each block In Me
            block.RespectParameter()
        Next
    End Sub

End Class

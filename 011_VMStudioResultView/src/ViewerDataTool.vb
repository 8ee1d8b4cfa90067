' Two viewer tools lay out grids of small chart blocks from a list of column names and rebuild
' them only when that list changes. MultiTool gives each column its own block, three across, drawn
' as a count bar for text columns and as a histogram otherwise. MatrixTool builds an n-by-n grid
' in which cells on and below the diagonal get a chart chosen from the two columns' types, cells
' above it get empty blocks, and diagonal cells carry the column name as row and column labels. In
' both tools, AddBlock creates a block with one layer and CreateLayer fills that layer's
' properties from a chart setting.
Imports System.Xml.Serialization
<Serializable()> _
Public Class ViewerDataTool
    Protected _colNames As String()
    ''' <summary>
    ''' The ColNames setter sets this flag, and a subclass clears it after rebuilding its blocks.
    ''' </summary>
    Protected _changed As Boolean = False
    Friend Property Changed() As Boolean
        Get
            Return _changed
        End Get
        Set(ByVal Value As Boolean)
            _changed = Value
        End Set
    End Property

    <XmlArrayAttribute(ElementName:="ColNames"), _
     XmlArrayItemAttribute(ElementName:="ColName")> _
    Public Property ColNames() As String()
        Get
            Return _colNames
        End Get
        Set(ByVal Value As String())
            _colNames = Value
            _changed = True
        End Set
    End Property

    ''' <summary>
    ''' The base version draws nothing and returns False, and ChartType reports Bar unless a
    ''' subclass overrides it.
    ''' </summary>
    Public Overridable Function Redraw(ByVal ds As Object, ByVal blocks As ChartBlockCollection) As Boolean
        Return False
    End Function
    Public Overridable Function ChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Bar
    End Function
End Class

<Serializable()> _
Public Class MultiTool
    Inherits ViewerDataTool
    ''' <summary>
    ''' Maps the layer's chart kind to a base kind (HistBubble to Bubble, Box to Stock, all others
    ''' to Point), builds the setting's layers, and copies the first one's properties into the
    ''' layer.
    ''' </summary>
    Private Function CreateLayer(ByVal layer As ChartLayer) As Boolean
        Dim xCol = layer.XCol
        Dim yCol = layer.YCol

        Dim setting As BaseSetting = New BaseSetting()

        Dim chType = layer.ChartType
        Select Case chType
            Case VMStudio.ResultView.ChartType.HistBubble
                setting.ChartType = BaseSetting.BaseChartType.Bubble
            Case VMStudio.ResultView.ChartType.Histgram
                setting.ChartType = BaseSetting.BaseChartType.Point
            Case VMStudio.ResultView.ChartType.Box
                setting.ChartType = BaseSetting.BaseChartType.Stock
            Case Else
                setting.ChartType = BaseSetting.BaseChartType.Point
        End Select

        setting.xColNameStr = xCol
        setting.yColNameStr = yCol
        setting.zColNameStr = ""
        setting.uColNameStr = ""
        setting.wColNameStr = ""
        setting.vColNameStr = ""

        setting.CreateLayeres()
        ' Cloning gives the layer its own table instead of sharing the setting's list.
        layer.PropertyBag.Hash = setting.layeres(0).propList.Clone

        ' redefine layer type because layer type is replaced by setting.CreateLayers
        layer.ChartType = chType
    End Function

    'Add new chart block at next width postion of current block(ordinary right side)
    Private Function AddBlock(ByVal blocks As ChartBlockCollection, _
                              ByVal ds As Object, ByVal col As String) As ChartBlock
        Dim newBlock As ChartBlock = New ChartBlock
        blocks.Add(newBlock)
        Dim newLayer As ChartLayer = New ChartLayer
        newBlock.Layers.Add(newLayer)
        newBlock.Legend.Visible = False

        newLayer.DataSheet = ds
        newLayer.XCol = col
        newLayer.YCol = ""
        newLayer.ZCol = ""

        ' The chart kind follows the column's type name: String gives a count bar and any other
        ' type gives a histogram.
        Dim t As String = ds.colType(col).Name

        If t = "String" Then
            newLayer.ChartType = VMStudio.ResultView.ChartType.CountBar
        ElseIf t <> "String" Then
            newLayer.ChartType = VMStudio.ResultView.ChartType.Histgram
        End If

        CreateLayer(newLayer)
        Return newBlock
    End Function

    Public Overrides Function Redraw(ByVal ds As Object, ByVal blocks As ChartBlockCollection) As Boolean
        'chart drawing if Block is not nothing and DataSheet is not nothing
        If IsNothing(blocks) Or IsNothing(ds) Then Return False
        Dim i As Integer
        If _changed Then
            Dim nCol As Integer = _colNames.Length

            ' Each rebuild discards all existing blocks and creates new ones from the column list.
            blocks.Clear()
            ' Limits the grid to three blocks across.
            blocks.MaxCol = 3

            Dim padding As Integer = 4
            blocks.PaddingLeft = padding
            blocks.PaddingTop = padding

            For i = 0 To nCol - 1
                AddBlock(blocks, ds, _colNames(i))
            Next
            ' having done Re-drawing all blocks and setting cancel Redraw flag
            _changed = False
        End If
        Return True
    End Function

    Public Overrides Function ChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Multi
    End Function
End Class
<Serializable()> _
Public Class MatrixTool
    Inherits ViewerDataTool
    Private Function CreateLayer(ByVal layer As ChartLayer) As Boolean
        Dim xCol = layer.XCol
        Dim yCol = layer.YCol

        Dim setting As BaseSetting = New BaseSetting()

        Dim chType = layer.ChartType
        Select Case chType
            Case VMStudio.ResultView.ChartType.HistBubble
                setting.ChartType = BaseSetting.BaseChartType.Bubble
            Case VMStudio.ResultView.ChartType.Histgram
                setting.ChartType = BaseSetting.BaseChartType.Point
            Case VMStudio.ResultView.ChartType.Box
                setting.ChartType = BaseSetting.BaseChartType.Stock
            Case Else
                setting.ChartType = BaseSetting.BaseChartType.Point
        End Select

        setting.xColNameStr = xCol
        setting.yColNameStr = yCol
        setting.zColNameStr = ""
        setting.uColNameStr = ""
        setting.wColNameStr = ""
        setting.vColNameStr = ""

        setting.CreateLayeres()
        layer.PropertyBag.Hash = setting.layeres(0).propList.Clone

        ' redefine layer type because layer type is replaced by setting.CreateLayers
        layer.ChartType = chType
    End Function

    'Add new chart block at next width postion of current block(ordinary right side)
    Private Function AddBlock(ByVal blocks As ChartBlockCollection, _
                              ByVal ds As Object, ByVal XCol As String, ByVal YCol As String) As ChartBlock
        Dim newBlock As ChartBlock = New ChartBlock
        blocks.Add(newBlock)
        Dim newLayer As ChartLayer = New ChartLayer
        newBlock.Layers.Add(newLayer)
        newBlock.Legend.Visible = False

        newLayer.DataSheet = ds
        newLayer.XCol = XCol
        newLayer.YCol = YCol
        newLayer.ZCol = ""

        ' The kind follows both column types: the same column twice gives a count bar or
        ' histogram, two text columns give a bubble chart, text mixed with numeric gives a box
        ' plot, and two numeric columns give a point chart.
        Dim tx As String = ds.colType(XCol).Name
        Dim ty As String = ds.colType(YCol).Name

        If XCol = YCol Then
            newLayer.YCol = ""
            If tx = "String" Then
                newLayer.ChartType = VMStudio.ResultView.ChartType.CountBar
            Else
                newLayer.ChartType = VMStudio.ResultView.ChartType.Histgram
            End If

        ElseIf tx = "String" And ty = "String" Then
            newLayer.ChartType = VMStudio.ResultView.ChartType.HistBubble

        ElseIf tx = "String" And ty <> "String" Then
            newLayer.ChartType = VMStudio.ResultView.ChartType.Box
        ElseIf tx <> "String" And ty = "String" Then
            ' Numeric X with text Y swaps the two columns, so the text column becomes the layer's
            ' X as in the text-X case, and lays the block out horizontally.
            newLayer.ChartType = VMStudio.ResultView.ChartType.Box
            newBlock.ChartStyle = PredefinedChartStyle.HorizontalLeft
            newLayer.XCol = YCol
            newLayer.YCol = XCol
        ElseIf tx <> "String" And ty <> "String" Then
            newLayer.ChartType = VMStudio.ResultView.ChartType.Point
        End If

        CreateLayer(newLayer)
        Return newBlock
    End Function

    Private Sub AddColLabelsToBlock(ByVal block As ChartBlock, _
                            ByVal colName As String, ByVal idx As Integer, ByVal padding As Integer)
        Dim title As ChartTitle = block.MatrixTitleX
        title.Visible = True
        title.Caption = colName
        ' The 100 units left after padding are split evenly among the columns, and each label is
        ' centred in its share; padding 4 with 3 columns gives blockSize CInt(96/3) = 32, which
        ' puts the label for idx 1 at 4 + 32 * 1.5 = 52.
        Dim blockSize As Integer = CInt((100 - padding) / _colNames.Length)
        title.HorizontalMargin = padding + blockSize * (idx + 0.5)
        ' X labels sit in the top padding band and Y labels in the left band, each at half the
        ' padding.
        title.VerticalMargin = padding / 2
        title.isHorizontal = True
        title.Font.Bold = True

        title = block.MatrixTitleY
        title.Visible = True
        title.Caption = colName
        title.HorizontalMargin = padding / 2
        title.VerticalMargin = padding + blockSize * (idx + 0.5)
        title.isHorizontal = False
        title.Font.Bold = True
    End Sub

    Public Overrides Function Redraw(ByVal ds As Object, ByVal blocks As ChartBlockCollection) As Boolean
        'chart drawing if Block is not nothing and DataSheet is not nothing
        If IsNothing(blocks) Or IsNothing(ds) Then Return False
        Dim i As Integer, j As Integer
        If _changed Then
            Dim nCol As Integer = _colNames.Length
            blocks.Clear()
            ' One grid column per chosen column, so the blocks fill an nCol by nCol square one row
            ' at a time.
            blocks.MaxCol = nCol


            Dim padding As Integer = 4
            blocks.PaddingLeft = padding
            blocks.PaddingTop = padding

            Dim newBlock As ChartBlock
            For j = 0 To nCol - 1
                For i = 0 To nCol - 1
                    ' j is the grid row and i the grid column, and only cells on or below the
                    ' diagonal get charts; with 3 columns that is 6 of the 9 cells.
                    If i <= j Then
                        newBlock = AddBlock(blocks, ds, _colNames(i), _colNames(j))
                        If i = j Then AddColLabelsToBlock(newBlock, _colNames(i), i, padding)
                        ' Axis titles are hidden because the diagonal labels already name each row
                        ' and column; item 0 serves as the X axis and item 2 as the Y axis.
                        Dim axisX As ChartAxis = newBlock.Axes.Item(0)
                        If Not axisX Is Nothing Then axisX.TitleVisible = False
                        Dim axisY As ChartAxis = newBlock.Axes.Item(2)
                        If Not axisY Is Nothing Then axisY.TitleVisible = False
                    Else
                        ' An empty block fills each cell above the diagonal so the later blocks
                        ' stay in their grid positions.
                        blocks.Add(New ChartBlock)
                    End If
                Next
            Next

            ' having done Re-drawing all blocks and setting cancel Redraw flag
            _changed = False
        End If
        Return True
    End Function

    Public Overrides Function ChartType() As BaseSetting.BaseChartType
        Return BaseSetting.BaseChartType.Matrix
    End Function
End Class

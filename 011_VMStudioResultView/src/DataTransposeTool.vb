' Transposes the chosen columns of a data sheet by generating and running a short script, then
' rebuilds a chart block's layers from the transposed sheet, reapplying each old layer's
' properties by position. Redraw rebuilds only when the column lists have changed, but on every
' call it mirrors the parent sheet's last selected row onto the matching layer. Activating a layer
' works the other way: it clears the parent selection and selects the row at that layer's index.
' The _blockActivate flag stops these two paths from triggering each other.
Imports System.Text
Imports System.IO

<Serializable()> _
Public Class DataTransposeTool
    Inherits BlockDataTool

    Private _parentDS As Object
    Private _masterDS As DataSheet = Nothing
    Private _chartType As BaseSetting.BaseChartType = BaseSetting.BaseChartType.Bar
    Private _layers As ChartLayerCollection
    Private _blockActivate As Boolean = False
    ''' <summary>
    ''' Overrides applied to every rebuilt layer before that layer's saved properties; the table is
    ''' not written to XML.
    ''' </summary>
    Private _propHash As New Hashtable
    <ComponentModel.DefaultValue(GetType(BaseSetting.BaseChartType), "Bar")> _
    Public Property ChartType() As BaseSetting.BaseChartType
        Get
            Return _chartType
        End Get
        Set(value As BaseSetting.BaseChartType)
            _chartType = value
        End Set
    End Property

    <Xml.Serialization.XmlIgnore()> _
    Public Property PropHash() As Hashtable
        Get
            Return _propHash
        End Get
        Set(ByVal value As Hashtable)
            _propHash = value
        End Set
    End Property

    ''' <summary>
    ''' Combines the value and label column names and reads the first of them from the sheet,
    ''' returning True once those steps finish.
    ''' </summary>
    Private Function FormatCheck(ByVal ds As Object) As Boolean
        Dim nSelectedCol As Integer
        Dim allCols As New ArrayList
        allCols.AddRange(ColNames)
        allCols.AddRange(XColNames)
        Dim nRow As Integer = ds.nRow
        nSelectedCol = allCols.Count
        Dim cols As Array
        Dim aCols As New ArrayList
        cols = DSUtil.GetOneCol(ds, allCols(0))
        Return True
    End Function

    ''' <summary>
    ''' Builds the argument list for the script's paste call, casting each column to string with a
    ''' "-" separator between columns; for columns a and b with valName input it yields
    ''' as.string(input("a")), "-", as.string(input("b")).
    ''' </summary>
    Private Function GetPasteParameter(ByVal valName As String, ByVal colNames() As String) As String
        Dim sr As New System.Text.StringBuilder
        Dim writer As New StringWriter(sr)
        Dim i As Integer
        Dim wr As StringWriter
        For i = 0 To colNames.Length - 1
            wr = writer
            If 0 < i Then wr.Write(", ") : wr.Write("""") : wr.Write("-") : wr.Write("""") : wr.Write(", ")
            wr.Write("as.string(") : wr.Write(valName) : wr.Write("(") : wr.Write("""") : wr.Write(colNames(i)) : wr.Write("""") : wr.Write("))")
            wr = Nothing
        Next
        writer.Close()
        Return sr.ToString
    End Function

    ''' <summary>
    ''' The script reads the value columns into tmp and builds a label column named "-" from the
    ''' label columns, or from "A" pasted with the row numbers when there are none. It then binds
    ''' the labels in front of the values taken as reals and transposes the result.
    ''' </summary>
    Private Function Transpose(ByVal ds As Object) As Object
        Dim sr As New System.Text.StringBuilder
        Dim writer As New StringWriter(sr)

        ' Quotes the value column names and joins them with commas, so x and y become "x","y".
        Dim funcs = """" + String.Join(""",""", ColNames) + """"

        With writer
            .WriteLine("tmp = input(" + funcs + ");")

            .Write("data(""-"") = paste(")
            If XColNames.Length = 0 Then
                .WriteLine("""A"", {1:nrow(tmp)} );")
            Else
                .Write(GetPasteParameter("input", XColNames)) : .WriteLine(");")
            End If
            .WriteLine("tmp = cbind(data, as.real(tmp({1:ncol(tmp)})));")
            .WriteLine("output = transpose(tmp);")
            .Close()
        End With
        ' Redraw treats a Nothing result from the script runner as failure.
        Return ScriptUtil.RunScript(ds, sr.ToString, "")
    End Function

    Private Function CreateLayers(ByVal ds As Object, ByVal block As ChartBlock) As Boolean
        Dim i As Integer
        Dim nRow As Integer = ds.nRow
        Dim nCol As Integer = ds.nCol()
        ' The transposed sheet needs a label column plus at least one value column.
        If 2 > nCol Then Return False
        If block Is Nothing Then Return False
        Dim layers As New ArrayList

        For i = 0 To block.Layers.Count - 1
            ' Takes a snapshot of each existing layer's properties before the collection is
            ' cleared, so they can be reapplied by position.
            layers.Add(block.Layers(i).PropertyBag.Hash.Clone)
        Next

        Dim i0 As Integer

        block.Layers.Clear()
        ' Column 0 becomes X and the other titles are joined into Y, so titles L, r1, r2 give X
        ' "L" and Y "r1, r2".
        Dim title As String = ds.Title(0)
        Dim strX As New StringBuilder
        For i = 1 To nCol - 1
            If 1 < i Then strX.Append(", ")
            strX.Append(ds.Title(i).ToString)
        Next

        Dim setting As BaseSetting = New BaseSetting()
        setting.ChartType = Me.ChartType
        setting.xColNameStr = title
        setting.yColNameStr = strX.ToString
        setting.zColNameStr = ""
        setting.uColNameStr = ""
        setting.wColNameStr = ""
        setting.vColNameStr = ""

        setting.CreateLayeres()
        i0 = 0
        Dim propList As Hashtable
        Dim item As Object
        Dim newLayer As ChartLayer
        For Each layer As BLayer In setting.layeres
            newLayer = New ChartLayer
            If Not IsNothing(_propHash) Then
                ' PropHash goes in first and the saved properties second, so a saved value wins
                ' when both have the same key.
                For Each item In PropHash.Keys
                    layer.propList(item) = PropHash(item)
                Next
            End If
            If (i0) < layers.Count Then
                propList = CType(layers(i0), Hashtable)
                If Not (propList Is Nothing) Then
                    For Each item In propList.Keys
                        layer.propList(item) = propList(item)
                    Next
                End If
            End If
            newLayer.PropertyBag.Hash = layer.propList

            ' Only the first layer added becomes group leader.
            If block.Layers.Count = 0 Then
                newLayer.GroupLeader = True
            End If
            block.Layers.Add(newLayer)
            newLayer.DataSheet = ds
            i0 = i0 + 1
        Next
        Return True
    End Function

    Public Overrides Function Redraw(ByVal ds As Object, ByVal block As ChartBlock) As Boolean
        If _changed Then
            _changed = False
            If Not FormatCheck(ds) Then
                ' A failed step empties the layer collection kept from the last successful build
                ' and returns before the selection sync.
                If _layers IsNot Nothing Then _layers.Clear()
                Return False
            End If
            _masterDS = Transpose(ds)
            If IsNothing(_masterDS) Then
                If _layers IsNot Nothing Then _layers.Clear()
                Return False
            End If
            If Not CreateLayers(_masterDS, block) Then
                If _layers IsNot Nothing Then _layers.Clear()
                Return False
            End If
            ' The parent sheet and layers are kept only after the whole rebuild succeeds.
            _parentDS = ds
            _layers = block.Layers

            RegLayers(_layers)
        End If
        ' Runs on every Redraw once layers exist, changed or not, to bring the chart in line
        ' with the current row selection.
        If _layers IsNot Nothing Then ApplySelect(_parentDS, _layers)

        Return True
    End Function

    Private Sub RegLayers(ByVal layers As ChartLayerCollection)
        Dim layer As ChartLayer
        For Each layer In layers
            ' Subscribes each rebuilt layer, so activating it drives the parent sheet's selection.
            AddHandler layer.Activate, AddressOf ChartBlock_Activate
        Next
    End Sub

    ''' <summary>
    ''' Scans from the last row down, over the smaller of the row and layer counts, and activates
    ''' the layer of the highest selected row; the flag mutes ChartBlock_Activate meanwhile so this
    ''' does not rewrite the selection.
    ''' </summary>
    Private Sub ApplySelect(ByVal ds As Object, ByVal layers As ChartLayerCollection)
        Dim nRow As Integer = ds.nRow
        _blockActivate = True
        If layers.Count < nRow Then nRow = layers.Count

        For i As Integer = nRow - 1 To 0 Step -1
            If ds.Selected(i) Then
                layers.Item(i).Active = True
                _blockActivate = False
                Exit For
            End If
        Next
        _blockActivate = False

    End Sub

    ''' <summary>
    ''' Hands every row index from 0 to nRow-1 to SelectByArray with False, so that the caller can
    ''' then select a single row.
    ''' </summary>
    Private Sub ResetSelect(ByVal ds As Object)
        Dim nRow As Integer = ds.nRow
        Dim a(nRow - 1) As Integer
        For i As Integer = 0 To nRow - 1
            a(i) = i
        Next
        ds.SelectByArray(a, False)
    End Sub

    Private Sub ChartBlock_Activate(ByVal sender As Object, ByVal e As EventArgs)
        If _blockActivate Then Exit Sub
        ' A layer's position maps to the parent row with the same index, and a sender outside the
        ' kept collection is ignored.
        Dim idx As Integer = _layers.IndexOf(sender)
        If 0 <= idx Then
            ResetSelect(_parentDS)
            _parentDS.Selected(idx) = True
        End If
    End Sub
End Class

' Stands in for the Infragistics grid's object model (namespace Infragistics.Win.UltraWinGrid):
' layout, bands, columns, rows, cells, their enums and event arguments. The rows and cells read and
' write the bound DataTable rows; the UltraGrid (Grid.vb) shows them.
Imports System.Collections.ObjectModel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinGrid

    Public Enum Activation
        AllowEdit
        NoEdit
    End Enum

    Public Enum UpdateMode
        OnUpdate
        OnCellChangeOrLostFocus
    End Enum

    Public Enum LoadStyle
        LoadOnDemand
    End Enum

    Public Enum SelectType
        None
    End Enum

    Public Enum ColumnStyle
        [Default]
        DropDownList
        CheckBox
    End Enum

    Public Enum ShowExpansionIndicator
        CheckOnDisplay
        Never
    End Enum

    Public Enum CellClickAction
        Edit
    End Enum

    Public Enum AutoFitStyle
        ResizeAllColumns
    End Enum

    Public Enum AllowColSwapping
        NotAllowed
    End Enum

    Public Enum AllowColMoving
        NotAllowed
    End Enum

    Public Enum TabNavigation
        NextCell
    End Enum

    Public Enum UltraGridAction
        EnterEditMode
    End Enum

    Public Class CellEventArgs
        Inherits EventArgs
        Public Sub New(ByVal cell As UltraGridCell)
            Me.Cell = cell
        End Sub
        Public ReadOnly Property Cell As UltraGridCell
    End Class

    Public Class RowEventArgs
        Inherits EventArgs
        Public Sub New(ByVal row As UltraGridRow)
            Me.Row = row
        End Sub
        Public ReadOnly Property Row As UltraGridRow
    End Class

    Public Class BeforeExitEditModeEventArgs
        Inherits CancelEventArgs
    End Class

    ' Parts of grid rows that creation filters look for.
    Public Class GroupByRowExpansionIndicatorUIElement
        Inherits UIElement
        Public Sub New(ByVal parent As UIElement)
            MyBase.New(parent)
        End Sub
    End Class

    Public Class GroupByRowDescriptionUIElement
        Inherits UIElement
        Public Sub New(ByVal parent As UIElement)
            MyBase.New(parent)
        End Sub
    End Class

    Public Class RowAutoPreviewUIElement
        Inherits UIElement
        Public Sub New(ByVal parent As UIElement)
            MyBase.New(parent)
        End Sub
    End Class

    Public Class ColumnHeader
        Private ReadOnly m_column As UltraGridColumn
        Private m_caption As String
        Friend Sub New(ByVal column As UltraGridColumn)
            m_column = column
        End Sub
        Public Property Caption As String
            Get
                Return If(m_caption, m_column.Key)
            End Get
            Set(ByVal value As String)
                m_caption = value
            End Set
        End Property
        ' Order among the band's shown columns; -1 keeps the data order.
        Public Property VisiblePosition As Integer = -1
    End Class

    Public Class UltraGridColumn
        Public Sub New(ByVal key As String)
            Me.Key = key
            Header = New ColumnHeader(Me)
        End Sub
        Public ReadOnly Property Key As String
        Public ReadOnly Property Header As ColumnHeader
        Public Property Band As UltraGridBand
        Public Property Width As Integer
        Public Property Hidden As Boolean
        Public Property CellActivation As Activation
        Public Property Style As ColumnStyle
        Public Property ValueList As ValueList
        Public Property DefaultCellValue As Object
        ''' <summary>
        ''' This TabStop, like the cell's TabStop, is stored only, and Tab moves through every cell
        ''' as the DataGridView does. In UltraGrid, a false TabStop makes Tab skip the column or
        ''' cell.
        ''' </summary>
        Public Property TabStop As Boolean = True
        Public Property CellAppearance As New Appearance
        Friend DataType As Type = GetType(Object)
        Public Overrides Function ToString() As String
            Return Key
        End Function
    End Class

    Public Class ColumnsCollection
        Inherits KeyedCollection(Of String, UltraGridColumn)
        Protected Overrides Function GetKeyForItem(ByVal item As UltraGridColumn) As String
            Return item.Key
        End Function
        Public Sub AddRange(ByVal columns As Object())
            For Each c As UltraGridColumn In columns
                Add(c)
            Next
        End Sub
    End Class

    ' A level of the data: band 0 is the bound table, each further band the child table of a
    ' relation of its parent band's table.
    Public Class UltraGridBand
        Public Sub New(ByVal key As String, ByVal parentIndex As Integer)
            Me.Key = key
        End Sub
        Public ReadOnly Property Key As String
        Public ReadOnly Property Columns As New ColumnsCollection
        Public Property Index As Integer
        Public Property ParentBand As UltraGridBand
        Friend Table As DataTable
        Friend Relation As DataRelation
    End Class

    Public Class BandsCollection
        Inherits Collection(Of UltraGridBand)
    End Class

    Public Class UltraGridOverride
        ''' <summary>
        ''' NullText is never read, so an empty cell shows an empty string. UltraGrid shows NullText
        ''' in cells whose value is null.
        ''' </summary>
        Public Property NullText As String = ""
        ''' <summary>
        ''' Of these appearances, only CellAppearance is read, and only for its horizontal alignment
        ''' in MakeCell. The other appearances and settings have no effect here, unlike UltraGrid,
        ''' which draws with them.
        ''' </summary>
        Public Property HeaderAppearance As New Appearance
        Public Property RowSelectorAppearance As New Appearance
        Public Property CellAppearance As New Appearance
        Public Property CardAreaAppearance As New Appearance
        Public Property SelectedRowAppearance As New Appearance
        ''' <summary>
        ''' These settings are stored only. Indicators show whenever a row has children, cells edit
        ''' on entry, and moving, filtering and selection follow the DataGridView setup in the
        ''' UltraGrid constructor, whereas UltraGrid applies each of them.
        ''' </summary>
        Public Property ExpansionIndicator As ShowExpansionIndicator
        Public Property CellClickAction As CellClickAction
        Public Property AllowColMoving As AllowColMoving
        Public Property AllowColSwapping As AllowColSwapping
        Public Property AllowRowFiltering As DefaultableBoolean
        Public Property SelectTypeCell As SelectType
        Public Property SelectTypeCol As SelectType
        Public Property SelectTypeRow As SelectType
    End Class

    Public Class UltraGridLayout
        Private ReadOnly m_grid As UltraGrid
        Friend ReadOnly BandList As New BandsCollection
        Private m_autoFit As Boolean

        Friend Sub New(ByVal grid As UltraGrid)
            m_grid = grid
            UIElement = New UIElement(Nothing, AddressOf grid.ElementAt)
        End Sub

        Public ReadOnly Property Bands As BandsCollection
            Get
                m_grid.EnsureBound()
                Return BandList
            End Get
        End Property

        ' The bands the designer describes; their columns' settings carry over to the bound bands.
        Public ReadOnly Property BandsSerializer As New BandsCollection
        Public ReadOnly Property Override As New UltraGridOverride
        Public ReadOnly Property ValueLists As New ValueListsCollection
        Public ReadOnly Property UIElement As UIElement
        Public Property Appearance As New Appearance
        ''' <summary>
        ''' LoadStyle, BorderStyle and TabNavigation are stored only and change nothing in this
        ''' stub, unlike UltraGrid, which applies them.
        ''' </summary>
        Public Property LoadStyle As LoadStyle
        Public Property BorderStyle As UIElementBorderStyle
        Public Property TabNavigation As TabNavigation

        ''' <summary>
        ''' The getter always gives ResizeAllColumns, and setting any value turns on Fill sizing for
        ''' good. UltraGrid returns the value set, and its default, None, leaves column widths as
        ''' they are.
        ''' </summary>
        Public Property AutoFitStyle As AutoFitStyle
            Get
                Return AutoFitStyle.ResizeAllColumns
            End Get
            Set(ByVal value As AutoFitStyle)
                m_autoFit = True
            End Set
        End Property

        Friend ReadOnly Property FitsColumns As Boolean
            Get
                Return m_autoFit
            End Get
        End Property
    End Class

    ' The rows of one band: the top rows, or the child rows of one parent row.
    Public Class RowsCollection
        Implements IEnumerable

        Private ReadOnly m_grid As UltraGrid
        Private ReadOnly m_parent As UltraGridRow

        Friend Sub New(ByVal grid As UltraGrid, ByVal band As UltraGridBand, ByVal parent As UltraGridRow)
            m_grid = grid
            Me.Band = band
            m_parent = parent
        End Sub

        Public ReadOnly Property Band As UltraGridBand

        ' The live rows in table order; child rows are those whose relation columns match the parent's.
        Friend Function List() As List(Of UltraGridRow)
            Dim rows As New List(Of UltraGridRow)
            If Band Is Nothing Then Return rows
            For Each dr As DataRow In Band.Table.Rows
                If dr.RowState = DataRowState.Deleted OrElse dr.RowState = DataRowState.Detached Then Continue For
                If m_parent IsNot Nothing Then
                    Dim match As Boolean = True
                    For i As Integer = 0 To Band.Relation.ParentColumns.Length - 1
                        If Not Object.Equals(m_parent.DataRow(Band.Relation.ParentColumns(i)), dr(Band.Relation.ChildColumns(i))) Then match = False
                    Next
                    If Not match Then Continue For
                End If
                rows.Add(m_grid.RowFor(Band, dr, m_parent))
            Next
            Return rows
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridRow
            Get
                Return List()(index)
            End Get
        End Property

        Public Function GetEnumerator() As RowEnumerator
            Return New RowEnumerator(List())
        End Function

        Private Function GetEnumeratorCore() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class RowEnumerator
        Implements IEnumerator
        Private ReadOnly m_rows As List(Of UltraGridRow)
        Private m_pos As Integer = -1
        Friend Sub New(ByVal rows As List(Of UltraGridRow))
            m_rows = rows
        End Sub
        Public ReadOnly Property Current As UltraGridRow
            Get
                Return m_rows(m_pos)
            End Get
        End Property
        Private ReadOnly Property CurrentCore As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            m_pos += 1
            Return m_pos < m_rows.Count
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            m_pos = -1
        End Sub
    End Class

    ' The child rows of one row in one child band.
    Public Class UltraGridChildBand
        Friend Sub New(ByVal rows As RowsCollection)
            Me.Rows = rows
        End Sub
        Public ReadOnly Property Rows As RowsCollection
    End Class

    Public Class UltraGridRow
        Friend ReadOnly Grid As UltraGrid
        Friend ReadOnly DataRow As DataRow
        Private ReadOnly m_cells As New Dictionary(Of UltraGridColumn, UltraGridCell)
        Private m_expanded As Boolean
        Private m_hidden As Boolean
        Private m_activation As Activation

        Friend Sub New(ByVal grid As UltraGrid, ByVal band As UltraGridBand, ByVal row As DataRow, ByVal parent As UltraGridRow)
            Me.Grid = grid
            Me.Band = band
            DataRow = row
            ParentRow = parent
        End Sub

        Public ReadOnly Property Band As UltraGridBand
        Public ReadOnly Property ParentRow As UltraGridRow
        ''' <summary>
        ''' Only BackColor is applied to the row's line. UltraGrid also applies the rest of the row
        ''' appearance, such as fore color and font.
        ''' </summary>
        Public ReadOnly Property Appearance As New Appearance

        ' Position among the rows of its parent (or among the top rows).
        Public ReadOnly Property Index As Integer
            Get
                Dim siblings As New RowsCollection(Grid, Band, ParentRow)
                Return siblings.List().IndexOf(Me)
            End Get
        End Property

        Default Friend ReadOnly Property Cell(ByVal column As UltraGridColumn) As UltraGridCell
            Get
                Dim c As UltraGridCell = Nothing
                If Not m_cells.TryGetValue(column, c) Then
                    c = New UltraGridCell(Me, column)
                    m_cells(column) = c
                End If
                Return c
            End Get
        End Property

        Public ReadOnly Property Cells As CellsCollection
            Get
                Return New CellsCollection(Me)
            End Get
        End Property

        Public ReadOnly Property ChildBands As List(Of UltraGridChildBand)
            Get
                Dim list As New List(Of UltraGridChildBand)
                For Each b As UltraGridBand In Grid.DisplayLayout.BandList
                    If b.ParentBand Is Band Then list.Add(New UltraGridChildBand(New RowsCollection(Grid, b, Me)))
                Next
                Return list
            End Get
        End Property

        Public ReadOnly Property HasChild As Boolean
            Get
                For Each cb As UltraGridChildBand In ChildBands
                    If cb.Rows.Count > 0 Then Return True
                Next
                Return False
            End Get
        End Property

        Public Property Expanded As Boolean
            Get
                Return m_expanded
            End Get
            Set(ByVal value As Boolean)
                If value = m_expanded Then Return
                m_expanded = value
                Grid.Changed()
                ' Only AfterRowExpanded is raised, and only on expanding. UltraGrid also raises
                ' BeforeRowExpanded, BeforeRowCollapsed and AfterRowCollapsed.
                If value Then Grid.OnAfterRowExpanded(Me)
            End Set
        End Property

        Public ReadOnly Property IsExpanded As Boolean
            Get
                Return m_expanded
            End Get
        End Property

        ' Expands this row and every row under it.
        Public Sub ExpandAll()
            Expanded = True
            For Each cb As UltraGridChildBand In ChildBands
                For Each r As UltraGridRow In cb.Rows
                    r.ExpandAll()
                Next
            Next
        End Sub

        Public Sub CollapseAll()
            Expanded = False
            For Each cb As UltraGridChildBand In ChildBands
                For Each r As UltraGridRow In cb.Rows
                    r.CollapseAll()
                Next
            Next
        End Sub

        Public Property Hidden As Boolean
            Get
                Return m_hidden
            End Get
            Set(ByVal value As Boolean)
                m_hidden = value
                Grid.Changed()
            End Set
        End Property

        Public Property Activation As Activation
            Get
                Return m_activation
            End Get
            Set(ByVal value As Activation)
                m_activation = value
                Grid.Changed()
            End Set
        End Property
    End Class

    Public Class CellsCollection
        Private ReadOnly m_row As UltraGridRow
        Friend Sub New(ByVal row As UltraGridRow)
            m_row = row
        End Sub
        Default Public ReadOnly Property Item(ByVal key As String) As UltraGridCell
            Get
                Return m_row(m_row.Band.Columns(key))
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridCell
            Get
                Return m_row(m_row.Band.Columns(index))
            End Get
        End Property
    End Class

    Public Class UltraGridCell
        Private m_activation As Activation
        Private m_style As ColumnStyle
        Private m_valueList As ValueList

        Friend Sub New(ByVal row As UltraGridRow, ByVal column As UltraGridColumn)
            Me.Row = row
            Me.Column = column
        End Sub

        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property Column As UltraGridColumn
        Public Property TabStop As DefaultableBoolean

        ' The value in the bound data row (DBNull when empty).
        Public Property Value As Object
            Get
                Return Row.DataRow(Column.Key)
            End Get
            Set(ByVal value As Object)
                Row.DataRow(Column.Key) = If(value, DBNull.Value)
            End Set
        End Property

        ' The shown text; while the cell is being edited, the editor's text.
        Public ReadOnly Property Text As String
            Get
                Dim editing As Control = Row.Grid.EditorOf(Me)
                If editing IsNot Nothing Then Return editing.Text
                Dim v As Object = Value
                If v Is Nothing OrElse IsDBNull(v) Then Return ""
                Return Convert.ToString(v)
            End Get
        End Property

        Public Property Activation As Activation
            Get
                Return m_activation
            End Get
            Set(ByVal value As Activation)
                m_activation = value
                Row.Grid.Changed()
            End Set
        End Property

        Public Property Style As ColumnStyle
            Get
                Return m_style
            End Get
            Set(ByVal value As ColumnStyle)
                m_style = value
                Row.Grid.Changed()
            End Set
        End Property

        Public Property ValueList As ValueList
            Get
                Return m_valueList
            End Get
            Set(ByVal value As ValueList)
                m_valueList = value
                Row.Grid.Changed()
            End Set
        End Property

        ' The most restrictive of the column's, the row's and the cell's.
        Friend ReadOnly Property Editable As Boolean
            Get
                Return Column.CellActivation = Activation.AllowEdit AndAlso Row.Activation = Activation.AllowEdit AndAlso m_activation = Activation.AllowEdit
            End Get
        End Property

        Friend ReadOnly Property IsCheckBox As Boolean
            Get
                Return Column.DataType Is GetType(Boolean) OrElse If(m_style = ColumnStyle.Default, Column.Style, m_style) = ColumnStyle.CheckBox
            End Get
        End Property

        Friend ReadOnly Property List As ValueList
            Get
                Return If(m_valueList, Column.ValueList)
            End Get
        End Property

        Public Property DroppedDown As Boolean
            Get
                Dim combo As ComboBox = TryCast(Row.Grid.EditorOf(Me), ComboBox)
                Return combo IsNot Nothing AndAlso combo.DroppedDown
            End Get
            Set(ByVal value As Boolean)
                Row.Grid.DropDown(Me, value)
            End Set
        End Property

        Public Property SelStart As Integer
            Get
                Dim box As TextBox = TryCast(Row.Grid.EditorOf(Me), TextBox)
                Return If(box Is Nothing, 0, box.SelectionStart)
            End Get
            Set(ByVal value As Integer)
                Dim box As TextBox = TryCast(Row.Grid.EditorOf(Me), TextBox)
                If box IsNot Nothing Then box.SelectionStart = value
            End Set
        End Property

        Public Property SelLength As Integer
            Get
                Dim box As TextBox = TryCast(Row.Grid.EditorOf(Me), TextBox)
                Return If(box Is Nothing, 0, box.SelectionLength)
            End Get
            Set(ByVal value As Integer)
                Dim box As TextBox = TryCast(Row.Grid.EditorOf(Me), TextBox)
                If box IsNot Nothing Then box.SelectionLength = value
            End Set
        End Property
    End Class

End Namespace

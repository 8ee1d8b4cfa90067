' Stands in for the Infragistics grid control (Infragistics.Win.UltraWinGrid.UltraGrid): a
' DataGridView that shows a DataTable, a DataSet or an UltraDataSource. Band 0 is the bound table
' (a DataSet's first table) and each relation of a band's table gives a child band. A row with
' child rows gets +/- in the first column; expanded, its child rows follow it in the same
' DataGridView, under a line with the child band's column captions. Cells edit the bound data
' rows, and the grid raises the events the code handles.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinDataSource

Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGrid
        Inherits DataGridView

        Private ReadOnly m_layout As UltraGridLayout
        Private m_source As Object
        Private m_bound As Boolean
        Private ReadOnly m_rows As New Dictionary(Of DataRow, UltraGridRow)
        Private ReadOnly m_tables As New List(Of DataTable)
        ' What each DataGridView row shows: an UltraGridRow, or the UltraGridBand of a caption line.
        Private ReadOnly m_display As New List(Of Object)
        Private ReadOnly m_shownAt As New Dictionary(Of UltraGridRow, Integer)
        Private m_filling As Boolean
        Private m_pending As Boolean
        Private m_lastRow As UltraGridRow

        Public Event CellChange(ByVal sender As Object, ByVal e As CellEventArgs)
        Public Event AfterCellListCloseUp(ByVal sender As Object, ByVal e As CellEventArgs)
        Public Event BeforeExitEditMode(ByVal sender As Object, ByVal e As BeforeExitEditModeEventArgs)
        Public Event AfterRowExpanded(ByVal sender As Object, ByVal e As RowEventArgs)
        Public Event AfterCellActivate As EventHandler
        Public Event AfterRowActivate As EventHandler

        Public Sub New()
            m_layout = New UltraGridLayout(Me)
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            EditMode = DataGridViewEditMode.EditOnEnter
            SelectionMode = DataGridViewSelectionMode.CellSelect
            RowHeadersWidth = 24
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Changed()
                Return m_layout
            End Get
        End Property

        Public Shadows Property DataSource As Object
            Get
                Return m_source
            End Get
            Set(ByVal value As Object)
                m_source = value
                m_bound = False
                Changed()
            End Set
        End Property

        ''' <summary>
        ''' UpdateMode is stored and never read, so an edit goes to the data row as soon as the
        ''' DataGridView commits the cell, whatever the mode. In UltraGrid, OnUpdate holds edits
        ''' until UpdateData is called.
        ''' </summary>
        Public Property UpdateMode As UpdateMode

        ' The top rows (band 0).
        Public Shadows ReadOnly Property Rows As RowsCollection
            Get
                EnsureBound()
                Return New RowsCollection(Me, If(m_layout.BandList.Count > 0, m_layout.BandList(0), Nothing), Nothing)
            End Get
        End Property

        Public ReadOnly Property ActiveRow As UltraGridRow
            Get
                If CurrentCell Is Nothing OrElse CurrentCell.RowIndex >= m_display.Count Then Return Nothing
                Return TryCast(m_display(CurrentCell.RowIndex), UltraGridRow)
            End Get
        End Property

        Public ReadOnly Property ActiveCell As UltraGridCell
            Get
                Dim row As UltraGridRow = ActiveRow
                If row Is Nothing Then Return Nothing
                Return CellAt(row, CurrentCell.ColumnIndex)
            End Get
        End Property

        ' Writes a pending edit to the data.
        Public Sub UpdateData()
            ' This only closes the open cell editor, since cells are written to their data rows
            ' one by one. UltraGrid's UpdateData also commits the pending row updates to the data
            ' source.
            If IsCurrentCellInEditMode Then EndEdit()
        End Sub

        Public Function PerformAction(ByVal action As UltraGridAction) As Boolean
            ' The action argument is ignored: any action begins editing the current cell.
            ' UltraGrid performs the action named, such as moving to another cell or leaving edit
            ' mode.
            Return CurrentCell IsNot Nothing AndAlso BeginEdit(False)
        End Function

        Public Overrides Sub Refresh()
            Changed()
            MyBase.Refresh()
        End Sub

#Region "binding"
        Friend Sub EnsureBound()
            If m_bound Then Return
            m_bound = True
            For Each t As DataTable In m_tables
                RemoveHandler t.ColumnChanged, AddressOf OnColumnChanged
                RemoveHandler t.RowChanged, AddressOf OnRowsChanged
                RemoveHandler t.RowDeleted, AddressOf OnRowsChanged
            Next
            m_tables.Clear()
            m_rows.Clear()
            ' Bands bound before, then the designer's, give their column settings to the new bands.
            Dim templates As New List(Of UltraGridBand)(m_layout.BandList)
            If templates.Count = 0 Then templates.AddRange(m_layout.BandsSerializer)
            m_layout.BandList.Clear()
            Dim table As DataTable = Nothing
            If TypeOf m_source Is UltraDataSource Then
                table = DirectCast(m_source, UltraDataSource).Data.Tables(0)
            ElseIf TypeOf m_source Is DataSet AndAlso DirectCast(m_source, DataSet).Tables.Count > 0 Then
                table = DirectCast(m_source, DataSet).Tables(0)
            ElseIf TypeOf m_source Is DataTable Then
                table = DirectCast(m_source, DataTable)
            ElseIf TypeOf m_source Is DataView Then
                table = DirectCast(m_source, DataView).Table
            End If
            If table IsNot Nothing Then AddBand(table, Nothing, Nothing, templates)
        End Sub

        Private Sub AddBand(ByVal table As DataTable, ByVal relation As DataRelation, ByVal parent As UltraGridBand, ByVal templates As List(Of UltraGridBand))
            Dim band As New UltraGridBand(table.TableName, If(parent Is Nothing, -1, parent.Index))
            band.Index = m_layout.BandList.Count
            band.ParentBand = parent
            band.Table = table
            band.Relation = relation
            Dim template As UltraGridBand = If(band.Index < templates.Count, templates(band.Index), Nothing)
            For Each dc As DataColumn In table.Columns
                If dc.ColumnMapping = MappingType.Hidden Then Continue For
                Dim col As UltraGridColumn
                If template IsNot Nothing AndAlso template.Columns.Contains(dc.ColumnName) Then
                    col = template.Columns(dc.ColumnName)
                Else
                    col = New UltraGridColumn(dc.ColumnName)
                End If
                col.Band = band
                col.DataType = dc.DataType
                band.Columns.Add(col)
            Next
            m_layout.BandList.Add(band)
            m_tables.Add(table)
            AddHandler table.ColumnChanged, AddressOf OnColumnChanged
            AddHandler table.RowChanged, AddressOf OnRowsChanged
            AddHandler table.RowDeleted, AddressOf OnRowsChanged
            For Each rel As DataRelation In table.ChildRelations
                AddBand(rel.ChildTable, rel, band, templates)
            Next
        End Sub

        ' The same row object for a data row as long as the binding lasts.
        Friend Function RowFor(ByVal band As UltraGridBand, ByVal dr As DataRow, ByVal parent As UltraGridRow) As UltraGridRow
            Dim r As UltraGridRow = Nothing
            If Not m_rows.TryGetValue(dr, r) Then
                r = New UltraGridRow(Me, band, dr, parent)
                m_rows(dr) = r
            End If
            Return r
        End Function

        Private Sub OnRowsChanged(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
            If e.Action <> DataRowAction.Change Then Changed()
        End Sub

        ' A value written by code shows at once in its cell.
        Private Sub OnColumnChanged(ByVal sender As Object, ByVal e As DataColumnChangeEventArgs)
            Dim r As UltraGridRow = Nothing
            Dim at As Integer
            If m_filling OrElse Not m_rows.TryGetValue(e.Row, r) OrElse Not m_shownAt.TryGetValue(r, at) Then Return
            Dim k As Integer = VisibleColumns(r.Band).FindIndex(Function(c) c.Key = e.Column.ColumnName)
            If k < 0 Then Return
            m_filling = True
            Try
                ShowValue(MyBase.Rows(at).Cells(k + 1), r(VisibleColumns(r.Band)(k)))
            Finally
                m_filling = False
            End Try
        End Sub
#End Region

#Region "display"
        Friend Function VisibleColumns(ByVal band As UltraGridBand) As List(Of UltraGridColumn)
            Dim cols As List(Of UltraGridColumn) = band.Columns.Where(Function(c) Not c.Hidden).ToList()
            Return cols.OrderBy(Function(c) If(c.Header.VisiblePosition < 0, cols.IndexOf(c), c.Header.VisiblePosition)).ToList()
        End Function

        Private Function CellAt(ByVal row As UltraGridRow, ByVal columnIndex As Integer) As UltraGridCell
            Dim cols As List(Of UltraGridColumn) = VisibleColumns(row.Band)
            If columnIndex < 1 OrElse columnIndex > cols.Count Then Return Nothing
            Return row(cols(columnIndex - 1))
        End Function

        ' Asks for the rows to be shown again once the current event is over.
        Friend Sub Changed()
            If m_filling OrElse m_pending OrElse Not IsHandleCreated Then Return
            m_pending = True
            BeginInvoke(New MethodInvoker(AddressOf Rebuild))
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            Changed()
        End Sub

        Private Sub Rebuild()
            m_pending = False
            If m_filling OrElse IsDisposed Then Return
            ' An open editor is closed (its text written) and opened again with the caret kept.
            Dim editing As Boolean = IsCurrentCellInEditMode
            Dim caret As Integer = If(TypeOf EditingControl Is TextBox, DirectCast(EditingControl, TextBox).SelectionStart, -1)
            If editing AndAlso Not EndEdit() Then Return
            EnsureBound()
            Dim bands As BandsCollection = m_layout.BandList
            Dim keepRow As UltraGridRow = ActiveRow
            Dim keepColumn As Integer = If(CurrentCell Is Nothing, 1, CurrentCell.ColumnIndex)
            m_filling = True
            Try
                MyBase.Rows.Clear()
                m_display.Clear()
                m_shownAt.Clear()
                Dim n As Integer = 0
                For Each b As UltraGridBand In bands
                    n = Math.Max(n, VisibleColumns(b).Count)
                Next
                While Columns.Count < n + 1
                    Columns.Add(New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable})
                End While
                While Columns.Count > n + 1
                    Columns.RemoveAt(Columns.Count - 1)
                End While
                Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                Columns(0).Width = 22
                Columns(0).Visible = bands.Count > 1
                AutoSizeColumnsMode = If(m_layout.FitsColumns, DataGridViewAutoSizeColumnsMode.Fill, DataGridViewAutoSizeColumnsMode.None)
                If bands.Count = 0 Then Return
                Dim top As List(Of UltraGridColumn) = VisibleColumns(bands(0))
                For k As Integer = 1 To n
                    Columns(k).HeaderText = If(k <= top.Count, top(k - 1).Header.Caption, "")
                    ' Widths come only from band 0's columns, because all bands share the
                    ' DataGridView's columns. Child bands' column widths have no effect here,
                    ' unlike UltraGrid, where each band sizes its own columns.
                    If k <= top.Count AndAlso top(k - 1).Width > 0 Then Columns(k).Width = top(k - 1).Width
                Next
                AddRows(New RowsCollection(Me, bands(0), Nothing), 0)
                If keepRow IsNot Nothing AndAlso m_shownAt.ContainsKey(keepRow) AndAlso keepColumn < ColumnCount AndAlso Columns(keepColumn).Visible Then
                    CurrentCell = MyBase.Rows(m_shownAt(keepRow)).Cells(keepColumn)
                    If editing AndAlso Not IsCurrentCellInEditMode Then BeginEdit(False)
                    If caret >= 0 AndAlso TypeOf EditingControl Is TextBox Then DirectCast(EditingControl, TextBox).Select(caret, 0)
                End If
            Finally
                m_filling = False
            End Try
        End Sub

        Private Sub AddRows(ByVal rows As RowsCollection, ByVal depth As Integer)
            For Each r As UltraGridRow In rows.List()
                If r.Hidden Then Continue For
                Dim children As List(Of UltraGridChildBand) = r.ChildBands
                Dim hasChild As Boolean = r.HasChild
                Dim line As New DataGridViewRow
                ' The +/- shows whenever the row has child rows, because
                ' Override.ExpansionIndicator is never read. In UltraGrid,
                ' ShowExpansionIndicator.Never hides the indicator.
                line.Cells.Add(New DataGridViewTextBoxCell With {.Value = If(hasChild, If(r.Expanded, "-", "+"), "")})
                Dim cols As List(Of UltraGridColumn) = VisibleColumns(r.Band)
                For Each col As UltraGridColumn In cols
                    line.Cells.Add(MakeCell(r(col)))
                Next
                PadLine(line)
                line.Cells(0).ReadOnly = True
                For k As Integer = 0 To cols.Count - 1
                    line.Cells(k + 1).ReadOnly = Not r(cols(k)).Editable OrElse r(cols(k)).IsCheckBox
                Next
                If Not r.Appearance.BackColor.IsEmpty Then line.DefaultCellStyle.BackColor = r.Appearance.BackColor
                m_shownAt(r) = MyBase.Rows.Add(line)
                m_display.Add(r)
                If r.Expanded AndAlso hasChild Then
                    For Each cb As UltraGridChildBand In children
                        If cb.Rows.Count = 0 Then Continue For
                        AddCaption(cb.Rows.Band)
                        AddRows(cb.Rows, depth + 1)
                    Next
                End If
            Next
        End Sub

        Private Sub AddCaption(ByVal band As UltraGridBand)
            Dim line As New DataGridViewRow
            line.Cells.Add(New DataGridViewTextBoxCell())
            For Each col As UltraGridColumn In VisibleColumns(band)
                line.Cells.Add(New DataGridViewTextBoxCell With {.Value = col.Header.Caption})
            Next
            PadLine(line)
            line.ReadOnly = True
            line.DefaultCellStyle.BackColor = SystemColors.Control
            MyBase.Rows.Add(line)
            m_display.Add(band)
        End Sub

        Private Sub PadLine(ByVal line As DataGridViewRow)
            While line.Cells.Count < ColumnCount
                line.Cells.Add(New DataGridViewTextBoxCell With {.ReadOnly = True})
            End While
        End Sub

        ' A check box, a drop-down list of the cell's value list, or a text box.
        Private Function MakeCell(ByVal cell As UltraGridCell) As DataGridViewCell
            Dim shown As DataGridViewCell
            If cell.IsCheckBox Then
                shown = New DataGridViewCheckBoxCell()
            ElseIf cell.List IsNot Nothing Then
                Dim combo As New DataGridViewComboBoxCell()
                ' The list holds each item's DisplayText, and the chosen text is written to the
                ' data converted to the column type. ShowValue then shows the stored value's own
                ' text. UltraGrid instead stores the chosen item's DataValue and shows the
                ' matching DisplayText.
                For Each item As ValueListItem In cell.List.ValueListItems
                    combo.Items.Add(item.DisplayText)
                Next
                shown = combo
            Else
                shown = New DataGridViewTextBoxCell()
            End If
            Dim align As Appearance = If(cell.Column.CellAppearance.HasTextHAlign, cell.Column.CellAppearance, m_layout.Override.CellAppearance)
            If align.HasTextHAlign Then
                shown.Style.Alignment = {DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleRight}(align.TextHAlign)
            End If
            ShowValue(shown, cell)
            Return shown
        End Function

        Private Sub ShowValue(ByVal shown As DataGridViewCell, ByVal cell As UltraGridCell)
            If TypeOf shown Is DataGridViewCheckBoxCell Then
                Dim v As Object = cell.Value
                Dim b As Boolean
                shown.Value = Not IsDBNull(v) AndAlso v IsNot Nothing AndAlso Boolean.TryParse(Convert.ToString(v), b) AndAlso b
            Else
                Dim combo As DataGridViewComboBoxCell = TryCast(shown, DataGridViewComboBoxCell)
                If combo IsNot Nothing AndAlso Not combo.Items.Contains(cell.Text) Then combo.Items.Add(cell.Text)
                shown.Value = cell.Text
            End If
        End Sub

        ' The editing control when that cell is being edited.
        Friend Function EditorOf(ByVal cell As UltraGridCell) As Control
            If IsCurrentCellInEditMode AndAlso ActiveCell Is cell Then Return EditingControl
            Return Nothing
        End Function

        Friend Sub DropDown(ByVal cell As UltraGridCell, ByVal value As Boolean)
            If ActiveCell IsNot cell Then Return
            If Not IsCurrentCellInEditMode Then BeginEdit(False)
            Dim combo As ComboBox = TryCast(EditingControl, ComboBox)
            If combo IsNot Nothing Then combo.DroppedDown = value
        End Sub

        ' The element at a point of the grid, with the cell and row shown there.
        Friend Function ElementAt(ByVal point As Point) As UIElement
            Dim hit As HitTestInfo = HitTest(point.X, point.Y)
            If hit.RowIndex < 0 OrElse hit.RowIndex >= m_display.Count Then Return New UIElement(Nothing)
            Dim row As UltraGridRow = TryCast(m_display(hit.RowIndex), UltraGridRow)
            If row Is Nothing Then Return New UIElement(Nothing)
            Return New UIElement(Nothing, Nothing, CellAt(row, hit.ColumnIndex), row)
        End Function
#End Region

#Region "events"
        Friend Sub OnAfterRowExpanded(ByVal row As UltraGridRow)
            RaiseEvent AfterRowExpanded(Me, New RowEventArgs(row))
        End Sub

        ' The first column opens and closes a row's child rows.
        Protected Overrides Sub OnCellClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellClick(e)
            If e.ColumnIndex <> 0 OrElse e.RowIndex < 0 OrElse e.RowIndex >= m_display.Count Then Return
            Dim row As UltraGridRow = TryCast(m_display(e.RowIndex), UltraGridRow)
            If row IsNot Nothing AndAlso row.HasChild Then row.Expanded = Not row.Expanded
        End Sub

        ' An edit the user made goes to the data row.
        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If m_filling OrElse e.RowIndex < 0 OrElse e.RowIndex >= m_display.Count Then Return
            Dim row As UltraGridRow = TryCast(m_display(e.RowIndex), UltraGridRow)
            If row Is Nothing Then Return
            Dim cell As UltraGridCell = CellAt(row, e.ColumnIndex)
            If cell Is Nothing Then Return
            Dim v As Object = MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            m_filling = True
            Try
                If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "" AndAlso cell.Column.DataType IsNot GetType(String)) Then
                    cell.Value = DBNull.Value
                ElseIf cell.Column.DataType Is GetType(Object) Then
                    cell.Value = v
                Else
                    cell.Value = Convert.ChangeType(v, cell.Column.DataType)
                End If
                ShowValue(MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex), cell)
            Catch ex As Exception
                ' Text the column's type does not take: the cell shows the data again.
                ShowValue(MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex), cell)
            Finally
                m_filling = False
            End Try
        End Sub

        ' CellChange: while the user changes a cell (the editor's value is not yet written).
        Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            If m_filling OrElse Not IsCurrentCellDirty OrElse ActiveCell Is Nothing Then Return
            RaiseEvent CellChange(Me, New CellEventArgs(ActiveCell))
        End Sub

        ' A click or Space (the DataGridView makes both a content click) on an editable check box:
        ' CellChange, then the grid writes the toggled value unless the handler wrote the cell
        ' itself. (The DataGridView check boxes are read-only, so the grid alone toggles them.)
        Private Sub ToggleCheckBox()
            Dim cell As UltraGridCell = ActiveCell
            If cell Is Nothing OrElse Not cell.IsCheckBox OrElse Not cell.Editable Then Return
            Dim before As Object = cell.Value
            RaiseEvent CellChange(Me, New CellEventArgs(cell))
            If Object.Equals(before, cell.Value) Then cell.Value = Not CBool(MyBase.CurrentCell.Value)
        End Sub

        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If e.RowIndex = CurrentCellAddress.Y AndAlso e.ColumnIndex = CurrentCellAddress.X Then ToggleCheckBox()
        End Sub

        ' Keys typed into a cell's editor are the grid's KeyDown too; the drop-down's closing is
        ' AfterCellListCloseUp.
        Protected Overrides Sub OnEditingControlShowing(ByVal e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            RemoveHandler e.Control.KeyDown, AddressOf OnEditorKeyDown
            AddHandler e.Control.KeyDown, AddressOf OnEditorKeyDown
            Dim combo As ComboBox = TryCast(e.Control, ComboBox)
            If combo Is Nothing Then Return
            RemoveHandler combo.DropDownClosed, AddressOf OnListClosed
            AddHandler combo.DropDownClosed, AddressOf OnListClosed
        End Sub

        Private Sub OnEditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            OnKeyDown(e)
        End Sub

        Private Sub OnListClosed(ByVal sender As Object, ByVal e As EventArgs)
            BeginInvoke(New MethodInvoker(AddressOf AfterListClosed))
        End Sub

        ' AfterCellListCloseUp, with the chosen item written to the data.
        Private Sub AfterListClosed()
            Dim cell As UltraGridCell = ActiveCell
            If cell Is Nothing Then Return
            If IsCurrentCellInEditMode Then EndEdit()
            RaiseEvent AfterCellListCloseUp(Me, New CellEventArgs(cell))
        End Sub

        Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
            MyBase.OnCellValidating(e)
            If m_filling OrElse Not IsCurrentCellInEditMode Then Return
            Dim args As New BeforeExitEditModeEventArgs()
            RaiseEvent BeforeExitEditMode(Me, args)
            e.Cancel = args.Cancel
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If m_filling Then Return
            Dim row As UltraGridRow = ActiveRow
            If row IsNot m_lastRow Then
                m_lastRow = row
                If row IsNot Nothing Then RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
            End If
            If ActiveCell IsNot Nothing Then RaiseEvent AfterCellActivate(Me, EventArgs.Empty)
        End Sub

        ' Text a cell's type does not take is refused without a message box.
        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            e.Cancel = True
        End Sub
#End Region

    End Class

End Namespace

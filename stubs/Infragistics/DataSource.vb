' Stands in for the Infragistics data source component (namespace
' Infragistics.Win.UltraWinDataSource): bands of columns and rows held in a DataSet, one DataTable
' per band joined by a relation to its parent band, which is what the grid binds.
Imports System.Collections.ObjectModel

Namespace Infragistics.Win.UltraWinDataSource

    Public Class UltraDataColumn
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
        Public ReadOnly Property Key As String
    End Class

    Public Class UltraDataColumnsCollection
        Inherits Collection(Of UltraDataColumn)
        Public Sub AddRange(ByVal columns As Object())
            For Each c As UltraDataColumn In columns
                Add(c)
            Next
        End Sub
    End Class

    Public Class UltraDataBandsCollection
        Inherits Collection(Of UltraDataBand)
        Public Sub AddRange(ByVal bands As Object())
            For Each b As UltraDataBand In bands
                Add(b)
            Next
        End Sub
    End Class

    Public Class UltraDataBand
        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub
        Public ReadOnly Property Key As String
        Public ReadOnly Property Columns As New UltraDataColumnsCollection
        Public ReadOnly Property ChildBands As New UltraDataBandsCollection
        Friend Table As DataTable
    End Class

    ' One row of a band; Item reads and writes its cells by column index or key.
    Public Class UltraDataRow
        Friend ReadOnly Row As DataRow
        Private ReadOnly m_band As UltraDataBand

        Friend Sub New(ByVal band As UltraDataBand, ByVal row As DataRow)
            m_band = band
            Me.Row = row
        End Sub

        Default Public Property Item(ByVal column As Object) As Object
            Get
                Return Row(ColumnName(column))
            End Get
            Set(ByVal value As Object)
                Row(ColumnName(column)) = value
            End Set
        End Property

        Private Function ColumnName(ByVal column As Object) As String
            If TypeOf column Is String Then Return CStr(column)
            Return m_band.Columns(CInt(column)).Key
        End Function

        ' The rows of the child band at that index that belong to this row.
        Public Function GetChildRows(ByVal childBandIndex As Integer) As UltraDataRowsCollection
            Return New UltraDataRowsCollection(m_band.ChildBands(childBandIndex), Row)
        End Function
    End Class

    Public Class UltraDataRowsCollection
        Private ReadOnly m_band As UltraDataBand
        Private ReadOnly m_parent As DataRow

        Friend Sub New(ByVal band As UltraDataBand, ByVal parent As DataRow)
            m_band = band
            m_parent = parent
        End Sub

        Private Function List() As List(Of DataRow)
            Dim rows As New List(Of DataRow)
            For Each r As DataRow In m_band.Table.Rows
                If r.RowState = DataRowState.Deleted Then Continue For
                If m_parent Is Nothing OrElse r(UltraDataSource.ParentKey).Equals(m_parent(UltraDataSource.RowKey)) Then rows.Add(r)
            Next
            Return rows
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return List().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraDataRow
            Get
                Return New UltraDataRow(m_band, List()(index))
            End Get
        End Property

        ' Adds empty rows at the end or removes rows from the end until there are count rows.
        Public Sub SetCount(ByVal count As Integer)
            Dim rows As List(Of DataRow) = List()
            For i As Integer = rows.Count - 1 To count Step -1
                m_band.Table.Rows.Remove(rows(i))
            Next
            For i As Integer = rows.Count To count - 1
                Dim r As DataRow = m_band.Table.NewRow()
                If m_parent IsNot Nothing Then r(UltraDataSource.ParentKey) = m_parent(UltraDataSource.RowKey)
                m_band.Table.Rows.Add(r)
            Next
        End Sub
    End Class

    Public Class UltraDataSource
        Inherits Component
        Implements ISupportInitialize

        Friend Const RowKey As String = "_row"
        Friend Const ParentKey As String = "_parent"

        Private m_data As DataSet

        Public ReadOnly Property Band As New UltraDataBand("Band 0")

        Public ReadOnly Property Rows As UltraDataRowsCollection
            Get
                Dim made As DataSet = Data
                Return New UltraDataRowsCollection(Band, Nothing)
            End Get
        End Property

        ' The bands as tables, made on first use (after the designer has added the columns). The
        ' key columns are mapped Hidden, so the grid does not show them.
        Friend ReadOnly Property Data As DataSet
            Get
                If m_data Is Nothing Then
                    m_data = New DataSet()
                    AddTable(Band, Nothing)
                End If
                Return m_data
            End Get
        End Property

        Private Sub AddTable(ByVal band As UltraDataBand, ByVal parent As DataTable)
            Dim t As New DataTable(band.Key)
            Dim key As DataColumn = t.Columns.Add(RowKey, GetType(Integer))
            key.AutoIncrement = True
            key.ColumnMapping = MappingType.Hidden
            If parent IsNot Nothing Then t.Columns.Add(ParentKey, GetType(Integer)).ColumnMapping = MappingType.Hidden
            For Each c As UltraDataColumn In band.Columns
                ' Cells here accept any object because the table columns are typed Object; in
                ' Infragistics, an UltraDataColumn also has a DataType, which defaults to String.
                t.Columns.Add(c.Key, GetType(Object))
            Next
            m_data.Tables.Add(t)
            band.Table = t
            If parent IsNot Nothing Then m_data.Relations.Add(band.Key, parent.Columns(RowKey), t.Columns(ParentKey), False)
            For Each child As UltraDataBand In band.ChildBands
                AddTable(child, t)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

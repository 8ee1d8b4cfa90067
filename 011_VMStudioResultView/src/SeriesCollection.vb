' Holds the chart series of a view as a typed list built on CollectionBase. Every change through
' Item, Add, Insert or Remove ends with Renumbering, so each series' Index matches its list
' position. Remove and Clear dispose the series they drop. The CollectionBase hooks screen every
' write and accept an object only when its type is named SeriesBase or derives from it within
' three levels.
Imports System.Collections
Imports Infragistics.Win.UltraWinGrid
Imports Nevron.NChart
Public Class SeriesCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Defaults to True and is read and written only through PropertyShared.
    ''' </summary>
    Private _propertyShared As Boolean = True

    'Default property.
    Default Public Property Item(ByVal index As Integer) As Series
        Get
            Return CType(List(index), Series)
        End Get
        Set(ByVal Value As Series)
            List(index) = Value
            ' Replacing an entry renumbers the list, so the new series takes the slot's position
            ' as its Index.
            Renumbering()
        End Set
    End Property

    Public Function Add(ByVal value As Series) As Integer
        Add = List.Add(value)
        Renumbering()
    End Function

    Public Function IndexOf(ByVal value As Series) As Integer
        IndexOf = List.IndexOf(value)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As Series)
        List.Insert(index, value)
        Renumbering()
    End Sub

    Public Sub Remove(ByVal value As Series)
        If Not IsNothing(value) Then
            If Me.Contains(value) Then
                ' The series is disposed only when it is actually a member, so passing a foreign
                ' series does not dispose it.
                value.Dispose()
            End If


        End If
        List.Remove(value)
        ' Renumbering closes the gap: with three series, removing the one at position 1 moves the
        ' last from Index 2 to Index 1.
        Renumbering()
    End Sub

    Public Function Contains(ByVal value As Series) As Boolean
        Contains = List.Contains(value)
    End Function

    Public Sub Clear()
        For i As Integer = 0 To List.Count - 1
            Dim s As Series = DirectCast(List(i), Series)
            If Not IsNothing(s) Then
                s.Dispose()
            End If
        Next
        ' No renumbering is needed afterwards because the list is empty.
        List.Clear()
    End Sub

    Private Sub Renumbering()
        For i As Integer = 0 To List.Count - 1
            Dim s As Series = DirectCast(List(i), Series)
            If Not IsNothing(s) Then
                s.Index = i
            End If
        Next
    End Sub

    Private Function isSeries(ByVal obj As Object) As Boolean
        Dim t As Type = obj.GetType()
        ' The test matches by type name rather than by type, so a class four levels below
        ' SeriesBase fails it.
        If t.Name = "SeriesBase" Or t.BaseType.Name = "SeriesBase" Or t.BaseType.BaseType.Name = "SeriesBase" Or t.BaseType.BaseType.BaseType.Name = "SeriesBase" Then
            Return True
        End If
        Return False
    End Function

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As [Object])
        If Not isSeries(value) Then
            Throw New ArgumentException("value must be of type Series.", "value")
        End If
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As [Object])
        If Not isSeries(value) Then
            Throw New ArgumentException("value must be of type Series.", "value")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
        If Not isSeries(newValue) Then
            Throw New ArgumentException("newValue must be of type Series.", "newValue")
        End If
    End Sub

    ''' <summary>
    ''' CollectionBase runs this check before the insert, set and remove hooks, so each write is
    ''' checked here as well.
    ''' </summary>
    Protected Overrides Sub OnValidate(ByVal value As [Object])
        If Not isSeries(value) Then Throw New ArgumentException("value must be of type Series.")
    End Sub

    ''' <summary>
    ''' 設定値をPropertyGridで共有するか
    ''' </summary>
    Public Property PropertyShared() As Boolean
        Get
            Return _propertyShared
        End Get
        Set(ByVal value As Boolean)
            _propertyShared = value
        End Set
    End Property
End Class

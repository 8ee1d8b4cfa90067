' Stores the column lists a chart tool works on and writes them to XML as named arrays. Replacing
' either list marks the tool as changed so that a later Redraw rebuilds. A separate collection
' keeps chart axes by axis Id, creates a missing one on first access, and binds each stored axis
' to the chart's native axis list once that list is set.
Imports System.Xml.Serialization

Public MustInherit Class BlockDataTool
    Protected _xColNames As String()
    Protected _colNames As String()
    ''' <summary>
    ''' Either column setter sets this flag, and subclasses clear it once they have rebuilt from the
    ''' new columns.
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

    <XmlArrayItemAttribute(ElementName:="XColName"), _
     XmlArrayAttribute(ElementName:="XColNames")> _
    Public Property XColNames() As String()
        Get
            Return _xColNames
        End Get
        Set(ByVal Value As String())
            _xColNames = Value
            _changed = True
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
    ''' The base version draws nothing and reports failure, and subclasses override it.
    ''' </summary>
    Public Overridable Function Redraw(ByVal ds As Object, ByVal block As ChartBlock) As Boolean
        Return False
    End Function
End Class

Public Class ChartAxisCollection
    Implements IEnumerable

    ''' <summary>
    ''' Valid Ids run from 0 to 6; an axis outside that range is never stored or bound.
    ''' </summary>
    Private Const NumAxis As Integer = 7
    Private m_list As Hashtable = New Hashtable
    Private m_axes As Nevron.NChart.NAxisCollection

    ''' <summary>
    ''' Binds each stored axis to the native axis with the same index and does nothing until
    ''' NevronAxes is set, so Add and the NevronAxes setter both call it to handle either order.
    ''' </summary>
    Private Sub SetAxisParameter()
        Dim axis As ChartAxis
        If Not IsNothing(m_axes) Then
            For Each axis In m_list.Values
                If 0 <= axis.Id And axis.Id < NumAxis Then
                    axis.NevronAxis = m_axes(axis.Id)
                End If
            Next
        End If
    End Sub

    Public Sub Add(ByVal obj As Object)
        ' The check is by type name, so objects of any other type are ignored without error.
        If Not obj.GetType().Name = "ChartAxis" Then
            Exit Sub
        End If

        Dim axis As ChartAxis = DirectCast(obj, ChartAxis)
        If 0 <= axis.Id And axis.Id < NumAxis Then
            ' A second axis with the same Id replaces the first.
            m_list(CInt(axis.Id)) = axis
            SetAxisParameter()
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Object
        Get
            ' A missing index creates and stores a new axis with that Id, but for an index outside
            ' 0 to 6 the new axis is returned without being stored.
            If m_list.ContainsKey(index) Then Return m_list(index)
            Dim tmp As ChartAxis = New ChartAxis
            tmp.Id = CType(index, StandardAxis)
            Me.Add(tmp)
            Return tmp
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_list.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_list.Values.GetEnumerator()
    End Function

    Friend Property NevronAxes() As Nevron.NChart.NAxisCollection
        Get
            Return m_axes
        End Get
        Set(ByVal value As Nevron.NChart.NAxisCollection)
            m_axes = value
            SetAxisParameter()
        End Set
    End Property

    ''' <summary>
    ''' Hides the stored axes rather than removing them, so Count stays the same.
    ''' </summary>
    Public Sub Clear()
        Dim axis As ChartAxis
        For Each axis In m_list.Values
            axis.Visible = False
        Next
    End Sub

    Public Sub SetChartStyleToAxis(ByVal chartStyle As PredefinedChartStyle)
        Dim i As Integer
        For i = 0 To NumAxis - 1
            If m_list.ContainsKey(i) Then
                m_list(i).ChartStyle = chartStyle
            End If
        Next
    End Sub
End Class

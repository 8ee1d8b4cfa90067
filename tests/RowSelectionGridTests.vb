Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Infragistics.Win.UltraWinGrid
Imports vmsDataViewerPanel
Imports Xunit

' The row-selection tab of 015's data-handling dialog as its user drives it: choosing a string
' column in the grid's drop-down lists its values as child rows of that line, and ticking a child
' row writes the line's 対象 (clsRowSelection with the grid stand-in).
Public Class RowSelectionGridTests
    Implements IDisposable

    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "rsg" & Guid.NewGuid().ToString("N"))
    Private ReadOnly host As New Form
    Private ReadOnly panel As New clsDataViewerPanel

    Public Sub New()
        Directory.CreateDirectory(dir)
        Dim sjis As Encoding = Encoding.GetEncoding("shift-jis")
        File.WriteAllText(Path.Combine(dir, "sys.txt"), "==systemCmd==" & vbCrLf & AppDomain.CurrentDomain.BaseDirectory & vbCrLf & "==systemTemp==" & vbCrLf & dir & vbCrLf, sjis)
        File.WriteAllText(Path.Combine(dir, "s.csv"), "name,kind" & vbCrLf & "A,x" & vbCrLf & "B,y" & vbCrLf & "C,x" & vbCrLf & "D,z" & vbCrLf, sjis)
        host.Controls.Add(panel)
        host.Show()
        panel.loadObject(Path.Combine(dir, "sys.txt"), False, "test", False, Path.Combine(dir, "my.info"), Nothing, True)
        panel.add_one_sheet(Path.Combine(dir, "s.csv"), "s", "", 0, "", "", "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Directory.Delete(dir, True)
    End Sub

    Private Shared Function field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Sub settle()
        For i As Integer = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    <Fact>
    Public Sub ChoosingAStringColumnListsItsValuesAsChildRowsAndTickingOneSetsTheTarget()
        panel.launchDataHandling("s", -1, -1)
        Dim form As frm操作指定 = panel.myOperationForm
        Dim rs As clsRowSelection = field(form, "m_rowSelection")
        Dim grid As UltraGrid = rs.rowSelGrid
        Dim view As DataGridView = grid
        settle()
        ' The user opens the 列名 list of the first line and picks "kind".
        view.CurrentCell = view(2, 0)
        view.BeginEdit(False)
        Dim list As ComboBox = view.EditingControl
        list.SelectedItem = "kind"
        GetType(ComboBox).GetMethod("OnDropDownClosed", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
        settle()
        Dim line As UltraGridRow = grid.Rows(0)
        Assert.Equal(2, grid.Rows.Count)
        Assert.True(line.Expanded)
        Assert.Equal({"x", "y", "z"}, line.ChildBands(0).Rows.Cast(Of UltraGridRow)().Select(Function(r) r.Cells("内容").Text))
        ' Shown: the line, the child captions, the three values, the new blank line.
        Assert.Equal(6, view.RowCount)
        ' The user ticks "z" (third child row) with Space.
        view.CurrentCell = view(1, 4)
        Assert.Same(line.ChildBands(0).Rows(2), grid.ActiveRow)
        Assert.Equal(2, grid.ActiveRow.Index)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(view, {New KeyEventArgs(Keys.Space)})
        settle()
        Assert.Equal("z", rs.topLevelTable.Rows(0)("対象"))
        Assert.Equal(True, view(1, 4).Value)
    End Sub

End Class

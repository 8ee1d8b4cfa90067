Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports vmstudioDataViewer

''' <summary>
''' 列選択タブ: one row per column of the input sheet. The ticked columns (選択), in sheet order,
''' make the output sheet.
''' </summary>
Public Class clsColSelection
    Public m_parent_obj As frm操作指定
    Public theDataSet As DataSet
    Public colSelTable As DataTable
    Public colSelGrid As UltraGrid
    ''' <summary>
    ''' The row index and column key of the last left-click on a check cell, passed ByRef to
    ''' shiftClickFill; -1 means no click has been recorded yet, so the first Shift-click only
    ''' records its position.
    ''' </summary>
    Public selected_row As Integer = -1
    Private selected_key As String = ""

    Public Function errCheck() As Boolean
        ' With UpdateMode.OnUpdate, a tick the user is still editing reaches colSelTable only
        ' after UpdateData, so every reader of the table calls it first.
        colSelGrid.UpdateData()
        If checkedNames(colSelTable, "選択").Count = 0 Then
            MsgBox("列選択: 出力する列を選択して下さい。", MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds one row per column of the first input sheet, with every column ticked at the start;
    ''' m_parent_obj and colSelGrid must be set before this runs.
    ''' </summary>
    Public Sub loadObject()
        colSelTable = New DataTable("colSelTable")
        colSelTable.Columns.Add(New DataColumn("選択", GetType(Boolean)))
        colSelTable.Columns.Add(New DataColumn("列名", GetType(String)))
        colSelTable.Columns.Add(New DataColumn("列属性", GetType(String)))
        Dim viewer As ctlVmsDataViewer = m_parent_obj.getInputVInfo(0).body
        For i As Integer = 0 To viewer.nCol - 1
            colSelTable.Rows.Add(True, viewer.Title(i), typeName(viewer.colType(i)))
        Next
        theDataSet = New DataSet("TopLevel")
        theDataSet.Tables.Add(colSelTable)
        colSelGrid.DataSource = theDataSet
        colSelGrid.UpdateMode = UpdateMode.OnUpdate
        With colSelGrid.DisplayLayout.Bands(0)
            .Columns("選択").Width = 50
            .Columns("列名").Width = 200
            ' Only the 選択 check column stays editable, so shiftClickFill can act only on it.
            .Columns("列名").CellActivation = Activation.NoEdit
            .Columns("列属性").CellActivation = Activation.NoEdit
        End With
    End Sub

    Public Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        shiftClickFill(colSelGrid, colSelTable, e, selected_row, selected_key)
    End Sub

    ' For example A and C ticked: col1={"A","C"}; result=select_col(table,col1);
    Public Sub setScript(ByRef script As clsScriptSheet, ByRef parent As frm操作指定, ByVal newSheetName As String)
        script.m_nInput = 1
        script.m_nOutput = 1
        ' An upper bound of 1 gives two slots, of which only index 0 is used for the single input
        ' and single output.
        ReDim script.m_inputName(1)
        ReDim script.m_outputName(1)
        ReDim script.m_inputDataSheet(1)
        ReDim script.m_outputDataSheet(1)
        colSelGrid.UpdateData()

        script.m_inputName(0) = parent.getInputVInfo(0).sheetName
        If newSheetName Is Nothing Then
            ' With no name given, the output is named after the input plus ".列選択", made unique by
            ' the panel that owns the parent form.
            script.m_outputName(0) = CType(parent.m_parent_obj, clsDataViewerPanel).unique_name(script.m_inputName(0) & ".列選択", Nothing, Nothing)
        Else
            script.m_outputName(0) = newSheetName
        End If
        script.m_inputDataSheet(0) = parent.getInputVInfo(0).body

        ' checkedNames walks the rows in table order, so the output keeps the sheet order of the
        ' columns, not the order in which they were ticked.
        script.m_script_def = "col1=" & pattern(checkedNames(colSelTable, "選択")) & ";" & vbCrLf & _
                              "result=select_col(table,col1);"
    End Sub

    ' One line per ticked column name.
    Public Function saveInfoFile(ByVal fn As Short, ByRef needColName() As String) As Boolean
        colSelGrid.UpdateData()
        Dim title As String = m_parent_obj.getInputVInfo(0).sheetName
        Dim needs As New List(Of String)
        For Each row As DataRow In colSelTable.Rows
            If row("選択") = True Then
                PrintLine(fn, row("列名"))
                ' needColName gets "sheet,column,type" per ticked column plus a closing empty
                ' entry, e.g. sheet S with A (整数) ticked gives {"S,A,整数",""}.
                needs.Add(title & "," & row("列名") & "," & row("列属性"))
            End If
        Next
        needs.Add("")
        needColName = needs.ToArray()
        Return True
    End Function

    Public Function loadInfoFile(ByVal fn As Short, ByVal versionNo As Integer) As Boolean
        Dim names As New List(Of String)
        ' Reads names until "$$$end" or end of file, skipping blank lines.
        While Not EOF(fn)
            Dim s As String = Trim(LineInput(fn))
            If s = "$$$end" Then Exit While
            If s <> "" Then names.Add(s)
        End While
        For Each row As DataRow In colSelTable.Rows
            ' Each row is ticked only when its name appears exactly in the saved list; saved names
            ' with no matching column are ignored.
            row("選択") = names.Contains(row("列名"))
        Next
        ' Refresh makes the grid show the values written straight into the table.
        colSelGrid.Refresh()
        Return True
    End Function

#Region "tabs' helpers"
    ''' <summary>
    ''' Integer maps to 整数, Double to 実数 and any other type to 文字列; clsSummary.errCheck relies on
    ''' 文字列 to reject totals of non-numeric columns.
    ''' </summary>
    Friend Shared Function typeName(ByVal t As Type) As String
        If t Is GetType(Integer) Then Return "整数"
        If t Is GetType(Double) Then Return "実数"
        Return "文字列"
    End Function

    Friend Shared Function checkedNames(ByVal table As DataTable, ByVal key As String) As List(Of String)
        Dim names As New List(Of String)
        For Each row As DataRow In table.Rows
            If row(key) = True Then names.Add(row("列名"))
        Next
        Return names
    End Function

    ' {"A","C"}
    Friend Shared Function pattern(ByVal names As IEnumerable) As String
        Dim s As String = ""
        For Each name As String In names
            If s <> "" Then s = s & ","
            s = s & """" & name & """"
        Next
        ' No names give "{}".
        Return "{" & s & "}"
    End Function

    ' A Shift-click on a check column gives the rows between the last clicked row and this one the
    ' last clicked row's value; the clicked row itself changes with the click.
    Friend Shared Sub shiftClickFill(ByVal grid As UltraGrid, ByVal table As DataTable, ByVal e As System.Windows.Forms.MouseEventArgs, _
                                     ByRef lastRow As Integer, ByRef lastKey As String)
        If e.Button <> MouseButtons.Left Then Exit Sub
        Dim element As Infragistics.Win.UIElement = grid.DisplayLayout.UIElement.ElementFromPoint(New Point(e.X, e.Y))
        If element Is Nothing Then Exit Sub
        Dim cell As UltraGridCell = element.GetContext(GetType(UltraGridCell))
        ' Clicks outside a Boolean column leave lastRow and lastKey unchanged, so a click on a
        ' name cell does not break a Shift-click range.
        If cell Is Nothing OrElse table.Columns(cell.Column.Key).DataType IsNot GetType(Boolean) Then Exit Sub
        Dim row As Integer = cell.Row.Index
        ' The range fill needs Shift and a previous click in the same check column.
        If Control.ModifierKeys = Keys.Shift And lastRow >= 0 And lastKey = cell.Column.Key Then
            ' Commits the previous click's toggle, so the value copied from lastRow is the one the
            ' user now sees.
            grid.UpdateData()
            ' Only the rows strictly between are filled, e.g. last row 2 and this row 6 copy row
            ' 2's value into rows 3, 4 and 5; adjacent or equal rows fill nothing. The grid row
            ' index is used directly as the table's row index.
            For i As Integer = Math.Min(lastRow, row) + 1 To Math.Max(lastRow, row) - 1
                table.Rows(i)(lastKey) = table.Rows(lastRow)(lastKey)
            Next
            grid.Refresh()
        End If
        ' Recorded on every left-click on a check cell, with or without Shift.
        lastRow = row
        lastKey = cell.Column.Key
    End Sub
#End Region
End Class

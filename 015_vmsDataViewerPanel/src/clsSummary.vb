Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports vmstudioDataViewer

''' <summary>
''' 集計タブ: one row per column of the input sheet, ticked as a grouping column (分類) or as a
''' column to total (集計). checkedListBox holds the totals (item 0 = 件数, the count) and
''' checkedListBox2 the result form (item 0 = 一覧, a list; 1 = クロス表, counts of the first
''' grouping column by the second; 2 = 構成比, counts with their share). The form's ItemCheck
''' handlers keep the two lists consistent.
''' </summary>
Public Class clsSummary
    ''' <summary>
    ''' Supplies the input sheet through getInputVInfo(0) and must be set before loadObject.
    ''' </summary>
    Public m_parent_obj As frm操作指定
    Public theDataSet As DataSet
    Public summaryTable As DataTable
    Public summaryGrid As UltraGrid
    Public checkedListBox As CheckedListBox
    ''' <summary>
    ''' errCheck and setScript read both lists by index, so the item order set in loadObject must
    ''' not change.
    ''' </summary>
    Public checkedListBox2 As CheckedListBox
    Public selected_row As Integer = -1
    Private selected_key As String = ""

    ''' <summary>
    ''' The checks run in order and only the first failing one is reported; when 件数 is ticked, the
    ''' 集計 columns are not checked at all, so text columns pass.
    ''' </summary>
    Public Function errCheck() As Boolean
        summaryGrid.UpdateData()
        Dim keys As List(Of String) = clsColSelection.checkedNames(summaryTable, "分類")
        Dim vals As List(Of String) = clsColSelection.checkedNames(summaryTable, "集計")
        Dim msg As String = ""
        If keys.Count = 0 Then
            msg = "分類する列を選択して下さい。"
        ElseIf checkedListBox.CheckedIndices.Count = 0 Or checkedListBox2.CheckedIndices.Count = 0 Then
            msg = "集計項目と結果形式を選択して下さい。"
        ElseIf checkedListBox2.GetItemChecked(1) And keys.Count <> 2 Then
            msg = "クロス表には、分類する列を２つ選択して下さい。"
        ElseIf checkedListBox.GetItemChecked(0) = False Then
            If vals.Count = 0 Then msg = "集計する列を選択して下さい。"
            For Each row As DataRow In summaryTable.Rows
                ' 文字列 is the text typeName gives any type other than Integer or Double.
                If row("集計") = True And row("列属性") = "文字列" Then msg = "集計する列は数値の列にして下さい。"
            Next
        End If
        If msg <> "" Then
            MsgBox("集計: " & msg, MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    Public Sub loadObject()
        summaryTable = New DataTable("summaryTable")
        summaryTable.Columns.Add(New DataColumn("列名", GetType(String)))
        summaryTable.Columns.Add(New DataColumn("列属性", GetType(String)))
        ' Both role columns start unticked for every sheet column, unlike 列選択, where all start
        ' ticked.
        summaryTable.Columns.Add(New DataColumn("分類", GetType(Boolean)))
        summaryTable.Columns.Add(New DataColumn("集計", GetType(Boolean)))
        Dim viewer As ctlVmsDataViewer = m_parent_obj.getInputVInfo(0).body
        For i As Integer = 0 To viewer.nCol - 1
            summaryTable.Rows.Add(viewer.Title(i), clsColSelection.typeName(viewer.colType(i)), False, False)
        Next
        theDataSet = New DataSet("TopLevel")
        theDataSet.Tables.Add(summaryTable)
        summaryGrid.DataSource = theDataSet
        summaryGrid.UpdateMode = UpdateMode.OnUpdate
        With summaryGrid.DisplayLayout.Bands(0)
            .Columns("列名").Width = 150
            .Columns("列名").CellActivation = Activation.NoEdit
            .Columns("列属性").CellActivation = Activation.NoEdit
        End With

        checkedListBox.Items.Clear()
        ' Item positions carry meaning: 0 = 件数 in the first list; in the second, 0 = 一覧, 1 = クロス表
        ' and 2 = 構成比.
        checkedListBox.Items.AddRange(New Object() {"件数", "合計", "平均", "最大", "最小"})
        checkedListBox2.Items.Clear()
        checkedListBox2.Items.AddRange(New Object() {"一覧", "クロス表", "構成比"})
        ' 件数 and 一覧 start ticked, so a new tab passes errCheck once a grouping column is ticked.
        checkedListBox.SetItemChecked(0, True)
        checkedListBox2.SetItemChecked(0, True)
    End Sub

    Public Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only grid clicks can start a Shift-click fill; clicks from other controls are ignored.
        If sender Is summaryGrid Then
            clsColSelection.shiftClickFill(summaryGrid, summaryTable, e, selected_row, selected_key)
        End If
    End Sub

    ' For example 種類 grouped with 件数 and 合計 of 価格:
    '   key1={"種類"}; val1={"価格"}; result=summary(table,key1,val1,{"件数","合計"});
    ' クロス表 gives result=cross(table,key1); and 構成比 adds "構成比" to the totals.
    Public Sub setScript(ByRef script As clsScriptSheet, ByRef parent As frm操作指定, ByVal newSheetName As String)
        script.m_nInput = 1
        script.m_nOutput = 1
        ReDim script.m_inputName(1)
        ReDim script.m_outputName(1)
        ReDim script.m_inputDataSheet(1)
        ReDim script.m_outputDataSheet(1)
        summaryGrid.UpdateData()

        script.m_inputName(0) = parent.getInputVInfo(0).sheetName
        If newSheetName Is Nothing Then
            script.m_outputName(0) = CType(parent.m_parent_obj, clsDataViewerPanel).unique_name(script.m_inputName(0) & ".集計", Nothing, Nothing)
        Else
            script.m_outputName(0) = newSheetName
        End If
        script.m_inputDataSheet(0) = parent.getInputVInfo(0).body

        Dim s As String = "key1=" & clsColSelection.pattern(clsColSelection.checkedNames(summaryTable, "分類")) & ";" & vbCrLf
        ' クロス表 takes priority: the ticked totals and 集計 columns are then left out of the script.
        If checkedListBox2.GetItemChecked(1) Then
            s = s & "result=cross(table,key1);"
        Else
            Dim stats As New List(Of String)
            ' CheckedItems come in list order, e.g. 件数 and 合計 give {"件数","合計"}, with 構成比 appended
            ' last when ticked.
            For Each item As String In checkedListBox.CheckedItems
                stats.Add(item)
            Next
            If checkedListBox2.GetItemChecked(2) Then stats.Add("構成比")
            s = s & "val1=" & clsColSelection.pattern(clsColSelection.checkedNames(summaryTable, "集計")) & ";" & vbCrLf & _
                    "result=summary(table,key1,val1," & clsColSelection.pattern(stats) & ");"
        End If
        script.m_script_def = s
    End Sub

    ' 集計項目=..., 結果形式=..., then one line "name,type,分類,集計" (1 or 0) per column in use.
    Public Function saveInfoFile(ByVal fn As Short, ByRef needColName() As String) As Boolean
        summaryGrid.UpdateData()
        ' The two list lines come before the column lines; loadInfoFile tells them apart by their
        ' prefixes.
        PrintLine(fn, "集計項目=" & checkedText(checkedListBox))
        PrintLine(fn, "結果形式=" & checkedText(checkedListBox2))
        Dim title As String = m_parent_obj.getInputVInfo(0).sheetName
        Dim needs As New List(Of String)
        For Each row As DataRow In summaryTable.Rows
            If row("分類") = True Or row("集計") = True Then
                ' A column grouped but not totalled, e.g. 種類 of type 文字列, is written as
                ' "種類,文字列,1,0"; unused columns are not written.
                PrintLine(fn, row("列名") & "," & row("列属性") & "," & IIf(row("分類"), "1", "0") & "," & IIf(row("集計"), "1", "0"))
                needs.Add(title & "," & row("列名") & "," & row("列属性"))
            End If
        Next
        needs.Add("")
        ' Holds "sheet,column,type" for each column used in either role, then a closing empty
        ' entry.
        needColName = needs.ToArray()
        Return True
    End Function

    Public Function loadInfoFile(ByVal fn As Short, ByVal versionNo As Integer) As Boolean
        ' Reads until "$$$end" or end of file; lines without the two prefixes are column lines,
        ' and columns not listed keep the ticks they already have.
        While Not EOF(fn)
            Dim s As String = Trim(LineInput(fn))
            If s = "$$$end" Then Exit While
            If Mid(s, 1, Len("集計項目=")) = "集計項目=" Then
                setChecked(checkedListBox, Mid(s, Len("集計項目=") + 1))
            ElseIf Mid(s, 1, Len("結果形式=")) = "結果形式=" Then
                setChecked(checkedListBox2, Mid(s, Len("結果形式=") + 1))
            ElseIf s <> "" Then
                ' The fields are read back by position as saveInfoFile wrote them: name first,
                ' then the 分類 and 集計 flags as "1" or "0".
                Dim arr As Array = makeArray(s)
                For Each row As DataRow In summaryTable.Rows
                    ' A saved column no longer in the sheet matches no row and is ignored.
                    If row("列名") = arr(0) Then
                        row("分類") = (arr(2) = "1")
                        row("集計") = (arr(3) = "1")
                    End If
                Next
            End If
        End While
        summaryGrid.Refresh()
        Return True
    End Function

    ''' <summary>
    ''' Joins the ticked items with commas in list order; nothing ticked gives "".
    ''' </summary>
    Private Shared Function checkedText(ByVal list As CheckedListBox) As String
        Dim s As String = ""
        For Each item As String In list.CheckedItems
            If s <> "" Then s = s & ","
            s = s & item
        Next
        Return s
    End Function

    Private Shared Sub setChecked(ByVal list As CheckedListBox, ByVal names As String)
        Dim arr As Array = makeArray(names)
        For i As Integer = 0 To list.Items.Count - 1
            ' Every item is unticked first, so items missing from the saved text end up unticked
            ' instead of keeping their defaults.
            list.SetItemChecked(i, False)
        Next
        For i As Integer = 0 To list.Items.Count - 1
            ' Items are matched by text against the saved names; saved names that are not items
            ' are ignored.
            If Array.IndexOf(arr, list.Items(i)) >= 0 Then list.SetItemChecked(i, True)
        Next
    End Sub
End Class

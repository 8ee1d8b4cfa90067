' Keeps the row-selection conditions for one input sheet in two linked DataTables, shows them in
' an UltraGrid, and turns them into script text. topLevelTable holds one condition per row
' (column, and/or link, operator, target and that column's statistics), and conditionTable holds,
' under the same 行番号 key, one checkable row per distinct value of a string column; the
' DataRelation makes the grid show those as child band 1. loadObject must run first, after
' m_parent_obj and rowSelGrid are set, since it builds the tables, binds them and fills the column
' dropdown from the parent's first input viewer. Grid events then drive update_colName,
' fill_in_condition and update_select_mark, which rewrite both tables; get_defs and setScript read
' them to build the script, and saveInfoFile/loadInfoFile write and replay each condition as one
' text line.
Imports vmstudioDataViewer

''' <summary>
''' 条件指定画面内部のデータ管理のためのクラス
'''  ・条件選択画面用のテーブルデータの持ち方についてはここを見よ
'''  ・データオブジェクトのロード
''' </summary>
Public Class clsRowSelection

#Region "外部データ参照のため"
    ''' <summary>
    ''' Owning form; getInputVInfo()(0) supplies the viewer and sheet name used by loadObject,
    ''' update_colName, fill_in_condition and saveInfoFile, so it must be assigned before any of
    ''' them run.
    ''' </summary>
    Public m_parent_obj As vmsDataViewerPanel.frm操作指定

#End Region

#Region "データオブジェクト"
    ''' <summary>
    ''' Source of the 行番号 keys: add_one_row_to_topLevel increments it before each new row, so keys
    ''' run 1, 2, 3… and are not reused after a row is deleted; only CreateTopLevelTable resets it
    ''' to 0. loadInfoFile also reads it to find the pending blank row.
    ''' </summary>
    Dim ID_NUMBER As Integer = 0 'last issued ID number

    'データセットとデータテーブル自身(条件入力用テーブル)
    Public theDataSet As DataSet
    ''' <summary>
    ''' One row per condition, plus one trailing blank row that update_colName keeps at the end;
    ''' band 0 of rowSelGrid. Several methods treat its row index and the grid's band 0 row index as
    ''' the same number.
    ''' </summary>
    Public topLevelTable As DataTable
    ''' <summary>
    ''' Child rows for string conditions, keyed by 行番号 of their parent; fill_in_condition always
    ''' appends a key's rows together at the end, so each key's rows stay contiguous, which
    ''' get_start_cond_rowNo relies on.
    ''' </summary>
    Public conditionTable As DataTable

    ''' <summary>
    ''' Operator list built once in loadObject and attached per cell by update_colName only to
    ''' Integer and Double rows.
    ''' </summary>
    Public condOpValueList As Infragistics.Win.ValueList = Nothing

#End Region

#Region "行選択用UltraGridを参照"
    ''' <summary>
    ''' Grid bound to theDataSet in loadObject; must be assigned before loadObject is called.
    ''' </summary>
    Public rowSelGrid As Infragistics.Win.UltraWinGrid.UltraGrid

    'selected -1=wait for first click: >0 = select start row(会話レベル)
    Public selected_row As Integer = -1
    ''' <summary>
    ''' Anchor for Shift-click range selection, written by CellChange: selected_row is the child
    ''' index of the last clicked 選択 cell within its parent, and selected_key_row is that parent's
    ''' 行番号; a range is only made when the new click has the same key.
    ''' </summary>
    Public selected_key_row As Integer = -1

#End Region

#Region "エラーチェック"
    '現状で可能なエラーチェックを行う
    Public Function errCheck() As Boolean
        Return True
    End Function
#End Region

#Region "topLevelとconditionレベルの管理"
    ''' <summary>
    ''' Maps a 行番号 key to its index in topLevelTable by a linear scan; an unknown key returns 0,
    ''' which is indistinguishable from the first row.
    ''' </summary>
    Public Function get_real_topLevel_rowNo(ByVal keyRowNo As Integer) As Integer
        For rowNo As Integer = 0 To topLevelTable.Rows.Count - 1
            Dim row As DataRow = topLevelTable.Rows(rowNo)
            If CInt(row("行番号")) = keyRowNo Then
                Return rowNo
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Returns the table index of the first conditionTable row with the given key, or 0 if the key
    ''' has no child rows. Because a key's rows are contiguous, adding a child's position within its
    ''' parent to this gives its absolute index.
    ''' </summary>
    Public Function get_start_cond_rowNo(ByVal keyRowNo As Integer) As Integer
        For rowNo As Integer = 0 To conditionTable.Rows.Count - 1
            Dim row As DataRow = conditionTable.Rows(rowNo)
            If CInt(row("行番号")) = keyRowNo Then
                Return rowNo
            End If
        Next
        Return 0
    End Function

    '○対象欄、conditionレベル、見たく特定列のデータを設定し、topLevelの対象を更新する
    Public Sub update_select_mark(ByVal keyRowNo As Integer, ByVal start_row As Integer, ByVal end_row As Integer)
        Dim target As String
        Dim rowNo As Integer
        ' Turns a click (start_row = end_row) or a Shift-click range on 選択 cells into checkbox
        ' state and then rebuilds the parent's 対象 text; start_row and end_row arrive as indices
        ' among this key's child rows.
        Dim real_topLevel_rowNo As Integer = get_real_topLevel_rowNo(keyRowNo)
        '開始行/終了行にはtopLevel行の番号が入ってくる(つまり変換必須)
        '必要なdataRowNoに変換
        Dim dataRowNo As Integer = get_start_cond_rowNo(keyRowNo)
        ' Worked example: if key 3's children begin at table index 5 and the user clicks child 2
        ' then Shift-clicks child 4, start_row becomes 7 and end_row 9.
        start_row = start_row + dataRowNo
        end_row = end_row + dataRowNo
        Dim newState As Boolean
        ' The value read from the anchor row decides the state applied to the range; the anchor
        ' row itself is never changed here.
        newState = conditionTable.Rows(start_row)("選択")
        '検索値を設定
        selected_row = end_row
        ' Single click: only that row flips, relative to the value just read. Range: every row
        ' strictly between and the end row take the anchor's value, so in the example rows 8 and 9
        ' copy row 7; the Else branch does the same when the range runs upward.
        If start_row = end_row Then
            conditionTable.Rows(end_row)("選択") = Not newState
        Else '区間が発生している場合
            If start_row < end_row Then
                For rowNo = start_row + 1 To end_row - 1
                    conditionTable.Rows(rowNo)("選択") = newState
                Next rowNo
                conditionTable.Rows(end_row)("選択") = newState
            Else
                For rowNo = end_row + 1 To start_row - 1
                    conditionTable.Rows(rowNo)("選択") = newState
                Next rowNo
                conditionTable.Rows(end_row)("選択") = newState
            End If
        End If
        '対象欄データを再設定
        target = ""
        ' 対象 is rebuilt from scratch in table order, so with "A" and "C" checked under this key it
        ' becomes "A,C" regardless of click order; with nothing checked it stays empty.
        For rowNo = 0 To conditionTable.Rows.Count - 1
            If (conditionTable.Rows(rowNo)("行番号") = keyRowNo) AndAlso (conditionTable.Rows(rowNo)("選択") = True) Then
                If target = "" Then
                    target = conditionTable.Rows(rowNo)("内容")
                Else
                    target = target & "," & conditionTable.Rows(rowNo)("内容")
                End If
            End If
        Next rowNo
        ' The key is converted to a table index here because the parent's position can differ from
        ' its key once rows have been deleted.
        topLevelTable.Rows(real_topLevel_rowNo)("対象") = target
    End Sub

    ''' <summary>
    ''' Called when a column is picked (or reloaded) for the condition at grid/table index realRowNo
    ''' with key keyRowNo; resets the row, reads the column's type and statistics from the first
    ''' input viewer, sets up the row's cells for that type, and keeps one blank row at the end of
    ''' topLevelTable.
    ''' </summary>
    Public Sub update_colName(ByVal colName As String, ByVal realRowNo As Integer, ByVal keyRowNo As Integer)
        Dim inputIvInfo As Array = Me.m_parent_obj.getInputVInfo()
        Dim tblViewer As ctlVmsDataViewer = inputIvInfo(0).body
        Dim Rrow As DataRow
        Dim stat() As Double
        Dim sat() As Double
        Rrow = topLevelTable.Rows(realRowNo)
        Rrow("列名") = colName
        ' Clearing the column deletes the condition only when it is not the last row; the last row
        ' stays as the pending blank row, so at least one row always remains.
        If Trim(colName) = "" Then
            '末端行空欄!?
            If realRowNo < (topLevelTable.Rows.Count - 1) Then
                clear_topLevel(realRowNo, keyRowNo)
            Else
                'do_nothing.
            End If
        Else
            'In delegate mode,this case don't use in future feature.
            Rrow("対象") = ""
            ' Target and statistics are emptied first so values from a previously chosen column
            ' never carry over; string columns keep these statistics empty.
            Rrow("最小") = ""
            Rrow("最大") = ""
            Rrow("平均") = ""
            ' Integer and Double columns become numeric conditions with default operator ＞ and no
            ' child rows; every other type is handled as a list of values.
            If tblViewer.colType(colName) Is GetType(Integer) Then
                '==Integer datatype row(stat[0-1-2] = max-min-avr)
                stat = tblViewer.getOneColStat(colName)
                Rrow("列属性") = "整数"
                Rrow("条件演算") = "＞"
                clear_condition(keyRowNo)
                ' Per the existing note, getOneColStat returns max, min, average at indices 0, 1,
                ' 2, so index 1 goes to 最小 and 0 to 最大; the numbers are stored into string
                ' columns.
                Rrow("最小") = stat(1)
                Rrow("最大") = stat(0)
                Rrow("平均") = stat(2)
                '条件演算 : "＞","≧","＝","≦","＜","≠"
                rowSelGrid.Rows(realRowNo).Cells("条件演算").ValueList = condOpValueList
                ' These per-cell settings override the column-wide NoEdit/TabStop defaults set in
                ' loadObject, so only numeric rows get an editable operator dropdown and a typed
                ' target.
                rowSelGrid.Rows(realRowNo).Cells("条件演算").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                rowSelGrid.Rows(realRowNo).Cells("条件演算").Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                rowSelGrid.Rows(realRowNo).Cells("対象").Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                rowSelGrid.Rows(realRowNo).Cells("条件演算").TabStop = Infragistics.Win.DefaultableBoolean.True
                rowSelGrid.Rows(realRowNo).Cells("対象").TabStop = Infragistics.Win.DefaultableBoolean.True
            ElseIf tblViewer.colType(colName) Is GetType(Double) Then
                '==Double datatype row??
                Rrow("列属性") = "実数"
                Rrow("条件演算") = "＞"
                clear_condition(keyRowNo)
                sat = tblViewer.getOneColStat(colName)
                Rrow("最小") = sat(1)
                Rrow("最大") = sat(0)
                Rrow("平均") = sat(2)
                '条件演算 : "＞","≧","＝","≦","＜","≠"
                rowSelGrid.Rows(realRowNo).Cells("条件演算").ValueList = condOpValueList
                rowSelGrid.Rows(realRowNo).Cells("条件演算").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
                rowSelGrid.Rows(realRowNo).Cells("条件演算").Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                rowSelGrid.Rows(realRowNo).Cells("対象").Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                rowSelGrid.Rows(realRowNo).Cells("条件演算").TabStop = Infragistics.Win.DefaultableBoolean.True
                rowSelGrid.Rows(realRowNo).Cells("対象").TabStop = Infragistics.Win.DefaultableBoolean.True
            Else
                '==String dataype(always excute on machine dependant XP)
                Rrow("列属性") = "文字列"
                ' String rows use the fixed text 次のいずれか as operator and lock both cells; their
                ' target is built only by ticking child rows, via update_select_mark.
                Rrow("条件演算") = "次のいずれか"
                rowSelGrid.Rows(realRowNo).Cells("条件演算").ValueList = Nothing
                rowSelGrid.Rows(realRowNo).Cells("条件演算").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default
                rowSelGrid.Rows(realRowNo).Cells("条件演算").Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                rowSelGrid.Rows(realRowNo).Cells("対象").Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                rowSelGrid.Rows(realRowNo).Cells("条件演算").TabStop = Infragistics.Win.DefaultableBoolean.False
                rowSelGrid.Rows(realRowNo).Cells("対象").TabStop = Infragistics.Win.DefaultableBoolean.False
                ' Rebuilds this key's child rows from the column's distinct values;
                ' fill_in_condition clears the old ones itself.
                fill_in_condition(colName, tblViewer.colType(colName), realRowNo, keyRowNo)
                With rowSelGrid.Rows(realRowNo)
                    ' Expands the row so the new child checkboxes are visible at once.
                    .ExpandAll()
                End With
            End If
            '+whether  last row pending?
            If realRowNo = (topLevelTable.Rows.Count - 1) Then
                ' Filling in the last row appends a fresh blank row, so there is always an empty
                ' row to start the next condition; loadInfoFile depends on this to advance to the
                ' next line's row.
                add_one_row_to_topLevel()
            Else
                'empty.
            End If
        End If
    End Sub


    ''' <summary>
    ''' Appends a blank condition row with the next key; only the very first row ever issued (key 1)
    ''' gets an empty and/or link, and every later row defaults to かつ.
    ''' </summary>
    Public Sub add_one_row_to_topLevel()
        '新規追加行の作成と追加
        Dim newRow As DataRow
        newRow = topLevelTable.NewRow()
        ID_NUMBER = ID_NUMBER + 1
        If ID_NUMBER = 1 Then
            newRow("条件結合") = ""
        Else
            newRow("条件結合") = "かつ"
        End If
        ' The key comes from ID_NUMBER after the increment, so the first row after
        ' CreateTopLevelTable has key 1.
        newRow("行番号") = ID_NUMBER
        newRow("列名") = ""
        newRow("列属性") = ""
        newRow("条件演算") = ""
        newRow("対象") = ""
        newRow("最小") = ""
        newRow("最大") = ""
        newRow("平均") = ""
        topLevelTable.Rows.Add(newRow)
    End Sub

    ''' <summary>
    ''' Builds an empty topLevelTable with nine columns and one blank row; the statistics columns
    ''' are strings, so numbers written by update_colName are stored as text and an empty value is
    ''' the empty string.
    ''' </summary>
    Public Sub CreateTopLevelTable()
        ID_NUMBER = 0
        'データセット
        'データテーブル topLevelTable : 指標選択テーブル
        topLevelTable = New DataTable("topLevelTable")
        '行番号
        Dim column As DataColumn = New DataColumn("行番号", GetType(System.Int32))
        topLevelTable.Columns.Add(column)
        '条件結合
        column = New DataColumn("条件結合", GetType(System.String))
        topLevelTable.Columns.Add(column)
        '列名
        column = New DataColumn("列名", GetType(System.String))
        topLevelTable.Columns.Add(column)
        '列の属性
        column = New DataColumn("列属性", GetType(System.String))
        topLevelTable.Columns.Add(column)
        '条件演算
        column = New DataColumn("条件演算", GetType(System.String))
        topLevelTable.Columns.Add(column)
        '対象
        column = New DataColumn("対象", GetType(System.String))
        topLevelTable.Columns.Add(column)
        '最小
        column = New DataColumn("最小", GetType(System.String))
        topLevelTable.Columns.Add(column)
        '最大
        column = New DataColumn("最大", GetType(System.String))
        topLevelTable.Columns.Add(column)
        '平均
        column = New DataColumn("平均", GetType(System.String))
        topLevelTable.Columns.Add(column)
        ' Resetting ID_NUMBER above makes this first row key 1.
        add_one_row_to_topLevel()
    End Sub

    ''' <summary>
    ''' Removes a condition's child rows first and then the condition row itself, but never removes
    ''' the only remaining row.
    ''' </summary>
    Private Sub clear_topLevel(ByVal realRowNo As Integer, ByVal keyRowNo As Integer)
        clear_condition(keyRowNo)
        If topLevelTable.Rows.Count <= 1 Then
            Exit Sub
        Else
            '特定の行を削除するよう変更
            topLevelTable.Rows(realRowNo).Delete()
        End If
    End Sub

    '今回の対象となっていた行を削除する(ここに第3の削除パスが誕生!)
    Private Sub clear_condition(ByVal keyRowNo)
        Dim D_row As DataRow
        ' Runs from the last index down so that removing a row does not shift the indices still to
        ' be visited; the key is compared with CInt because the parameter has no declared type.
        For rowNo As Integer = conditionTable.Rows.Count - 1 To 0 Step -1
            D_row = conditionTable.Rows(rowNo)
            If CInt(D_row("行番号")) = keyRowNo Then
                conditionTable.Rows(rowNo).Delete()
            End If
        Next rowNo
    End Sub

#End Region

#Region "条件の制御"
    '本来はFillInCondになるはず..
    Public Sub fill_in_condition(ByVal colName As String, ByVal colType As System.Type, ByVal realRowNo As Integer, ByVal keyRowNo As Integer)
        Dim list As Array
        Dim i As Integer
        Dim n() As Integer
        Dim newRow As DataRow
        Dim inputIvInfo As Array = Me.m_parent_obj.getInputVInfo()
        Dim tblViewer As ctlVmsDataViewer = inputIvInfo(0).body
        ' Old child rows for this key are always removed first, so a blank column name leaves the
        ' key with no children.
        clear_condition(keyRowNo)
        If Trim(colName) = "" Then
            Exit Sub
        ElseIf colType Is GetType(String) Then
            'データの種類がStringの時、データテーブルへ挿入
            list = tblViewer.getOneColLevel(colName, n)
            '新規条件行に値を設定
            For i = 0 To list.Length - 2
                ' getOneColLevel returns the values and fills n with one count per value; the loop
                ' stops at list.Length - 2, so the last element of list is not turned into a row.
                ' Each row starts unticked.
                newRow = conditionTable.NewRow
                newRow("行番号") = keyRowNo
                newRow("選択") = False
                newRow("内容") = list(i)
                newRow("件数") = n(i)
                conditionTable.Rows.Add(newRow)
            Next i
        Else
            'データの種類がString以外の時、新規行を追加(切り替え後)
            newRow = conditionTable.NewRow
            ' Types other than String get a single placeholder child with empty 内容 and count 0.
            newRow("行番号") = keyRowNo
            newRow("選択") = False
            newRow("内容") = ""
            newRow("件数") = 0
            conditionTable.Rows.Add(newRow)
        End If
    End Sub

    ''' <summary>
    ''' Builds the empty child table with key, checkbox, value text and count columns; rows are
    ''' added only by fill_in_condition.
    ''' </summary>
    Public Sub CreateConditionTable()
        '条件テーブル conditionTable : テーブル間の結合を定義するテーブル
        '条件テーブルの列(4列）
        conditionTable = New DataTable("conditionTable")
        '行番号
        Dim column As DataColumn = New DataColumn("行番号", GetType(System.Int32))
        conditionTable.Columns.Add(column)
        '選択
        column = New DataColumn("選択", GetType(System.Boolean))
        conditionTable.Columns.Add(column)
        '内容
        column = New DataColumn("内容", GetType(System.String))
        conditionTable.Columns.Add(column)
        '件数
        column = New DataColumn("件数", GetType(System.Int32))
        conditionTable.Columns.Add(column)
    End Sub

#End Region

#Region "データセットの生成とロード"
    ''' <summary>
    ''' Builds both tables, puts them in one DataSet, and relates them on 行番号 so a bound grid shows
    ''' conditionTable rows as children of each topLevelTable row.
    ''' </summary>
    Public Sub CreateDataSet()
        '---テーブルを作る---

        Call CreateTopLevelTable()
        Call CreateConditionTable()

        '指標選択テーブルを持つデータセットの作成（空）
        theDataSet = New DataSet("TopLevel")
        theDataSet.Tables.Add(topLevelTable)
        theDataSet.Tables.Add(conditionTable)

        'リレーション作成
        Dim dr As DataRelation
        ' The final False means no constraints are created, so topLevelTable does not enforce
        ' unique keys and child rows are not checked against an existing parent.
        dr = New DataRelation("行番_行番", theDataSet.Tables("topLevelTable").Columns("行番号"), theDataSet.Tables("conditionTable").Columns("行番号"), False)
        theDataSet.Relations.Add(dr)
    End Sub

    '===データビュー、ルックアンドフィール系
    Public Sub loadObject()
        ' Entry point: rebuilds the whole DataSet (losing any earlier conditions and resetting
        ' keys), binds it to the grid, and then applies layout, dropdowns, column widths, edit
        ' locks and tab order.
        CreateDataSet()
        rowSelGrid.DataSource = theDataSet
        ' Edits are pushed to the DataTables on each cell change or loss of focus, which event
        ' handlers and get_defs rely on when they read the tables.
        rowSelGrid.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        'setup "look"
        With rowSelGrid.DisplayLayout
            .LoadStyle = Infragistics.Win.UltraWinGrid.LoadStyle.LoadOnDemand
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .Override.NullText = ""
        End With
        Dim bs As Color = Color.White
        Dim fg As Color = Color.Blue
        With rowSelGrid.DisplayLayout.Override.HeaderAppearance
            .BackColor = Color.FromArgb(247, 247, 249)
            .BackColor2 = Color.FromArgb(168, 167, 191)
            .BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
            .FontData.BoldAsString = "True"
            .ForeColor = Color.Black
            .TextHAlign = Infragistics.Win.HAlign.Center
            .ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
        End With
        With rowSelGrid.DisplayLayout.Override.RowSelectorAppearance
            .BackColor = Color.FromArgb(247, 247, 249)
            .BackColor2 = Color.FromArgb(168, 167, 191)
            .BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        End With
        rowSelGrid.DisplayLayout.Override.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        rowSelGrid.DisplayLayout.Override.CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
        rowSelGrid.DisplayLayout.Override.CellAppearance.FontData.BoldAsString = "False"

        With rowSelGrid.DisplayLayout
            ' The dropdowns are created only when the grid has no 列名 value list yet; on a later
            ' call the existing lists are kept and condOpValueList is not rebuilt.
            If .ValueLists.Exists("列名") Then
                'nice!
            Else
                '=====列選択のドロップダウンリスト作成=====
                '====条件演算式のドロップダウンリスト作成====
                condOpValueList = New Infragistics.Win.ValueList
                ' Operator symbols here must match the strings get_defs compares against, or that
                ' row produces no condition.
                With condOpValueList
                    .ValueListItems.Add("＞")
                    .ValueListItems.Add("≧")
                    .ValueListItems.Add("＝")
                    .ValueListItems.Add("＜")
                    .ValueListItems.Add("≦")
                    .ValueListItems.Add("≠")
                End With
                condOpValueList.Appearance.FontData.BoldAsString = "False"
                '==縦方向の列=列選択作成=
                Dim valList As Infragistics.Win.ValueList
                ' Column choices are a blank entry followed by every title of the first input
                ' viewer, in column order; choosing the blank entry clears the condition through
                ' update_colName.
                valList = rowSelGrid.DisplayLayout.ValueLists.Add("列名")
                valList.ValueListItems.Add("")

                Dim viewer As ctlVmsDataViewer
                Dim inputVInfo As Array = Me.m_parent_obj.getInputVInfo
                viewer = inputVInfo(0).body

                For i As Integer = 0 To viewer.nCol - 1
                    valList.ValueListItems.Add(viewer.get_Title(i))
                Next i
                valList.Appearance.FontData.BoldAsString = "False"
                rowSelGrid.DisplayLayout.Bands(0).Columns("列名").ValueList = valList
                rowSelGrid.DisplayLayout.Bands(0).Columns("列名").DefaultCellValue = valList.ValueListItems(0).DisplayText
                ' The second assignment wins, so new rows default to an empty column name.
                rowSelGrid.DisplayLayout.Bands(0).Columns("列名").DefaultCellValue = ""
                rowSelGrid.DisplayLayout.Bands(0).Columns("列名").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
            End If

            '===列の隠蔽===
            .Bands(0).Columns("行番号").Hidden = True
            ' The key column is needed by the relation and event handlers but hidden in both
            ' bands.
            .Bands(1).Columns("行番号").Hidden = True
            '===フレームその他のカスタマイズ===
            .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
            .Override.NullText = ""
            .Override.ExpansionIndicator = Infragistics.Win.UltraWinGrid.ShowExpansionIndicator.CheckOnDisplay
        End With

        'view settings-format(文字列指定のみのため適応外)
        rowSelGrid.DisplayLayout.Bands(0).Columns("最小").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        rowSelGrid.DisplayLayout.Bands(0).Columns("最大").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        rowSelGrid.DisplayLayout.Bands(0).Columns("平均").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        rowSelGrid.DisplayLayout.Bands(0).Columns("列名").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        rowSelGrid.DisplayLayout.Bands(0).Columns("対象").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        '簡易理解のため、ギリギリまで列幅を設定
        rowSelGrid.DisplayLayout.Bands(0).Columns("条件結合").Width = 70
        rowSelGrid.DisplayLayout.Bands(0).Columns("列名").Width = 100
        rowSelGrid.DisplayLayout.Bands(0).Columns("列属性").Width = 60
        rowSelGrid.DisplayLayout.Bands(0).Columns("最大").Width = 50
        rowSelGrid.DisplayLayout.Bands(0).Columns("最小").Width = 50
        rowSelGrid.DisplayLayout.Bands(0).Columns("平均").Width = 50

        'view settings-protecting
        rowSelGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit
        ' The and/or link is not directly editable; it changes only by clicking it (MouseDown) or
        ' pressing Space on it (KeyDown).
        rowSelGrid.DisplayLayout.Bands(0).Columns("条件結合").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        rowSelGrid.DisplayLayout.Bands(0).Columns("列属性").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        rowSelGrid.DisplayLayout.Bands(0).Columns("条件演算").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        rowSelGrid.DisplayLayout.Bands(0).Columns("対象").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
        rowSelGrid.DisplayLayout.Bands(0).Columns("最大").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        rowSelGrid.DisplayLayout.Bands(0).Columns("最小").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        rowSelGrid.DisplayLayout.Bands(0).Columns("平均").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        rowSelGrid.DisplayLayout.Bands(1).Columns("内容").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        rowSelGrid.DisplayLayout.Bands(1).Columns("件数").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
        'タブストップ
        rowSelGrid.DisplayLayout.Bands(0).Columns("条件演算").TabStop = False
        rowSelGrid.DisplayLayout.Bands(0).Columns("列属性").TabStop = False
        rowSelGrid.DisplayLayout.Bands(0).Columns("最大").TabStop = False
        rowSelGrid.DisplayLayout.Bands(0).Columns("最小").TabStop = False
        rowSelGrid.DisplayLayout.Bands(0).Columns("平均").TabStop = False
        rowSelGrid.DisplayLayout.Bands(1).Columns("内容").TabStop = False
        rowSelGrid.DisplayLayout.Bands(1).Columns("件数").TabStop = False
        rowSelGrid.TabIndex = 1
        rowSelGrid.DisplayLayout.TabNavigation = Infragistics.Win.UltraWinGrid.TabNavigation.NextCell

    End Sub
#End Region

#Region "イベント(主に複数回使われるイベント)"
    '以降はイベントの設定
    Public Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        '左ボタンのとき
        If e.Button = Windows.Forms.MouseButtons.Left Then
            '-- UltraWinGrid --
            ' マウス座標
            Dim mouse_pos As Point = New Point(e.X, e.Y)
            Dim clickUIElement As Infragistics.Win.UIElement
            Dim cell As Infragistics.Win.UltraWinGrid.UltraGridCell
            Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow
            '左上端からのマウス座標
            Dim pos As Point = mouse_pos
            ' Hit-tests the click point against the grid's UI elements to find the cell under the
            ' mouse; a click on nothing returns at once.
            clickUIElement = Me.rowSelGrid.DisplayLayout.UIElement.ElementFromPoint(pos)
            '何もない場所をクリックした場合
            If clickUIElement Is Nothing Then Exit Sub
            'OLE以外のとき
            On Error Resume Next
            ' From here any runtime error is skipped and execution continues at the next
            ' statement.
            cell = CType(clickUIElement.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridCell)), Infragistics.Win.UltraWinGrid.UltraGridCell)
            'LV.4に収まらない！未関連か！？
            If cell Is Nothing Then Exit Sub
            row = CType(clickUIElement.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridRow)), Infragistics.Win.UltraWinGrid.UltraGridRow)
            Dim colName As String = cell.Column.Header.Caption
            ' Toggles かつ and または; an empty link (the first row) is left unchanged. The grid row
            ' index is used directly as the topLevelTable index.
            If "条件結合".Equals(colName) Then
                If "かつ".Equals(cell.Text) Then
                    '「かつ」である場合の処理(「または」にする)
                    topLevelTable.Rows(cell.Row.Index)("条件結合") = "または"
                ElseIf "または".Equals(cell.Text) Then
                    '「または」である場合の処理(「かつ」にする)
                    topLevelTable.Rows(cell.Row.Index)("条件結合") = "かつ"
                End If
            End If
            ' Commits pending edits and repaints after every left click that hits a cell, not only
            ' after a toggle.
            rowSelGrid.UpdateData()
            rowSelGrid.Refresh()
        End If
    End Sub

    '選択値を列の対象に追加
    Public Sub AfterCellListCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs)
        ' Fires when a dropdown closes; only the column-name dropdown matters, and it passes the
        ' chosen text, the band 0 row index and the hidden key to update_colName.
        If "列名".Equals(e.Cell.Column.Key) Then
            update_colName(e.Cell.Row.Cells("列名").Text, e.Cell.Row.Index, e.Cell.Row.Cells("行番号").Value)
        End If
    End Sub

    Public Sub KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Key As Integer
        ' Errors, such as when no cell is active, are skipped rather than raised.
        On Error Resume Next
        If "列名".Equals(rowSelGrid.ActiveCell.Column.Key) Then
            ' Key codes 38 and 40 are the Up and Down arrows, which open the dropdown; 9 is Tab,
            ' which expands the row to show its value list.
            If e.KeyValue = 38 Or e.KeyValue = 40 Then
                rowSelGrid.ActiveCell.DroppedDown = True
            ElseIf e.KeyValue = 9 Then
                Me.rowSelGrid.ActiveRow.ExpandAll()
            Else
                'empty.
            End If
        ElseIf "条件演算".Equals(rowSelGrid.ActiveCell.Column.Key) And (e.KeyValue = 38 Or e.KeyValue = 40) Then
            rowSelGrid.ActiveCell.DroppedDown = True
        ElseIf "条件結合".Equals(rowSelGrid.ActiveCell.Column.Key) Then
            ' 32 is Space, which toggles the and/or link the same way a click does in MouseDown.
            If e.KeyValue = 32 Then
                If "かつ".Equals(rowSelGrid.ActiveCell.Text) Then
                    'topLevelの直接刷り込み処理か！？
                    '「かつ」である場合の処理(「または」にする)
                    topLevelTable.Rows(rowSelGrid.ActiveCell.Row.Index)("条件結合") = "または"
                ElseIf "または".Equals(rowSelGrid.ActiveCell.Text) Then
                    '「または」である場合の処理(「かつ」にする)
                    topLevelTable.Rows(rowSelGrid.ActiveCell.Row.Index)("条件結合") = "かつ"
                Else
                    'empty.
                End If
            End If
        ElseIf "選択".Equals(rowSelGrid.ActiveCell.Column.Key) Then
            If e.KeyValue = 32 Then
                ' Space on a checkbox only reads the key and repaints; the selection itself is
                ' handled in CellChange.
                Key = rowSelGrid.ActiveCell.Row.Cells("行番号").Text
                Me.rowSelGrid.Refresh()
            End If
        End If
    End Sub

    '内容が変更された場合
    Public Sub CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs)
        '条件定義レベルでの選択操作
        If e.Cell.Column.ToString = "選択" Then
            ' Key of the parent condition, read from the hidden key cell of the active child row.
            Dim keyRowNo As Integer = rowSelGrid.ActiveCell.Row.Cells("行番号").Text
            Dim shiftFlag As Short
            ' Keys.Shift is 65536, Control 131072 and Alt 262144, so dividing by 65536 gives 1
            ' only for Shift alone; Shift+Ctrl gives 3 and falls back to a single toggle.
            shiftFlag = Control.ModifierKeys \ 65536
            '修飾キーが押されており
            If (shiftFlag = 1) And (selected_row >= 0) And (selected_key_row = keyRowNo) Then
                ' A range is made only from an existing anchor under the same parent; otherwise
                ' the click toggles just this row.
                update_select_mark(keyRowNo, selected_row, e.Cell.Row.Index)
            Else
                update_select_mark(keyRowNo, e.Cell.Row.Index, e.Cell.Row.Index)
            End If
            ' The clicked row becomes the next anchor, as a child index within its parent.
            selected_row = e.Cell.Row.Index
            selected_key_row = keyRowNo
        End If
        Return
    End Sub
#End Region

#Region "調整関連"
    ''' <summary>
    ''' Builds the script pieces for topLevelTable row idx and returns True when this row was turned
    ''' into a definition; it returns False, leaving the ByRef outputs unchanged, for a blank column
    ''' or for a string row with nothing selected.
    ''' </summary>
    Public Function get_defs(ByVal idx As Integer, ByRef condDefStr As String, ByRef condStr As String, ByRef andOrStr As String) As Boolean
        Dim theRow As DataRow
        Dim topRow As DataRow
        Dim changeFlag As Boolean = False
        Dim rowNo As Integer
        topRow = topLevelTable.Rows(idx)

        '有効な行？
        If Trim(topRow("列名")) <> "" Then
            ' The link is returned as stored; setScript ignores it for the first non-empty
            ' condition.
            andOrStr = topRow("条件結合")

            ' String rows: 対象 only gates the output, while the value list is recomputed from the
            ' ticked child rows.
            If "文字列".Equals(topRow("列属性")) Then
                If Trim(topRow("対象")) <> "" Then
                    ' The pattern name follows the row position, so row index 0 gives pat1.
                    Dim name As String = "pat" & CStr(idx + 1)

                    condDefStr = ""
                    condStr = ""

                    For rowNo = 0 To conditionTable.Rows.Count - 1
                        theRow = conditionTable.Rows(rowNo)
                        If (theRow("行番号") = topRow("行番号")) And (theRow("選択") = True) Then
                            If condDefStr = "" Then
                                condDefStr = """" & theRow("内容") & """"
                            Else
                                condDefStr = condDefStr & ",""" & theRow("内容") & """"
                            End If
                        End If
                    Next

                    ' Example: ticked values A and C in column X at index 0 give condDefStr
                    ' pat1={"A","C"}; and condStr belong(table("X"),pat1).
                    condDefStr = name & "={" & condDefStr & "};"
                    condStr = "belong(table(""" & topRow("列名") & """)," & name & ")"
                    changeFlag = True
                End If
            Else
                condDefStr = ""
                condStr = ""

                If "＞".Equals(topRow("条件演算")) Then
                    ' Numeric rows read the target from the grid cell text rather than the
                    ' DataTable; ≧ with target 10 on column X gives table("X")>=10, and an
                    ' operator outside the six known symbols leaves condStr empty.
                    condStr = "table(""" & topRow("列名") & """)>" & Trim(Me.rowSelGrid.Rows(idx).Cells("対象").Text)
                ElseIf "≧".Equals(topRow("条件演算")) Then
                    condStr = "table(""" & topRow("列名") & """)>=" & Trim(Me.rowSelGrid.Rows(idx).Cells("対象").Text)
                ElseIf "＝".Equals(topRow("条件演算")) Then
                    condStr = "table(""" & topRow("列名") & """)==" & Trim(Me.rowSelGrid.Rows(idx).Cells("対象").Text)
                ElseIf "＜".Equals(topRow("条件演算")) Then
                    condStr = "table(""" & topRow("列名") & """)<" & Trim(Me.rowSelGrid.Rows(idx).Cells("対象").Text)
                ElseIf "≦".Equals(topRow("条件演算")) Then
                    condStr = "table(""" & topRow("列名") & """)<=" & Trim(Me.rowSelGrid.Rows(idx).Cells("対象").Text)
                ElseIf "≠".Equals(topRow("条件演算")) Then
                    condStr = "table(""" & topRow("列名") & """)!=" & Trim(Me.rowSelGrid.Rows(idx).Cells("対象").Text)
                End If
                ' An empty target drops the condition but the row still reports True with empty
                ' strings.
                If Trim(Me.rowSelGrid.Rows(idx).Cells("対象").Text) = "" Then
                    condStr = ""
                End If
                changeFlag = True

            End If
        End If
        Return changeFlag
    End Function

    'スクリプト生成
    Public Sub setScript( _
                    ByRef script As clsScriptSheet, _
                    ByRef parent As frm操作指定, _
                    ByVal newSheetName As String _
                )
        ' Fills script with one input sheet, one output sheet and the script text built from every
        ' condition row; the arrays are sized for two entries but only index 0 is set.
        Dim condStr As String
        Dim andOrs() As String
        Dim conds() As String
        Dim condDefs() As String
        Dim script_def As String

        script.m_nInput = 1
        script.m_nOutput = 1
        ReDim script.m_inputName(1)
        ReDim script.m_outputName(1)
        ReDim script.m_inputDataSheet(1)
        ReDim script.m_outputDataSheet(1)

        'スクリプト定義関連
        script.m_inputName(0) = parent.getInputVInfo(0).sheetName
        If newSheetName Is Nothing Then
            ' Without a given name the output is named from the input sheet name plus .行選択, passed
            ' through the panel's unique_name.
            script.m_outputName(0) = CType(parent.m_parent_obj, clsDataViewerPanel).unique_name(script.m_inputName(0) & ".行選択", Nothing, Nothing)
        Else
            script.m_outputName(0) = newSheetName
        End If
        script.m_inputDataSheet(0) = parent.getInputVInfo(0).body
        script_def = ""

        '命令部定義
        Dim i As Integer
        ' One slot per condition row (plus one unused); rows rejected by get_defs are blanked so
        ' later loops can skip them.
        ReDim conds(Me.topLevelTable.Rows.Count)
        ReDim condDefs(Me.topLevelTable.Rows.Count)
        ReDim andOrs(Me.topLevelTable.Rows.Count)

        For i = 0 To Me.topLevelTable.Rows.Count - 1
            If Not get_defs(i, condDefs(i), conds(i), andOrs(i)) Then
                condDefs(i) = ""
                conds(i) = ""
                andOrs(i) = ""
            End If
        Next i

        script_def = ""
        ' Each non-empty pattern definition goes on its own line, in row order, ahead of the
        ' selection statement.
        For i = 0 To Me.topLevelTable.Rows.Count - 1
            If Trim(condDefs(i)) <> "" Then
                If script_def = "" Then
                    script_def = condDefs(i) & vbCrLf
                Else
                    script_def = script_def & condDefs(i) & vbCrLf
                End If
            End If
        Next

        condStr = ""
        For i = 0 To Me.topLevelTable.Rows.Count - 1
            If Trim(conds(i)) <> "" Then
                If condStr = "" Then
                    condStr = conds(i)
                Else
                    ' Each condition after the first is joined by its own row's link: または gives
                    ' or, anything else gives and; no parentheses are added, so grouping follows
                    ' the script language's own precedence.
                    If andOrs(i) = "または" Then
                        condStr = condStr & " or " & conds(i)
                    Else
                        condStr = condStr & " and " & conds(i)
                    End If
                End If
            End If
        Next

        ' Example: pat1 from row 0 plus row 1 "table("Y")>5" linked by または gives pat1={"A"}; then
        ' result=sel( belong(table("X"),pat1) or table("Y")>5,table);. With no condition, the
        ' script is empty.
        If condStr <> "" Then
            If script_def = "" Then
                script_def = "result=sel( " & condStr & ",table);"
            Else
                script_def = script_def & "result=sel( " & condStr & ",table);"
            End If
        End If

        script.m_script_def = script_def
    End Sub

#Region "条件定義の保存ファイル読み書き"
    '==============条件定義内容をファイルに書き込むサブルーチン==============
    Public Function saveInfoFile(ByVal fn As Short, ByRef needColName() As String) As Boolean
        ' Writes one comma-separated line per condition with a column name to the open file number
        ' fn, and fills needColName with the sheet, column and type each saved condition needs.
        Dim rowNo As Integer
        Dim str As String
        Dim row As DataRow
        Dim Changed As Boolean
        Dim title As String
        ' Pushes pending grid edits into the DataTables so typed targets are included.
        Me.rowSelGrid.UpdateData()
        ' needColName gets Count + 2 slots; entries for rows with a blank column name stay empty.
        ReDim needColName(Me.topLevelTable.Rows.Count + 1)
        For rowNo = 0 To Me.topLevelTable.Rows.Count
            needColName(rowNo) = ""
        Next rowNo
        Dim inputIvInfo As Array = Me.m_parent_obj.getInputVInfo()
        title = inputIvInfo(0).sheetName
        For rowNo = 0 To Me.topLevelTable.Rows.Count - 1
            row = Me.topLevelTable.Rows(rowNo)
            If Trim(row("列名")) <> "" Then
                ' Example: sheet S, column X, type 整数 gives S,X,整数.
                needColName(rowNo) = title & "," & row("列名") & "," & row("列属性")
                str = row("条件結合") & "," & row("列名") & "," & row("列属性") & "," & row("条件演算") & "," & row("対象")
                ' Field order is link, column, type, operator, target; for string rows the target
                ' is itself comma-joined, so each ticked value becomes a further field, which
                ' loadInfoFile reads from index 4 on.
                PrintLine(fn, str)
            End If
        Next
        Return Changed
    End Function

    '===============条件定義内容を読み込む関数===============
    Public Function loadInfoFile(ByVal fn As Short, ByVal versionNo As Integer) As Boolean
        ' Replays lines written by saveInfoFile from file number fn, one condition per line, until
        ' end of file or a line reading $$$end; blank lines are skipped.
        Dim Changed As Boolean
        Dim arr As Array
        Dim cond As DataRow
        Dim topCond As DataRow
        Dim idx As Integer
        Dim item As Integer
        Dim str As String
        Dim first As Integer = 0
        ' Key of the current pending blank row; it is also used as key minus one for the table
        ' index, which matches only while keys and positions line up, as in a freshly built table.
        Dim old_key As Integer = ID_NUMBER

        On Error GoTo myErrorHandle
        While Not EOF(fn)
            str = LineInput(fn)

            If Trim(str) = "$$$end" Then
                Exit While
            End If

            If Trim(str) <> "" Then
                '----str-->arr（各要素に配列）次元数増--
                arr = makeArray(str)
                ' Picking the column rebuilds the row and its value list and, because this is the
                ' last row, appends a new blank row, advancing ID_NUMBER.
                Me.update_colName(arr(1), old_key - 1, old_key)
                topCond = Me.topLevelTable.Rows(old_key - 1)
                ' The saved link and operator replace the defaults update_colName just set.
                topCond("条件結合") = arr(0)
                topCond("条件演算") = arr(3)
                'データテーブルへ直接書き込み(コントロールを通さない)
                If arr(2) = "文字列" Then
                    ' Each saved value ticks the first matching child row under this key and is
                    ' appended to 対象; values no longer present in the data are skipped.
                    first = 0
                    For item = 4 To arr.Length - 1
                        For idx = 0 To conditionTable.Rows.Count - 1
                            cond = conditionTable.Rows(idx)
                            If cond("行番号") = old_key Then
                                If cond("内容") = arr(item) Then
                                    cond("選択") = True
                                    If first = 0 Then
                                        topCond("対象") = cond("内容")
                                    Else
                                        topCond("対象") = topCond("対象") & "," & cond("内容")
                                    End If
                                    first = 1
                                    Exit For
                                End If
                            End If
                        Next
                    Next
                Else
                    ' Numeric rows take the saved target text as is.
                    topCond("対象") = arr(4)
                End If
                ' Moves to the blank row just appended, so the next line fills it.
                old_key = ID_NUMBER
            End If
        End While
        Me.rowSelGrid.Refresh()
        Return Changed
' Any error stops reading; rows already loaded stay in the tables and the grid is not refreshed.
myErrorHandle:
        Return Changed
    End Function
#End Region
#End Region

End Class

' Provides a grid editor for defining new columns: each row pairs a column name with a formula
' that refers to existing columns as a("name"). loadObject must run first; it builds a one-table
' DataSet with a blank row, binds and styles the grid, and fills the list box with the column
' titles of the parent form's first input sheet. The event handlers keep a blank row at the
' bottom, record the caret inside a formula cell, and splice a clicked column reference in at that
' caret. setScript turns the rows into a script built on table(...) and cbind, and
' saveInfoFile/loadInfoFile save and restore the rows as "name,formula" lines. Two creation
' filters reshape grid UI elements: one replaces group-by expansion indicators, and the other adds
' a toggle button to preview rows whose row has children.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Public Class clsColAddition

    Dim ID_NUMBER As Integer = 0

    ''' <summary>
    ''' Supplies the input sheet through getInputVInfo(0), so it must be set before loadObject or
    ''' setScript runs.
    ''' </summary>
    Public m_parent_obj As frm操作指定
    
    Public theDataSet As DataSet

    Public conditionTable As DataTable

    ''' <summary>
    ''' Index of the last row clicked in the selection column; a negative value stops a Shift-click
    ''' from filling a range.
    ''' </summary>
    Public selected_row As Integer

    Public colAdditionGrid As UltraGrid
    Public dataColNameList As ListBox

    ''' <summary>
    ''' Caret state of the formula cell, captured by BeforeExitEditMode and consumed by
    ''' colNameListClick to decide where a column reference is inserted.
    ''' </summary>
    Public cellEditRowIndex As Integer
    Public cellEditStartSel As Integer
    Public cellEditSelLength As Integer


    ''' <summary>
    ''' Returns True unconditionally, so callers never see a validation failure from here.
    ''' </summary>
    Function errCheck() As Boolean
        errCheck = True
    End Function

    ''' <summary>
    ''' Builds the definition table before wrapping it, replacing any earlier DataSet together with
    ''' all of its rows.
    ''' </summary>
    Sub CreateDataSet()
        CreateDefinitionTable()
        theDataSet = New DataSet("TopLevel")

        theDataSet.Tables.Add(conditionTable)

    End Sub

    Sub CreateDefinitionTable()

        ' Create new DataTable instances.

        conditionTable = New DataTable("definitionTable")


        ' Create columns, add them to the appropriate DataTable... 

        ' Create column 1 (column name).
        Dim column As New DataColumn("列名", GetType(String))

        conditionTable.Columns.Add(column)


        ' Create column 2 (formula).
        column = New DataColumn("計算式", GetType(String))
        conditionTable.Columns.Add(column)

        ' Seeds one blank row so the grid always offers an entry row; loadInfoFile fills this row
        ' first.
        add_one_row_to_conditionTable("", "")
    End Sub

    Sub add_one_row_to_conditionTable(ByVal colName As String, ByVal colDef As String)
        Dim row As DataRow
        row = conditionTable.NewRow()
        row("列名") = colName
        row("計算式") = colDef

        conditionTable.Rows.Add(row)

    End Sub

    Public Sub loadObject()
        Call CreateDataSet()
        colAdditionGrid.DataSource = theDataSet
        ' With OnUpdate, edits reach the DataTable only when UpdateData is called, which is why
        ' setScript, saveInfoFile and MouseDown call it before reading rows.
        colAdditionGrid.UpdateMode = UpdateMode.OnUpdate

        Dim i As Integer
        Dim bgColor As Color
        Dim textColor As Color

        textColor = Color.Blue
        bgColor = Color.White
        With colAdditionGrid
            With .DisplayLayout
                .LoadStyle = LoadStyle.LoadOnDemand
                .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
                .Override.NullText = ""
            End With

            With .DisplayLayout.Override.HeaderAppearance
                .BackColor = Color.FromArgb(&HF7, &HF7, &HF9)
                .BackColor2 = Color.FromArgb(&HA8, &HA7, &HBF)
                .BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
                .FontData.BoldAsString = "True"
                .ForeColor = Color.Black
                .TextHAlign = Infragistics.Win.HAlign.Center
                .ThemedElementAlpha = Infragistics.Win.Alpha.Transparent
            End With

            

            With .DisplayLayout.Override.RowSelectorAppearance
                .BackColor = Color.FromArgb(&HF7, &HF7, &HF9)
                .BackColor2 = Color.FromArgb(&HA8, &HA7, &HBF)
                .BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
            End With

            .DisplayLayout.Override.CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
            .DisplayLayout.Override.CellAppearance.FontData.BoldAsString = "False"


            ' Band 0 columns follow table order: index 0 is 列名 and index 1 is 計算式.
            .DisplayLayout.Bands(0).Columns(0).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .DisplayLayout.Bands(0).Columns(0).Width = 120

            .DisplayLayout.Bands(0).Columns(1).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .DisplayLayout.Bands(0).Columns(1).Width = 330

            With .DisplayLayout
                .BorderStyle = Infragistics.Win.UIElementBorderStyle.None
                .Override.NullText = ""
                .Override.ExpansionIndicator = ShowExpansionIndicator.Never
            End With
            .TabIndex = 1
            .DisplayLayout.TabNavigation = UltraWinGrid.TabNavigation.NextCell

        End With

        ' 現在選択されているデータシートの項目を列名一覧として作成
        dataColNameList.Items.Clear()
        Dim i_data As vmstudioDataViewer.ctlVmsDataViewer
        i_data = m_parent_obj.getInputVInfo(0).body

        ' Each branch adds the same title, so every column of the first input sheet is listed,
        ' whatever its type.
        For i = 0 To i_data.nCol - 1
            If i_data.colType(i) Is GetType(Double) Then
                dataColNameList.Items.Add(i_data.Title(i))
            ElseIf i_data.colType(i) Is GetType(Integer) Then
                dataColNameList.Items.Add(i_data.Title(i))
            Else
                dataColNameList.Items.Add(i_data.Title(i))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Copies the start row's selection value to the rows strictly between start_row and end_row,
    ''' in either direction; for example, start 2 and end 5 set rows 3 and 4, and neither endpoint
    ''' is touched.
    ''' </summary>
    Sub update_select_mark(ByVal start_row As Integer, ByVal end_row As Integer)
        Dim r_index As Integer = 0
        Dim r As UltraGridRow
        Dim tmp As Boolean

        r = colAdditionGrid.Rows(start_row)
        tmp = r.Cells("選択").Value
        Dim enm As RowEnumerator
        enm = colAdditionGrid.Rows.GetEnumerator

        While enm.MoveNext()
            r = enm.Current()
            r_index = r.Index
            ' And binds tighter than Or, so this reads as (between going down) Or (between going
            ' up).
            If r_index > start_row And r_index < end_row Or r_index < start_row And r_index > end_row Then
                r.Cells("選択").Value = tmp
            End If
        End While


    End Sub
    Public Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tmp_name As String
        Dim tmp_cell As UltraGridCell
        Dim tmp_row As UltraGridRow
        Dim tmp_elements As Infragistics.Win.UIElement

        Dim point As System.Drawing.Point
        Dim tmpCtrl As Short

        '左クリックでない場合
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If

        'クリックした場所のデータ行、データ列を取得
        point = New System.Drawing.Point(e.X, e.Y)

        'UIElement取得
        tmp_elements = colAdditionGrid.DisplayLayout.UIElement.ElementFromPoint(point)

        If tmp_elements Is Nothing Then
            Exit Sub
        End If

        'セルを取得
        On Error Resume Next
        ' Under Resume Next, a failed lookup leaves tmp_cell as Nothing, and the handler then
        ' exits instead of raising.
        tmp_cell = CType(tmp_elements.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridCell)), UltraWinGrid.UltraGridCell)

        If tmp_cell Is Nothing Then
            Exit Sub

        End If

        ' 行を取得
        tmp_row = CType(tmp_elements.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridRow)), UltraWinGrid.UltraGridRow)


        tmp_name = tmp_cell.Column.Header.Caption
        If "選択".Equals(tmp_name) Then
            ' 最後クリックした選択列の位置を保存
            tmpCtrl = Control.ModifierKeys \ &H10000
            If tmpCtrl = 1 And selected_row >= 0 And selected_row <> tmp_row.Index Then
                ' The first UpdateData commits any pending cell edit so the anchor row's value is
                ' current; the second commits the copied values.
                colAdditionGrid.UpdateData()
                update_select_mark(selected_row, tmp_row.Index)
                colAdditionGrid.UpdateData()
            End If
            selected_row = tmp_row.Index
        End If

    End Sub

    Public Sub KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        On Error Resume Next
        ' 列名カラムの最終行でキーが押された場合は行を追加する
        If "列名".Equals(colAdditionGrid.ActiveCell.Column.Key) Then
            ' Any key in the name cell of the last row appends a blank row, which keeps an empty
            ' entry row at the bottom; Resume Next covers a missing active cell.
            If colAdditionGrid.ActiveRow.Index = colAdditionGrid.Rows.Count - 1 Then
                Call add_one_row_to_conditionTable("", "")
            End If
        End If
    End Sub

    Public Sub colNameListClick(ByVal sender As Object, ByVal e As EventArgs)
        ' 列名リストボックス内で選択された列名（文字列）を取得
        Dim pos As Integer
        pos = dataColNameList.SelectedIndex
        If pos < 0 Or pos >= dataColNameList.Items.Count Then
            Exit Sub
        End If

        Dim add_str As String
        ' A list item x becomes the text a("x"), the reference form that rewrite_table_name later
        ' turns into table("x").
        add_str = "a(""" & CStr(dataColNameList.Items(pos)) & """)"

        ' 現在選択されているセルが計算式カラムでない場合は列名の挿入を行わない
        If colAdditionGrid.ActiveCell Is Nothing Then
            Exit Sub
        End If

        pos = colAdditionGrid.ActiveCell.Row.Index
        ' Insertion happens only into the formula cell of the row whose caret was recorded, so a
        ' stale selection from another row is never used.
        If pos <> cellEditRowIndex Or colAdditionGrid.ActiveCell.Column.ToString <> "計算式" Then

            Exit Sub
        End If

        Dim r As UltraGridRow
        r = colAdditionGrid.Rows(pos)
        Dim tmp1 As String
        Dim tmp2 As String
        Dim tmp3 As String

        On Error Resume Next
        ' 選択範囲を挟んだ計算式を分割し、その間に列名を挿入する
        tmp3 = r.Cells("計算式").Value

        ' Example: formula "x+y*2" with start 2 and length 1 gives tmp1 "x+" and tmp2 "*2", so the
        ' selected "y" is replaced by the reference.
        tmp1 = Left(tmp3, cellEditStartSel)
        tmp2 = ""
        ' When the selection reaches the end of the text, nothing follows it and tmp2 stays empty.
        If cellEditStartSel + cellEditSelLength < Len(tmp3) Then
            tmp2 = Right(tmp3, Len(tmp3) - cellEditStartSel - cellEditSelLength)
        End If
        r.Cells("計算式").Value = tmp1 & add_str & tmp2


        colAdditionGrid.Select()
        ' Re-enters edit mode on the cell and puts the caret just after the inserted reference, so
        ' further typing continues from there.
        colAdditionGrid.PerformAction(UltraWinGrid.UltraGridAction.EnterEditMode)
        r.Cells("計算式").SelStart = Len(tmp1 & add_str)
        r.Cells("計算式").SelLength = 0

    End Sub

    ''' <summary>
    ''' Records the formula cell's row and selection while it is still in edit mode, because
    ''' colNameListClick needs that position after the cell has stopped editing.
    ''' </summary>
    Public Sub BeforeExitEditMode(ByVal sender As Object, ByVal e As EventArgs)

        ' 現在編集されているセルが計算式カラムでない場合は列名の挿入を行わない
        If colAdditionGrid.ActiveCell Is Nothing Then
            Exit Sub
        End If

        If colAdditionGrid.ActiveCell.Column.ToString = "計算式" Then
            cellEditRowIndex = colAdditionGrid.ActiveCell.Row.Index
            cellEditStartSel = colAdditionGrid.ActiveCell.SelStart
            cellEditSelLength = colAdditionGrid.ActiveCell.SelLength

        End If

    End Sub

    ''' <summary>
    ''' Replaces every "a(" with "table(" and copies all other characters unchanged; for example,
    ''' a("x")+1 becomes table("x")+1.
    ''' </summary>
    Private Function rewrite_table_name(ByVal srcStr As String) As String
        Dim i As Integer

        Dim len_pat As Integer

        len_pat = Len(srcStr)
        rewrite_table_name = ""

        For i = 1 To len_pat
            If Mid(srcStr, i, 2) = "a(" Then
                rewrite_table_name = rewrite_table_name & "table("
                ' Skips the "(" already emitted; the For step then moves past it.
                i = i + 1
            Else
                rewrite_table_name = rewrite_table_name & Mid(srcStr, i, 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' Fills script with one input and one output sheet and a script text in which each named row
    ''' becomes a numbered assignment, all bound onto the input table by cbind.
    ''' </summary>
    Sub setScript(ByRef script As clsScriptSheet, ByRef parent As frm操作指定, _
                  ByVal newSheetName As String)
        Dim r As UltraGridRow
        Dim enm As RowEnumerator


        ' 処理で使われるセットされた入出力データシートの数を設定する
        script.m_nInput = 1
        script.m_nOutput = 1
        ' ReDim (1) gives two slots, but only index 0 is filled, which matches the counts of 1 set
        ' above.
        ReDim script.m_inputName(1)
        ReDim script.m_outputName(1)
        ReDim script.m_inputDataSheet(1)
        ReDim script.m_outputDataSheet(1)

        ' Commits pending edits so the enumeration below reads what the user last typed.
        colAdditionGrid.UpdateData()

        ' 入出力データシート名をスクリプトが扱うデータテーブル名として保存
        script.m_inputName(0) = parent.getInputVInfo(0).sheetName
        If newSheetName Is Nothing Then
            ' Without an explicit name, the output is the input name plus ".列追加", passed through
            ' unique_name on the owning panel.
            script.m_outputName(0) = CType(parent.m_parent_obj, clsDataViewerPanel).unique_name(script.m_inputName(0) & ".列追加", Nothing, Nothing)
        Else
            script.m_outputName(0) = newSheetName
        End If

        ' 入出力データシートにバインドされているデータソースの添字（スクリプト内名称）
        script.m_inputDataSheet(0) = parent.getInputVInfo(0).body

        Dim col As Integer = 0
        Dim bind_index As String = ""
        Dim cal_str As String = "result=cbind(table"

        Dim row_number As Integer
        row_number = 1
        enm = colAdditionGrid.Rows.GetEnumerator

        While enm.MoveNext()
            r = enm.Current()
            ' Rows with a blank name are skipped and use no number; for rows ("s","a(""x"")+1"),
            ' blank, and ("d","a(""x"")*2"), the text is a1("s")=table("x")+1;
            ' a2("d")=table("x")*2; followed by result=cbind(table,a1,a2);.
            If Trim(r.Cells("列名").Value) <> "" Then
                ' スクリプト文字列の取得
                bind_index = bind_index & "a" & CStr(row_number) & "(""" & r.Cells("列名").Value & """)=" _
                    & rewrite_table_name(r.Cells("計算式").Value) & ";" & vbCrLf

                cal_str = cal_str & ",a" & row_number

                row_number = row_number + 1
            End If
        End While


        ' With no named rows, the result is result=cbind(table); with an empty assignment part.
        cal_str = cal_str & ");"

        script.m_script_def = bind_index & cal_str
    End Sub

    ''' <summary>
    ''' Writes one "name,formula" line to the open file number fn for each row whose name is not
    ''' blank; loadInfoFile reads this layout back.
    ''' </summary>
    Function saveInfoFile(ByVal fn As Short, ByRef needColName() As String) As Boolean
        colAdditionGrid.UpdateData()
        ' needColName is returned with two slots, the first holding an empty string.
        ReDim needColName(1)
        needColName(0) = ""
        Dim r As UltraGridRow
        Dim enm As RowEnumerator

        enm = colAdditionGrid.Rows.GetEnumerator

        While enm.MoveNext()
            r = enm.Current()
            If Trim(r.Cells("列名").Value) <> "" Then
                PrintLine(fn, r.Cells("列名").Value & "," & r.Cells("計算式").Value)
            End If

        End While

    End Function

    ''' <summary>
    ''' Returns the trimmed text after the first comma found from position Len(firstItem) onward, so
    ''' commas inside the formula survive; for example, "s,f(a,b)" with first item "s" gives
    ''' "f(a,b)". Without a comma, it returns the whole trimmed line.
    ''' </summary>
    Private Function takeSecondItem(ByVal pat As String, ByVal firstItem As String) As String
        Dim i As Integer

        Dim len_pat As Integer
        Dim len_first As Integer

        len_pat = Len(pat)
        len_first = Len(firstItem)

        For i = len_first To len_pat
            If Mid(pat, i, 1) = "," Then
                ' 最初の","の次からの文字列を返す
                takeSecondItem = Trim(Mid(pat, i + 1))
                Exit Function
            End If
        Next
        takeSecondItem = Trim(pat)

    End Function


    ''' <summary>
    ''' Reads "name,formula" lines until end of file or a line "$$$end"; blank lines are skipped. It
    ''' expects loadObject to have run so the trailing blank row exists.
    ''' </summary>
    Function loadInfoFile(ByVal fn As Short, ByVal versionNo As Integer) As Boolean
        Dim line_str As String
        Dim tmpDataArray As Array

        While (EOF(fn) = False)
            line_str = LineInput(fn)
            If Trim(line_str) = "$$$end" Then
                Exit While
            End If
            If Trim(line_str) <> "" Then
                tmpDataArray = modOthers.makeArray(line_str)
                ' Fills the current last row, which is always the blank one, then appends a fresh
                ' blank row, so the grid ends with an empty entry row just as after
                ' CreateDefinitionTable.
                With colAdditionGrid.Rows(colAdditionGrid.Rows.Count - 1)

                    .Cells("列名").Value = tmpDataArray(0)
                    .Cells("計算式").Value = takeSecondItem(line_str, _
                        tmpDataArray(0))
                End With

                ' データを読み込んだ後は、追加のため1行追加
                Call add_one_row_to_conditionTable("", "")
            End If
        End While


        colAdditionGrid.UpdateData()

        ' グリッドを再表示させる
        colAdditionGrid.Refresh()

    End Function

End Class


''' <summary>
''' Removes each group-by row's expansion indicator and either widens the row description into the
''' freed space or draws a cached custom image in its place.
''' </summary>
Public Class RemoveGroupByRowExpansionIndicatorsCreationFilter : Implements IUIElementCreationFilter
    Private expandedImagePath As String = String.Empty
    Private collapsedImagePath As String = String.Empty
    Private useCustomIndicator As Boolean = False
    Private expandedImage As System.Drawing.Image = Nothing
    Private collapsedImage As System.Drawing.Image = Nothing

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads each image on first use and reuses it afterwards, so each file is read at most once
    ''' per filter instance.
    ''' </summary>
    Private Function getIndicatorImage(ByVal expanded As Boolean) As System.Drawing.Image
        If expanded Then
            If Me.expandedImage Is Nothing Then Me.expandedImage = loadIndicatorImage(Me.expandedImagePath)
            Return Me.expandedImage
        End If
        If Me.collapsedImage Is Nothing Then Me.collapsedImage = loadIndicatorImage(Me.collapsedImagePath)
        Return Me.collapsedImage
    End Function

    Private Function loadIndicatorImage(ByVal path As String) As System.Drawing.Image
        ' Image.FromFile keeps its file locked until disposed, so the image is copied into a new
        ' Bitmap that outlives the disposed source.
        Using src As System.Drawing.Image = System.Drawing.Image.FromFile(path)
            Return New System.Drawing.Bitmap(src)
        End Using
    End Function

    Public Sub New(ByVal expandedImagePath As String, ByVal collapsedImagePath As String, ByVal useCustomIndicator As Boolean)

        Me.expandedImagePath = expandedImagePath
        Me.collapsedImagePath = collapsedImagePath
        Me.useCustomIndicator = useCustomIndicator
    End Sub

    ''' <summary>
    ''' Both branches return False, so the grid still creates child elements normally; only
    ''' indicator elements are removed and replaced.
    ''' </summary>
    Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements

        ' When creating the children of the GroupByRowExpansionIndicatorUIElement,
        ' we're going to remove the indicator element. This frees up its space
        ' for the description or a custom indicator image.

        If TypeOf (parent) Is GroupByRowExpansionIndicatorUIElement Then
            If Not Me.useCustomIndicator Then

                ' If we're not using a custom image, widen the description
                ' UIElement's rect over the indicator's area
                Dim elem As Infragistics.Win.UIElement
                For Each elem In parent.Parent.ChildElements
                    If TypeOf (elem) Is GroupByRowDescriptionUIElement Then
                        Dim description As GroupByRowDescriptionUIElement = CType(elem, GroupByRowDescriptionUIElement)

                        Dim descRect As Rectangle = description.RectInsideBorders
                        Dim rect As Rectangle = parent.RectInsideBorders

                        ' The description starts at the indicator's left and gains its width; for
                        ' example, an indicator 15 wide at x=5 beside a description 200 wide gives
                        ' a description starting at 5 and 215 wide.
                        description.Rect = New Rectangle(rect.Left, descRect.Top, descRect.Width + rect.Width, descRect.Height)
                        Exit For ' dont look at the rest of the elements
                    End If
                Next
            Else

                ' Draw custom properties

                Dim row As UltraGridRow = CType(parent.GetContext(GetType(UltraGridRow)), UltraGridRow)

                ' Create customized indicators and draw them as images
                ' UIElements

                ' Create the image element
                Dim img As Infragistics.Win.ImageUIElement = New ImageUIElement(parent.Parent, getIndicatorImage(row.IsExpanded))
                ' The image takes the indicator's exact rectangle before the indicator is removed
                ' below.
                img.Rect = parent.Rect

                ' Create a color map for the image
                ' color map is used to map the white background in the image
                ' to Transparent background and make a composited image
                ' to give the transparent effect and/or change the color of background
                Dim colorMap As ColorMap = New ColorMap()

                ' mapping it to the white in the image
                colorMap.OldColor = Color.White

                ' changing it to transparent
                colorMap.NewColor = Color.Transparent

                ' set the color map to the image element
                img.ColorMaps = New ColorMap() {colorMap}

                ' add this customized image element as a child of the parent UI Element
                parent.Parent.ChildElements.Add(img)
            End If

            ' Remove the Indicator UIElements
            parent.Parent.ChildElements.Remove(parent)

            ' Dispose element so that we can recycle it
            parent.Dispose()
            Return False
        Else

            ' Allow descriptions to be drawn normally.
            Return False
        End If
    End Function

    Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
    End Sub
End Class

' Filter to add buttons to each row
Public Class PreviewRowButtonCreationFilter : Implements IUIElementCreationFilter
    ''' <summary>
    ''' Handler attached to each created button's ElementClick, letting the owner react to clicks.
    ''' </summary>
    Private notifyOfButtonClick As UIElementEventHandler

    Public Sub New(ByVal notifyOfButtonClick As UIElementEventHandler)
        MyBase.New()
        Me.notifyOfButtonClick = notifyOfButtonClick

    End Sub

    Public Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements

        Return False
    End Function

    ''' <summary>
    ''' Runs after the grid has built an element's children, so the button is laid over the existing
    ''' content.
    ''' </summary>
    Public Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements

        ' Get the row UIElement
        If parent.Parent Is Nothing Then
            Return
        End If

        If TypeOf parent.Parent Is RowAutoPreviewUIElement = False Then
            Return
        End If

        Dim row As UltraGridRow = CType(parent.GetContext(GetType(UltraGridRow)), UltraGridRow)

        ' A button is added only for rows with child rows, so its expand or collapse text always
        ' has something to act on.
        If row Is Nothing OrElse row.HasChild = False Then
            Return
        End If

        Dim newElement As ButtonUIElement = New ButtonUIElement(parent)

        ' Only set an appearance if one is not set
        If newElement.Appearance Is Nothing Then
            Dim appr As New Infragistics.Win.Appearance
            appr.BackColor = Color.White
            appr.BackColor2 = Color.Blue
            appr.BackGradientStyle = GradientStyle.VerticalBump
            appr.FontData.BoldAsString = "True"
            appr.FontData.Name = "MS UI Gothic"
            appr.FontData.SizeInPoints = 9
            appr.ForeColor = Color.White
            appr.TextHAlign = HAlign.Center
            appr.TextVAlign = VAlign.Middle
            newElement.Appearance = appr
        End If

        ' Both branches set the same colors, so only the label differs between an expanded row and
        ' a collapsed one.
        If row.IsExpanded Then
            newElement.Appearance.BackColor = Color.White
            newElement.Appearance.BackColor2 = Color.FromArgb(&HA8, &HA7, &HBF)
            newElement.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
            newElement.Appearance.ForeColor = Color.Black
            newElement.Text = "対象詳細非表示"
        Else
            newElement.Appearance.BackColor = Color.White
            newElement.Appearance.BackColor2 = Color.FromArgb(&HA8, &HA7, &HBF)
            newElement.Appearance.BackGradientStyle = GradientStyle.HorizontalBump
            newElement.Appearance.ForeColor = Color.Black
            newElement.Text = "対象詳細表示"
        End If

        AddHandler newElement.ElementClick, notifyOfButtonClick

        ' The button grows past the borders; for example, an inside rect of (10,20,100,18) becomes
        ' x=8, y=18, height 20, and its width becomes the outer width plus 3.
        Dim buttonRect As Rectangle = parent.RectInsideBorders
        buttonRect.Offset(-2, -2)
        buttonRect.Width = parent.Rect.Width + 3
        buttonRect.Height = buttonRect.Height + 2
        newElement.Rect = buttonRect
        parent.ChildElements.Add(newElement)

    End Sub

End Class

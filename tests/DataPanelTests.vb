Imports System.IO
Imports System.Reflection
Imports System.Text
Imports vmsDataViewerPanel
Imports vmstudioDataViewer
Imports Xunit

' The data-sheet panel (015) in a form, on sheets made here; scripts run on the script-engine
' stand-in (vmsScript.exe) beside the tests. Message boxes get their first button (OK / Yes) and
' their texts are kept in msgs.
Public Class DataPanelTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder per test instance: the GUID's "N" form is 32 hex digits with no hyphens, so
    ''' parallel or repeated runs never share sheets, and Dispose deletes the whole tree.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "dp" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Every file the tests write uses this one encoding: the system file and each sheet.
    ''' </summary>
    Private ReadOnly sjis As Encoding = Encoding.GetEncoding("shift-jis")
    Private ReadOnly host As New Form
    Private ReadOnly panel As New clsDataViewerPanel
    Private ReadOnly msgs As New List(Of String)
    ''' <summary>
    ''' WithEvents lets Handles answerer.Tick wire the handler. The timer is started only after the
    ''' panel is loaded, and it is stopped in Dispose before the form goes away.
    ''' </summary>
    Private WithEvents answerer As New Timer With {.Interval = 50}

    Public Sub New()
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "sys.txt"), "==systemCmd==" & vbCrLf & AppDomain.CurrentDomain.BaseDirectory & vbCrLf &
                          "==systemTemp==" & vbCrLf & dir & vbCrLf, sjis)
        panel.Dock = DockStyle.Fill
        host.Controls.Add(panel)
        host.Show()
        ' The last path is where the run history is saved. saveResultDefFile later writes my.infoA
        ' and my.infoB beside it (see the OnClose test).
        panel.loadObject(Path.Combine(dir, "sys.txt"), False, "test", False, Path.Combine(dir, "my.info"), Nothing, True)
        answerer.Start()
    End Sub

    ''' <summary>
    ''' The order matters: stop the timer first so no tick runs against a disposed form, then
    ''' dispose the host and the panel it holds, then remove the folder recursively.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Stop()
        host.Dispose()
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' This is a WinForms timer, so its ticks run on the UI thread inside the message loop that a
    ''' modal box pumps, which lets a blocking message box return. ToList snapshots OpenForms
    ''' because clicking a button closes a form during the loop. Forms are matched by type name
    ''' alone.
    ''' </summary>
    Private Sub answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                msgs.Add(CStr(member(f, "msgbox_text")))
                CType(member(f, "buttons"), Button())(0).PerformClick()
            End If
        Next
    End Sub

    ' A non-public field or property (the dialog's controls and tabs).
    Private Shared Function member(ByVal o As Object, ByVal name As String) As Object
        ' GetField with NonPublic does not return private members declared on base classes, so the
        ' loop climbs BaseType until some class declares a field or property of that name. A field
        ' wins over a property.
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim t As Type = o.GetType()
        While t.GetField(name, flags) Is Nothing And t.GetProperty(name, flags) Is Nothing
            t = t.BaseType
        End While
        If t.GetField(name, flags) IsNot Nothing Then Return t.GetField(name, flags).GetValue(o)
        Return t.GetProperty(name, flags).GetValue(o)
    End Function

    ''' <summary>
    ''' Always writes the fixed header name,kind,price,qty, then the rows joined by CRLF with a
    ''' trailing CRLF. A file of the same name is overwritten.
    ''' </summary>
    Private Function writeSheet(ByVal name As String, ByVal ParamArray rows() As String) As String
        Dim p As String = Path.Combine(dir, name & ".csv")
        File.WriteAllText(p, "name,kind,price,qty" & vbCrLf & String.Join(vbCrLf, rows) & vbCrLf, sjis)
        Return p
    End Function

    Private Function addSales(Optional ByVal name As String = "sales") As clsViewerInfo
        ' The four rows are used throughout. Prices are 1.5, 2, 4, 10 (mean 17.5/4 = 4.375),
        ' quantities are 2, 3, 1, 5, and kinds are x, y, x, z.
        panel.add_one_sheet(writeSheet(name, "A,x,1.5,2", "B,y,2,3", "C,x,4,1", "D,z,10,5"), name, "", 0, "", "", "")
        Return panel.search_vInfo_by_name(name)
    End Function

    ''' <summary>
    ''' Opens the dialog through the sheet's context menu, then takes the form from the panel. The
    ''' tests pass tab 0 for row selection, 1 for column selection, 2 for column addition, 3 for the
    ''' summary and 4 for the script.
    ''' </summary>
    Private Function openDialog(ByVal sheetName As String, ByVal tab As Integer) As frm操作指定
        clickMenu(panel.search_by_name(sheetName), "データハンドリング")
        Dim form As frm操作指定 = panel.myOperationForm
        member(form, "UltraTabControl1").Tabs(tab).Selected = True
        Return form
    End Function

    Private Shared Sub click(ByVal form As Object, ByVal buttonName As String)
        CType(member(form, buttonName), Button).PerformClick()
    End Sub

    Private Shared Sub clickMenu(ByVal body As ctlVmsDataViewer, ByVal text As String)
        ' First throws if no menu item has exactly this text, so a missing menu entry fails the
        ' test here.
        body.ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = text).PerformClick()
    End Sub

    Private Shared Function titles(ByVal body As ctlVmsDataViewer) As String
        Return String.Join(",", Enumerable.Range(0, body.nCol).Select(Function(i) body.Title(i)))
    End Function

    Private Shared Function column(ByVal body As ctlVmsDataViewer, ByVal name As String) As String
        ' Joins the column's values with commas, e.g. "C,D" for the names left by the row
        ' selection.
        Return String.Join(",", body.GetOneColQuick(name).Cast(Of Object)())
    End Function

    ' Row selection: kind in {x, z} and price >= 2, run as a new sheet.
    Private Function runRowSelection() As frm操作指定
        addSales()
        Dim form As frm操作指定 = openDialog("sales", 0)
        Dim rs As clsRowSelection = member(form, "m_rowSelection")
        ' Puts kind in condition row 0. Its levels are x, y, z, and marks 0 and 2 below tick x and
        ' z.
        rs.update_colName("kind", 0, 1)
        rs.update_select_mark(1, 0, 0)
        rs.update_select_mark(1, 2, 2)
        rs.update_colName("price", 1, 2)
        rs.topLevelTable.Rows(1)("条件演算") = "≧"
        rs.topLevelTable.Rows(1)("対象") = "2"
        ' For the sample rows, kind in {x, z} with price >= 2 keeps C (x, 4) and D (z, 10). The
        ' result sheet is named sales.行選択. The form stays open so callers can run it again.
        click(form, "Button2")
        Return form
    End Function

#Region "panel jobs"
    <Fact>
    Public Sub AddOneSheet_ReadsTypesFromValuesOrLettersAndMakesNamesUnique()
        Dim body As ctlVmsDataViewer = addSales().body
        Assert.Equal("name,kind,price,qty", titles(body))
        Assert.Equal(4, body.nRow)
        ' price reads as Double because of 1.5, while qty holds only whole numbers and reads as
        ' Integer.
        Assert.Equal({GetType(String), GetType(String), GetType(Double), GetType(Integer)}, Enumerable.Range(0, 4).Select(Function(i) body.colType(i)))
        ' Loading again under the taken name gives sales1. The type letters make qty a Double.
        panel.add_one_sheet(body.m_dataSheetPath, "sales", "SSDD", 0, "", "", "")
        Assert.Equal(GetType(Double), panel.search_by_name("sales1").colType("qty"))
    End Sub

    <Fact>
    Public Sub UpdateOneSheet_ReloadsTheSheetOrAddsANewOne()
        addSales()
        Dim p As String = writeSheet("small", "E,x,1,1")
        ' An existing name is reloaded in place, here down to one row. An unknown name adds a
        ' second sheet.
        panel.update_one_sheet(p, "sales", "")
        Assert.Equal(1, panel.search_by_name("sales").nRow)
        panel.update_one_sheet(p, "small", "")
        Assert.Equal(2, panel.m_viewerInfoSet.Count)
    End Sub

    <Fact>
    Public Sub SelectOneSheet_FocusesIt()
        addSales("a")
        addSales("b")
        panel.select_one_sheet("a")
        Assert.True(panel.search_by_name("a").focus_displayY)
        Assert.False(panel.search_by_name("b").focus_displayY)
    End Sub

    <Fact>
    Public Sub FontOneSheet_GoesToTheSheetAtOnceOrAtItsLoad()
        addSales()
        panel.font_one_sheet("sales", "Serif", "12", "Bold")
        Dim name As String = "", size As String = "", style As String = ""
        panel.search_by_name("sales").getPropValue(name, size, style)
        Assert.Equal("Serif,12,Bold", name & "," & size & "," & style)
        ' The sheet is registered without being loaded. The font set next is expected to apply
        ' once loadViewer loads it.
        panel.add_one_sheetX(writeSheet("later", "E,x,1,1"), "later", "", 0, "", "", "")
        panel.font_one_sheet("later", "Serif", "9", "Italic")
        panel.loadViewer("later").body.getPropValue(name, size, style)
        Assert.Equal("9", size)
    End Sub

    <Fact>
    Public Sub RenameOneSheet_MakesTheNameUniqueAndRenamesTheRunHistory()
        runRowSelection()
        panel.myOperationForm = Nothing
        Dim derived As ctlVmsDataViewer = panel.search_by_name("sales.行選択")
        panel.rename_one_sheet("sales.行選択", "sales")
        ' Renaming onto the taken name yields sales1, and the derived sheet's run history file
        ' records the new output name.
        Assert.Equal("sales1", derived.dsName)
        Assert.Contains("出力シート名=sales1", File.ReadAllText(derived.getMyLocalInfoFile()))
    End Sub

    <Fact>
    Public Sub CloseOneSheet_ClosesTheSheetsMadeFromItButNeverTheLastOnes()
        runRowSelection()
        addSales("other")
        ' Closing the source also closes the sheet derived from it. Closing the one remaining
        ' sheet leaves it open.
        panel.closeOneSheet("sales")
        Assert.Equal({"other"}, panel.GetViewerInfoSet().Cast(Of clsViewerInfo)().Select(Function(v) v.sheetName))
        panel.closeOneSheet("other")
        Assert.Equal(1, panel.m_viewerInfoSet.Count)
    End Sub

    <Fact>
    Public Sub CloseAllViewers_EmptiesThePanelAndDeletesTheScriptSheets()
        runRowSelection()
        Dim lv1 As String = panel.search_by_name("sales.行選択").m_dataSheetPath
        Assert.True(File.Exists(lv1))
        panel.closeAllViewers()
        Assert.Equal(0, panel.m_viewerInfoSet.Count)
        ' Only the script's result file is deleted. The user's own csv stays.
        Assert.False(File.Exists(lv1))
        Assert.True(File.Exists(Path.Combine(dir, "sales.csv")))
    End Sub

    <Fact>
    Public Sub AddOneSheetByScript_RunsTheScriptOnTheSheetOrTheInfoFile()
        Dim body As ctlVmsDataViewer = addSales().body
        ' price < 3 keeps A (1.5) and B (2). The saved run history file alone is then enough to
        ' rebuild the same sheet after it is closed.
        panel.add_one_sheet_by_script(body, "result=sel( table(""price"")<3,table);")
        Assert.Equal("A,B", column(panel.search_by_name("sales.ans"), "name"))
        Dim info As String = Path.Combine(dir, "saved.info")
        File.Copy(panel.search_by_name("sales.ans").getMyLocalInfoFile(), info)
        panel.closeOneSheet("sales.ans")
        panel.add_one_sheet_by_script(info)
        Assert.Equal("A,B", column(panel.search_by_name("sales.ans"), "name"))
    End Sub

    <Fact>
    Public Sub OnClose_TheGuiParametersAndTheOutputDefFileListTheScriptSheets()
        runRowSelection()
        Dim cmd As String = "", script As String = ""
        ' The key passed here reappears as the sys_proc number in the script and as key=2 in the
        ' parameters.
        Dim params As String = panel.GetGuiParameter(2, cmd, script)
        Assert.StartsWith("viewer(""add_by_script"",vmsViewerNo,2);" & vbCrLf & "viewer(""font"",vmsViewerNo,""sales.行選択"",", cmd)
        Assert.Equal("sys_proc(2,table.sales,?result.sales.行選択);", script.TrimEnd())
        Assert.Contains("key=2" & vbCrLf, params)
        Dim lv1 As String = panel.search_by_name("sales.行選択").m_dataSheetPath
        ' With the output definition file empty, the files checked are the constructor's my.info
        ' path with A and B appended.
        panel.m_outputDefFile = ""
        panel.saveResultDefFile("params", "script")
        ' Besides the source and the derived sheet's name, this file holds the derived sheet's
        ' data path.
        Assert.Equal({"1", "sales", "1", "sales.行選択", lv1}, File.ReadAllLines(Path.Combine(dir, "my.infoA")))
        Assert.Equal({"script", "params"}, File.ReadAllLines(Path.Combine(dir, "my.infoB")))
    End Sub
#End Region

#Region "sheet menu"
    <Fact>
    Public Sub SheetMenu_FollowsDoHandlingAndTheSheetsShown()
        Dim body As ctlVmsDataViewer = addSales().body
        Assert.Contains(body.ContextMenu1.MenuItems.Cast(Of MenuItem)(), Function(m) m.Text = "データハンドリング")
        ' With a single sheet, the close item is hidden. It shows again once a second sheet
        ' exists.
        panel.reset_menu_before_popUp(body)
        Dim closeItem As MenuItem = body.ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "閉じる")
        Assert.False(closeItem.Visible)
        ' m_doHandling only affects sheets added after it changes: the existing sheet keeps its
        ' item.
        panel.m_doHandling = False
        Assert.DoesNotContain(addSales("other").body.ContextMenu1.MenuItems.Cast(Of MenuItem)(), Function(m) m.Text = "データハンドリング")
        panel.reset_menu_before_popUp(body)
        Assert.True(closeItem.Visible)
    End Sub

    <Fact>
    Public Sub SheetMenu_SplitTabAndAlwaysOnTop()
        Dim a As ctlVmsDataViewer = addSales("a").body
        Dim b As ctlVmsDataViewer = addSales("b").body
        clickMenu(a, "分割ウインドウ表示")
        Assert.IsType(Of ViewerBySpliter.ctlViewerBySpliter)(b.Parent)
        clickMenu(a, "タブ形式表示")
        Assert.IsType(Of TabPage)(b.Parent)
        clickMenu(a, "常に手前に表示")
        ' Always-on-top is set on the panel and carried to the other sheet too.
        Assert.True(panel.showFrontScrn And b.showFrontScrn)
    End Sub

    <Fact>
    Public Sub SheetMenu_CloseAsksAndClosesTheSheetsMadeFromIt()
        runRowSelection()
        addSales("other")
        clickMenu(panel.search_by_name("sales"), "閉じる")
        ' The one question lists both sheets joined by 、. The answerer clicks the first button, so
        ' both close and only "other" is left.
        Assert.Contains("sales、sales.行選択", msgs.Single())
        Assert.Equal(1, panel.m_viewerInfoSet.Count)
    End Sub

    <Fact>
    Public Sub SheetMenu_ChangeTableReopensTheHandlingFromTheRunHistory()
        runRowSelection()
        Dim info As String = File.ReadAllText(panel.search_by_name("sales.行選択").getMyLocalInfoFile())
        Assert.Contains("データ操作GUI定義=" & vbCrLf & "$$$start" & vbCrLf & "行選択" & vbCrLf & "入力シート名=sales", info)
        Assert.Contains("必要な列名=" & vbCrLf & "$$$start" & vbCrLf & "sales,kind,文字列" & vbCrLf & "sales,price,実数", info)
        ' Cleared so the dialog read below can only be the one this menu item opens from the run
        ' history.
        panel.myOperationForm = Nothing
        clickMenu(panel.search_by_name("sales.行選択"), "テーブル変更")
        Dim rs As clsRowSelection = member(panel.myOperationForm, "m_rowSelection")
        Assert.Equal("x,z", rs.topLevelTable.Rows(0)("対象"))
        Assert.Equal("≧", rs.topLevelTable.Rows(1)("条件演算"))
    End Sub
#End Region

#Region "data-handling dialog"
    <Fact>
    Public Sub RowSelection_ShowsStatsAndLevelsMakesAndRunsItsScript()
        addSales()
        Dim form As frm操作指定 = openDialog("sales", 0)
        Dim rs As clsRowSelection = member(form, "m_rowSelection")
        rs.update_colName("kind", 0, 1)
        Assert.Equal({"x", "y", "z"}, rs.conditionTable.Rows.Cast(Of DataRow)().Select(Function(r) r("内容")))
        rs.update_select_mark(1, 0, 0)
        rs.update_select_mark(1, 2, 2)
        rs.update_colName("price", 1, 2)
        ' Picking a numeric column fills its statistics: minimum 1.5, maximum 10 and mean 4.375.
        Assert.Equal({"1.5", "10", "4.375"}, {"最小", "最大", "平均"}.Select(Function(c) rs.topLevelTable.Rows(1)(c)))
        rs.topLevelTable.Rows(1)("条件演算") = "≧"
        rs.topLevelTable.Rows(1)("対象") = "2"
        ' Button4 only writes the script into the text box without running it. vbCr is stripped so
        ' lines compare with vbLf.
        click(form, "Button4")
        Dim script As String = CType(member(form, "RichTextBox1"), RichTextBox).Text.Replace(vbCr, "")
        Assert.StartsWith("sys_proc(1,table.sales,?result.sales.行選択);" & vbLf, script)
        Assert.Contains("pat1={""x"",""z""};" & vbLf & "result=sel( belong(table(""kind""),pat1) and table(""price"")>=2,table);", script)
        click(form, "Button2")
        Assert.Equal("C,D", column(panel.search_by_name("sales.行選択"), "name"))
        ' A line with no 対象 adds no condition.
        member(form, "UltraTabControl1").Tabs(0).Selected = True
        ' With the price line's value blank, only the kind condition remains in the script.
        rs.topLevelTable.Rows(1)("対象") = ""
        click(form, "Button4")
        Assert.Contains("result=sel( belong(table(""kind""),pat1),table);", CType(member(form, "RichTextBox1"), RichTextBox).Text)
    End Sub

    <Fact>
    Public Sub RunUpdate_ReplacesTheResultRowsAndKeepsItsInput()
        Dim form As frm操作指定 = runRowSelection()
        addSales("other")
        CType(member(form, "m_rowSelection"), clsRowSelection).topLevelTable.Rows(1)("対象") = "5"
        ' Button3 reruns into the existing result sheet. With price >= 5 only D remains, and the
        ' sheet order is unchanged.
        click(form, "Button3")
        Assert.Equal({"sales", "other", "sales.行選択"}, panel.GetViewerInfoSet().Cast(Of clsViewerInfo)().Select(Function(v) v.sheetName))
        Assert.Equal("D", column(panel.search_by_name("sales.行選択"), "name"))
    End Sub

    <Fact>
    Public Sub ColumnSelection_KeepsTheTickedColumnsAndNeedsOne()
        addSales()
        Dim form As frm操作指定 = openDialog("sales", 1)
        Dim cs As clsColSelection = member(form, "m_colSelection")
        cs.colSelTable.Rows(1)("選択") = False
        cs.colSelTable.Rows(2)("選択") = False
        click(form, "Button2")
        ' Unticking kind and price leaves name and qty.
        Assert.Equal("name,qty", titles(panel.search_by_name("sales.列選択")))
        cs.colSelTable.Rows(0)("選択") = False
        cs.colSelTable.Rows(3)("選択") = False
        ' With nothing ticked, a message starting 列選択: is shown and no sheet is added, so the
        ' count stays at two.
        click(form, "Button2")
        Assert.StartsWith("列選択:", msgs.Single())
        Assert.Equal(2, panel.m_viewerInfoSet.Count)
    End Sub

    <Fact>
    Public Sub ColumnAddition_InsertsTheDoubleClickedColumnAndAddsTheFormula()
        addSales()
        Dim form As frm操作指定 = openDialog("sales", 2)
        Dim ca As clsColAddition = member(form, "m_colAddition")
        ca.conditionTable.Rows(0)("列名") = "total"
        ca.conditionTable.Rows(0)("計算式") = "*a(""qty"")"
        ' The user clicks into the formula at its start, then double-clicks price in the list.
        Application.DoEvents()
        Dim grid As DataGridView = ca.colAdditionGrid
        grid.CurrentCell = grid(2, 0)
        ' The caret at 0 decides where the picked column's reference is inserted: before
        ' *a("qty").
        CType(grid.EditingControl, TextBox).SelectionStart = 0
        grid.EndEdit()
        ca.dataColNameList.SelectedIndex = 2
        ca.colNameListClick(Nothing, Nothing)
        Assert.Equal("a(""price"")*a(""qty"")", ca.conditionTable.Rows(0)("計算式"))
        click(form, "Button2")
        ' total = price * qty per row: 1.5*2 = 3, 2*3 = 6, 4*1 = 4, 10*5 = 50.
        Assert.Equal("3,6,4,50", column(panel.search_by_name("sales.列追加"), "total"))
    End Sub

    <Fact>
    Public Sub Summary_CheckListsKeepTheirRulesAndTheTotalsRun()
        addSales()
        Dim form As frm操作指定 = openDialog("sales", 3)
        Dim su As clsSummary = member(form, "m_Summary")
        ' These asserts pin the rules between the two check lists. Items 1 and 2 of the second
        ' list exclude each other. Ticking item 1 of the first list clears its item 0, ticks item
        ' 0 of the second list and clears that list's item 2.
        su.checkedListBox2.SetItemChecked(1, True)
        Assert.True(su.checkedListBox.GetItemChecked(0) And Not su.checkedListBox2.GetItemChecked(0))
        su.checkedListBox2.SetItemChecked(2, True)
        Assert.False(su.checkedListBox2.GetItemChecked(1))
        su.checkedListBox.SetItemChecked(1, True)
        Assert.True(su.checkedListBox2.GetItemChecked(0) And Not su.checkedListBox.GetItemChecked(0) And Not su.checkedListBox2.GetItemChecked(2))
        su.summaryTable.Rows(1)("分類") = True
        su.summaryTable.Rows(2)("集計") = True
        click(form, "Button2")
        Dim result As ctlVmsDataViewer = panel.search_by_name("sales.集計")
        Assert.Equal("kind,price.合計", titles(result))
        ' Summed by kind: x = 1.5 + 4 = 5.5, y = 2, z = 10.
        Assert.Equal("5.5,2,10", column(result, "price.合計"))
    End Sub

    <Fact>
    Public Sub ScriptTab_RunsTheTypedScriptAndNeedsSysProcFirst()
        addSales()
        Dim form As frm操作指定 = openDialog("sales", 4)
        CType(member(form, "RichTextBox1"), RichTextBox).Text = "result=sel( table(""price"")<3,table);"
        ' A script whose first line is not a sys_proc call is refused with a message and nothing
        ' runs.
        click(form, "Button2")
        Assert.StartsWith("Script: 最初の行は", msgs.Single())
        ' The ?result name in the sys_proc line becomes the new sheet's name.
        CType(member(form, "RichTextBox1"), RichTextBox).Text = "sys_proc(1,table.sales,?result.cheap);" & vbCrLf & CType(member(form, "RichTextBox1"), RichTextBox).Text
        click(form, "Button2")
        Assert.Equal("A,B", column(panel.search_by_name("cheap"), "name"))
    End Sub

    <Fact>
    Public Sub CloseButton_ClosesTheDialogAndTheViewer()
        addSales()
        ' As when the viewer is shown modally: its closing hides it and keeps it.
        Dim closeRequests As Integer = 0
        ' Cancelling every close request keeps the host alive as a modally shown viewer would be.
        ' The count proves the dialog's close button asked the viewer to close.
        AddHandler host.FormClosing, Sub(s As Object, e As FormClosingEventArgs)
                                         closeRequests += 1
                                         e.Cancel = True
                                     End Sub
        click(openDialog("sales", 0), "Button1")
        Assert.True(closeRequests > 0)
        Assert.Null(panel.myOperationForm)
    End Sub
#End Region
End Class

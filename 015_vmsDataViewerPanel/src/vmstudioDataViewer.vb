Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Namespace Global.vmstudioDataViewer

    ''' <summary>
    ''' The data-sheet control: a sheet file (comma-separated text with a title line) read into a
    ''' grid, its title bar and its context menu. Column types come from the I/D/S letters of
    ''' sheetAtr (for example "SIDD"); a column without a letter gets its type from its values.
    ''' </summary>
    Public Class ctlVmsDataViewer
        Inherits System.Windows.Forms.UserControl

        ' False after the user answered Cancel to a read error: later errors are not shown.
        Public Shared showErrDlg As Boolean = True

        ''' <summary>
        ''' The file readSheet reads; getMyLocalInfoFile derives the info file's name from it, and
        ''' dsPath returns it unchanged.
        ''' </summary>
        Public m_dataSheetPath As String = ""
        ''' <summary>
        ''' Called late-bound (Option Strict Off) for focus, menu popup, rename and the front
        ''' toggle; dsName also looks here for a clsDataViewerPanel. It is Nothing for sheets made
        ''' by makeNewSheet.
        ''' </summary>
        Public m_parent_obj As Object
        Public ContextMenu1 As New ContextMenu
        Private WithEvents mnuRename As New MenuItem("テーブル名変更")
        Private WithEvents mnuFront As New MenuItem("常に手前に表示")
        Private WithEvents lblTitle As New Label
        Private WithEvents grid As New DataGridView

        Private m_sheetName As String = ""
        Private m_sheetAtr As String = ""
        ''' <summary>
        ''' Passed on to every sheet made by makeNewSheet and read by runScript for the script
        ''' engine's command and root.
        ''' </summary>
        Friend m_systemInfoFile As String = ""
        ''' <summary>
        ''' m_titles, m_types and m_cols run in parallel by column index: m_cols(c) is an array of
        ''' type m_types(c) with m_nRow elements, and the title line sets the column count.
        ''' </summary>
        Private m_titles() As String = New String() {}
        Private m_types() As Type = New Type() {}
        Private m_cols() As Array = New Array() {}
        Private m_nRow As Integer = 0
        ''' <summary>
        ''' One flag per sheet row. fillGrid re-creates it all False, so every reload drops the
        ''' selection.
        ''' </summary>
        Private m_selected() As Boolean = New Boolean() {}
        ''' <summary>
        ''' True only while grid_DataBindingComplete copies m_selected onto the grid, so
        ''' grid_SelectionChanged does not write a half-applied grid selection back.
        ''' </summary>
        Private m_showingSelection As Boolean = False
        Private m_showFrontScrn As Boolean = False
        Private m_fontName As String = ""
        Private m_fontSize As String = ""
        Private m_fontStyle As String = ""

        Public Sub New()
            MyBase.New()
            lblTitle.Dock = DockStyle.Top
            lblTitle.Height = 18
            lblTitle.TextAlign = ContentAlignment.MiddleLeft
            grid.Dock = DockStyle.Fill
            grid.ReadOnly = True
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' The grid is added before the label because WinForms docks the last-added control
            ' first: the label takes the top 18 pixels and the grid fills the rest. In the other
            ' order, the grid would lie under the label.
            Me.Controls.Add(grid)
            Me.Controls.Add(lblTitle)
            ContextMenu1.MenuItems.Add(mnuRename)
            ContextMenu1.MenuItems.Add(mnuFront)
            ' Lets the parent enable or check the items before each display of the shared menu.
            AddHandler ContextMenu1.Popup, AddressOf ContextMenu1_Popup
            grid.ContextMenu = ContextMenu1
            lblTitle.ContextMenu = ContextMenu1
        End Sub

#Region "load"
        ''' <summary>
        ''' Stores every setting first, so a sheet created with doLoad False can be read later by
        ''' reload_all. Returns True without reading in that case; otherwise it returns readSheet's
        ''' result.
        ''' </summary>
        Public Function loadObject(ByVal doLoad As Boolean, ByVal sheetPath As String, ByVal sheetAtr As String, _
                                   ByVal sheetName As String, ByVal systemInfoFile As String, _
                                   ByVal showFrontScrn As Boolean, ByVal parentObject As Object) As Boolean
            m_parent_obj = parentObject
            m_systemInfoFile = systemInfoFile
            ' Set through the property, so the front menu item's check mark follows the value.
            Me.showFrontScrn = showFrontScrn
            m_sheetName = sheetName
            m_sheetAtr = sheetAtr
            m_dataSheetPath = sheetPath
            If doLoad = False Then
                Return True
            End If
            Return readSheet()
        End Function

        ''' <summary>
        ''' Keeps the parent, the system info file and the front flag from loadObject; only the
        ''' file, the name and the type letters change.
        ''' </summary>
        Public Function reloadObject(ByVal sheetPath As String, ByVal sheetName As String, ByVal sheetAtr As String) As Boolean
            m_dataSheetPath = sheetPath
            m_sheetName = sheetName
            m_sheetAtr = sheetAtr
            Return readSheet()
        End Function

        ''' <summary>
        ''' Re-reads the same file with the same type letters; the success flag is dropped.
        ''' </summary>
        Public Sub reload_all()
            readSheet()
        End Sub

        ''' <summary>
        ''' Only the grid's binding and the row count are cleared. Titles, types and column arrays
        ''' stay until the next readSheet.
        ''' </summary>
        Public Sub before_closed_by_parent()
            grid.DataSource = Nothing
            m_nRow = 0
        End Sub

        ' Reads the sheet file and fills the grid. A failed read leaves an empty sheet.
        Private Function readSheet() As Boolean
            ' Reset before the Try, so an exception on the first steps (missing file, or an empty
            ' file where lines(0) does not exist) leaves zero columns for the catch's fillGrid.
            m_titles = New String() {}
            m_types = New Type() {}
            m_cols = New Array() {}
            m_nRow = 0
            Try
                Dim lines() As String = File.ReadAllLines(m_dataSheetPath, Encoding.GetEncoding("shift-jis"))
                Dim rows As New List(Of String())
                ' Starts at 1 to skip the title line. Blank lines are dropped, so m_nRow counts
                ' only non-empty data lines.
                For i As Integer = 1 To lines.Length - 1
                    ' A plain split with no quoting, so a comma inside a quoted field splits it
                    ' into two cells.
                    If lines(i) <> "" Then rows.Add(Split(lines(i), ","))
                Next
                ' The title line fixes the column count. Extra fields in a data row are ignored,
                ' and short rows get "" for the missing cells.
                m_titles = Split(lines(0), ",")
                m_nRow = rows.Count
                ReDim m_types(m_titles.Length - 1)
                ReDim m_cols(m_titles.Length - 1)
                For c As Integer = 0 To m_titles.Length - 1
                    ' With no data rows this is texts(-1), an empty array. typeOfColumn then
                    ' returns Integer and the column array has length 0.
                    Dim texts(m_nRow - 1) As String
                    For r As Integer = 0 To m_nRow - 1
                        If c < rows(r).Length Then texts(r) = rows(r)(c) Else texts(r) = ""
                    Next
                    ' For example, with sheetAtr "SIDD", column 1 becomes Integer whatever its
                    ' text, and column 4 and beyond are inferred from their values.
                    m_types(c) = typeOfColumn(c, texts)
                    m_cols(c) = Array.CreateInstance(m_types(c), m_nRow)
                    For r As Integer = 0 To m_nRow - 1
                        If m_types(c) Is GetType(String) Then
                            m_cols(c).SetValue(texts(r), r)
                        ElseIf m_types(c) Is GetType(Integer) Then
                            ' Val reads the leading number and gives 0 for blank or non-numeric
                            ' text. CInt then rounds half to even, so a forced "I" column turns
                            ' "12abc" into 12 and "2.5" into 2.
                            m_cols(c).SetValue(CInt(Val(texts(r))), r)
                        Else
                            ' Double columns keep Val's result, so a blank cell in a column forced
                            ' to "D" becomes 0.
                            m_cols(c).SetValue(Val(texts(r)), r)
                        End If
                    Next
                Next
            Catch ex As Exception
                ' showErrDlg is Shared, so one Cancel silences read errors for every viewer in the
                ' process.
                If showErrDlg Then
                    If MsgBox("データシート(" & m_dataSheetPath & ")を読み込めませんでした" & vbCrLf & ex.Message, _
                              MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                        showErrDlg = False
                    End If
                End If
                ' Still fills the grid, so the title label and the emptied table are shown after a
                ' failure.
                fillGrid()
                Return False
            End Try
            fillGrid()
            Return True
        End Function

        ' I, D and S in sheetAtr give Integer, Double and String. Without a letter: Integer when every
        ' value is a whole number, Double when every value is a number, else String.
        Private Function typeOfColumn(ByVal c As Integer, ByVal texts() As String) As Type
            Dim letter As String = ""
            ' Mid is 1-based, hence c + 1. Lowercase letters also count, and any other letter or a
            ' column past the string's end falls through to inference.
            If c < Len(m_sheetAtr) Then letter = UCase(Mid(m_sheetAtr, c + 1, 1))
            If letter = "I" Then Return GetType(Integer)
            If letter = "D" Then Return GetType(Double)
            If letter = "S" Then Return GetType(String)
            ' Starts at Integer and only widens: one non-integer number makes it Double, and one
            ' non-number returns String at once. For example, "1","2.5" gives Double, and
            ' "1","2","" gives String, because a blank cell parses as neither.
            Dim result As Type = GetType(Integer)
            Dim i As Integer, d As Double
            For Each s As String In texts
                ' Integer.TryParse uses the current culture, while the Double test uses the
                ' invariant culture with Float style, so "1e3" or "0.5" makes a column Double.
                If Integer.TryParse(s, i) = False Then
                    If Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then
                        result = GetType(Double)
                    Else
                        Return GetType(String)
                    End If
                End If
            Next
            Return result
        End Function

        Private Sub fillGrid()
            ' ReDim without Preserve: every row starts unselected, and with m_nRow = 0 the array
            ' is empty.
            ReDim m_selected(m_nRow - 1)
            Dim table As New DataTable(m_sheetName)
            For c As Integer = 0 To m_titles.Length - 1
                ' Columns are named "c0", "c1" and so on, because titles may repeat or be empty,
                ' which DataColumn names can't be. The grid shows column names rather than
                ' captions, so DataBindingComplete puts the titles in the headers.
                table.Columns.Add(New DataColumn("c" & c, m_types(c)) With {.Caption = m_titles(c)})
            Next
            For r As Integer = 0 To m_nRow - 1
                Dim values(m_titles.Length - 1) As Object
                For c As Integer = 0 To m_titles.Length - 1
                    values(c) = m_cols(c).GetValue(r)
                Next
                ' values follows the table's column order, so cell c of each row lands in column
                ' "c" & c.
                table.Rows.Add(values)
            Next
            ' Setting DataSource raises DataBindingComplete, which applies the headers and the
            ' stored selection.
            grid.DataSource = table
            lblTitle.Text = dsName()
        End Sub

        ' Rows keep the file's order, so row i of the grid is row i of the sheet.
        Private Sub grid_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles grid.DataBindingComplete
            ' Min guards against the grid holding fewer columns than titles, for example when
            ' DataSource is Nothing.
            For c As Integer = 0 To Math.Min(grid.Columns.Count, m_titles.Length) - 1
                grid.Columns(c).HeaderText = m_titles(c)
                ' Sorting is turned off because Selected(i) and grid_SelectionChanged index grid
                ' rows directly by sheet row number.
                grid.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            m_showingSelection = True
            ' Min keeps the index inside both the grid's rows and m_selected when the two counts
            ' differ.
            For i As Integer = 0 To Math.Min(grid.Rows.Count, m_nRow) - 1
                grid.Rows(i).Selected = m_selected(i)
            Next
            m_showingSelection = False
        End Sub
#End Region

#Region "sheet"
        ' The name is the one the panel holds for this viewer, so a rename shows at once.
        Public Function dsName() As String
            ' TryCast gives Nothing for any other parent or no parent, so the name falls back to
            ' m_sheetName. The first viewer info whose body is this control supplies the name.
            Dim panel As Global.vmsDataViewerPanel.clsDataViewerPanel = TryCast(m_parent_obj, Global.vmsDataViewerPanel.clsDataViewerPanel)
            If panel IsNot Nothing AndAlso panel.m_viewerInfoSet IsNot Nothing Then
                For Each vInfo As clsViewerInfo In panel.m_viewerInfoSet
                    If vInfo.body Is Me Then Return vInfo.sheetName
                Next
            End If
            Return m_sheetName
        End Function

        Public ReadOnly Property dsPath() As String
            Get
                Return m_dataSheetPath
            End Get
        End Property

        ' The run history of the data handling that made this sheet sits beside the sheet file.
        Public Function getMyLocalInfoFile() As String
            ' An empty path gives "" rather than ".info". Otherwise, "data.csv" gives
            ' "data.csv.info".
            If m_dataSheetPath = "" Then Return ""
            Return m_dataSheetPath & ".info"
        End Function

        Public ReadOnly Property nCol() As Integer
            Get
                ' Zero after a failed read, because readSheet empties m_titles first.
                Return m_titles.Length
            End Get
        End Property

        Public ReadOnly Property nRow() As Integer
            Get
                Return m_nRow
            End Get
        End Property

        ''' <summary>
        ''' Unlike colType, a bad index throws here instead of returning Nothing. The same holds for
        ''' get_Title.
        ''' </summary>
        Public Function Title(ByVal i As Integer) As String
            Return m_titles(i)
        End Function

        Public Function get_Title(ByVal i As Integer) As String
            Return m_titles(i)
        End Function

        Public Function colNameIndex(ByVal colName As String) As Integer
            ' An exact, case-sensitive match that returns the first column with that title, or -1
            ' when there is none. colType and GetOneColQuick turn -1 into Nothing.
            Return Array.IndexOf(m_titles, colName)
        End Function

        Public Function colType(ByVal i As Integer) As Type
            If i < 0 Or i >= m_types.Length Then Return Nothing
            Return m_types(i)
        End Function

        Public Function colType(ByVal colName As String) As Type
            Return colType(colNameIndex(colName))
        End Function

        Public Function GetOneColQuick(ByVal i As Integer) As Array
            If i < 0 Or i >= m_cols.Length Then Return Nothing
            ' Returns the stored array itself, so a caller's writes change this sheet's data but
            ' not the grid.
            Return m_cols(i)
        End Function

        Public Function GetOneColQuick(ByVal colName As String) As Array
            Return GetOneColQuick(colNameIndex(colName))
        End Function

        ' 011's box, polar and radar charts read a column by name through GetOneCol.
        Public Function GetOneCol(ByVal colName As String) As Array
            Return GetOneColQuick(colName)
        End Function

        ' The distinct values in sorted order, with their counts in n. Both arrays have one spare
        ' slot at the end.
        Public Function getOneColLevel(ByVal colName As String, ByRef n() As Integer) As Array
            ' Values are compared as text in ordinal order, so numbers sort as strings: 3, 10, 3
            ' gives list {"10", "3", Nothing} and n {1, 2, 0}. An unknown column name makes
            ' GetOneColQuick return Nothing, and the For Each then throws.
            Dim counts As New SortedDictionary(Of String, Integer)(StringComparer.Ordinal)
            For Each v As Object In GetOneColQuick(colName)
                Dim s As String = CStr(v)
                If counts.ContainsKey(s) Then counts(s) += 1 Else counts(s) = 1
            Next
            ' Dimensioned with upper bound counts.Count, which gives the spare last slot: Nothing
            ' in list and 0 in n.
            Dim list(counts.Count) As String
            ReDim n(counts.Count)
            Dim i As Integer = 0
            For Each kv As KeyValuePair(Of String, Integer) In counts
                list(i) = kv.Key
                n(i) = kv.Value
                i += 1
            Next
            Return list
        End Function

        ' stat(0) = max, stat(1) = min, stat(2) = average.
        Public Function getOneColStat(ByVal colName As String) As Double()
            Dim stat() As Double = {0, 0, 0}
            Dim col As Array = GetOneColQuick(colName)
            If col Is Nothing OrElse col.Length = 0 Then Return stat
            ' Max and min start at the opposite extremes so the first value replaces both. For
            ' example, 2, 4, 9 gives {9, 2, 5}. CDbl throws on a String cell that is not a number.
            stat(0) = Double.MinValue
            stat(1) = Double.MaxValue
            For Each v As Object In col
                Dim d As Double = CDbl(v)
                If d > stat(0) Then stat(0) = d
                If d < stat(1) Then stat(1) = d
                stat(2) += d
            Next
            stat(2) = stat(2) / col.Length
            Return stat
        End Function
#End Region

#Region "scripts of 011's data tools"
        ' Runs a script file on the studio's script engine.
        Public Sub runScript(ByVal scriptFile As String)
            Dim sysCmd As String = "", sysRoot As String = "", sysTemp As String = ""
            ' readSystemInfo fills the three strings from m_systemInfoFile through its ByRef
            ' arguments.
            Global.vmsDataViewerPanel.clsScriptSheet.readSystemInfo(m_systemInfoFile, sysCmd, sysRoot, sysTemp)
            Global.vmsDataViewerPanel.modOthers.pub_run_script(scriptFile, sysCmd, sysRoot, 5000000)
        End Sub

        ' A sheet read from a file the engine wrote, outside the panel; finish_proc releases it.
        Public Function makeNewSheet(ByVal sheetPath As String) As ctlVmsDataViewer
            Dim sheet As New ctlVmsDataViewer
            ' No type letters, so every column is inferred. No parent either, so dsName falls back
            ' to the file name without its extension ("result.csv" gives "result").
            sheet.loadObject(True, sheetPath, "", Path.GetFileNameWithoutExtension(sheetPath), m_systemInfoFile, False, Nothing)
            Return sheet
        End Function

        Public Sub finish_proc()
            before_closed_by_parent()
        End Sub
#End Region

#Region "selection"
        ' The selection is kept per sheet row and shown on the grid rows once they exist.
        Public Property Selected(ByVal i As Integer) As Boolean
            Get
                ' Throws for i outside 0 to nRow - 1. The setter checks only the grid's row count,
                ' not m_selected's bounds.
                Return m_selected(i)
            End Get
            Set(ByVal value As Boolean)
                m_selected(i) = value
                ' Changing a grid row's Selected raises SelectionChanged, which copies all grid
                ' rows back; the two stay equal.
                If i < grid.Rows.Count Then grid.Rows(i).Selected = value
            End Set
        End Property

        Public Sub SetNoActiveRow()
            Array.Clear(m_selected, 0, m_selected.Length)
            ' ClearSelection also raises SelectionChanged, which copies the all-False state back.
            grid.ClearSelection()
        End Sub

        Public Sub SelectByArray(ByVal rows() As Integer, ByVal doSelect As Boolean)
            For Each i As Integer In rows
                ' A bad index throws part way, and rows already handled keep their new state.
                ' Duplicate indexes are harmless.
                Selected(i) = doSelect
            Next
        End Sub

        Private Sub grid_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles grid.SelectionChanged
            ' Skipped while DataBindingComplete applies the selection, and whenever the grid's
            ' rows don't match the sheet (for example after before_closed_by_parent), so
            ' m_selected is not overwritten from a different table.
            If m_showingSelection Or grid.Rows.Count <> m_nRow Then Exit Sub
            For i As Integer = 0 To m_nRow - 1
                m_selected(i) = grid.Rows(i).Selected
            Next
        End Sub
#End Region

#Region "view"
        Public Property showFrontScrn() As Boolean
            Get
                Return m_showFrontScrn
            End Get
            Set(ByVal value As Boolean)
                ' Only stores the flag and ticks the item; keeping the window in front is left to
                ' the parent through added_menu_click.
                m_showFrontScrn = value
                mnuFront.Checked = value
            End Set
        End Property

        Public Property focus_displayY() As Boolean
            Get
                ' Reads the state back from the label colour, so it is True only after the setter
                ' was given True.
                Return lblTitle.BackColor = SystemColors.ActiveCaption
            End Get
            Set(ByVal value As Boolean)
                lblTitle.Text = dsName()
                If value Then
                    lblTitle.BackColor = SystemColors.ActiveCaption
                    lblTitle.ForeColor = SystemColors.ActiveCaptionText
                Else
                    lblTitle.BackColor = SystemColors.Control
                    lblTitle.ForeColor = SystemColors.ControlText
                End If
            End Set
        End Property

        ' Font name, size in points and style name (for example "Bold"); a blank or wrong part
        ' keeps the grid's current one.
        Public Sub setPropValue(ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String)
            ' Stored as given, so getPropValue returns exactly these strings, even a part that was
            ' ignored.
            m_fontName = fontName
            m_fontSize = fontSize
            m_fontStyle = fontStyle
            Dim name As String = grid.Font.Name
            Dim size As Single = grid.Font.Size
            Dim style As FontStyle = grid.Font.Style
            If Trim(fontName) <> "" Then name = fontName
            ' IsNumeric accepts text such as "12.5"; anything else keeps the current size.
            If IsNumeric(fontSize) Then size = CSng(fontSize)
            Try
                ' Parsing ignores case and accepts combined names such as "Bold, Italic". A blank
                ' or unknown name throws, is caught, and the current style stays.
                style = [Enum].Parse(GetType(FontStyle), fontStyle, True)
            Catch
            End Try
            grid.Font = New Font(name, size, style)
            ' Mono's grid draws the cells with DefaultCellStyle.Font, and no text that its row can't
            ' hold; rows keep the default 22 pixels' room over the font's height (13 by default).
            grid.DefaultCellStyle.Font = grid.Font
            grid.RowTemplate.Height = grid.Font.Height + 9
            ' RowTemplate affects only rows added later, so existing rows are resized here. For
            ' example, a font 20 pixels high gives 29-pixel rows.
            For Each row As DataGridViewRow In grid.Rows
                row.Height = grid.RowTemplate.Height
            Next
        End Sub

        Public Sub getPropValue(ByRef fontName As String, ByRef fontSize As String, ByRef fontStyle As String)
            fontName = m_fontName
            fontSize = m_fontSize
            fontStyle = m_fontStyle
        End Sub

        Private Sub ctlVmsDataViewer_ParentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ParentChanged
            ' The panel's name for this viewer may change when it is placed, so the label is
            ' refreshed.
            lblTitle.Text = dsName()
        End Sub

        Private Sub grid_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles grid.Enter
            ' Errors are swallowed, so a parent that is Nothing or lacks set_focus_display does
            ' nothing here.
            On Error Resume Next
            m_parent_obj.set_focus_display(True, Me)
        End Sub

        Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As EventArgs)
            On Error Resume Next
            m_parent_obj.reset_menu_before_popUp(Me)
        End Sub

        Private Sub mnuRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRename.Click
            ' InputBox returns "" on Cancel, so Cancel, like a blank entry, renames nothing. The
            ' old name passed on is dsName, the panel's current name.
            Dim newName As String = Trim(InputBox("新しいテーブル名", "テーブル名変更", dsName()))
            If newName <> "" Then
                m_parent_obj.rename_one_sheet(dsName(), newName)
            End If
        End Sub

        Private Sub mnuFront_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFront.Click
            showFrontScrn = Not m_showFrontScrn
            ' The parent gets the clicked menu item itself as sender, after the flag has already
            ' been toggled.
            m_parent_obj.added_menu_click(sender, Me)
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' One sheet of the panel: its name, file, type letters, fonts, how it was made, and the sheets
    ''' it was made from. body stays Nothing until the sheet is first shown.
    ''' </summary>
    Public Class clsViewerInfo
        Public body As ctlVmsDataViewer
        Public sheetPath As String = ""
        Public sheetAtr As String = ""
        Public isMadeByScript As Integer = 0
        Public fontName As String = ""
        Public fontSize As String = ""
        Public fontStyle As String = ""
        ' The name the sheet was first given; renames change sheetName only.
        Public m_sheetOrgName As String = ""
        Public m_firstVInfo As clsViewerInfo
        Public m_inputVInfo() As clsViewerInfo
        Private m_sheetName As String = ""

        Public Property sheetName() As String
            Get
                Return m_sheetName
            End Get
            Set(ByVal value As String)
                ' The first non-empty value fixes the original name: setting "A" then "B" leaves
                ' m_sheetOrgName "A" and sheetName "B".
                If m_sheetOrgName = "" Then m_sheetOrgName = value
                m_sheetName = value
            End Set
        End Property

        ' Applies the stored fonts to a loaded body.
        Public Sub setPropValue()
            If body Is Nothing Then Exit Sub
            ' All three blank keeps the grid's default font instead of calling body.setPropValue.
            If Trim(fontName) = "" And Trim(fontSize) = "" And Trim(fontStyle) = "" Then Exit Sub
            body.setPropValue(fontName, fontSize, fontStyle)
        End Sub
    End Class

    ''' <summary>
    ''' Reads an info file of name=value lines; get_full_content_by_name gives the text after the
    ''' first "=" of the first line with that name, or "" when there is none.
    ''' </summary>
    Public Class clsInfoReader
        Private m_contents As New List(Of KeyValuePair(Of String, String))

        Public Function read_info_file(ByVal fileName As String) As Boolean
            ' Cleared first, so a missing file leaves nothing to find and the function returns
            ' False.
            m_contents.Clear()
            If File.Exists(fileName) = False Then Return False
            For Each line As String In File.ReadAllLines(fileName, Encoding.GetEncoding("shift-jis"))
                Dim pos As Integer = line.IndexOf("=")
                ' pos > 0 skips lines with no "=" and lines starting with "=". Both sides are
                ' trimmed, and later "=" stay in the value: "a = b=c" gives "a" and "b=c".
                If pos > 0 Then
                    m_contents.Add(New KeyValuePair(Of String, String)(Trim(line.Substring(0, pos)), Trim(line.Substring(pos + 1))))
                End If
            Next
            Return True
        End Function

        Public Function get_full_content_by_name(ByVal name As String) As String
            For Each kv As KeyValuePair(Of String, String) In m_contents
                ' The match is exact and case-sensitive.
                If kv.Key = name Then Return kv.Value
            Next
            Return ""
        End Function
    End Class

End Namespace

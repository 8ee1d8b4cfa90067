' Lets the user define a data operation over sheets of the parent panel (row selection, column
' selection, column addition or summary), turns it into a sys_proc script, runs it and records it
' in an info file. Four helper objects are created in loadObject, each bound to one grid, and they
' own the per-tab settings. The form forwards grid events to them and uses the selected tab's text
' to pick which helper validates input, writes the script into m_script, and saves or loads its
' part of the info file. loadInfoFile reads a saved info file back in, swaps in a new key number,
' rebuilds the command and parameter strings that getParameter and getGuiParameter hand out, and
' restores the GUI; saveInfoFile writes the same layout. m_parent_obj must be set before
' loadObject, setInputViewers or resetTableList run, and loadObject must run before any grid event
' reaches a helper.
Imports vmstudioDataViewer

Public Class frm操作指定

    ''' <summary>
    ''' Filled by setInputViewers with one slot more than the number of names, so the last slot
    ''' stays Nothing; inputColNameCheck skips Nothing entries when matching sheets.
    ''' </summary>
    Private m_inputVInfo() As clsViewerInfo
    ''' <summary>
    ''' Shared with the tab helpers. setScriptCore has the active helper write into it,
    ''' runByScriptCore parses the text box into its input and output names before running it, and
    ''' saveInfoFile reads those names back out.
    ''' </summary>
    Private m_script As clsScriptSheet

    Private m_rowSelection As clsRowSelection
    Private m_colSelection As clsColSelection
    Private m_colAddition As clsColAddition
    Private m_Summary As clsSummary

    ''' <summary>
    ''' These four strings are rebuilt by loadInfoFile. The first pair holds the viewer commands and
    ''' the parameter-plus-GUI block; the second pair holds the rewritten sys_proc header and the
    ''' parameter block. getGuiParameter and getParameter return them.
    ''' </summary>
    Private m_gui_script_cmd_str As String = ""
    Private m_gui_script_par_str As String = ""
    Private m_script_cmd_str As String = ""
    Private m_script_par_str As String = ""

    ''' <summary>
    ''' Number of output sheets recorded by the last scriptRunCore. Zero keeps the update menu
    ''' disabled, and resetCloseAddedSheet compares it with the script's current output count.
    ''' </summary>
    Private m_added_sheet_nName As Int32 = 0
    Private m_added_sheet_name() As String

    ''' <summary>
    ''' True while resetTableList rebuilds the combo box, so that ComboBox1_SelectedIndexChanged
    ''' ignores the selection changes it causes.
    ''' </summary>
    Private m_isDoing_resetTableList As Boolean = False

    Public m_parent_obj As clsDataViewerPanel

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Init()
    End Sub

    ''' <summary>
    ''' Enables the update menu only after a run has recorded output sheets, because an update
    ''' closes and recreates those sheets.
    ''' </summary>
    Private Sub set_context_menu()
        If Me.m_added_sheet_nName = 0 Then
            Me.mnuRunScriptUpdate.Enabled = False
        Else
            Me.mnuRunScriptUpdate.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Sets the icon only when Viewer.ico exists beside the executable; otherwise the designer's
    ''' icon stays.
    ''' </summary>
    Private Sub Init()
        Dim fileName As String = Application.StartupPath & "\Viewer.ico"
        If System.IO.File.Exists(fileName) = True Then
            Me.Icon = New Icon(fileName)
        End If
    End Sub

    ''' <summary>
    ''' A right click shows the shared context menu at the click point, given relative to the grid.
    ''' Any other button is passed to the row-selection helper. The grid handlers below follow the
    ''' same pattern.
    ''' </summary>
    Private Sub rowSelGrid_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rowSelGrid.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            set_context_menu()
            Dim pt As New Point(e.X, e.Y)
            Me.ContextMenu1.Show(rowSelGrid, pt)
        Else
            Me.m_rowSelection.MouseDown(sender, e)
        End If
    End Sub

    Private Sub rowSelGrid_AfterCellListCloseUp(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles rowSelGrid.AfterCellListCloseUp
        Me.m_rowSelection.AfterCellListCloseUp(sender, e)
    End Sub

    Private Sub rowSelGrid_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rowSelGrid.KeyDown
        Me.m_rowSelection.KeyDown(sender, e)
    End Sub

    Private Sub rowSelGrid_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles rowSelGrid.CellChange
        Me.m_rowSelection.CellChange(sender, e)
    End Sub

    Private Sub summaryGrid_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles summaryGrid.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            set_context_menu()
            Dim pt As New Point(e.X, e.Y)
            Me.ContextMenu1.Show(summaryGrid, pt)
        Else
            Me.m_Summary.MouseDown(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Left clicks on this panel, the group box and the first checked list go to the summary
    ''' helper, just as clicks on the summary grid do.
    ''' </summary>
    Private Sub Panel2_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            set_context_menu()
            Dim pt As New Point(e.X, e.Y)
            Me.ContextMenu1.Show(Panel2, pt)
        Else
            Me.m_Summary.MouseDown(sender, e)
        End If
    End Sub

    Private Sub GroupBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            set_context_menu()
            Dim pt As New Point(e.X, e.Y)
            Me.ContextMenu1.Show(GroupBox1, pt)
        Else
            Me.m_Summary.MouseDown(sender, e)
        End If

    End Sub


    Private Sub CheckedListBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckedListBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            set_context_menu()
            Dim pt As New Point(e.X, e.Y)
            Me.ContextMenu1.Show(CheckedListBox1, pt)
        Else
            Me.m_Summary.MouseDown(sender, e)
        End If
    End Sub

    Private Sub colSelGrid_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles colSelGrid.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            set_context_menu()
            Dim pt As New Point(e.X, e.Y)
            Me.ContextMenu1.Show(colSelGrid, pt)
        Else
            Me.m_colSelection.MouseDown(sender, e)
        End If
    End Sub

    Private Sub colAddGrid_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles colAddGrid.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            set_context_menu()
            Dim pt As New Point(e.X, e.Y)
            Me.ContextMenu1.Show(colAddGrid, pt)
        Else
            Me.m_colAddition.MouseDown(sender, e)
        End If
    End Sub

    Private Sub colAddGrid_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles colAddGrid.KeyDown
        Me.m_colAddition.KeyDown(sender, e)
    End Sub

    Private Sub colNameList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles colNameList.DoubleClick
        Me.m_colAddition.colNameListClick(sender, e)
    End Sub

    Private Sub colAddGrid_BeforeExitEditMode(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeExitEditModeEventArgs) Handles colAddGrid.BeforeExitEditMode
        Me.m_colAddition.BeforeExitEditMode(sender, e)
    End Sub

    ''' <summary>
    ''' Builds fresh helpers on every call. Each one gets its grid and a back reference to this form
    ''' before its own loadObject runs, so earlier per-tab state is dropped. A new script sheet
    ''' replaces the old one, and the combo box is refilled with idName selected. loadInfoFile calls
    ''' this only after setInputViewers has filled m_inputVInfo.
    ''' </summary>
    Public Sub loadObject(ByVal idName As String)
        Me.m_rowSelection = New clsRowSelection
        With Me.m_rowSelection
            .m_parent_obj = Me
            .rowSelGrid = Me.rowSelGrid
            .loadObject()
        End With
        Me.m_colSelection = New clsColSelection
        With Me.m_colSelection
            .m_parent_obj = Me
            .colSelGrid = Me.colSelGrid
            .loadObject()
        End With
        Me.m_colAddition = New clsColAddition
        With Me.m_colAddition
            .m_parent_obj = Me
            .colAdditionGrid = Me.colAddGrid
            .dataColNameList = Me.colNameList
            .loadObject()
        End With
        Me.m_Summary = New clsSummary
        With Me.m_Summary
            .m_parent_obj = Me
            .summaryGrid = Me.summaryGrid
            .checkedListBox = Me.CheckedListBox1
            .checkedListBox2 = Me.CheckedListBox2
            .loadObject()
        End With

        Me.m_script = New clsScriptSheet
        Me.resetTableList(idName)
    End Sub

    ''' <summary>
    ''' Returns the form's own array, including the trailing Nothing slot.
    ''' </summary>
    Public Function getInputVInfo() As Array
        Return Me.m_inputVInfo
    End Function

    ''' <summary>
    ''' Looks up the viewer by name. If it is registered but has no body yet, the panel is asked to
    ''' load it. A failed lookup or a failed load shows a message and returns False. Either way the
    ''' array is sized to two slots and only slot 0 is used.
    ''' </summary>
    Public Function setInputViewers(ByVal inputName As String) As Boolean
        ReDim Me.m_inputVInfo(1)
        Dim vInfo As clsViewerInfo = Me.m_parent_obj.search_vInfo_by_name(inputName)
        If vInfo Is Nothing Then
            MsgBox("入力テーブル(" & inputName & ")が存在しません")
            Return False
        Else
            Me.m_inputVInfo(0) = vInfo
            If vInfo.body Is Nothing Then
                Me.m_inputVInfo(0) = CType(Me.m_parent_obj, clsDataViewerPanel).loadViewer(inputName)
            End If
            If Me.m_inputVInfo(0) Is Nothing Then
                MsgBox("入力テーブル(" & inputName & ")を生成することができませんでした")
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same as the single-name overload, applied to each name in order. It stops at the first name
    ''' that cannot be found or loaded, leaving earlier slots filled and later ones Nothing.
    ''' </summary>
    Public Function setInputViewers(ByVal inputName() As String) As Boolean
        ReDim Me.m_inputVInfo(inputName.Length)
        For i As Int32 = 0 To inputName.Length - 1
            Dim vInfo As clsViewerInfo = Me.m_parent_obj.search_vInfo_by_name(inputName(i))
            If vInfo Is Nothing Then
                MsgBox("入力テーブル(" & inputName(i) & ")が存在しません")
                Return False
            Else
                Me.m_inputVInfo(i) = vInfo
                If vInfo.body Is Nothing Then
                    Me.m_inputVInfo(i) = CType(Me.m_parent_obj, clsDataViewerPanel).loadViewer(inputName(i))
                End If
                If Me.m_inputVInfo(i) Is Nothing Then
                    MsgBox("入力テーブル(" & inputName(i) & ")を生成することができませんでした")
                    Return False
                End If

            End If
        Next i
        Return True
    End Function

    ''' <summary>
    ''' Exposes m_script as Object. The setter converts the assigned value to clsScriptSheet when it
    ''' stores it.
    ''' </summary>
    Public Property script() As Object
        Get
            Return Me.m_script
        End Get
        Set(ByVal Value As Object)
            Me.m_script = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns No when the active tab's helper rejects the input. If the script box has text, the
    ''' user must confirm the overwrite; an empty box counts as Yes. On Yes the script is
    ''' regenerated into the box. Button4 uses the returned button to decide whether to switch tabs.
    ''' </summary>
    Private Function makeScriptCore1(ByVal doAddSheet As Boolean) As MsgBoxResult
        If Me.errCheck = False Then
            Return MsgBoxResult.No
        End If

        Dim btn As MsgBoxResult = MsgBoxResult.Yes
        If Trim(Me.RichTextBox1.Text) <> "" Then
            btn = MsgBox("定義されたスクリプトを更新してもよいですか", MsgBoxStyle.YesNo, "Visual Mining Studio")
        End If
        If btn = MsgBoxResult.Yes Then
            setScriptCore(True, doAddSheet, Nothing)
        End If
        Return btn
    End Function

    Private Sub mnuMakeScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMakeScript.Click
        Me.makeScriptCore1(True)
    End Sub

    ''' <summary>
    ''' The click point is converted from text-box to form coordinates, because the menu is shown
    ''' relative to the form.
    ''' </summary>
    Private Sub RichTextBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim pt As New Point(Me.RichTextBox1.Left + e.X, Me.RichTextBox1.Top + e.Y)
            Me.ContextMenu2.Show(Me, pt)
        End If
    End Sub

    ''' <summary>
    ''' Acts only for an update run (doAddSheet False). Even then it acts only when the previous run
    ''' recorded exactly as many sheets as the script now declares outputs. Example: the last run
    ''' made 2 sheets and the script still has 2 outputs, so both sheets are closed and can be
    ''' recreated; with 3 outputs now, nothing is closed.
    ''' </summary>
    Private Sub resetCloseAddedSheet(ByVal doAddsheet As Boolean)
        If doAddsheet Then
            Return
        End If
        If Me.m_added_sheet_nName <> Me.m_script.m_nOutput Then
            Return
        End If

        For i As Int32 = 0 To Me.m_added_sheet_nName - 1
            Me.m_parent_obj.closeOneSheet(Me.m_script.m_outputName(i))
        Next
    End Sub

    ''' <summary>
    ''' Reloads the info file with key 1 and restores the GUI. It then renames the first output that
    ''' matches oldSheetName and regenerates the script in add mode, so no sheet is closed, passing
    ''' the new name to the helper. Finally it writes the result back to the same file. If no output
    ''' matches, the script is regenerated and saved unchanged.
    ''' </summary>
    Public Function renameOutputName(ByVal oldSheetName As String, ByVal newSheetName As String, _
                                     ByVal infoFile As String, ByVal versionNo As Int32) As Boolean
        If Me.loadInfoFile(infoFile, versionNo, 1, True) = False Then
            MsgBox("rename: 実行履歴の読むに失敗しました.")
            Return False
        End If

        For i As Int32 = 0 To Me.m_script.m_nOutput - 1
            If Me.m_script.m_outputName(i) = oldSheetName Then
                Me.m_script.m_outputName(i) = newSheetName

                Exit For
            End If
        Next i
        Me.RichTextBox1.Text = ""
        setScriptCore(True, True, newSheetName)

        If Me.saveInfoFile(infoFile) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The tab's text decides which helper writes into m_script. The text box then receives the run
    ''' part followed by the full script for that operation's name. Any other tab, such as the
    ''' script tab, leaves both m_script and the text box untouched.
    ''' </summary>
    Private Sub setScriptCore(ByVal setTextBox As Boolean, ByVal doAddSheet As Boolean, ByVal newSheetName As String)
        Me.resetCloseAddedSheet(doAddSheet)

        If Me.UltraTabControl1.SelectedTab.Text = "行選択" Then
            Me.m_rowSelection.setScript(Me.m_script, Me, newSheetName)
            If setTextBox = True Then
                Me.RichTextBox1.Text = Me.m_script.getRunScript(1) & Me.m_script.getFullScript(1, "データ操作.行選択", 500000000)
            End If
        ElseIf Me.UltraTabControl1.SelectedTab.Text = "列選択" Then
            Me.m_colSelection.setScript(Me.m_script, Me, newSheetName)
            If setTextBox = True Then
                Me.RichTextBox1.Text = Me.m_script.getRunScript(1) & Me.m_script.getFullScript(1, "データ操作.列選択", 500000000)
            End If
        ElseIf Me.UltraTabControl1.SelectedTab.Text = "列追加" Then
            Me.m_colAddition.setScript(Me.m_script, Me, newSheetName)
            If setTextBox = True Then
                Me.RichTextBox1.Text = Me.m_script.getRunScript(1) & Me.m_script.getFullScript(1, "データ操作.列追加", 500000000)
            End If
        ElseIf Me.UltraTabControl1.SelectedTab.Text = "集計" Then
            Me.m_Summary.setScript(Me.m_script, Me, newSheetName)
            If setTextBox = True Then
                Me.RichTextBox1.Text = Me.m_script.getRunScript(1) & Me.m_script.getFullScript(1, "データ操作.集計", 500000000)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills m_script from the active tab without touching the text box, and in add mode, so
    ''' earlier output sheets stay open.
    ''' </summary>
    Private Sub mnuRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        setScriptCore(False, True, Nothing)
    End Sub

    Private Sub mnuSriptCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSriptCopy.Click
        Me.RichTextBox1.Copy()
    End Sub

    ''' <summary>
    ''' Pasting as plain Unicode text and then reassigning the saved font keeps the box in a single
    ''' font.
    ''' </summary>
    Private Sub mnuSriptPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSriptPaste.Click
        Dim font As Font = Me.RichTextBox1.Font
        Me.RichTextBox1.Paste(System.Windows.Forms.DataFormats.GetFormat("UnicodeText"))
        Me.RichTextBox1.Font = font
    End Sub

    'sys_proc(...)の分析
    Private Function analyzeSysProc(ByVal defStr As String, _
                            ByRef nInput As Int32, ByRef inputName() As String, _
                            ByRef nOutput As Int32, ByRef outputName() As String) As Boolean
        ' Parses the header "sys_proc(key,in1,...,?out1,...)". Argument 0 is the key and is
        ' skipped. Names starting with "?" are outputs and the rest are inputs. "table." and
        ' "result." prefixes are then stripped. Returns False with a message for a missing header,
        ' a missing ")", an empty name, or no inputs or outputs.
        analyzeSysProc = False

        Dim headString As String = "sys_proc("
        Dim headPos As Int32 = Len(headString)
        If Mid(defStr, 1, headPos) <> headString Then
            MsgBox("Script: 最初の行は、必ず、sys_proc(...) にして下さい。", MsgBoxStyle.OKOnly, "Visual Mining Studio")
            Return False
        End If
        Dim pos As Int32
        Dim errPos As Int32 = defStr.IndexOfAny(")".ToCharArray, 0)
        If errPos < 0 Then
            MsgBox("Script: 最初の行は、必ず、sys_proc(...) にして下さい。", MsgBoxStyle.OKOnly, "Visual Mining Studio")
            Return False
        End If
        Dim i As Int32 = 0
        Dim j As Int32
        Dim defStr1() As String

        ' The header check and the ")" search used defStr, but the arguments are cut from
        ' RichTextBox1.Text; runByScriptCore passes that same text, so the positions agree.
        ' Example: "sys_proc(1,table.A,?result.B);" gives headPos 9 and errPos 28, so the cut is
        ' "1,table.A,?result.B".
        defStr = Mid(Me.RichTextBox1.Text, headPos + 1, errPos - headPos)

        ' Sized from the argument length, so there is at least one slot for every comma the
        ' arguments can contain.
        ReDim defStr1(errPos - headPos + 2)
        pos = 0
        ' Splits on commas, with errPos reused as the start of the current piece. In the example
        ' this collects "1" and "table.A", then stops with errPos pointing just past the second
        ' comma.
        Do While pos >= 0
            errPos = pos
            pos = defStr.IndexOfAny(",".ToCharArray, pos)
            If pos >= 0 Then
                defStr1(i) = Trim(Mid(defStr, errPos + 1, pos - errPos))
                i = i + 1
                pos = pos + 1
            Else
                Exit Do
            End If
        Loop
        ' The text after the last comma becomes the final piece. In the example that is
        ' "?result.B", leaving i = 2.
        defStr1(i) = Trim(Mid(defStr, errPos + 1, Len(defStr) - errPos))
        nInput = 0
        nOutput = 0
        ReDim inputName(i + 1)
        ReDim outputName(i + 1)
        On Error Resume Next
        ' Starting at 1 skips the key. In the example, "table.A" becomes input 0 and "?result.B"
        ' becomes output 0 named "result.B".
        For j = 1 To i
            If Mid(defStr1(j), 1, 1) = "?" Then
                outputName(nOutput) = Trim(Mid(defStr1(j), 2, Len(defStr1(j)) - 1))
                If outputName(nOutput) = "" Then
                    MsgBox("Script: sys_procの出力テーブル名（先頭＝?）が正しくありません。", MsgBoxStyle.OKOnly, "Visual Mining Studio")
                    Return False
                End If

                nOutput = nOutput + 1
            Else
                inputName(nInput) = Trim(defStr1(j))
                If inputName(nInput) = "" Then
                    MsgBox("Script: sys_procの入力テーブル名が正しくありません。", MsgBoxStyle.OKOnly, "Visual Mining Studio")
                    Return False
                End If

                nInput = nInput + 1
            End If
        Next j
        If nInput = 0 Then
            MsgBox("Script: sys_procに、入力テーブル名を入力して下さい。", MsgBoxStyle.OKOnly, "Visual Mining Studio")
            Return False
        End If
        If nOutput = 0 Then
            MsgBox("Script: sys_procに、出力テーブル名を入力して下さい。", MsgBoxStyle.OKOnly, "Visual Mining Studio")
            Return False
        End If

        ' Input names lose a leading "table." or "result.", and output names lose "result.", so
        ' the example yields input "A" and output "B". The loops also visit slot nInput or
        ' nOutput, which exists because the arrays hold i + 2 slots.
        For j = 0 To nInput
            Dim s As String = inputName(j)
            If Mid(s, 1, 6) = "table." Then
                s = Mid(s, 7)
            ElseIf Mid(s, 1, 7) = "result." Then
                s = Mid(s, 8)
            End If
            inputName(j) = s
        Next

        For j = 0 To nOutput
            If Mid(outputName(j), 1, 7) = "result." Then
                outputName(j) = Mid(outputName(j), 8)
            End If
        Next

        analyzeSysProc = True
    End Function

    ''' <summary>
    ''' Rebuilds the combo box from the panel's viewer set, which is read from index 1. It selects
    ''' idName if one is given, otherwise the previous text if that sheet is still listed. The guard
    ''' flag suppresses the selection handler during the rebuild. If no text remains afterwards,
    ''' selecting index 0 does reach the handler. With an empty list that assignment fails, and On
    ''' Error Resume Next moves past it.
    ''' </summary>
    Public Sub resetTableList(ByVal idName As String)
        Dim typeName As String = Me.ComboBox1.Text
        On Error Resume Next
        Me.m_isDoing_resetTableList = True
        Me.ComboBox1.Items.Clear()
        Dim myShown As Boolean = False
        For i As Int32 = 1 To Me.m_parent_obj.m_viewerInfoSet.Count
            Dim vInfo As clsViewerInfo = CType(Me.m_parent_obj.m_viewerInfoSet.Item(i), clsViewerInfo)
            Me.ComboBox1.Items.Add(vInfo.sheetName)
            If vInfo.sheetName = typeName Then
                myShown = True
            End If
        Next

        If idName <> "" Then
            Me.ComboBox1.Text = idName
        ElseIf myShown = True Then
            Me.ComboBox1.Text = typeName
        End If
        Me.m_isDoing_resetTableList = False
        If Me.ComboBox1.Text = "" Then
            Me.ComboBox1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Parses the text box into m_script's name fields. If the input and output sheets cannot be
    ''' set, it exits and returns Nothing. Otherwise it runs the script. With doSaveInfo False, the
    ''' info file at oldInfo is copied over the new viewer's local info file; with True, the current
    ''' form state is saved there. The combo box is then rebuilt with the current selection kept. A
    ''' parse failure returns Nothing.
    ''' </summary>
    Public Function runByScriptCore(ByVal doSaveInfo As Boolean, ByVal oldInfo As String) As clsViewerInfo
        Dim vInfo As clsViewerInfo
        Dim s As String
        If Me.analyzeSysProc(Me.RichTextBox1.Text, _
                            Me.m_script.m_nInput, Me.m_script.m_inputName, _
                            Me.m_script.m_nOutput, Me.m_script.m_outputName) Then

            If Me.m_script.setInputOutputDs(Me.m_parent_obj, False) = False Then
                Exit Function
            End If

            vInfo = Me.m_script.runScript(Me.m_parent_obj, Me.RichTextBox1.Text, Me)

            If doSaveInfo = False Then
                System.IO.File.Copy(oldInfo, vInfo.body.getMyLocalInfoFile, True)
            Else
                If Not vInfo Is Nothing Then
                    If Not vInfo.body Is Nothing Then
                        saveInfoFile(vInfo.body.getMyLocalInfoFile)
                    End If
                End If
            End If


            s = Me.ComboBox1.Text

            Me.resetTableList(s)
            Return vInfo
        Else
            Return Nothing
        End If

    End Function

    Private Sub mnuRunByScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunByScript.Click
        Me.runByScriptCore(True, "")
    End Sub

    ''' <summary>
    ''' The update menu regenerates and reruns without add mode, so earlier outputs may be closed
    ''' first. The add menu below keeps them.
    ''' </summary>
    Private Sub mnuRunScriptUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunScriptUpdate.Click
        Me.scriptRunCore(sender, e, False)
    End Sub

    Private Sub mnuScriptRunAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScriptRunAdd.Click
        Me.scriptRunCore(sender, e, True)
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuCloseScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseScript.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing this form also closes the panel's parent form and clears the panel's reference to
    ''' this form.
    ''' </summary>
    Private Sub frm操作指定_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.m_parent_obj.ParentForm.Close()
        Me.m_parent_obj.myOperationForm = Nothing
    End Sub

    ''' <summary>
    ''' Passes the check to the helper of the selected tab. On any other tab, including the script
    ''' tab, or with no tab, the function returns its default False.
    ''' </summary>
    Private Function errCheck() As Boolean
        If Not Me.UltraTabControl1.SelectedTab Is Nothing Then
            If Me.UltraTabControl1.SelectedTab.Text = "行選択" Then
                Return Me.m_rowSelection.errCheck
            ElseIf Me.UltraTabControl1.SelectedTab.Text = "列選択" Then
                Return Me.m_colSelection.errCheck
            ElseIf Me.UltraTabControl1.SelectedTab.Text = "列追加" Then
                Return Me.m_colAddition.errCheck
            ElseIf Me.UltraTabControl1.SelectedTab.Text = "集計" Then
                Return Me.m_Summary.errCheck
            End If
        End If

    End Function

    ''' <summary>
    ''' Validates, then saves and clears the user's script text. Clearing it means makeScriptCore1
    ''' does not ask for confirmation. The script is regenerated and run with its info file saved,
    ''' and the user's text is put back. The output names are then recorded for later updates. Slots
    ''' 0 through m_nOutput are copied, which matches the ReDim size. Any run-time error restores
    ''' the text and returns Nothing.
    ''' </summary>
    Public Function scriptRunCore(ByVal sender As Object, ByVal e As System.EventArgs, ByVal doAddSheet As Boolean) As clsViewerInfo
        On Error GoTo oops
        If Me.errCheck = False Then
            Return Nothing
        End If
        Dim i As Int32
        Dim s1 As String = Trim(Me.RichTextBox1.Text)
        Me.RichTextBox1.Text = ""
        Call Me.makeScriptCore1(doAddSheet)
        Dim vInfo As clsViewerInfo = Me.runByScriptCore(True, "")
        Me.RichTextBox1.Text = s1

        Me.m_added_sheet_nName = Me.m_script.m_nOutput
        ReDim Me.m_added_sheet_name(Me.m_added_sheet_nName)
        For i = 0 To Me.m_added_sheet_nName
            Me.m_added_sheet_name(i) = Me.m_script.m_outputName(i)
        Next i

        Return vInfo

oops:
        Me.RichTextBox1.Text = s1
        Return Nothing
    End Function

    ''' <summary>
    ''' cmdStr receives the header up to and including ")" plus ";". The return value is the text
    ''' after the first run of line breaks that follows the header. Example:
    ''' "sys_proc(1,table.A,?result.B);" + CRLF + "key=1" returns "key=1". It returns "" when there
    ''' is no line break, or when the breaks run to the end.
    ''' </summary>
    Private Function getScriptDefinition(ByVal keyNo As Int32, ByRef defStr As String, ByRef cmdStr As String) As String
        Dim s As String
        Dim pos As Int32
        Dim errPos As Int32
        getScriptDefinition = ""

        Dim headString As String = "sys_proc("
        Dim headPos As Int32 = Len(headString)
        If Mid(defStr, 1, headPos) <> headString Then
            MsgBox("Script: 最初の行は、必ず、sys_proc(...) にして下さい。", MsgBoxStyle.OKOnly, "Visual Mining Studio")
            Return ""
        End If
        Dim i As Int32 = 0

        errPos = defStr.IndexOfAny(")".ToCharArray, 0)
        If errPos < 0 Then
            MsgBox("Script: 最初の行は、必ず、sys_proc(...) にして下さい。", MsgBoxStyle.OKOnly, "Visual Mining Studio")
            Return ""
        End If
        cmdStr = Mid(defStr, 1, errPos + 1) & ";"

        pos = 0
        For i = errPos To Len(defStr)
            s = Mid(defStr, i, 1)
            If s = Chr(13) Or s = Chr(10) Or s = Chr(13) & Chr(10) Then
                Do While s = Chr(13) Or s = Chr(10) Or s = Chr(13) & Chr(10)
                    i = i + 1
                    If i >= Len(defStr) Then
                        Return ""
                    End If
                    s = Mid(defStr, i, 1)
                Loop
                Return (Mid(defStr, i))
            End If
        Next i

        Return ""
    End Function

    ''' <summary>
    ''' Gives the caller the sys_proc header rebuilt by the last loadInfoFile, advances the caller's
    ''' key counter by one, and returns the parameter block.
    ''' </summary>
    Public Function getParameter(ByRef keyNo As Int32, ByRef cmdStr As String) As String
        cmdStr = Me.m_script_cmd_str
        keyNo = keyNo + 1
        Return Me.m_script_par_str
    End Function

    ''' <summary>
    ''' cmdStr receives the viewer commands (add_by_script plus one font line per existing output),
    ''' cmdScriptStr receives the sys_proc header, and the return value is the parameter block
    ''' followed by the GUI definition section.
    ''' </summary>
    Public Function getGuiParameter(ByRef keyNo As Int32, ByRef cmdStr As String, ByRef cmdScriptStr As String) As String
        cmdStr = Me.m_gui_script_cmd_str
        cmdScriptStr = Me.m_script_cmd_str
        keyNo = keyNo + 1
        Return Me.m_gui_script_par_str
    End Function

    ''' <summary>
    ''' Writes the script text, then a GUI section between "$$$start" and "$$$end", then a
    ''' required-column section. The GUI section holds the tab text (the row-selection text when no
    ''' tab is selected), the comma-joined input names, the output names and the active helper's own
    ''' lines. loadInfoFile and inputColNameCheck read this layout back.
    ''' </summary>
    Public Function saveInfoFile(ByVal fileName As String) As Boolean
        On Error Resume Next
        Dim s1 As String
        Dim fn As Int16 = FreeFile()

        FileOpen(fn, fileName, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        If Err.Number <> 0 Then
            Return False
        End If

        s1 = Trim(Me.RichTextBox1.Text)
        Dim pos As Int32 = Len(s1)
        ' Walks back over trailing CR and LF characters so the saved script does not end in blank
        ' lines.
        Do While Mid(s1, pos, 1) = vbCrLf Or Mid(s1, pos, 1) = vbCr Or Mid(s1, pos, 1) = vbLf
            pos = pos - 1
        Loop
        If pos < Len(s1) Then
            s1 = Trim(Mid(s1, 1, pos))
        End If
        PrintLine(fn, s1)

        PrintLine(fn, "データ操作GUI定義=")

        PrintLine(fn, "$$$start")

        If Me.UltraTabControl1.SelectedTab Is Nothing Then
            PrintLine(fn, "行選択")
        Else
            PrintLine(fn, Me.UltraTabControl1.SelectedTab.Text)
        End If

        Dim s As String = "入力シート名="
        Dim inputArrLastPos As Int32 = Me.m_script.m_nInput - 1
        For pos = 0 To inputArrLastPos
            If pos = 0 Then
                s = s & Me.m_script.m_inputName(pos)
            Else
                s = s & "," & Me.m_script.m_inputName(pos)
            End If
        Next
        PrintLine(fn, s)

        s = "出力シート名="
        Dim outputArrLastPos As Int32 = Me.m_script.m_nOutput - 1
        For pos = 0 To outputArrLastPos
            If pos = 0 Then
                s = s & Me.m_script.m_outputName(pos)
            Else
                s = s & "," & Me.m_script.m_outputName(pos)
            End If
        Next
        PrintLine(fn, s)
        ' Handed to the active helper's saveInfoFile. Its non-empty entries become the
        ' required-column lines that inputColNameCheck later splits into sheet, column and type.
        Dim columnNameList() As String
        If Me.UltraTabControl1.SelectedTab Is Nothing Then
        ElseIf Me.UltraTabControl1.SelectedTab.Text = "行選択" Then
            Me.m_rowSelection.saveInfoFile(fn, columnNameList)
        ElseIf Me.UltraTabControl1.SelectedTab.Text = "列選択" Then
            Me.m_colSelection.saveInfoFile(fn, columnNameList)
        ElseIf Me.UltraTabControl1.SelectedTab.Text = "列追加" Then
            Me.m_colAddition.saveInfoFile(fn, columnNameList)
        ElseIf Me.UltraTabControl1.SelectedTab.Text = "集計" Then
            Me.m_Summary.saveInfoFile(fn, columnNameList)
        End If
        PrintLine(fn, "$$$end")

        PrintLine(fn, "必要な列名=")
        PrintLine(fn, "$$$start")
        For pos = 0 To columnNameList.Length - 1
            If columnNameList(pos) <> "" Then
                PrintLine(fn, columnNameList(pos))
            End If
        Next pos
        PrintLine(fn, "$$$end")

        FileClose(fn)
        Return True
    End Function

    ''' <summary>
    ''' Returns True when the file is missing or has no required-column section. Each line up to
    ''' "$$$end" is split into sheet, column and type. Lines for sheets that are not current inputs
    ''' are ignored. The check fails when the column is missing, when type "文字列" meets a non-String
    ''' column, or when any other type meets a String column.
    ''' </summary>
    Public Function inputColNameCheck(ByVal fileName As String) As Boolean
        Dim s1 As String
        On Error GoTo oops
        If System.IO.File.Exists(fileName) = False Then
            Return True
        End If
        Dim fn As Int16 = FreeFile()
        FileOpen(fn, fileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

        Do While Not EOF(fn)
            s1 = Trim(LineInput(fn))
            If s1 = "必要な列名=" Or s1 = "必要な列名 =" Then
                Exit Do
            End If
        Loop
        If s1 <> "必要な列名=" And s1 <> "必要な列名 =" Then
            FileClose(fn)
            Return True
        End If

        Dim i As Int32
        Dim j As Int32
        Dim columnName As Array
        Dim vg As vmstudioDataViewer.ctlVmsDataViewer

        ' Skips the "$$$start" line that follows the section marker.
        s1 = LineInput(fn)
        s1 = Trim(LineInput(fn))
        Do While s1 <> "$$$end" And Not EOF(fn)
            columnName = makeArray(s1)

            vg = Nothing
            For i = 0 To Me.m_inputVInfo.Length - 1
                If Not Me.m_inputVInfo(i) Is Nothing AndAlso Me.m_inputVInfo(i).sheetName = columnName(0) Then
                    vg = Me.m_inputVInfo(i).body
                    Exit For
                End If
            Next

            If vg Is Nothing = False Then
                j = vg.colNameIndex(columnName(1))
                If j < 0 Then
                    FileClose(fn)
                    Return False
                ElseIf columnName(2) = "文字列" Then
                    If vg.colType(j) Is GetType(String) = False Then
                        FileClose(fn)
                        Return False
                    End If
                Else
                    If vg.colType(j) Is GetType(String) Then
                        FileClose(fn)
                        Return False
                    End If
                End If

            End If
            s1 = Trim(LineInput(fn))
        Loop

        FileClose(fn)
        Return True

oops:
        FileClose(fn)
        Return False
    End Function

    '実行履歴ファイルを読み込み、スクリプトのキー番号を更新する
    Public Function loadInfoFile(ByVal fileName As String, ByVal versionNo As Int32, _
                                    ByVal newKeyNo As Int32, ByVal doGuiLoadInfo As Boolean) As Boolean
        ' The file is copied to a ".clo" file, and that copy is what inputColNameCheck reads. The
        ' copy is deleted on each exit path shown. cloCreated is set only after the copy succeeds,
        ' so the error handler deletes nothing it did not create; an existing ".clo" file makes
        ' the copy fail and takes the error path.
        Dim headerText As String
        Dim titleText As String
        Dim fontSize As String
        Dim s1 As String

        If Module1.FileObject.FileExists(fileName) = False Then
            Return False
        End If

        On Error GoTo err
        Dim prevInfoFile As String = fileName & ".clo"
        Dim cloCreated As Boolean = False
        System.IO.File.Copy(fileName, prevInfoFile)
        cloCreated = True

        Dim defStr As String
        Dim fv As Int16 = FreeFile()
        FileOpen(fv, fileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

        Dim i As Int32
        defStr = ""
        Me.m_script_cmd_str = ""
        Me.m_script_par_str = ""

        Me.m_gui_script_cmd_str = ""
        Me.m_gui_script_par_str = ""

        Dim item As Boolean = False
        While Not EOF(fv)
            item = False
            s1 = Trim(LineInput(fv))
            If s1 = "データ操作GUI定義=" Or s1 = "データ操作GUI定義 =" Then
                Exit While
            End If

            ' Replaces the key between "sys_proc(" and the first comma. Example:
            ' "sys_proc(7,table.A,?result.B);" with newKeyNo 1 becomes
            ' "sys_proc(1,table.A,?result.B);". A "key=" line is likewise rewritten to the new
            ' key. Every line except the sys_proc line goes into the parameter block.
            If Mid(s1, 1, Len("sys_proc(")) = "sys_proc(" Then
                ' Version2 : sys_proc(n,... ->sys_proc(newKeyNo,...
                For i = 10 To Len(s1)
                    If Mid(s1, i, 1) = "," Then
                        Exit For
                    End If
                Next
                Me.m_script_cmd_str = "sys_proc(" & CStr(newKeyNo) & Mid(s1, i)
                item = True
            ElseIf Mid(s1, 1, Len("key=")) = "key=" Or Mid(s1, 1, Len("key =")) = "key =" Then
                s1 = "key=" & CStr(newKeyNo)
            End If

            If defStr = "" Then
                defStr = s1
            Else
                defStr = defStr & vbCrLf & s1
            End If

            If item = False Then
                If Me.m_script_par_str = "" Then
                    Me.m_script_par_str = s1
                Else
                    Me.m_script_par_str = Me.m_script_par_str & vbCrLf & s1
                End If
            End If
        End While
        Dim s As String = "##======== Parameter for Process Icon ========"
        ' Makes sure the parameter block starts with the process-icon header line.
        If Mid(Me.m_script_par_str, 1, Len(s)) <> s Then
            m_script_par_str = s & vbCrLf & Me.m_script_par_str
        End If

        ' The first pass stops only at the GUI marker. Reaching end of file without it is
        ' reported, and the copy is removed.
        If Trim(s1) <> "データ操作GUI定義=" And Trim(s1) <> "データ操作GUI定義 =" Then
            MsgBox("""データ操作GUI定義=""句を見つかりません")
            FileClose(fv)
            System.IO.File.Delete(prevInfoFile)
            Return False
        End If

        ' Skips "$$$start", then reads the tab text and the input and output name lines. The "="
        ' may have a space before it.
        LineInput(fv)
        Dim tabText As String = LineInput(fv)

        s1 = LineInput(fv)
        If Mid(s1, 1, Len("入力シート名=")) = "入力シート名=" Then
            s1 = Mid(s1, Len("入力シート名=") + 1)
        ElseIf Mid(s1, 1, Len("入力シート名 =")) = "入力シート名 =" Then
            s1 = Mid(s1, Len("入力シート名 =") + 1)
        End If


        Dim inputSheetName As Array = makeArray(Trim(s1))
        s1 = LineInput(fv)
        If Mid(s1, 1, Len("出力シート名=")) = "出力シート名=" Then
            s1 = Mid(s1, Len("出力シート名=") + 1)
        ElseIf Mid(s1, 1, Len("出力シート名 =")) = "出力シート名 =" Then
            s1 = Mid(s1, Len("出力シート名 =") + 1)
        End If
        Dim outputSheetName As Array = makeArray(Trim(s1))

        ' The first input sheet gives the form its title and the combo selection. loadObject runs
        ' after setInputViewers so that the rebuilt helpers start from the new inputs.
        Me.Text = inputSheetName(0)
        If Me.setInputViewers(inputSheetName) = False Then
            FileClose(fv)
            System.IO.File.Delete(prevInfoFile)
            Return False
        End If

        Me.loadObject(inputSheetName(0))

        ' When the saved required columns no longer match the inputs, the tab is still selected
        ' but the helper's saved state is not loaded.
        If doGuiLoadInfo = True Then
            doGuiLoadInfo = Me.inputColNameCheck(prevInfoFile)
        End If
        System.IO.File.Delete(prevInfoFile)

        If tabText = "行選択" Then
            Me.UltraTabControl1.SelectedTab = Me.UltraTabControl1.Tabs(0)
            If doGuiLoadInfo = True Then
                Me.m_rowSelection.loadInfoFile(fv, versionNo)
            End If
        ElseIf tabText = "列選択" Then
            Me.UltraTabControl1.SelectedTab = Me.UltraTabControl1.Tabs(1)
            If doGuiLoadInfo = True Then
                Me.m_colSelection.loadInfoFile(fv, versionNo)
            End If
        ElseIf tabText = "列追加" Then
            Me.UltraTabControl1.SelectedTab = Me.UltraTabControl1.Tabs(2)
            If doGuiLoadInfo = True Then
                Me.m_colAddition.loadInfoFile(fv, versionNo)
            End If
        ElseIf tabText = "集計" Then
            Me.UltraTabControl1.SelectedTab = Me.UltraTabControl1.Tabs(3)
            If doGuiLoadInfo = True Then
                Me.m_Summary.loadInfoFile(fv, versionNo)
            End If
        End If
        FileClose(fv)

        ' Builds the GUI command: one add_by_script call with the new key, plus a font call
        ' carrying header, title and font size for each output sheet the panel already shows.
        s1 = "viewer(""add_by_script"",vmsViewerNo," & CStr(newKeyNo) & ");"
        Dim vg As vmstudioDataViewer.ctlVmsDataViewer
        For i = 0 To outputSheetName.Length - 1
            vg = CType(Me.m_parent_obj, clsDataViewerPanel).search_by_name(outputSheetName(i))
            If Not vg Is Nothing Then
                vg.getPropValue(headerText, titleText, fontSize)
                s1 = s1 & vbCrLf & "viewer(""font"",vmsViewerNo,""" & _
                        outputSheetName(i) & """,""" & headerText & """,""" & titleText & """,""" & fontSize & """);"
            End If
        Next i


        Me.m_gui_script_cmd_str = s1


        ' The second pass reopens the file to copy the GUI section, including its "$$$end" line,
        ' after the parameter block.
        fv = FreeFile()
        FileOpen(fv, fileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

        s1 = Trim(LineInput(fv))

        While s1 <> "データ操作GUI定義=" And s1 <> "データ操作GUI定義 =" And Not EOF(fv)
            s1 = Trim(LineInput(fv))
        End While
        If EOF(fv) = False Then
            s1 = Trim(LineInput(fv))
        End If


        Me.m_gui_script_par_str = Me.m_script_par_str & vbCrLf & "データ操作GUI定義=" & vbCrLf & "$$$start"
        Do While s1 <> "$$$end"
            s1 = Trim(LineInput(fv))
            Me.m_gui_script_par_str = Me.m_gui_script_par_str & vbCrLf & s1
        Loop
        FileClose(fv)

        ' Rebuilds the header from the saved names. An input made by a script gets "result.", and
        ' any other or unknown input gets "table.". Outputs get "?result.". Example: input A,
        ' output B and key 1 give "sys_proc(1,table.A,?result.B);".
        Me.m_script_cmd_str = "sys_proc(" & CStr(newKeyNo)
        For i = 0 To inputSheetName.Length - 1
            vg = Me.m_parent_obj.search_by_name(inputSheetName(i))
            If Not vg Is Nothing Then
                If Me.m_parent_obj.viewerIsMadeByScript(vg) Then
                    Me.m_script_cmd_str = Me.m_script_cmd_str & ",result." & inputSheetName(i)
                Else
                    Me.m_script_cmd_str = Me.m_script_cmd_str & ",table." & inputSheetName(i)
                End If
            Else
                Me.m_script_cmd_str = Me.m_script_cmd_str & ",table." & inputSheetName(i)
            End If
        Next i
        For i = 0 To outputSheetName.Length - 1
            Me.m_script_cmd_str = Me.m_script_cmd_str & ",?result." & outputSheetName(i)
        Next i
        Me.m_script_cmd_str = Me.m_script_cmd_str & ");"

        Me.RichTextBox1.Text = Me.m_script_cmd_str & vbCrLf & Me.m_script_par_str

        Return setMyScriptParameter(inputSheetName, outputSheetName, Me.RichTextBox1.Text)
err:
        FileClose(fv)
        If cloCreated Then
            System.IO.File.Delete(prevInfoFile)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Copies the names into m_script and looks up each input sheet on the panel, failing at the
    ''' first one that is missing. Output sheets are left Nothing. Arrays get two spare slots, as
    ''' analyzeSysProc gives them.
    ''' </summary>
    Public Function setMyScriptParameter(ByVal inputName As System.Array, _
                            ByVal outputName As System.Array, _
                            ByVal scriptSrc As String) As Boolean
        Dim vg As clsDataViewerPanel = Me.m_parent_obj
        Me.m_script.m_nInput = inputName.Length
        ReDim Me.m_script.m_inputName(inputName.Length + 1)
        ReDim Me.m_script.m_inputDataSheet(inputName.Length + 1)
        For i As Int32 = 0 To inputName.Length - 1
            Me.m_script.m_inputName(i) = inputName(i)
            Me.m_script.m_inputDataSheet(i) = vg.search_by_name(inputName(i))
            If m_script.m_inputDataSheet(i) Is Nothing Then
                MsgBox("入力データシート（" & inputName(i) & "）を見つかりません")
                Return False
            End If
        Next i

        Me.m_script.m_nOutput = outputName.Length
        ReDim Me.m_script.m_outputName(outputName.Length + 1)
        ReDim Me.m_script.m_outputDataSheet(outputName.Length + 1)
        For i As Int32 = 0 To outputName.Length - 1
            Me.m_script.m_outputName(i) = outputName(i)
            Me.m_script.m_outputDataSheet(i) = Nothing
        Next i

        Me.m_script.m_script_def = scriptSrc
        Return True
    End Function

    ''' <summary>
    ''' Item 0 excludes the other items in this list. Checking any other item also checks item 0 of
    ''' the second list. That fires the second list's handler, which clears the second list's other
    ''' items, so choices are never left checked in both lists at once.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        If e.Index > 0 And e.NewValue = CheckState.Checked Then
            Me.CheckedListBox1.SetItemCheckState(0, CheckState.Unchecked)
            Me.CheckedListBox2.SetItemCheckState(0, CheckState.Checked)
        ElseIf e.Index = 0 And e.NewValue = CheckState.Checked Then
            For i As Int32 = 1 To Me.CheckedListBox1.Items.Count - 1
                Me.CheckedListBox1.SetItemCheckState(i, CheckState.Unchecked)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' The mirror of the rule above, with one addition: items 1 and 2 of this list exclude each
    ''' other. For example, checking item 2 unchecks item 0 here and item 1 here, and checks item 0
    ''' of the first list, which clears that list's other items.
    ''' </summary>
    Private Sub CheckedListBox2_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox2.ItemCheck
        If e.Index > 0 And e.NewValue = CheckState.Checked Then
            Me.CheckedListBox1.SetItemCheckState(0, CheckState.Checked)
            Me.CheckedListBox2.SetItemCheckState(0, CheckState.Unchecked)
            If e.Index = 1 And e.NewValue = CheckState.Checked Then
                Me.CheckedListBox2.SetItemCheckState(2, CheckState.Unchecked)
            ElseIf e.Index = 2 And e.NewValue = CheckState.Checked Then
                Me.CheckedListBox2.SetItemCheckState(1, CheckState.Unchecked)
            End If

        ElseIf e.Index = 0 And e.NewValue = CheckState.Checked Then
            For i As Int32 = 1 To Me.CheckedListBox2.Items.Count - 1
                Me.CheckedListBox2.SetItemCheckState(i, CheckState.Unchecked)
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Keeps the form at least 700 wide. The tab control fills the space between the two panels,
    ''' allowing 60 for borders. The four buttons are right-aligned from Button1 leftwards with 10
    ''' between them.
    ''' </summary>
    Private Sub frm操作指定_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.Width < 700 Then
            Me.Width = 700
        End If
        Me.UltraTabControl1.Top = Me.Panel7.Height + 10
        Me.UltraTabControl1.Height = Me.Height - Me.Panel6.Height - Me.Panel7.Height - 60
        Me.UltraTabControl1.Width = Me.Width - 10
        Me.Button1.Left = Me.Width - 20 - Me.Button1.Width
        Me.Button2.Left = Me.Button1.Left - 10 - Me.Button2.Width
        Me.Button3.Left = Me.Button2.Left - 10 - Me.Button3.Width
        Me.Button4.Left = Me.Button3.Left - 10 - Me.Button4.Width
    End Sub

    ''' <summary>
    ''' Closes this form and then the panel's parent form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        Me.m_parent_obj.ParentForm.Close()
    End Sub

    ''' <summary>
    ''' On the script tab the typed script runs as written, because errCheck would reject that tab.
    ''' On any other tab the script is regenerated and run in add mode.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Me.UltraTabControl1.SelectedTab.Text = "スクリプト" Then
            Me.runByScriptCore(True, "")
        Else
            Me.scriptRunCore(sender, e, True)
        End If
    End Sub

    ''' <summary>
    ''' Regenerates and reruns in update mode, which closes the previous outputs first when their
    ''' count still matches.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.scriptRunCore(sender, e, False)
    End Sub

    ''' <summary>
    ''' Switches to the script tab (index 4) only when the regeneration went ahead and produced
    ''' text.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If Me.makeScriptCore1(True) = MsgBoxResult.Yes And Trim(Me.RichTextBox1.Text) <> "" Then
            Me.UltraTabControl1.Tabs(4).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Picking another sheet selects it on the panel, opens a data-handling form for it at this
    ''' form's position, and hides this form.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Me.m_isDoing_resetTableList Then
            Return
        End If

        Me.m_parent_obj.select_one_sheet(Me.ComboBox1.Text)
        Me.m_parent_obj.launchDataHandling(Me.ComboBox1.Text, Me.Top, Me.Left)
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Buttons 3 and 4 regenerate the script from a GUI tab, which errCheck and setScriptCore do
    ''' not handle for the script tab, so they are disabled there.
    ''' </summary>
    Private Sub UltraTabControl1_ActiveTabChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinTabControl.ActiveTabChangedEventArgs) Handles UltraTabControl1.ActiveTabChanged
        If e.Tab.Text = "スクリプト" Then
            Me.Button3.Enabled = False
            Me.Button4.Enabled = False
        Else
            Me.Button3.Enabled = True
            Me.Button4.Enabled = True
        End If
    End Sub
End Class

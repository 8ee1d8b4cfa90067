' A user control that keeps a 1-based Collection of clsViewerInfo sheet entries, gives each entry
' a ctlVmsDataViewer only when it is first loaded, and shows the viewers either through a splitter
' layout control or a tab layout control. loadObject must run before anything else, because it
' creates the collection and both layout controls and stores the parent object that unhandled
' calls are forwarded to. Sheets are added, updated, renamed, selected and closed by name, and
' each of these paths ends in dispMe, which drops entries with a blank path and hands the focused
' entry to showByTabs or showBySpliter. Menu clicks from the viewers come back through
' added_menu_click, which switches the layout, opens frm操作指定 forms that derive new sheets by
' script, or closes a sheet together with every sheet related to it. GetGuiParameter and
' saveResultDefFile gather the script-made sheets and write the sheet list and script to files
' named from m_myInfoFile.
Imports System.Windows.Forms
Imports vmstudioDataViewer

Public Class clsDataViewerPanel
    ''' <summary>
    ''' Holds the clsViewerInfo entries in display order and is indexed from 1. loadObject and
    ''' closeSheets replace it with a new Collection, so any reference taken to an earlier instance
    ''' goes stale.
    ''' </summary>
    Public m_viewerInfoSet As Collection
    Public m_outputDefFile As String = ""


    Private m_viewerSpliter As ViewerBySpliter.ctlViewerBySpliter
    Private m_viewerTabs As ViewerByTabs.ctlViewerByTabs

    Private m_parent_obj As Object
    Private m_systemInfoFile As String
    Private m_dispFrontScrn As Boolean
    Private m_showBySpliter As Boolean
    Public m_doHandling As Boolean
    Dim oneHeight As Integer = 100
    Public myOperationForm As frm操作指定 = Nothing

    ''' <summary>
    ''' Creates the COM Scripting.FileSystemObject that is later used for FileExists,
    ''' GetExtensionName and DeleteFile checks.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加

        FileObject = CreateObject("Scripting.FileSystemObject")
    End Sub

    ''' <summary>
    ''' Copies the 1-based Collection into a 0-based ArrayList. The list is new, but the entries in
    ''' it are the same clsViewerInfo objects, so changes to an entry are seen by the panel.
    ''' </summary>
    Public Function GetViewerInfoSet() As ArrayList
        Dim viewerInfoSet As ArrayList = New ArrayList
        Dim idx As Integer

        For idx = 1 To m_viewerInfoSet.Count
            viewerInfoSet.Add(m_viewerInfoSet.Item(idx))
        Next

        GetViewerInfoSet = viewerInfoSet
    End Function

    ''' <summary>
    ''' The property is untyped, so the value is late-bound. The setter stores the flag, pushes it
    ''' to every entry whose viewer has already been created, and then passes it to the parent
    ''' object.
    ''' </summary>
    Public Property showFrontScrn()
        Get
            showFrontScrn = m_dispFrontScrn
        End Get
        Set(ByVal disp)
            Dim idx As Integer
            Dim vInfo As clsViewerInfo
            m_dispFrontScrn = disp

            For idx = 1 To Me.m_viewerInfoSet.Count
                vInfo = m_viewerInfoSet.Item(idx)
                If vInfo.body Is Nothing = False Then
                    vInfo.body.showFrontScrn = disp
                End If
            Next

            ' The parent is a late-bound Object, so a parent without a matching showFrontScrn
            ' member would raise an error here; Resume Next ignores that error.
            On Error Resume Next
            m_parent_obj.showFrontScrn(disp)
        End Set
    End Property

    ''' <summary>
    ''' Uses String.Equals, so the match is exact and case-sensitive. The first entry with that
    ''' sheet name wins, and Nothing is returned when no entry matches.
    ''' </summary>
    Public Function search_vInfo_by_name(ByVal nameStr As String) As clsViewerInfo
        Dim idx As Integer
        Dim vInfo As clsViewerInfo

        For idx = 1 To Me.m_viewerInfoSet.Count
            vInfo = Me.m_viewerInfoSet.Item(idx)
            If nameStr.Equals(vInfo.sheetName) Then
                Return vInfo
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Same lookup as search_vInfo_by_name, but it returns the entry's viewer. The result is also
    ''' Nothing when the entry exists but its viewer has not been created yet.
    ''' </summary>
    Public Function search_by_name(ByVal nameStr As String) As vmstudioDataViewer.ctlVmsDataViewer
        Dim idx As Integer
        Dim vInfo As clsViewerInfo

        For idx = 1 To Me.m_viewerInfoSet.Count
            vInfo = Me.m_viewerInfoSet.Item(idx)
            If nameStr.Equals(vInfo.sheetName) Then
                Return vInfo.body
            End If
        Next

        Return Nothing
    End Function

    Public Function loadObject( _
    ByVal systemInfoFile As String, _
    ByVal dispFrontScrnDefault As Boolean, _
    ByVal captionName As String, _
    ByVal showBySpliter As Boolean, _
    ByVal myInfoFile As String, _
    ByRef parentObject As Object, _
    ByVal doHandling As Boolean _
    ) As Boolean
        ' The result stays False unless every step below succeeds, because any error jumps to
        ' Cleanup before the True assignment.
        loadObject = False ' 復帰値を初期化します。

        On Error GoTo Cleanup

        m_parent_obj = parentObject
        m_systemInfoFile = systemInfoFile
        m_myInfoFile = myInfoFile
        m_doHandling = doHandling

        ' A fresh collection discards any entries from an earlier load.
        m_viewerInfoSet = New Collection

        ' Both layout controls are created up front with this panel as their owner, so switching
        ' between splitter and tab display never has to build them later.
        m_viewerSpliter = New ViewerBySpliter.ctlViewerBySpliter()
        m_viewerSpliter.loadObject(Me)
        m_viewerTabs = New ViewerByTabs.ctlViewerByTabs
        m_viewerTabs.loadObject(Me)

        ' This goes through the property setter. No viewers exist yet, so the only effect besides
        ' storing the flag is the call to the parent.
        showFrontScrn = dispFrontScrnDefault
        m_showBySpliter = showBySpliter

        Me.Text = captionName


        loadObject = True

Cleanup:
        Exit Function
    End Function

    ''' <summary>
    ''' Counts only the entries whose path is non-blank after trimming. Entries waiting to be
    ''' removed by dispMe are therefore not counted.
    ''' </summary>
    Private Function viewerCount() As Integer
        Dim idx As Integer
        Dim dataSheetPath As String
        Dim cnt As Integer
        cnt = 0
        For idx = 1 To m_viewerInfoSet.Count
            dataSheetPath = CType(m_viewerInfoSet.Item(idx), clsViewerInfo).sheetPath
            If Trim(dataSheetPath) <> "" Then
                cnt = cnt + 1
            End If
        Next
        Return cnt
    End Function

    ''' <summary>
    ''' Entry point for every redisplay. focus_vInfo may be Nothing, and it is passed as is to the
    ''' layout routine. The function returns False without drawing when no entry has a path.
    ''' </summary>
    Public Function dispMe(ByRef focus_vInfo As clsViewerInfo) As Boolean
        Dim cnt As Integer
        Dim viewerInfo As clsViewerInfo
        dispMe = False
        Dim i As Integer = 1
        ' Removing from a Collection shifts later items down, so after each removal the scan
        ' restarts at 1 instead of advancing. For example, with paths "a", "", "" the loop removes
        ' item 2, restarts, removes the new item 2, and ends with one entry.
        Do While i <= m_viewerInfoSet.Count
            viewerInfo = CType(m_viewerInfoSet.Item(i), clsViewerInfo)
            If Trim(viewerInfo.sheetPath) = "" Then
                m_viewerInfoSet.Remove(i)
                i = 1
            Else
                i = i + 1
            End If
        Loop
        cnt = viewerCount()
        If cnt = 0 Then
            Exit Function
        End If

        ' m_showBySpliter, which loadObject sets and the layout menu items toggle, decides which
        ' layout control renders the entries.
        If m_showBySpliter = False Then
            showByTabs(focus_vInfo)
        Else
            showBySpliter(focus_vInfo)
        End If

        dispMe = True
    End Function

    ''' <summary>
    ''' Creates the viewer for the entry at the given 1-based index on first use only. Later calls
    ''' return the same entry with its existing viewer, so the path and attribute stored on the
    ''' entry take effect only at that first creation.
    ''' </summary>
    Private Function loadViewerCore(ByVal idx As Integer) As clsViewerInfo
        Dim sheetName As String
        Dim vInfo As clsViewerInfo

        vInfo = m_viewerInfoSet.Item(idx)
        sheetName = vInfo.sheetName

        If vInfo.body Is Nothing Then
            vInfo.body = New vmstudioDataViewer.ctlVmsDataViewer

            ' The current showFrontScrn value and this panel are passed in, so a new viewer starts
            ' with the panel's front-display setting.
            vInfo.body.loadObject( _
            True, vInfo.sheetPath, vInfo.sheetAtr, sheetName, m_systemInfoFile, _
            showFrontScrn, Me)

            vInfo.setPropValue()
            add_private_menu(vInfo.body)
        End If

        loadViewerCore = vInfo
    End Function

    ''' <summary>
    ''' Resolves a sheet name to its index and lazily loads that viewer. The result is Nothing when
    ''' no entry has exactly that name.
    ''' </summary>
    Public Function loadViewer(ByVal strName As String) As clsViewerInfo
        Dim idx As Integer

        loadViewer = Nothing
        For idx = 1 To m_viewerInfoSet.Count
            Dim viewerInfo As clsViewerInfo
            viewerInfo = CType(m_viewerInfoSet.Item(idx), clsViewerInfo)
            If strName.Equals(viewerInfo.sheetName) Then
                loadViewer = loadViewerCore(idx)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Looks up a top-level context-menu item by its exact text and returns Nothing if none
    ''' matches. The callers below use the item without a Nothing check, so they depend on each
    ''' caption existing in the viewer's menu.
    ''' </summary>
    Private Function search_viewer_menu(ByVal viewer As vmstudioDataViewer.ctlVmsDataViewer, ByVal str As String) As MenuItem
        Dim i As Integer

        For i = 0 To viewer.ContextMenu1.MenuItems.Count - 1
            If str.Equals(viewer.ContextMenu1.MenuItems.Item(i).Text) Then
                Return viewer.ContextMenu1.MenuItems.Item(i)
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Adjusts a viewer's context menu just before it opens.
    ''' </summary>
    Public Sub reset_menu_before_popUp(ByRef viewer As vmstudioDataViewer.ctlVmsDataViewer)
        Dim i As Integer

        ' With one entry or fewer, the "閉じる" item is hidden, because the panel never closes its
        ' last sheet.
        If m_viewerInfoSet.Count <= 1 Then
            search_viewer_menu(viewer, "閉じる").Visible = False
        Else
            search_viewer_menu(viewer, "閉じる").Visible = True
        End If

        ' The "テーブル名変更" item is enabled only when the viewer's local info file exists on disk.
        Dim m As MenuItem = search_viewer_menu(viewer, "テーブル名変更")
        m.Enabled = True
        If FileObject.FileExists(viewer.getMyLocalInfoFile) = False Then
            m.Enabled = False
        End If

        ' Walks the menu backwards from the last item. If a "-" separator is reached before any
        ' visible item, that separator is hidden so the menu does not end in a separator. The scan
        ' stops at the first visible item or the first separator found.
        For i = viewer.ContextMenu1.MenuItems.Count - 1 To 0 Step -1
            If viewer.ContextMenu1.MenuItems.Item(i).Text = "-" Then
                viewer.ContextMenu1.MenuItems.Item(i).Visible = False
                Exit For
            Else
                If viewer.ContextMenu1.MenuItems.Item(i).Visible = True Then
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Passing Nothing updates every created viewer. Otherwise only the given viewer is updated,
    ''' and its split-view item is also hidden when exactly one entry has a path. Any error,
    ''' including a missing caption, is ignored.
    ''' </summary>
    Private Sub reset_viewer_menu(ByRef viewer As vmstudioDataViewer.ctlVmsDataViewer)
        Dim i As Integer

        On Error Resume Next
        If viewer Is Nothing Then
            For i = 1 To m_viewerInfoSet.Count
                Dim vInfo As clsViewerInfo
                vInfo = m_viewerInfoSet.Item(i)
                If vInfo.body Is Nothing = False Then
                    search_viewer_menu(vInfo.body, "分割ウインドウ表示").Visible = Not m_showBySpliter
                    search_viewer_menu(vInfo.body, "タブ形式表示").Visible = m_showBySpliter
                End If
            Next
            Exit Sub
        End If

        ' Not binds tighter than And, so this reads (Not m_showBySpliter) And (viewerCount() <>
        ' 1).
        search_viewer_menu(viewer, "分割ウインドウ表示").Visible = Not m_showBySpliter And (viewerCount() <> 1)
        search_viewer_menu(viewer, "タブ形式表示").Visible = m_showBySpliter
    End Sub

    ''' <summary>
    ''' Returns the isMadeByScript code of the entry that owns this viewer, or 0 when the viewer is
    ''' Nothing or no entry owns it. The callers treat -1 and 2 as distinct kinds.
    ''' </summary>
    Public Function viewerIsMadeByScript(ByVal viewer As vmstudioDataViewer.ctlVmsDataViewer) As Integer
        Dim i As Integer
        Dim vInfo As clsViewerInfo

        If viewer Is Nothing Then
            viewerIsMadeByScript = 0
            Exit Function
        End If

        For i = 1 To m_viewerInfoSet.Count
            vInfo = m_viewerInfoSet.Item(i)
            If vInfo.body Is viewer Then
                viewerIsMadeByScript = vInfo.isMadeByScript
                Exit Function
            End If
        Next

        viewerIsMadeByScript = 0
    End Function

    ''' <summary>
    ''' Returns strName if no other entry uses it; otherwise it tries strName &amp; 1, strName &amp;
    ''' 2 and so on, each time starting the scan over. Example: with "a" and "a1" taken, "a"
    ''' clashes, then "a1" clashes, and "a2" is returned. The suffix always goes onto the original
    ''' name.
    ''' </summary>
    Public Function unique_name(ByVal strName As String, ByRef vInfo As clsViewerInfo, ByVal viewer As vmstudioDataViewer.ctlVmsDataViewer) As String
        Dim i As Integer
        Dim q As Integer = 1
        Dim now_name As String = strName
10:
        For i = 1 To m_viewerInfoSet.Count
            ' The entry being named is skipped so it cannot clash with itself. When vInfo is given
            ' it is matched by identity; otherwise any entry whose viewer Is the passed viewer is
            ' skipped. When both are Nothing, that includes every entry whose viewer is still
            ' Nothing.
            If vInfo Is Nothing = True Then
                If now_name.Equals(m_viewerInfoSet.Item(i).sheetName) And (m_viewerInfoSet.Item(i).body Is viewer) = False Then
                    GoTo 20
                End If
            Else
                If now_name.Equals(m_viewerInfoSet.Item(i).sheetName) And (m_viewerInfoSet.Item(i) Is vInfo) = False Then
                    GoTo 20
                End If
            End If
        Next
        GoTo 30
20:
        now_name = strName & q
        q = q + 1
        GoTo 10
30:
        unique_name = now_name
    End Function

    ''' <summary>
    ''' For an unknown name, a new entry is added with isMadeByScript 0 and the panel is
    ''' redisplayed. For a known name whose viewer is not yet created, only the stored path and
    ''' attribute change, for use at creation. A created viewer is reloaded in place.
    ''' </summary>
    Public Function update_one_sheet(ByRef sheetPath As String, ByRef sheetName As String, ByRef sheetAtr As String) As Boolean
        Dim vInfo As clsViewerInfo = New clsViewerInfo

        vInfo = search_vInfo_by_name(sheetName)
        If vInfo Is Nothing Then
            update_one_sheet = add_one_sheet(sheetPath, sheetName, sheetAtr, 0, "", "", "")
            Exit Function
        End If

        If vInfo.body Is Nothing Then
            vInfo.sheetPath = sheetPath
            vInfo.sheetAtr = sheetAtr
        Else
            update_one_sheet = vInfo.body.reloadObject(sheetPath, sheetName, sheetAtr)
        End If
    End Function

    ''' <summary>
    ''' Renames the entry, makes the new name unique, and, when a viewer and its local info file
    ''' exist, asks a temporary frm操作指定 to rename the stored output as well. Errors are resumed
    ''' past.
    ''' </summary>
    Public Sub rename_one_sheet(ByVal oldSheetName As String, ByVal newSheetName As String)
        Dim vInfo As clsViewerInfo = New clsViewerInfo
        If oldSheetName = newSheetName Then
            Exit Sub
        End If
        On Error Resume Next
        vInfo = search_vInfo_by_name(oldSheetName)
        If vInfo Is Nothing Then
            Exit Sub
        End If
        Dim localOrgName As String = ""
        If vInfo.body Is Nothing = False Then
            ' The local info file path is read before the name changes, because the rename step
            ' below needs the file that belongs to the old name.
            localOrgName = vInfo.body.getMyLocalInfoFile()
        End If
        vInfo.sheetName = newSheetName
        ' The entry itself is excluded from the clash check, so renaming to a name already used
        ' elsewhere yields a numbered variant.
        newSheetName = unique_name(vInfo.sheetName, vInfo, Nothing)
        vInfo.sheetName = newSheetName

        If vInfo.body Is Nothing = False And FileObject.FileExists(localOrgName) Then
            Dim form As New frm操作指定

            form.Owner = Me.ParentForm
            form.m_parent_obj = Me
            form.Text = "temp_input"
            ' If the output rename fails, the entry gets its old name back and the panel is not
            ' redisplayed.
            If form.renameOutputName(oldSheetName, newSheetName, localOrgName, 1) = False Then
                MsgBox("rename: 実行履歴の改名に失敗しました.")
                vInfo.sheetName = oldSheetName
                Exit Sub
            End If
        End If
        dispMe(vInfo)
    End Sub

    ''' <summary>
    ''' Redisplays with the named entry as the focus, and does nothing when the name is unknown.
    ''' </summary>
    Public Sub select_one_sheet(ByRef sheetName)
        Dim vInfo As clsViewerInfo = New clsViewerInfo

        vInfo = search_vInfo_by_name(sheetName)
        If vInfo Is Nothing Then
            Exit Sub
        End If

        dispMe(vInfo)
    End Sub

    ''' <summary>
    ''' Before the viewer exists, the font settings are only stored on the entry; after that they
    ''' are applied to the viewer directly.
    ''' </summary>
    Public Sub font_one_sheet(ByVal sheetName As String, ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String)
        Dim vInfo As clsViewerInfo = New clsViewerInfo
        vInfo = search_vInfo_by_name(sheetName)
        If vInfo.body Is Nothing Then
            vInfo.fontName = fontName
            vInfo.fontSize = fontSize
            vInfo.fontStyle = fontStyle
            Exit Sub
        End If
        vInfo.body.setPropValue(fontName, fontSize, fontStyle)
    End Sub

    ''' <summary>
    ''' Adds the entry and then always redisplays without a specific focus, returning True in every
    ''' case.
    ''' </summary>
    Public Function add_one_sheet( _
       ByRef sheetPath As String, ByRef sheetName As String, _
       ByRef sheetAtr As String, ByVal isMadeByScript As Integer, _
       ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String) As Boolean
        add_one_sheetX(sheetPath, sheetName, sheetAtr, isMadeByScript, fontName, fontSize, fontStyle)
        dispMe(Nothing)
        add_one_sheet = True
    End Function

    ''' <summary>
    ''' Builds and appends an entry without displaying it, and returns it so callers can link or
    ''' focus it. The name is made unique before the entry joins the collection, so it cannot clash
    ''' with itself.
    ''' </summary>
    Public Function add_one_sheetX( _
       ByRef sheetPath As String, ByRef sheetName As String, _
       ByRef sheetAtr As String, ByVal isMadeByScript As Integer, _
       ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String) As clsViewerInfo

        Dim vInfo As clsViewerInfo = New clsViewerInfo
        vInfo.fontName = fontName
        vInfo.fontSize = fontSize
        vInfo.fontStyle = fontStyle

        vInfo.sheetPath = sheetPath
        vInfo.sheetAtr = sheetAtr
        vInfo.sheetName = unique_name(sheetName, vInfo, Nothing)
        m_viewerInfoSet.Add(vInfo)
        add_one_sheetX = vInfo

        vInfo.isMadeByScript = isMadeByScript
    End Function

    ''' <summary>
    ''' Closes a single entry's viewer and removes the entry, but leaves the panel unchanged when
    ''' one entry or fewer remains. It assumes the matched entry's viewer has been created.
    ''' </summary>
    Private Sub closeOneSheetCore(ByVal viewerInfo As clsViewerInfo)
        Dim i As Integer
        Dim vInfo As clsViewerInfo
        If m_viewerInfoSet.Count <= 1 Then
            Exit Sub
        End If

        For i = 1 To m_viewerInfoSet.Count
            vInfo = m_viewerInfoSet.Item(i)
            If vInfo Is viewerInfo Then
                vInfo.body.before_closed_by_parent()
                vInfo.body.Visible = False
                vInfo.body = Nothing
                m_viewerInfoSet.Remove(i)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Two entries are related when they are the same object, when either one's m_firstVInfo points
    ''' at the other, or when delVInfo appears in vinfo's m_inputVInfo array. Nothing on either side
    ''' is never related.
    ''' </summary>
    Private Function isRelatedVInfo(ByVal delVInfo As clsViewerInfo, ByVal vinfo As clsViewerInfo) As Boolean
        If delVInfo Is Nothing Then
            Return False
        End If

        If vinfo Is Nothing Then
            Return False
        End If

        If delVInfo Is vinfo Then
            Return True
        End If

        If delVInfo Is vinfo.m_firstVInfo Then
            Return True
        End If

        If delVInfo.m_firstVInfo Is vinfo Then
            Return True
        End If

        If vinfo.m_inputVInfo Is Nothing Then
            Return False
        End If

        Dim i As Integer
        For i = 0 To vinfo.m_inputVInfo.Length - 1
            If vinfo.m_inputVInfo(i) Is delVInfo Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Gathers the entry to delete plus the entries related to it, and builds msg as their names
    ''' joined by "、". Each other entry is tested once, in collection order, against everything
    ''' collected so far, so an entry related to an added one is caught only if it comes later in
    ''' the collection.
    ''' </summary>
    Public Function collectRelatedVInfo(ByVal delVInfo As clsViewerInfo, ByRef msg As String) As Collection
        Dim i As Integer, j As Integer
        Dim tmp_vInfo As clsViewerInfo
        Dim result As New Collection

        msg = ""
        Dim orgDelVInfo As clsViewerInfo = delVInfo
        msg = delVInfo.sheetName
        result.Add(delVInfo)
        For i = 1 To m_viewerInfoSet.Count
            tmp_vInfo = m_viewerInfoSet.Item(i)
            If tmp_vInfo Is orgDelVInfo = False Then
                For j = 1 To result.Count
                    delVInfo = result.Item(j)
                    If isRelatedVInfo(delVInfo, tmp_vInfo) Then
                        msg = msg & "、" & tmp_vInfo.sheetName
                        result.Add(tmp_vInfo)
                        Exit For
                    End If
                Next
            End If
        Next

        ' If every entry would go, an empty collection and blank msg are returned instead; callers
        ' read this as "refuse to close".
        If result.Count = m_viewerInfoSet.Count Then
            'all viewer needs delete
            result = New Collection
            msg = ""
        End If

        Return result
    End Function

    ''' <summary>
    ''' Builds a new collection from the entries not in delSet and swaps it in. Matched items are
    ''' removed from the caller's delSet as they are found, so each match shortens the inner scan.
    ''' Every entry being closed must already have a viewer.
    ''' </summary>
    Public Sub closeSheets(ByVal delSet As Collection)
        Dim i As Integer, j As Integer
        Dim vInfo As clsViewerInfo
        Dim delVInfo As clsViewerInfo

        Dim tmp_viewerInfoSet As New Collection
        For i = 1 To m_viewerInfoSet.Count
            vInfo = m_viewerInfoSet.Item(i)

            For j = 1 To delSet.Count

                delVInfo = delSet.Item(j)

                If vInfo Is delVInfo Then
                    vInfo.body.before_closed_by_parent()
                    vInfo.body.Visible = False
                    vInfo.body = Nothing
                    vInfo = Nothing
                    delSet.Remove(j)
                    Exit For
                End If
            Next

            If vInfo Is Nothing = False Then
                tmp_viewerInfoSet.Add(vInfo)
            End If
        Next

        m_viewerInfoSet = Nothing
        m_viewerInfoSet = tmp_viewerInfoSet
    End Sub
    ''' <summary>
    ''' Each closeOneSheet overload ends here, so closing one sheet also closes its related sheets.
    ''' When everything would be removed, the empty set closes nothing.
    ''' </summary>
    Public Sub closeOneSheet(ByVal vInfo As clsViewerInfo)

        If vInfo Is Nothing Then
            Exit Sub
        End If

        Dim msg As String

        closeSheets(collectRelatedVInfo(vInfo, msg))
    End Sub

    Public Sub closeOneSheet(ByVal sheetName As String)
        Dim vInfo As clsViewerInfo
        vInfo = search_vInfo_by_name(sheetName)
        closeOneSheet(vInfo)
    End Sub

    ''' <summary>
    ''' Resolves the viewer to its entry through the viewer's dsName, not by identity.
    ''' </summary>
    Public Sub closeOneSheet(ByVal viewer As vmstudioDataViewer.ctlVmsDataViewer)

        If viewer Is Nothing Then
            Exit Sub
        End If
        closeOneSheet(viewer.dsName)
    End Sub

    ''' <summary>
    ''' Runs a saved definition file through a temporary, unshown frm操作指定. It returns True only when
    ''' the script produced a new entry, and shows a message and returns False when the file cannot
    ''' be loaded.
    ''' </summary>
    Public Function add_one_sheet_by_script(ByVal infoFile As String) As Boolean
        Dim form As New frm操作指定
        Dim vInfo As clsViewerInfo

        form.Owner = Me.ParentForm
        form.Left = Me.Left + 70
        form.Top = Me.Top + 70
        form.m_parent_obj = Me
        form.Text = "temp_input"
        If form.loadInfoFile(infoFile, 1, 1, False) = False Then
            MsgBox("add_by_script: 定義ファイル(" & infoFile & ")が見つかりませんでした")
            Return False
        End If

        vInfo = form.runByScriptCore(False, infoFile)
        form.Close()
        form = Nothing
        add_one_sheet_by_script = vInfo IsNot Nothing
    End Function

    ''' <summary>
    ''' Runs scriptSrc with this viewer's sheet as the single input. Afterwards the panel is
    ''' redisplayed with that source sheet as the focus.
    ''' </summary>
    Public Function add_one_sheet_by_script(ByRef viewer As vmstudioDataViewer.ctlVmsDataViewer, ByRef scriptSrc As String) As Boolean
        Dim form As New frm操作指定
        Dim vInfo As clsViewerInfo

        form.m_parent_obj = Me
        form.Owner = Me.ParentForm
        form.setInputViewers(viewer.dsName)
        form.Text = viewer.dsName
        form.loadObject(viewer.dsName)

        Dim inputList(0) As String
        Dim outputList(0) As String
        inputList(0) = viewer.dsName
        ' The output name derives from the input name. For example, input "x" gives "x.ans", or
        ' "x.ans1" if that name is taken.
        outputList(0) = unique_name(inputList(0) & ".ans", Nothing, Nothing)
        form.setMyScriptParameter(inputList, outputList, scriptSrc)
        form.RichTextBox1.Text = form.script.getRunScript(1) & form.script.getFullScript(1, "データ操作.Script", 500000000)

        vInfo = form.runByScriptCore(True, "")
        form.Close()
        form = Nothing

        dispMe(search_vInfo_by_name(viewer.dsName))
        add_one_sheet_by_script = vInfo IsNot Nothing
    End Function

    ''' <summary>
    ''' Empties both layout controls, then removes entries from the front one at a time. Remove(1)
    ''' sits outside the Try, so a failing entry is still removed and the loop always ends. Only
    ''' existing sheet files whose extension is "lv1", in any letter case, are deleted from disk.
    ''' </summary>
    Public Sub closeAllViewers()
        m_viewerSpliter.closeAllViewers()
        m_viewerTabs.closeAllViewers()

        Dim idx As Integer
        idx = 1
        Do While idx <= m_viewerInfoSet.Count
            Try
                Dim vInfo As clsViewerInfo
                vInfo = m_viewerInfoSet.Item(idx)
                If vInfo.body Is Nothing = False Then
                    vInfo.body.before_closed_by_parent()
                    vInfo.body.Visible = False
                End If
                If FileObject.FileExists(vInfo.sheetPath) And LCase(FileObject.GetExtensionName(vInfo.sheetPath)) = "lv1" Then
                    FileObject.DeleteFile(vInfo.sheetPath, True)
                End If
            Catch
            End Try
            m_viewerInfoSet.Remove(1)
        Loop
    End Sub

    ''' <summary>
    ''' An empty sheetName targets the first entry's viewer. Viewers whose code is -1 are reopened
    ''' from their local info file in a separate form. All others get the shared myOperationForm
    ''' loaded with the viewer as input.
    ''' </summary>
    Public Sub launchDataHandling(ByVal sheetName As String, ByVal posTop As Integer, ByVal posLeft As Integer)
        Dim viewer As vmstudioDataViewer.ctlVmsDataViewer

        If sheetName = "" Then
            viewer = CType(m_viewerInfoSet.Item(1), clsViewerInfo).body
        Else
            viewer = search_by_name(sheetName)
        End If

        myOperationForm = Nothing
        If myOperationForm Is Nothing Then
            myOperationForm = New frm操作指定
            myOperationForm.Owner = Me.ParentForm
        Else
            myOperationForm.TopMost = True
            myOperationForm.TopMost = False
        End If

        If viewerIsMadeByScript(viewer) = -1 Then
            Dim form As New frm操作指定

            form.Owner = Me.ParentForm
            form.Left = Me.Left + 70
            form.Top = Me.Top + 70
            form.m_parent_obj = Me
            If form.loadInfoFile(viewer.getMyLocalInfoFile(), 1, 1, True) = False Then
                MsgBox("定義ファイル(" & viewer.getMyLocalInfoFile() & ")が見つかりませんでした")
                Exit Sub
            End If

            form.Text = form.script.m_inputName(0)
            form.Visible = True

            If IsNothing(Me.ParentForm) = False Then
                form.TopMost = Me.ParentForm.TopMost
            End If
            form.BringToFront()
            Exit Sub
        End If

        myOperationForm.m_parent_obj = Me
        myOperationForm.setInputViewers(viewer.dsName)
        myOperationForm.Text = viewer.dsName
        myOperationForm.loadObject(viewer.dsName)
        myOperationForm.RichTextBox1.Text = ""

        myOperationForm.Visible = True
        ' A positive posTop means the caller supplied a position. Otherwise the form opens 70
        ' pixels right of and below the parent form.
        If posTop > 0 Then
            myOperationForm.Left = posLeft
            myOperationForm.Top = posTop
        Else
            myOperationForm.Left = Me.ParentForm.Left + 70
            myOperationForm.Top = Me.ParentForm.Top + 70
        End If
        If IsNothing(Me.ParentForm) = False Then
            myOperationForm.TopMost = Me.ParentForm.TopMost
        End If
        myOperationForm.BringToFront()
    End Sub


    ''' <summary>
    ''' Dispatches on the clicked item's caption, read late-bound from sender. Any caption not
    ''' handled here goes to the parent object. Errors throughout are ignored by Resume Next.
    ''' </summary>
    Public Sub added_menu_click(ByVal sender As Object, ByRef viewer As vmstudioDataViewer.ctlVmsDataViewer)
        On Error Resume Next
        If sender.text = "データハンドリング" Then
            launchDataHandling(viewer.dsName, -1, -1)
        ElseIf sender.text = "テーブル変更" Then
            ' Only one table-change form is kept. When one already exists, toggling TopMost raises
            ' it and nothing is reloaded.
            If myOperationForm Is Nothing Then
                myOperationForm = New frm操作指定
                myOperationForm.Owner = Me.ParentForm
            Else
                myOperationForm.TopMost = True
                myOperationForm.TopMost = False
                Exit Sub
            End If

            myOperationForm.Left = Me.Left + 70
            myOperationForm.Top = Me.Top + 70

            myOperationForm.m_parent_obj = Me
            If myOperationForm.loadInfoFile(viewer.getMyLocalInfoFile(), 1, 1, True) = False Then
                MsgBox("定義ファイル(" & viewer.getMyLocalInfoFile() & ")が見つかりませんでした")
                Exit Sub
            End If

            myOperationForm.Text = myOperationForm.script.m_inputName(0)
            myOperationForm.Visible = True

            If IsNothing(Me.ParentForm) = False Then
                myOperationForm.TopMost = Me.ParentForm.TopMost
            End If
            myOperationForm.BringToFront()
        ElseIf sender.text = "分割ウインドウ表示" Then
            Me.m_showBySpliter = True
            Dim i As Integer
            Dim vInfo As clsViewerInfo = Nothing
            vInfo = Nothing
            ' Finds the entry that owns the clicked viewer. vInfo is reset on each miss, so it
            ' ends as Nothing when no entry matches, and dispMe then gets no focus.
            For i = 1 To m_viewerInfoSet.Count
                vInfo = m_viewerInfoSet.Item(i)
                If vInfo.body Is viewer Then
                    Exit For
                Else
                    vInfo = Nothing
                End If
            Next

            Me.dispMe(vInfo)

        ElseIf sender.text = "常に手前に表示" Then
            Me.showFrontScrn = viewer.showFrontScrn
        ElseIf sender.text = "タブ形式表示" Then
            Me.m_showBySpliter = False
            Dim i As Integer
            Dim vInfo As clsViewerInfo = Nothing
            vInfo = Nothing
            For i = 1 To m_viewerInfoSet.Count
                vInfo = m_viewerInfoSet.Item(i)
                If vInfo.body Is viewer Then
                    Exit For
                Else
                    vInfo = Nothing
                End If
            Next
            Me.dispMe(vInfo)
        ElseIf sender.text = "閉じる" Then
            Dim vInfoWillDel As clsViewerInfo
            vInfoWillDel = search_vInfo_by_name(viewer.dsName())

            Dim msg As String
            Dim delSet As Collection
            delSet = collectRelatedVInfo(vInfoWillDel, msg)
            ' A blank msg or an empty set means collectRelatedVInfo refused because the panel
            ' would be left empty.
            If Trim(msg) = "" Or delSet.Count < 1 Then
                MsgBox("このデータシートをもとに作成されたものを削除すると表示が空になりますので、削除できません")
                Exit Sub
            End If
            If MessageBox.Show( _
              "このデータシートをもとに作成されたもの（" & msg & "、チャート等）はすべて削除されますがよろしいですか？", _
              "VMS注意", MessageBoxButtons.YesNo, MessageBoxIcon.Question _
              ) = DialogResult.Yes Then
                closeSheets(delSet)
                dispMe(Nothing)
            End If
            ' This runs whether or not the user confirmed. If myOperationForm is Nothing, the
            ' resulting error is skipped by Resume Next.
            myOperationForm.resetTableList("")
        Else
            m_parent_obj.added_menu_click(sender, viewer)
        End If
    End Sub

    Private Sub clear_focus_display()
        Dim idx As Integer
        Dim vInfo As clsViewerInfo

        For idx = 1 To Me.m_viewerInfoSet.Count
            vInfo = Me.m_viewerInfoSet.Item(idx)
            If vInfo.body Is Nothing = False Then
                vInfo.body.focus_displayY = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' On gaining focus, the focus flag is cleared on all viewers first so only one is marked; on
    ''' losing focus only this viewer's flag is cleared. In tab mode the matching tab is selected
    ''' using a 0-based index, so the third entry selects tab 2.
    ''' </summary>
    Public Sub set_focus_display(ByVal gotFocus As Boolean, ByVal focus_viewer As vmstudioDataViewer.ctlVmsDataViewer)
        On Error Resume Next
        If gotFocus = True Then
            clear_focus_display()
        End If

        focus_viewer.focus_displayY = gotFocus

        If gotFocus Then
            If m_showBySpliter = False Then
                Dim newIdx As Integer = -1
                Dim idx As Integer
                Dim vInfo As clsViewerInfo

                For idx = 1 To Me.m_viewerInfoSet.Count
                    vInfo = Me.m_viewerInfoSet.Item(idx)
                    If vInfo.body Is focus_viewer Then
                        newIdx = idx - 1
                        Exit For
                    End If
                Next

                If newIdx >= 0 Then
                    m_viewerTabs.setSelection(newIdx)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recreates the FileSystemObject when the control loads, replacing the one made in the
    ''' constructor.
    ''' </summary>
    Private Sub mainPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileObject = CreateObject("Scripting.FileSystemObject")
    End Sub
    Public m_myInfoFile As String
    Public m_max_memory_size As Integer = 5000000
    ''' <summary>
    ''' Collects GUI parameters from every created viewer whose entry code is 2, using a temporary
    ''' form for each. The results, command strings and script strings are each joined with vbCrLf,
    ''' and cmdStr and cmdScriptStr are returned ByRef. A missing info file shows a message and
    ''' returns "", with the outputs holding whatever was gathered up to then.
    ''' </summary>
    Public Function GetGuiParameter(ByRef keyNo As Integer, ByRef cmdStr As String, ByRef cmdScriptStr As String) As String
        Dim i As Integer
        Dim result As String = ""
        Dim vinfoScriptStr As String
        Dim vinfoTmpCmdStr As String
        cmdStr = ""
        cmdScriptStr = ""

        For i = 1 To Me.m_viewerInfoSet.Count
            Dim vinfo As clsViewerInfo
            vinfo = m_viewerInfoSet.Item(i)
            If vinfo.body Is Nothing = False Then
                If vinfo.isMadeByScript = 2 Then
                    Dim form As New frm操作指定
                    form.m_parent_obj = Me
                    form.Owner = Me.ParentForm
                    If form.loadInfoFile(vinfo.body.getMyLocalInfoFile(), 1, keyNo, True) = False Then
                        MsgBox("定義ファイル(" & vinfo.body.getMyLocalInfoFile() & ")が見つかりませんでした")
                        Return ""
                    End If
                    If result = "" Then
                        result = form.getGuiParameter(keyNo, vinfoTmpCmdStr, vinfoScriptStr)
                    Else
                        result = result & vbCrLf & form.getGuiParameter(keyNo, vinfoTmpCmdStr, vinfoScriptStr)
                    End If

                    If cmdStr = "" Then
                        cmdStr = vinfoTmpCmdStr
                    Else
                        cmdStr = cmdStr & vbCrLf & vinfoTmpCmdStr
                    End If

                    If cmdScriptStr = "" Then
                        cmdScriptStr = vinfoScriptStr
                    Else
                        cmdScriptStr = cmdScriptStr & vbCrLf & vinfoScriptStr
                    End If
                End If
            End If
        Next

        GetGuiParameter = result
    End Function

    ''' <summary>
    ''' Writes m_outputDefFile, which defaults to m_myInfoFile &amp; "A". It holds the count and
    ''' original names of entries with code 0 or below, then the count of entries with code above 0,
    ''' each followed by its name and data path. For codes 0, 2 and -1 it writes 2, two original
    ''' names, then 1 and one name/path pair.
    ''' </summary>
    Public Sub saveResultDefFile(ByVal panelParameterStr As String, ByVal cmdScriptStr As String)
        Dim localInfoFile As String

        On Error GoTo Cleanup
        If Trim(m_outputDefFile) = "" Then
            m_outputDefFile = m_myInfoFile & "A"
        End If

        Dim outFileNo As Short
        outFileNo = FreeFile()
        FileOpen(outFileNo, m_outputDefFile, OpenMode.Output)

        Dim i As Integer
        Dim localInfoCnt As Integer = 0
        Dim remoteInfoCnt As Integer = 0
        For i = 1 To Me.m_viewerInfoSet.Count
            Dim vinfo As clsViewerInfo
            vinfo = m_viewerInfoSet.Item(i)
            If vinfo.isMadeByScript > 0 Then
                localInfoCnt = localInfoCnt + 1
            Else
                remoteInfoCnt = remoteInfoCnt + 1
            End If
        Next


        PrintLine(outFileNo, CStr(remoteInfoCnt))
        For i = 1 To Me.m_viewerInfoSet.Count
            Dim vinfo As clsViewerInfo
            vinfo = m_viewerInfoSet.Item(i)
            If vinfo.isMadeByScript <= 0 Then
                PrintLine(outFileNo, vinfo.m_sheetOrgName)
            End If
        Next


        PrintLine(outFileNo, CStr(localInfoCnt))
        For i = 1 To Me.m_viewerInfoSet.Count
            Dim vinfo As clsViewerInfo
            vinfo = m_viewerInfoSet.Item(i)
            If vinfo.isMadeByScript > 0 Then
                PrintLine(outFileNo, vinfo.sheetName)
                PrintLine(outFileNo, vinfo.body.m_dataSheetPath)
            End If
        Next


        Dim int1(0) As Integer
        int1(0) = outFileNo
        FileClose(int1)

        ' The script file m_myInfoFile & "B" is written only when there is script text, with the
        ' script first and the panel parameters after it.
        If Trim(cmdScriptStr) = "" Then
            'nodef
            Exit Sub
        End If

        localInfoFile = m_myInfoFile & "B"
        outFileNo = FreeFile()
        FileOpen(outFileNo, localInfoFile, OpenMode.Output)
        PrintLine(outFileNo, cmdScriptStr)
        PrintLine(outFileNo, panelParameterStr)

        int1(0) = outFileNo
        FileClose(int1)

' Normal completion also falls through to this label. Files are closed here only when an error
' caused the jump, since the normal path has already closed them.
Cleanup:
        If Err.Number <> 0 And outFileNo <> 0 Then
            FileClose(outFileNo)
        End If

    End Sub

#Region " debug "
    ''' <summary>
    ''' Shows how many level names the first entry's viewer returns for column "種類", plus the first
    ''' three names. On error it reloads that viewer and retries once with errors suppressed.
    ''' </summary>
    Public Sub dump_for_debugX(ByVal msg As String)
        Dim levelCnt() As Integer
        Dim vInfo1 As clsViewerInfo = m_viewerInfoSet.Item(1)
        If vInfo1.body Is Nothing Then
            MsgBox("dump_for_debug:(" & msg & ") body is nothing")
            Exit Sub
        End If
        Dim nameList As Array
        On Error GoTo ErrHandler

        nameList = vInfo1.body.getOneColLevel("種類", levelCnt)
        MsgBox("dump_for_debug: nameList(" & msg & ").length=" & CStr(nameList.Length) & "," & nameList(0) & "," & nameList(1) & "," & nameList(2))
        Exit Sub
ErrHandler:
        MsgBox("dump_for_debug: err: " & Err.Description)
        vInfo1.body.reload_all()
        On Error Resume Next
        nameList = vInfo1.body.getOneColLevel("種類", levelCnt)
        MsgBox("dump_for_debug: nameList(" & msg & ").length=" & CStr(nameList.Length) & "," & nameList(0) & "," & nameList(1) & "," & nameList(2))
    End Sub
#End Region
End Class

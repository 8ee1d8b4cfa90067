Option Strict Off
Option Explicit On

Imports vmstudioDataViewer

Namespace ViewerByTabs
    ''' <summary>The panel's sheets as tabs, in the order of the panel's set.</summary>
    Public Class ctlViewerByTabs
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Holds one page per sheet; the viewer bodies are moved into the pages and are not owned
        ''' by them.
        ''' </summary>
        Private m_tabs As New TabControl

        ''' <summary>
        ''' Stays hidden until showViewers, since the panel hosts both this control and the splitter
        ''' view.
        ''' </summary>
        Public Sub loadObject(ByVal panel As clsDataViewerPanel)
            m_tabs.Dock = DockStyle.Fill
            Me.Controls.Add(m_tabs)
            Me.Dock = DockStyle.Fill
            Me.Visible = False
            panel.Controls.Add(Me)
        End Sub

        Friend Sub showViewers(ByVal viewerInfoSet As Collection, ByVal focusIdx As Integer)
            ' Clearing first detaches the bodies from old pages so each can be placed on a new
            ' page.
            closeAllViewers()
            For Each vInfo As clsViewerInfo In viewerInfoSet
                Dim page As New TabPage(vInfo.sheetName)
                vInfo.body.Dock = DockStyle.Fill
                vInfo.body.Visible = True
                page.Controls.Add(vInfo.body)
                m_tabs.TabPages.Add(page)
            Next
            ' Called after all pages exist; an index out of range leaves the default first tab
            ' selected.
            setSelection(focusIdx)
            Me.Visible = True
            Me.BringToFront()
        End Sub

        Public Sub setSelection(ByVal idx As Integer)
            If idx >= 0 And idx < m_tabs.TabPages.Count Then m_tabs.SelectedIndex = idx
        End Sub

        Public Sub closeAllViewers()
            For Each page As TabPage In m_tabs.TabPages
                ' Clearing the page's controls removes the viewer bodies without disposing them,
                ' so the splitter view or a later showViewers can use them again.
                page.Controls.Clear()
            Next
            m_tabs.TabPages.Clear()
            Me.Visible = False
        End Sub
    End Class
End Namespace

Namespace ViewerBySpliter
    ''' <summary>The panel's sheets one above the other, with a splitter between each two.</summary>
    Public Class ctlViewerBySpliter
        Inherits System.Windows.Forms.UserControl

        Public Sub loadObject(ByVal panel As clsDataViewerPanel)
            ' AutoScroll lets the user reach sheets whose minimum height makes the stack taller
            ' than the panel.
            Me.AutoScroll = True
            Me.Dock = DockStyle.Fill
            Me.Visible = False
            panel.Controls.Add(Me)
        End Sub

        ' Each sheet gets an equal share of the height, at least minHeight.
        Friend Sub showViewers(ByVal viewerInfoSet As Collection, ByVal minHeight As Integer, ByVal focusIdx As Integer)
            closeAllViewers()
            ' Example: a parent 603 pixels high with 3 sheets gives 603\3-3 = 198, raised to
            ' minHeight if that is larger; Math.Max(1, ...) avoids dividing by zero for an empty
            ' set. Me.Parent is set by loadObject.
            Dim height As Integer = Math.Max(minHeight, Me.Parent.ClientSize.Height \ Math.Max(1, viewerInfoSet.Count) - 3)
            ' Top-docked controls stack from the last added, so the first sheet is added last.
            For i As Integer = viewerInfoSet.Count To 1 Step -1
                Dim body As ctlVmsDataViewer = CType(viewerInfoSet.Item(i), clsViewerInfo).body
                body.Dock = DockStyle.Top
                body.Height = height
                body.Visible = True
                Me.Controls.Add(body)
                ' The splitter added right after body i sits above it, between sheets i-1 and i;
                ' the first sheet gets none.
                If i > 1 Then
                    Dim sp As New Splitter
                    sp.Dock = DockStyle.Top
                    Me.Controls.Add(sp)
                End If
            Next
            Me.Visible = True
            Me.BringToFront()
            ' Runs after the bodies are added and shown so there is something to scroll to.
            setSelection(focusIdx)
        End Sub

        Public Sub setSelection(ByVal idx As Integer)
            ' n starts at the highest 0-based sheet index; with 3 sheets the viewers come in
            ' Controls as sheet 3, 2, 1 and get 2, 1, 0, with splitters skipped.
            Dim n As Integer = -1
            For Each c As Control In Me.Controls
                If TypeOf c Is ctlVmsDataViewer Then n += 1
            Next
            ' Controls hold the sheets last first.
            For Each c As Control In Me.Controls
                If TypeOf c Is ctlVmsDataViewer Then
                    If n = idx Then Me.ScrollControlIntoView(c)
                    n -= 1
                End If
            Next
        End Sub

        Public Sub closeAllViewers()
            ' Removes both bodies and splitters; the bodies can then be moved to the tab view.
            Me.Controls.Clear()
            Me.Visible = False
        End Sub
    End Class
End Namespace

Partial Class clsDataViewerPanel

    ' Loads every sheet and gives the 0-based position of focus_vInfo (0 when it is not in the set).
    Private Function loadAllViewers(ByVal focus_vInfo As clsViewerInfo) As Integer
        Dim focusIdx As Integer = 0
        For idx As Integer = 1 To m_viewerInfoSet.Count
            ' Compares by reference; the focus stays 0 when no loaded sheet is focus_vInfo.
            If loadViewerCore(idx) Is focus_vInfo Then focusIdx = idx - 1
        Next
        Return focusIdx
    End Function

    Private Sub showByTabs(ByVal focus_vInfo As clsViewerInfo)
        Dim focusIdx As Integer = loadAllViewers(focus_vInfo)
        ' The other view is closed first, so each body ends up in only one view.
        m_viewerSpliter.closeAllViewers()
        m_viewerTabs.showViewers(m_viewerInfoSet, focusIdx)
        resetAllViewerMenus(focusIdx)
    End Sub

    Private Sub showBySpliter(ByVal focus_vInfo As clsViewerInfo)
        Dim focusIdx As Integer = loadAllViewers(focus_vInfo)
        m_viewerTabs.closeAllViewers()
        m_viewerSpliter.showViewers(m_viewerInfoSet, oneHeight, focusIdx)
        resetAllViewerMenus(focusIdx)
    End Sub

    Private Sub resetAllViewerMenus(ByVal focusIdx As Integer)
        For idx As Integer = 1 To m_viewerInfoSet.Count
            Dim vInfo As clsViewerInfo = m_viewerInfoSet.Item(idx)
            reset_viewer_menu(vInfo.body)
            ' idx is 1-based and focusIdx 0-based, so only the focused sheet gets True.
            vInfo.body.focus_displayY = (idx - 1 = focusIdx)
        Next
    End Sub

    ' The panel's items of a sheet's menu; their clicks go to added_menu_click. The data-handling
    ' items need m_doHandling, the chart item a parent that asks for it (m_addMenuToSheet).
    Private Sub add_private_menu(ByVal viewer As vmstudioDataViewer.ctlVmsDataViewer)
        Dim texts As New List(Of String)
        If m_doHandling Then texts.AddRange(New String() {"データハンドリング", "テーブル変更", "-"})
        texts.AddRange(New String() {"分割ウインドウ表示", "タブ形式表示"})
        Dim addChart As Boolean = False
        ' m_parent_obj is late-bound under Option Strict Off; any failure reading m_addMenuToSheet
        ' is swallowed and the chart item is left out.
        Try
            addChart = m_parent_obj.m_addMenuToSheet
        Catch
        End Try
        If addChart Then texts.AddRange(New String() {"-", "新規チャート作成"})
        texts.AddRange(New String() {"-", "閉じる"})
        For Each t As String In texts
            Dim mi As New MenuItem(t)
            ' The lambda captures viewer, so added_menu_click learns which sheet's menu was used;
            ' separators get no handler.
            If t <> "-" Then AddHandler mi.Click, Sub(sender As Object, e As EventArgs) added_menu_click(sender, viewer)
            viewer.ContextMenu1.MenuItems.Add(mi)
        Next
    End Sub
End Class

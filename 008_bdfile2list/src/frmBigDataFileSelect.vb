''' <summary>
''' Lets the user pick .vdt data files, either one by one or as whole folders, in a checkbox tree,
''' and checks that all picked files share the same column layout. Call loadObject first, since it
''' creates the arrays, the file/folder dialog and the host link that the error handlers use. A
''' previous selection can be restored with loadInfoInput or setFileList and saved with
''' makeInfoInput. After run returns, read OKPushed, then getFileList, getColNames and
''' getAttributes. Every path that changes the tree ends in setVdtFiles, which rebuilds m_vdtFiles
''' from the checked nodes and has checkVdtFiles confirm that the files are compatible.
''' </summary>
Public Class frmBigDataFileSelect
    ''' <summary>
    ''' Late-bound host object, so every call on it is resolved at run time.
    ''' </summary>
    Protected m_vmsObj As Object
    ''' <summary>
    ''' Full paths of the checked files. It holds a single empty string when nothing valid is
    ''' selected.
    ''' </summary>
    Protected m_vdtFiles As String()
    Protected m_OKPushed As Boolean
    Protected m_colNames As String()
    ''' <summary>
    ''' Column types of the first selected file, kept parallel to m_colNames and used as the
    ''' reference that the other files are compared against.
    ''' </summary>
    Protected m_colTypes As Short()
    Protected m_ncol As Integer
    Protected m_offd As Object
    Protected m_msgAddNodeError As String
    ''' <summary>
    ''' Returns True whenever the dialog opened and closed without an exception, including after
    ''' Cancel, so callers must check OKPushed as well.
    ''' </summary>
    Public Function run() As Boolean
        run = False
        Try
            Me.TopMost = True
            m_OKPushed = False
            Me.ShowDialog()
        Catch ex As Exception
            m_vmsObj.m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function
        End Try
        run = True
    End Function
    Public Overridable Function loadObject(ByRef vmsObj As Object) As Boolean
        loadObject = False
        Try
            m_vmsObj = vmsObj

            ' Starting every array as one empty element lets checkVdtFiles read index 0 as
            ' "nothing selected".
            ReDim m_vdtFiles(0)
            ReDim m_colNames(0)
            ReDim m_colTypes(0)
            m_ncol = 0
            m_OKPushed = False

            m_offd = New frmOpenFileAndFolderDialog
            m_offd.loadObject()

            m_msgAddNodeError = ".data.vdt形式のファイルと.data.vdt形式のファイルを含むフォルダのみが選択可能です"
            Me.Text = m_vmsObj.myCaptionName

        Catch ex As Exception
            m_vmsObj.m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function
        End Try
        loadObject = True
    End Function
    ''' <summary>
    ''' Rebuilds the whole tree from saved entries. A folder is re-scanned and added unchecked, then
    ''' each saved name that still matches a child key is checked. A path that no longer exists on
    ''' disk is skipped without a message.
    ''' </summary>
    Public Function setFileList(ByVal inputTreeInfo() As BigDataFolder) As Boolean
        setFileList = False
        Dim i, kindex, nmatch As Integer, fName As String, parentNode As TreeNode
        Dim bigDataFolder As BigDataFolder
        Try
            Me.TreeView1.Nodes.Clear()
            For Each bigDataFolder In inputTreeInfo
                If IO.Directory.Exists(bigDataFolder.folderPath) Then
                    parentNode = treeAddFolder(bigDataFolder.folderPath, False)

                    nmatch = 0
                    If Not parentNode Is Nothing Then
                        For Each fName In bigDataFolder.files
                            ' Child nodes are keyed by bare file name in treeAddFolder, so the
                            ' lookup uses the name rather than the full path.
                            kindex = parentNode.Nodes.IndexOfKey(fName)
                            If kindex >= 0 Then
                                parentNode.Nodes(kindex).Checked = True
                                nmatch = nmatch + 1
                            End If
                        Next
                        ' The folder box is ticked only when every child matched. For example, 3
                        ' saved names in a folder of 3 files ticks it, but 2 of 3 leaves it clear.
                        If nmatch = parentNode.Nodes.Count Then
                            parentNode.Checked = True
                        End If
                    End If
                ElseIf IO.File.Exists(bigDataFolder.folderPath) Then
                    ' A saved entry that is a file was a top-level file node, and it is restored
                    ' already checked.
                    parentNode = treeAddFile(bigDataFolder.folderPath, True)
                End If
            Next

            Call setVdtFiles()

        Catch ex As Exception
            m_vmsObj.m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function
        End Try
        setFileList = True
    End Function
    Public Function getFileList() As String()
        getFileList = m_vdtFiles
    End Function
    ''' <summary>
    ''' Restores the tree from the host's info file. It reads a folder count, then one comma-joined
    ''' entry per folder: the first item is the path and the remaining items are the checked file
    ''' names. It returns False if the file or the count is missing, the count is zero, an entry
    ''' cannot be read, or the restored selection fails validation.
    ''' </summary>
    Public Function loadInfoInput() As Boolean
        loadInfoInput = False
        Dim i, j, NInputFolder As Integer, fNames() As String, obj As Object, key As String = "", ret As String = "", vbtn As Boolean = False
        Dim bigDataFolder() As BigDataFolder

        Try
            ReDim bigDataFolder(0)
            If IO.File.Exists(m_vmsObj.getMyInfoFile) Then
                If Not m_vmsObj.readInfoMsg("入力フォルダ数", key) Then Exit Function

                'vmsInfo.infoに入力フォルダ数が記録されていれば
                NInputFolder = CInt(key)
                If NInputFolder > 0 Then
                    For i = 1 To NInputFolder
                        If Not m_vmsObj.readInfoMsg("入力フォルダ" + i.ToString, key) Then Exit Function
                        ' For example, "C:\d,a.vdt,b.vdt" gives folderPath "C:\d" and files
                        ' {a.vdt, b.vdt}. An entry with no commas gives a length of 1, so the
                        ' ReDim below sizes files to -1, which makes an empty array.
                        fNames = Split(key, ",")
                        ReDim Preserve bigDataFolder(i - 1)
                        bigDataFolder(i - 1).folderPath = fNames(0)

                        ReDim bigDataFolder(i - 1).files(fNames.Length - 2)
                        For j = 1 To fNames.Length - 1
                            bigDataFolder(i - 1).files(j - 1) = fNames(j)
                        Next j
                    Next
                    Call setFileList(bigDataFolder)
                Else
                    Exit Function
                End If
                If Not setVdtFiles() Then Exit Function
            Else
                Exit Function
            End If
        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.Message)
            Me.TreeView1.Nodes.Clear()
            Exit Function
        End Try
        loadInfoInput = True
    End Function
    ''' <summary>
    ''' Writes the layout that loadInfoInput reads back. Every top-level node is written, even one
    ''' with no checked children. A top-level file node has no children, so its entry is just its
    ''' path.
    ''' </summary>
    Public Function makeInfoInput() As Boolean

        m_vmsObj.writeInfoMsg("入力フォルダ数", Me.TreeView1.Nodes.Count.ToString)
        Dim iNodes As Integer = 0
        For Each dirNode As TreeNode In Me.TreeView1.Nodes
            iNodes = iNodes + 1
            Dim str As String = dirNode.Text
            For Each fNode As TreeNode In dirNode.Nodes
                If fNode.Checked Then
                    str = str + "," + fNode.Text
                End If
            Next
            m_vmsObj.writeInfoMsg("入力フォルダ" + iNodes.ToString, str)
        Next

        makeInfoInput = True
    End Function
    Public Function OKPushed() As Boolean
        OKPushed = m_OKPushed
    End Function
    Public Function getColNames() As String()
        getColNames = m_colNames
    End Function
    Public Function getAttributes() As Short()
        getAttributes = m_colTypes
    End Function
    ''' <summary>
    ''' Decides between folder and file by what exists on disk. When the path is missing, it reports
    ''' this itself and returns Nothing, so callers also count that path as not added.
    ''' </summary>
    Private Function treeAddNode(ByVal path As String, ByVal checkAll As Boolean) As TreeNode
        Dim retNode As TreeNode = Nothing, parentNode As TreeNode = Nothing

        If IO.Directory.Exists(path) Then
            retNode = treeAddFolder(path, checkAll)
        Else
            If IO.File.Exists(path) Then
                retNode = treeAddFile(path, checkAll)
            Else
                MsgBox("「" + path + "」が存在しません。")
            End If
        End If

        treeAddNode = retNode
    End Function
    Protected Overridable Function treeAddFile(ByVal filePath As String, ByVal checkAll As Boolean) As TreeNode
        treeAddFile = Nothing
        Dim parentNode As TreeNode = Nothing
        Try
            ' Only names ending in ".vdt" are accepted. For other names the function returns
            ' Nothing and the node is never created.
            If Not filePath.Substring(filePath.Length - 4) = ".vdt" Then
                Exit Function
            End If
            ' Top-level file nodes use the full path as key and text, and setVdtFiles relies on
            ' this by reading FullPath.
            Me.TreeView1.Nodes.Add(filePath, filePath, 2, 2)
            treeAddFile = Me.TreeView1.Nodes(Me.TreeView1.Nodes.Count - 1)
            If checkAll Then
                Me.TreeView1.Nodes(Me.TreeView1.Nodes.Count - 1).Checked = True
            End If
        Catch ex As Exception
            m_vmsObj.m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Adds a folder node holding the folder's .vdt files. A folder whose only matches are
    ''' .summary.vdt files has its node removed, so a folder node never stays without children.
    ''' </summary>
    Protected Overridable Function treeAddFolder(ByVal folderPath As String, ByVal checkAll As Boolean) As TreeNode
        treeAddFolder = Nothing
        Dim sFile As String
        Dim pNode As TreeNode, cNode As TreeNode
        Dim retNode As TreeNode = Nothing
        Dim cNum As Integer
        Try
            ' Dir keeps one search state for the process, so each later Dir() call continues this
            ' search. No other Dir call may run inside this loop.
            sFile = Dir(IO.Path.Combine(folderPath, "*.vdt"))
            If sFile = "" Then
                Exit Function
            End If

            Me.TreeView1.Nodes.Add(folderPath, folderPath, 0, 1)
            pNode = Me.TreeView1.Nodes(Me.TreeView1.Nodes.Count - 1)
            cNum = 0
            Do While sFile <> ""
                ' The length test keeps Substring in range. A name exactly ".summary.vdt" (12
                ' characters) is therefore not skipped.
                If Len(sFile) > 12 Then
                    If sFile.Substring(Len(sFile) - 12) = ".summary.vdt" Then
                        sFile = Dir()
                        Continue Do
                    End If
                End If

                pNode.Nodes.Add(sFile, sFile, 2, 2)
                cNum = cNum + 1
                sFile = Dir()
            Loop

            If cNum = 0 Then
                pNode.Remove()
                Exit Function
            Else
                If checkAll Then
                    pNode.Checked = True

                    For Each cNode In pNode.Nodes
                        cNode.Checked = True
                    Next
                End If
            End If

        Catch ex As Exception
            m_vmsObj.m_vmsObj.printMsgToVMS(ex.Message)
            Exit Function
        End Try
        treeAddFolder = pNode
    End Function
    ''' <summary>
    ''' Checks the selection against the first file. The first file's column count, names and types
    ''' are loaded into m_ncol, m_colNames and m_colTypes as the reference. Every other file must
    ''' exist, be readable and match that count, then each name and type position by position. The
    ''' first failure shows a message and returns False.
    ''' </summary>
    Protected Overridable Function checkVdtFiles(ByVal vdtFiles() As String) As Boolean

        checkVdtFiles = False
        Dim ncol2, tmpNcol As Integer

        ReDim m_colNames(0)
        ReDim m_colTypes(0)
        If vdtFiles(0) = "" Then
            MsgBox("1つ以上のファイルを選択してください。")
            Exit Function
        End If
        If Not IO.File.Exists(vdtFiles(0)) Then
            MsgBox("「" + vdtFiles(0) + "」が存在しません。")
            Exit Function
        End If
        If Not m_vmsObj.getDataSheetInfoByFileName(vdtFiles(0), ncol2, m_ncol, m_colNames, m_colTypes) Then
            MsgBox("「" + vdtFiles(0) + "」からのファイル情報の読み込みに失敗しました。" + Chr(13) + Chr(10) + "ファイルが壊れている可能性があります。")
            Exit Function
        End If

        Dim tmpColNames(0) As String, tmpColTypes(0) As Short
        If vdtFiles.Length > 1 Then
            For j = 1 To vdtFiles.Length - 1
                If Not IO.File.Exists(vdtFiles(j)) Then
                    MsgBox("「" + vdtFiles(j) + "」が存在しません。")
                    Exit Function
                End If
                If Not m_vmsObj.getDataSheetInfoByFileName(vdtFiles(j), ncol2, tmpNcol, tmpColNames, tmpColTypes) Then
                    MsgBox("「" + vdtFiles(j) + "」からのファイル情報の読み込みに失敗しました。" + Chr(13) + Chr(10) + "ファイルが壊れている可能性があります。")
                    Exit Function
                End If
                ' For example, a first file with 5 columns and a second with 4 stops here, before
                ' the per-column loop.
                If tmpNcol <> m_ncol Then
                    MsgBox("「" + vdtFiles(0) + "」と「" + vdtFiles(j) + "」の列数が一致しません。")
                    Exit Function
                End If
                For i = 0 To tmpNcol - 1
                    If (tmpColTypes(i) <> m_colTypes(i)) Or (Not tmpColNames(i) = m_colNames(i)) Then
                        MsgBox("「" + vdtFiles(0) + "」と「" + vdtFiles(j) + "」の列名または列型が一致しません。")
                        Exit Function
                    End If
                Next
            Next
        End If

        checkVdtFiles = True
    End Function
    ''' <summary>
    ''' A top-level node with no children is a file node, because treeAddFolder never leaves a
    ''' folder empty. Such a node adds its own path. A folder node adds the combination of its path
    ''' and each checked child's name.
    ''' </summary>
    Private Function setVdtFiles() As Boolean
        setVdtFiles = False

        Dim j As Integer = 0, cNode As TreeNode, cNode2 As TreeNode
        ReDim m_vdtFiles(0)

        For Each cNode In Me.TreeView1.Nodes
            If cNode.Nodes.Count = 0 Then
                If cNode.Checked Then
                    ReDim Preserve m_vdtFiles(j)
                    m_vdtFiles(j) = cNode.FullPath
                    j = j + 1
                End If
            Else
                For Each cNode2 In cNode.Nodes
                    If cNode2.Checked Then
                        ReDim Preserve m_vdtFiles(j)
                        m_vdtFiles(j) = IO.Path.Combine(cNode.Text, cNode2.Text)
                        j = j + 1
                    End If
                Next
            End If
        Next

        ' On failure the list goes back to one empty element, so getFileList never returns a list
        ' that failed validation.
        If Not checkVdtFiles(m_vdtFiles) Then
            ReDim m_vdtFiles(0)
        Else
            setVdtFiles = True
        End If

    End Function
    ''' <summary>
    ''' Only top-level nodes can be removed. A file inside a folder can only be unchecked.
    ''' </summary>
    Private Function removeSelectedNode() As Boolean
        removeSelectedNode = False

        If Not Me.TreeView1.SelectedNode Is Nothing Then
            If Me.TreeView1.SelectedNode.Parent Is Nothing Then
                Me.TreeView1.SelectedNode.Remove()
                removeSelectedNode = True
            End If
        End If

    End Function
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' When validation fails, checkVdtFiles has already shown the reason, and the dialog stays
        ' open so the user can fix the selection.
        If Not setVdtFiles() Then
        Else
            m_OKPushed = True
            ' Hiding ends the ShowDialog started in run without disposing the form, so the getters
            ' still work afterwards.
            Me.Hide()
        End If
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        m_OKPushed = False
        Me.Hide()
    End Sub
    Private Sub ButtonRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef.Click
        Dim isEffectiveNode As Boolean = False

        m_offd.TopMost = True
        If m_offd.showOFFD = True Then
            Dim path As String = ""
            For Each path In m_offd.fileNames
                ' Each chosen path is added fully checked. If any path gives no node, one summary
                ' message is shown after all paths have been tried.
                Dim dirNode As TreeNode = treeAddNode(path, True)
                If dirNode Is Nothing Then
                    isEffectiveNode = True
                End If
            Next
        End If
        Me.TopMost = True
        If isEffectiveNode Then
            MsgBox(m_msgAddNodeError)
        End If
    End Sub
    Private Sub TreeView1_DragDrop1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop
        ' Dropped items are handled the same way as items picked in the browse dialog. The
        ' FileDrop data is an array of the dropped paths.
        Dim paths() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        Dim path As String
        Dim isEffectiveNode As Boolean = False
        For Each path In paths
            Dim dirNode As TreeNode = treeAddNode(path, True)
            If dirNode Is Nothing Then
                isEffectiveNode = True
            End If
        Next
        If isEffectiveNode Then
            MsgBox(m_msgAddNodeError)
        End If
    End Sub

    Private Sub TreeView1_DragEnter1(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter
        'ファイルがドラッグされている場合、ドラッグされたデータ形式を調べる
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ファイルのドラッグを許可する
            e.Effect = DragDropEffects.Copy
        Else
            'ファイル以外は受け付けない
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        If e.KeyCode = Keys.Delete And Not Me.TreeView1.SelectedNode Is Nothing Then
            removeSelectedNode()
        End If
    End Sub

    ''' <summary>
    ''' Programmatic changes to Checked arrive with action Unknown and return at once. That is why
    ''' the cascades below do not start again for each node they change. As a result, unchecking one
    ''' file clears only its folder's box, while the other files keep their state.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        Dim cNode As TreeNode
        ' Checking a file node also goes through the child loop below, which does nothing because
        ' a file node has no children.
        If e.Action = TreeViewAction.Unknown Then
            'デフォルト
            Exit Sub
        ElseIf e.Node.Checked = False And Not e.Node.Parent Is Nothing Then
            'フォルダが選択されていない場合そのフォルダの上
            e.Node.Parent.Checked = False
        ElseIf e.Node.Checked Then
            'フォルダが選択された場合、以下子要素を全選択
            For Each cNode In e.Node.Nodes
                cNode.Checked = True
            Next
        ElseIf e.Node.Checked = False Then
            'フォルダの全選択が解除された場合、以下子要素の全選択を解除
            For Each cNode In e.Node.Nodes
                cNode.Checked = False
            Next
        End If
    End Sub

    Private Sub MenuItemRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRemove.Click

        Call removeSelectedNode()

    End Sub

    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, _
                    ByVal e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        ' The node is selected before the menu opens, so Remove acts on the node that was
        ' right-clicked. The menu is offered only for top-level nodes, matching what
        ' removeSelectedNode allows.
        TreeView1.SelectedNode = e.Node
        If e.Button = Windows.Forms.MouseButtons.Right And e.Node.Parent Is Nothing Then
            ContextMenuStrip1.Show(System.Windows.Forms.Control.MousePosition)
        End If
    End Sub
End Class

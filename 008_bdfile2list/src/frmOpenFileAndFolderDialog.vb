' Provides a modal picker that browses local drives through a folder tree and a file list, filters
' files by extension, and returns the chosen full paths. loadObject resets state, adds one tree
' node per drive and walks to the start folder. The Shown handler then expands the tree to the
' current history entry, and showOFFD blocks in ShowDialog until OK or Cancel close the form. Each
' tree node's Tag holds its DirectoryInfo: updateTreeView rebuilds a node's children, and
' updateListView lists that node's folders and files. Navigation handlers mostly call both and
' then append to the back/forward history, and ButtonOK joins the listed folder with the selected
' item names into fileNames.
Option Explicit On

Imports System.Runtime
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

''' <summary>
''' loadObject must run before the form is shown, because the Shown handler indexes
''' m_exploreHistory, which only loadObject creates. m_startDirectory is read only by loadObject, so
''' it must be set before that call, and fileNames is meaningful once showOFFD returns True.
''' </summary>
Public Class frmOpenFileAndFolderDialog
    'TreeViewでのCurrentNode変更
    Private m_currentNode As TreeNode = Nothing

    'ダイアログ表示結果
    Private m_OK As Boolean = False

    '選択されたファイル名
    Public fileNames() As String = {""}

    'エクスプローラ履歴
    Private m_exploreHistory() As String
    ''' <summary>
    ''' m_exploreHistory holds folder paths in visit order, and this index points at the one on
    ''' screen. Back and forward keys move the index without changing the array.
    ''' </summary>
    Private m_exploreHistoryCurrentIndex As Integer

    '現在ListViewに表示されているフォルダに対応したノード
    Private m_exploreCurrentNode As TreeNode

    'スタートフォルダ
    Public m_startDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)

    'ちらつき防止用API
    Public Declare Ansi Function LockWindowUpdate Lib "user32" (ByVal hWnd As IntPtr) As Integer

    ''' <summary>
    ''' ダイアログの表示
    ''' </summary>
    ''' <returns>Okボタンが押されていればtrue</returns>
    ''' <remarks></remarks>
    Public Function showOFFD() As Boolean
        'ShowDialog()を呼ぶ
        ShowDialog()

        'ファイルを開いたらtrue
        Return m_OK

    End Function

    ''' <summary>
    ''' ロードイベントで呼ばれ、オブジェクトを初期化します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub loadObject()
        'すべてをClearする
        TreeView1.Nodes.Clear()
        ListView1.Items.Clear()
        ComboBoxSuffix.Items.Clear()
        ComboBoxShowFolder.Items.Clear()
        m_currentNode = Nothing
        m_OK = False
        ' ReDim without Preserve leaves fileNames as one element holding Nothing until OK fills
        ' it.
        ReDim fileNames(0)

        'エクスプローラ系の変数を初期化
        ReDim m_exploreHistory(0)
        ' The history starts with m_startDirectory even when that folder does not exist and
        ' Personal is shown instead. The Shown handler then expands the tree only as far as that
        ' path's segments are found.
        m_exploreHistory(0) = m_startDirectory
        m_exploreHistoryCurrentIndex = 0

        'PCに存在するドライブ一覧を取得する
        Dim allDrives() As String = System.IO.Directory.GetLogicalDrives()

        'ドライブの数だけTreeViewに追加
        Dim buf As String
        Dim node As TreeNode
        Dim drive As IO.DirectoryInfo
        For Each buf In allDrives
            '後ろに\がついているのでDirectoryInfoオブジェクトを取得する
            drive = New IO.DirectoryInfo(buf)

            If drive.Exists Then
                ' The key drops the trailing backslash, so "C:\" gets key "C:" and text "C:\",
                ' while a Unix root "/" keeps key "/". selectNodeFromPath and the Shown handler
                ' match path segments against these keys.
                TreeView1.Nodes.Add(drive.Name.Trim("\"c), drive.Name, 0, 1)
                node = TreeView1.Nodes(TreeView1.Nodes.Count - 1)
                ' Tag carries the DirectoryInfo that every other method reads back, often
                ' late-bound as Tag.fullname.
                node.Tag = drive

                node.ImageKey = "folder"

                '参照フォルダを繰り下げ
                updateTreeView(node)
            End If

        Next

        '拡張子フィルターの初期設定
        setSuffixFilter()

        'フォルダ一覧の追加
        ComboBoxShowFolder.Items.Add(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        ' Adding items does not navigate; choosing one later fires
        ' ComboBoxShowFolder_SelectedIndexChanged, which does.
        ComboBoxShowFolder.Items.Add(Environment.GetFolderPath(Environment.SpecialFolder.Personal))

        'パスがあればそのままノードを表示する
        If System.IO.Directory.Exists(m_startDirectory) Then
            selectNodeFromPath(m_startDirectory)
        Else
            selectNodeFromPath(Environment.GetFolderPath(Environment.SpecialFolder.Personal))
        End If

    End Sub

    ''' <summary>
    ''' Items and Tag form parallel lists: the label at index i pairs with the pattern string at
    ''' index i, which checkSuffix reads by SelectedIndex. A pattern may hold several masks joined
    ''' by ";", and an override must keep both lists the same length.
    ''' </summary>
    Protected Overridable Sub setSuffixFilter()

        'すべてクリア
        ComboBoxSuffix.Items.Clear()
        ComboBoxSuffix.Tag = New List(Of String)

        'VDTファイルの追加
        ComboBoxSuffix.Items.Add("VDTファイル(*.vdt)")
        ComboBoxSuffix.Tag.add("*.vdt")

        'すべてのファイルの追加
        ComboBoxSuffix.Items.Add("すべてのファイル(*)")
        ' The SelectedIndex assignment below fires ComboBoxSuffix_SelectedIndexChanged, which
        ' lists m_exploreCurrentNode, so that node must already be set. loadObject calls this only
        ' after updateTreeView has run for each drive.
        ComboBoxSuffix.Tag.add("*")

        '一番目を表示
        ComboBoxSuffix.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' TreeViewを更新します
    ''' </summary>
    ''' <param name="nodeToUpdate">対象となるTreeViewNode</param>
    ''' <remarks></remarks>
    Private Sub updateTreeView(ByVal nodeToUpdate As TreeNode)


        '更新対象のDirectoryInfo
        Dim ID As System.IO.DirectoryInfo = nodeToUpdate.Tag
        ' Rebuilds the node's children from disk on every call, so folders created or removed
        ' since the last visit appear on the next update. It also makes this node
        ' m_exploreCurrentNode and selects it in the tree.
        Dim tn As TreeNode

        'ちらつき防止
        LockWindowUpdate(Me.Handle)

        '作り直し－－－－－－－－－－－－－
        nodeToUpdate.Nodes.Clear()
        '－－－－－－－－－－－－－－－－－－

        'フォルダがある分だけノードを追加
        Dim subFolders() As IO.DirectoryInfo = ID.GetDirectories()
        Dim sID As IO.DirectoryInfo
        For Each sID In subFolders
            ' Listing each subfolder's folders and files first acts as an access probe. A
            ' subfolder that throws here is left out of the tree, and updateListView applies the
            ' same probe, so both views skip the same folders.
            Try
                sID.GetDirectories()
                sID.GetFiles()

                nodeToUpdate.Nodes.Add(sID.Name.Trim("\"c), sID.Name, 0, 1)
                tn = nodeToUpdate.Nodes(nodeToUpdate.Nodes.Count - 1)
                tn.Tag = sID
                tn.ImageKey = "folder"

                'サブフォルダ追加
                Try
                    Dim newSubFolders() As IO.DirectoryInfo = sID.GetDirectories()
                    If newSubFolders.Length > 0 Then
                        ' Only the first grandchild's name is added, as a keyless placeholder that
                        ' gives the node an expand sign. Calling updateTreeView on that child
                        ' clears the placeholder and adds the real keyed entries.
                        tn.Nodes.Add((newSubFolders(0).Name))
                    End If
                Catch ex As Exception
                    Debug.Print(ex.Message)
                End Try

            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try

        Next

        'エクスプローラ現在地表示変数
        m_exploreCurrentNode = nodeToUpdate

        'シレクトノードの選択
        TreeView1.SelectedNode = nodeToUpdate

        'ロック解除
        LockWindowUpdate(0)

    End Sub

    ''' <summary>
    ''' ListViewItemを更新します
    ''' </summary>
    ''' <param name="selectedNode">更新対象のノード</param>
    ''' <remarks></remarks>
    Private Sub updateListView(ByVal selectedNode As TreeNode)

        ' Lists the node's accessible subfolders (image 0, last-access date, blank size) followed
        ' by the files that pass checkSuffix (image 2, date, formatted size). It then stores the
        ' node in m_currentNode, which ButtonOK uses to build full paths.
        Dim DirID As System.IO.DirectoryInfo
        Dim fileID As System.IO.FileInfo

        Dim tID As System.IO.DirectoryInfo

        Dim LVitem As ListViewItem = Nothing


        'ちらつき防止
        LockWindowUpdate(Me.Handle)

        'ListViewを空にする
        ListView1.Items.Clear()

        'けんさくD
        DirID = selectedNode.Tag

        'のこりフォルダ全列挙
        Dim subFolders() As IO.DirectoryInfo = DirID.GetDirectories()

        '存在しない、または権限が無いためにDirectoryInfoの取得に失敗した場合
        Dim SubItem() As ListViewItem.ListViewSubItem

        ' Subfolders that fail the probe are dropped without any message.
        For Each tID In subFolders
            Try
                tID.GetDirectories()
                tID.GetFiles()

                LVitem = New ListViewItem(tID.Name, 0)

                'サブアイテムのリストを用意する
                SubItem = {New ListViewItem.ListViewSubItem(LVitem, tID.LastAccessTime.ToShortDateString),
                            New ListViewItem.ListViewSubItem(LVitem, "")}

                LVitem.SubItems.AddRange(SubItem)

                ListView1.Items.Add(LVitem)
            Catch ex As Exception

            End Try
        Next


        'フォルダ内のファイル全てをList1へ追加
        For Each fileID In DirID.GetFiles()

            '拡張子がフィルタに適合していればリストに入れる
            If checkSuffix(fileID.Name) Then
                LVitem = New ListViewItem(fileID.Name, 2)

                'サブアイテムのリストを用意する
                SubItem = {New ListViewItem.ListViewSubItem(LVitem, fileID.LastAccessTime.ToShortDateString),
                            New ListViewItem.ListViewSubItem(LVitem, ConversionfileSizeUnit(fileID.Length))}
                LVitem.SubItems.AddRange(SubItem)

                ListView1.Items.Add(LVitem)
            End If
        Next

        '幅の自動決定
        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)

        'ファーストアイテムのセレクト
        If ListView1.Items.Count > 0 Then
            ' Folders are listed before files, so the pre-selected item is a folder whenever the
            ' directory has an accessible subfolder.
            ListView1.Items.Item(0).Selected = True
        End If

        'アドレスバー更新
        ComboBoxShowFolder.Text = selectedNode.Tag.fullname

        'ちらつき防止
        m_currentNode = selectedNode
        ' m_currentNode, set here, and m_exploreCurrentNode, set by updateTreeView, name the same
        ' folder only when both updates have run for the same node. A Right-arrow press in the
        ' tree moves only m_exploreCurrentNode.
        LockWindowUpdate(0)

    End Sub

    ''' <summary>
    ''' エクスプローラーに表示したフォルダを記録します
    ''' </summary>
    ''' <param name="selectedNode">対象となるノード</param>
    ''' <remarks></remarks>
    Private Sub recordShownNode(ByVal selectedNode As TreeNode)

        ' A failed path lookup passes Nothing, so it adds no history entry.
        If selectedNode Is Nothing Then
            Exit Sub
        End If

        ' Appends right after the current position, and resizing to that length cuts off any
        ' forward entries. Example: with history [A, B, C] at index 0 after going back twice,
        ' visiting D gives [A, D] at index 1.
        ReDim Preserve m_exploreHistory(m_exploreHistoryCurrentIndex + 1)
        m_exploreHistory(m_exploreHistoryCurrentIndex + 1) = selectedNode.Tag.fullname
        m_exploreHistoryCurrentIndex += 1

    End Sub

    ''' <summary>
    ''' 指定されたファイルが選択中の拡張子フィルターに適合するかを返す
    ''' </summary>
    ''' <param name="fileName">フルパスでなくてもよい</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkSuffix(ByVal fileName As String) As Boolean
        Dim returnValue = False

        'for突入
        For Each str As String In Split(ComboBoxSuffix.Tag(ComboBoxSuffix.SelectedIndex), ";")
            ' Each mask gets "." prefixed and "$" appended, so "*.vdt" becomes ".*.vdt$", where
            ' "." matches any character: "report.vdt" matches and "report.txt" does not. "*"
            ' becomes ".*$", which matches every name. The match is case-sensitive, so "A.VDT"
            ' fails "*.vdt".
            If Regex.IsMatch(fileName, "." & str & "$") = True Then
                returnValue = True
                Exit For
            End If
        Next

        Return returnValue

    End Function

    ''' <summary>
    ''' 指定されたパスにあるノードを取得します
    ''' </summary>
    ''' <param name="path">得たいファイルへの、階層を\や/でつなげた形式のパス</param>
    ''' <remarks></remarks>
    Private Function selectNodeFromPath(ByVal path As String) As TreeNode
        ' Walks down from the drive nodes, one path segment per level, rebuilding each matched
        ' node, then lists the deepest match. Returns that node, or Nothing when the folder does
        ' not exist or no drive key matches the first segment. It never records history; callers
        ' do that with the result.
        Dim selectedNode As TreeNode = Nothing

        'パス存在チェック
        If IO.Directory.Exists(path) = False Then
            ' The warning is shown and Nothing returned, so callers such as recordShownNode see no
            ' node.
            MsgBox("フォルダの指定が正しくありません。")
            Return selectedNode
        End If

        'pathから各階層を取り出す
        Dim pathLayers() As String
        pathLayers = Split(Replace(path, "/", "\").TrimEnd("\"c), "\")
        If pathLayers(0) = "" Then pathLayers(0) = "/" 'Unix: the root "/" is the drive node

        '比較対象
        Dim compareWith As TreeNodeCollection = TreeView1.Nodes
        Dim pLayer As String


        For Each pLayer In pathLayers

            '比較対象内にpLayerが含まれているか？
            ' A doubled separator gives an empty segment, which is skipped. A folder the tree does
            ' not hold, such as one skipped as inaccessible, ends the walk at the last one found.
            If pLayer = "" Then Continue For
            If compareWith.IndexOfKey(pLayer) < 0 Then Exit For
            selectedNode = compareWith.Item(compareWith.IndexOfKey(pLayer))

            '含まれていればそのノードを展開
            'ListView更新
            updateTreeView(selectedNode)
            ' Children can be matched by key only after updateTreeView has rebuilt them, because
            ' the placeholders it leaves have no key. That is why each level is rebuilt before
            ' descending.
            compareWith = selectedNode.Nodes
        Next
        ' No drive holds the path, as with a network path.
        If selectedNode Is Nothing Then Return selectedNode

        'ListViewを更新
        updateListView(selectedNode)

        'ツリービューも更新
        updateTreeView(selectedNode)

        Return selectedNode

    End Function

    ''' <summary>
    ''' OK
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim selectedItemCount As Integer
        Dim selectedItemIndex As Integer

        ' OK with nothing selected returns without closing, so the dialog stays open and m_OK
        ' stays False.
        selectedItemCount = ListView1.SelectedItems.Count

        If selectedItemCount < 1 Then
            Exit Sub
        End If

        ReDim fileNames(selectedItemCount - 1)

        For selectedItemIndex = 0 To selectedItemCount - 1
            ' Selected folders are returned as well as files. Example: with m_currentNode on
            ' C:\data and items "a.vdt" and "sub" selected, fileNames becomes {"C:\data\a.vdt",
            ' "C:\data\sub"}.
            fileNames(selectedItemIndex) = IO.Path.Combine(m_currentNode.Tag.fullname, ListView1.SelectedItems.Item(selectedItemIndex).Text)
        Next

        '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
        m_OK = True
        ' Closing ends ShowDialog, so showOFFD returns m_OK. A modal form is not disposed and can be
        ' reused. (Ended by Hide, Mono leaves the calling form disabled.)
        Me.Close()

    End Sub

    ''' <summary>
    ''' キャンセルボタンの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click

        ' Cancel leaves fileNames as a single Nothing element and showOFFD returns False.
        ReDim fileNames(0)

        m_OK = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' 移動ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonMove_Click(sender As Object, e As EventArgs) Handles ButtonMove.Click

        Dim node As TreeNode

        ' Navigates to the typed path and records it; a path that is not found yields Nothing,
        ' which recordShownNode ignores.
        node = selectNodeFromPath(ComboBoxShowFolder.Text)

        '履歴に記録
        recordShownNode(node)

    End Sub

    ''' <summary>
    ''' cursor keyに従ってフォーカスを動かす
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView1_KeyDown(sender As Object, e As KeyEventArgs) Handles TreeView1.KeyDown

        'エンター・右矢印はじゃあ全て実行してやろうの精神
        If e.KeyCode = Keys.Right Then
            'サブを表示
            updateTreeView(TreeView1.SelectedNode)
            '＝＝＝＝＝＝＝＝＝
        ElseIf e.KeyCode = Keys.Enter Then
            ''↑MouseClickイベントでやっとるからやらんでもエエやん｡｡｡
            updateListView(TreeView1.SelectedNode)      'リストビュー更新
            updateTreeView(TreeView1.SelectedNode)      'サブ更新
            ' Enter records the folder in history, while Right only rebuilds the node's children
            ' and leaves the list and history unchanged.
            recordShownNode(TreeView1.SelectedNode)     'ですとす記録
        End If

        TreeView1.Select()

    End Sub

    ''' <summary>
    ''' 左右矢印キーで前・後に移動する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown

        If e.KeyCode = Keys.Enter Then
            Dim selectedItemCollection As ListView.SelectedListViewItemCollection = ListView1.SelectedItems
            ' Enter opens a folder only when exactly one item is selected and that item names a
            ' directory under m_exploreCurrentNode. On a file it does nothing.
            If selectedItemCollection.Count <> 1 Then
                Exit Sub
            End If
            If selectedItemCollection.Count = 1 Then
                Dim selectedItem As String = selectedItemCollection(0).Text
                If IO.Directory.Exists(IO.Path.Combine(m_exploreCurrentNode.Tag.fullname, selectedItem)) = False Then
                    Exit Sub
                End If
                'ノードを取得する
                Dim selectedNodeIndex As Integer = m_exploreCurrentNode.Nodes.IndexOfKey(selectedItem)
                ' The node is found by key among m_exploreCurrentNode's children, which hold the
                ' same probed subfolders that updateListView listed.
                Dim selectedNode As TreeNode = m_exploreCurrentNode.Nodes.Item(selectedNodeIndex)

                '更新（列挙）
                updateTreeView(selectedNode)
                'ListViewを更新
                updateListView(selectedNode)
                'ですとす記録
                recordShownNode(selectedNode)
            End If

        ElseIf e.Shift And e.KeyCode = Keys.Back Or e.Alt And e.KeyCode = Keys.Right Then
            ' VB evaluates "=" before And and And before Or, so this branch means Shift+Back or
            ' Alt+Right (forward). It must be tested before the plain Back branch, which would
            ' otherwise take Shift+Back as well.
            If m_exploreHistoryCurrentIndex < m_exploreHistory.Length - 1 Then
                selectNodeFromPath(m_exploreHistory(m_exploreHistoryCurrentIndex + 1))
                m_exploreHistoryCurrentIndex += 1
            End If

        ElseIf e.KeyCode = Keys.Back Or e.Alt And e.KeyCode = Keys.Left Then
            ' Back and forward call selectNodeFromPath without recordShownNode, so they move the
            ' index but never truncate the array.
            If m_exploreHistoryCurrentIndex > 0 Then
                selectNodeFromPath(m_exploreHistory(m_exploreHistoryCurrentIndex - 1))
                m_exploreHistoryCurrentIndex -= 1
            End If
        End If

        ListView1.Select()
    End Sub

    ''' <summary>
    ''' ActiveWindowのロック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        'ちらつき防止
        LockWindowUpdate(Me.Handle)
    End Sub
    ''' <summary>
    ''' ActiveWindowのロック解除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView1_MouseUp(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseUp
        'ちらつき防止解除
        LockWindowUpdate(0)
    End Sub


    ''' <summary>
    ''' マウスクリックに応じてフォーカスを動かす
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick


        ' Every click, even on the folder already shown, rebuilds, relists and appends a history
        ' entry.
        Dim selectedNode As TreeNode = e.Node

        '更新（列挙）
        updateTreeView(selectedNode)
        'ListViewを更新
        updateListView(selectedNode)

        'ですとす記録
        recordShownNode(selectedNode)

    End Sub

    ''' <summary>
    ''' ダブルクリックでフォルダを開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick

        Dim selectedNode As TreeNode
        ' Reads the first selected item, so a double-click needs a selection; a file name fails
        ' the directory check below and nothing happens.
        Dim selectedItem As String = ListView1.SelectedItems(0).Text

        'ただのファイルだったら何もしない
        If IO.Directory.Exists(IO.Path.Combine(m_exploreCurrentNode.Tag.fullname, selectedItem)) = False Then
            Exit Sub
        End If

        'ノードを取得する
        selectedNode = m_exploreCurrentNode.Nodes(m_exploreCurrentNode.Nodes.IndexOfKey(selectedItem))

        '更新（列挙）
        updateTreeView(selectedNode)
        'ListViewを更新
        updateListView(selectedNode)
        'ですとす記録
        recordShownNode(selectedNode)
        'フォーカス
        ListView1.Select()

    End Sub

    ''' <summary>
    ''' ComboBoxでEnterキー押下の後移動する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBoxShowFolder_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBoxShowFolder.KeyDown
        'パスからノードを取得してECスプローラに表示する
        If e.KeyCode = Keys.Enter Then
            Dim nd As TreeNode
            ' Enter in the address bar navigates to the typed path and records it, in the same way
            ' as the Move button.
            nd = selectNodeFromPath(ComboBoxShowFolder.Text)
            recordShownNode(nd)
        End If
    End Sub

    ''' <summary>
    ''' 拡張子フィルター
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBoxSuffix_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxSuffix.SelectedIndexChanged

        ' Relists the current folder with the new filter and adds no history entry.
        updateListView(m_exploreCurrentNode)

    End Sub

    ''' <summary>
    ''' ダイアログを表示し他の処理を休止する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmOpenFileAndFolderDialog_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim selectedNode As TreeNode = Nothing

        ' Reset on every showing, so a reused dialog reports True only if OK is pressed again.
        m_OK = False

        '最後に見たフォルダを表示
        ComboBoxShowFolder.Text = m_exploreHistory(m_exploreHistoryCurrentIndex)

        Dim nodes = TreeView1.Nodes
        Dim pLayer As String
        Dim pathLayers() As String

        ' Unlike selectNodeFromPath, this only expands existing nodes without rebuilding them, and
        ' it does not trim a trailing separator. Item by key returns Nothing on a miss, which ends
        ' the loop. Example: "D:\work" gives ["D:", "work"].
        pathLayers = Split(Replace(ComboBoxShowFolder.Text, "/", "\"), "\")
        If pathLayers(0) = "" Then pathLayers(0) = "/" 'Unix: the root "/" is the drive node

        'それぞれのフォルダを展開
        For Each pLayer In pathLayers
            'nodeを格納してValue変更が反映されるようにする
            ' A folder that is gone, or the empty segment after a root's backslash, ends the
            ' expansion at the last folder found.
            If nodes.Item(pLayer) Is Nothing Then Exit For
            selectedNode = nodes.Item(pLayer)
            selectedNode.Expand()

            nodes = selectedNode.Nodes
        Next

        'フォーカス
        TreeView1.SelectedNode = selectedNode

    End Sub

    ''' <summary>
    ''' ComboBoxShowFolder選択後にエクスプローラする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBoxShowFolder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxShowFolder.SelectedIndexChanged

        'パスからノードを取得してECスプローラに表示する
        Dim nd As TreeNode
        ' Picking Desktop or Personal from the list navigates there and records the visit.
        nd = selectNodeFromPath(ComboBoxShowFolder.Text)
        recordShownNode(nd)


    End Sub

    ''' <summary>
    ''' ファイルサイズを適当な単位に変換して返す
    ''' </summary>
    ''' <param name="sizeByte"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConversionfileSizeUnit(ByVal sizeByte As Long) As String
        ' Divides by 1024 until the value drops below 1024, then prints it with two decimals and
        ' the matching unit, up to PB. Example: 1536 bytes gives 1.50 KB, and 500 bytes gives
        ' 500.00 B.
        Dim sizeByteDecimal As Decimal = New Decimal(sizeByte)
        ' Sizes of 1024 PB or more pass every test without a match and return this initial value,
        ' which becomes the string "0".
        ConversionfileSizeUnit = 0

        If sizeByteDecimal < New Decimal(1024) Then
            ConversionfileSizeUnit = sizeByteDecimal.ToString("0.00") & "  B"
        Else
            sizeByteDecimal = sizeByteDecimal / New Decimal(1024)
            If sizeByteDecimal < New Decimal(1024) Then
                ConversionfileSizeUnit = sizeByteDecimal.ToString("0.00") & " KB"
            Else
                sizeByteDecimal = sizeByteDecimal / New Decimal(1024)
                If sizeByteDecimal < New Decimal(1024) Then
                    ConversionfileSizeUnit = sizeByteDecimal.ToString("0.00") & " MB"
                Else
                    sizeByteDecimal = sizeByteDecimal / New Decimal(1024)
                    If sizeByteDecimal < New Decimal(1024) Then
                        ConversionfileSizeUnit = sizeByteDecimal.ToString("0.00") & " GB"
                    Else
                        sizeByteDecimal = sizeByteDecimal / New Decimal(1024)
                        If sizeByteDecimal < New Decimal(1024) Then
                            ConversionfileSizeUnit = sizeByteDecimal.ToString("0.00") & " TB"
                        Else
                            sizeByteDecimal = sizeByteDecimal / New Decimal(1024)
                            If sizeByteDecimal < New Decimal(1024) Then
                                ConversionfileSizeUnit = sizeByteDecimal.ToString("0.00") & " PB"
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

End Class

'-------------------------------------------------------------------
'ファイル作成日： 2004/09/29
'
'
'更新履歴：
'
'-------------------------------------------------------------------

Public Class ChartBaseSettingDialog
    '軸指定の列が単一か複数かを表わす
    Private Enum AxisAttrType
        ''' <summary>
        ''' Each value decides which child rows an axis row keeps visible: CategoryOnly shows string
        ''' columns, NumericOnly shows the others, Both shows all of them, and None hides every
        ''' child row and the axis row itself (see setAxisAttrType and switchRowEditMode).
        ''' </summary>
        CategoryOnly
        NumericOnly
        Both
        None
    End Enum
    ''' <summary>
    ''' The values 0 to 5 follow the order of the six parent rows built in initialize, so
    ''' Exec_Button_Click uses them directly as row indexes into ColSelectGrid.Rows.
    ''' </summary>
    Private Enum Axis
        X
        Y
        Z
        V
        W
        U
    End Enum


#Region "宣言変数"

    '-----------列選択の定数-----------
    Private Shared ReadOnly AttrSel_Num As String = "数値列"
    ''' <summary>
    ''' These strings are both the text shown in the attribute cells and markers: setChildBands
    ''' writes AttrSel_Str or AttrSel_Num into cell 2 of each child row, and switchRowEditMode
    ''' compares that cell against them to decide visibility.
    ''' </summary>
    Private Shared ReadOnly AttrSel_Str As String = "カテゴリ列"
    Private Shared ReadOnly AttrSel_Both As String = "数値/カテゴリ列"
    Private Shared ReadOnly AttrSel_None As String = "使用しません"

    ''' <summary>
    ''' Read in initialize and CheckColSelect, and overwritten with the chosen axes, chart type and
    ''' swap flag only when OK passes validation.
    ''' </summary>
    Private m_baseSetting As BaseSetting
    ''' <summary>
    ''' Names of String-typed columns, filled by SetColumns; they become the first child rows under
    ''' each axis.
    ''' </summary>
    Private m_strColNames As ArrayList
    ''' <summary>
    ''' Names of every non-String column, placed after the category names in each axis's child rows.
    ''' </summary>
    Private m_NumColNames As ArrayList
    ''' <summary>
    ''' Maps each of the six parent UltraGridRow objects to its AxisContent; lookups use the row
    ''' instance itself, so a child row must go through ParentRow before it can be looked up.
    ''' </summary>
    Private m_axisContentTable As Hashtable

    ''' <summary>
    ''' Created in initialize rather than in the designer; setHelpString writes the active axis name
    ''' here and its help text into m_helpContentLabel.
    ''' </summary>
    Private m_helpTitleLabel As System.Windows.Forms.Label
    Private m_helpContentLabel As System.Windows.Forms.Label

    '最後に「OK」でダイアログが閉じられたときのグラフタイプ
    Private Shared m_beforeGraphType As BaseSetting.BaseChartType

    ''' <summary>
    ''' When empty, VisibleChanged hides the help button and ShowHelp does nothing.
    ''' </summary>
    Private m_helpFile As String
    Private m_helpContextID As Integer
    Private m_numRows As Integer

    ''' <summary>
    ''' Win32 HTML Help entry point; ShowHelp passes the form handle, the help file path, the
    ''' context command and m_helpContextID.
    ''' </summary>
    Private Declare Ansi Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' The settings object has to be assigned before initialize runs, because initialize reads its
    ''' saved column strings, admitted chart types and swap settings. SetColumns must still be
    ''' called afterwards to fill the column lists, build the child rows and select a chart type.
    ''' </summary>
    Public Sub New(ByVal bs As BaseSetting)
        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        m_baseSetting = bs
        initialize()
    End Sub

#End Region

#Region "プロパティ"

    Public Property BaseSetting() As BaseSetting
        Get
            BaseSetting = m_baseSetting
        End Get
        Set(ByVal Value As BaseSetting)
            m_baseSetting = Value
        End Set
    End Property

    Public Property HelpFile() As String
        Get
            Return m_helpFile
        End Get
        Set(ByVal Value As String)
            m_helpFile = Value
        End Set
    End Property

    Public Property HelpContextID() As Integer
        Get
            Return m_helpContextID
        End Get
        Set(ByVal Value As Integer)
            m_helpContextID = Value
        End Set
    End Property

    Public Property NumRows() As Integer
        Get
            Return m_numRows
        End Get
        Set(ByVal Value As Integer)
            m_numRows = Value
        End Set
    End Property

#End Region

#Region "private メソッド"

    ''' <summary>
    ''' Builds the fixed grid of six axis rows, the help panel under the grid and one AxisContent
    ''' per axis, then fills the chart type combo and the swap checkbox from m_baseSetting. Child
    ''' rows are not created here, since they depend on the column lists that SetColumns supplies.
    ''' </summary>
    Private Sub initialize()
        '----------------------------------
        'アイコンの設定
        '----------------------------------
        Dim iconFilePath As String = Application.StartupPath & "\Viewer.ico"
        ' The icon is optional; when no Viewer.ico sits next to the executable the form keeps its
        ' default icon.
        If System.IO.File.Exists(iconFilePath) Then
            Me.Icon = New Icon(iconFilePath)
        End If

        m_strColNames = New ArrayList
        m_NumColNames = New ArrayList
        m_axisContentTable = New Hashtable

        'X軸などのための初期行を作成
        '（増加する行数が変なのでスキーマを自分で作るという手もあり）
        ColSelectDataSource.Rows.SetCount(6)
        ' Each parent row holds the axis letter, an attribute text and the comma-separated list of
        ' chosen column names, seeded here from the saved settings; GraphTypeCombo_TextChanged
        ' later replaces the letter and the attribute text.
        With ColSelectDataSource.Rows(0)
            .Item(0) = "X"
            .Item(1) = AttrSel_Num
            .Item(2) = m_baseSetting.xColNameStr
        End With
        With ColSelectDataSource.Rows(1)
            .Item(0) = "Y"
            .Item(1) = AttrSel_Num
            .Item(2) = m_baseSetting.yColNameStr
        End With
        With ColSelectDataSource.Rows(2)
            .Item(0) = "Z"
            .Item(1) = AttrSel_Num
            .Item(2) = m_baseSetting.zColNameStr
        End With
        With ColSelectDataSource.Rows(3)
            .Item(0) = "V"
            .Item(1) = AttrSel_Num
            .Item(2) = m_baseSetting.vColNameStr
        End With
        With ColSelectDataSource.Rows(4)
            .Item(0) = "W"
            .Item(1) = AttrSel_Num
            .Item(2) = m_baseSetting.wColNameStr
        End With
        With ColSelectDataSource.Rows(5)
            .Item(0) = "U"
            .Item(1) = AttrSel_Num
            .Item(2) = m_baseSetting.uColNameStr
        End With

        'グリッドでの変更をColSelectDataSourceへ反映するタイミングを指定
        ColSelectGrid.UpdateMode = Infragistics.Win.UltraWinGrid.UpdateMode.OnCellChangeOrLostFocus
        ' Band 1 is the child band; its first column is the per-column selection flag that
        ' setChildBands, ColSelectGrid_CellChange and getSelectedItemsStr all treat as cell 0.
        Dim targetColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn = ColSelectGrid.DisplayLayout.Bands(1).Columns(0)
        targetColumn.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox

        'helpTable作成
        Dim _dummyHelpPanel As New Panel
        Dim _dummyContentLabel As New Label
        Dim _dummyTitleLabel As New Label
        _dummyHelpPanel.Dock = DockStyle.Bottom
        _dummyHelpPanel.Controls.Add(_dummyContentLabel)
        _dummyHelpPanel.Controls.Add(_dummyTitleLabel)
        _dummyHelpPanel.Location = New System.Drawing.Point(476, 216)
        _dummyHelpPanel.Name = "Panel1"
        _dummyHelpPanel.Size = New System.Drawing.Size(380, 44)
        _dummyHelpPanel.TabIndex = 6
        _dummyHelpPanel.BorderStyle = BorderStyle.Fixed3D

        _dummyTitleLabel.Font = New System.Drawing.Font("MS UI Gothic", 9, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        _dummyTitleLabel.Location = New System.Drawing.Point(8, 6)
        _dummyTitleLabel.Name = "HelpTitleLabel"
        _dummyTitleLabel.Size = New System.Drawing.Size(100, 16)
        _dummyTitleLabel.TabIndex = 0
        _dummyTitleLabel.Text = "HelpTitleLabel"

        _dummyContentLabel.Location = New System.Drawing.Point(8, 22)
        _dummyContentLabel.Name = "HelpContentLabel"
        _dummyContentLabel.Size = New System.Drawing.Size(364, 16)
        _dummyContentLabel.TabIndex = 1
        _dummyContentLabel.Text = "HelpContentLabel"
        ' The help panel is docked to the bottom of ColSelPanel, so it stays under the grid when
        ' ColSelGroupBox_Resize resizes the panel; only the two labels are kept as fields.
        ColSelPanel.Controls.Add(_dummyHelpPanel)
        m_helpTitleLabel = _dummyTitleLabel
        m_helpContentLabel = _dummyContentLabel

        '------------------------------
        'テーブル作成
        '------------------------------
        Dim i As Integer
        ' Keys are the grid row objects, so this must run after the data source has its six rows
        ' and the grid shows them; every later lookup by row depends on these same instances.
        For i = 0 To ColSelectGrid.Rows.Count - 1 Step 1
            Dim r As Infragistics.Win.UltraWinGrid.UltraGridRow = ColSelectGrid.Rows(i)
            m_axisContentTable.Add(r, New AxisContent)
        Next i

        '複数の展開を可能にする
        multiOpenCheck.Checked = True

        'グラフタイプ用コンボボックスへの格納
        Me.setGraphComboItems(m_baseSetting.AdmitChartType)

        'デフォルト選択
        swapRowColCheck.Checked = m_baseSetting.swapRowColumn
        ' Runs after swapRowColCheck is loaded from the saved value, so AdmitNormal and AdmitSwap
        ' can force it to False or True and lock it, while any other value keeps the saved state.
        Me.setSwapRowColCheckEnabled(m_baseSetting.AdmitSwapType)

    End Sub

#End Region

#Region "public メソッド"

    ''' <summary>
    ''' Splits the incoming columns by type, builds the child rows and then picks the chart type.
    ''' Setting GraphTypeCombo.Text comes last because the resulting TextChanged configures every
    ''' axis row and needs the child rows to exist. colNames and colTypes must have equal length,
    ''' otherwise an exception is raised before anything changes.
    ''' </summary>
    Public Sub SetColumns(ByVal colNames() As String, ByVal colTypes() As Type)
        Dim size As Integer = colNames.Length
        If size <> colTypes.Length Then
            Throw New Exception("列名と列属性の配列の長さが異なっています")
        End If
        Dim nowIndex As Integer
        Dim s As String = ""
        For nowIndex = 0 To size - 1
            ' A column counts as category only when its type is exactly String; every other type
            ' goes to the numeric list in the second loop. Both loops keep the caller's order and
            ' append to the lists without clearing them.
            If colTypes(nowIndex).Equals(s.GetType()) Then
                m_strColNames.Add(colNames(nowIndex))
            End If
        Next nowIndex
        For nowIndex = 0 To size - 1
            If Not colTypes(nowIndex).Equals(s.GetType()) Then
                m_NumColNames.Add(colNames(nowIndex))
            End If
        Next nowIndex
        Me.setChildBands()

        '-----------------------------------
        '以前の設定を引き継ぐ
        '-----------------------------------
        Dim graphTypeStr As String = ""
        ' On a fresh dialog the chart type chosen at the last OK is reused, but only if this
        ' dialog's combo offers it. Example: if Pie was chosen last but the combo holds only Point
        ' and Bubble, graphTypeStr stays empty and the saved ChartType below is used instead.
        If m_baseSetting.isReSetting = False Then
            For nowIndex = 0 To GraphTypeCombo.Items.Count - 1 Step 1
                ' m_beforeGraphType is Shared, so the remembered type carries over between dialog
                ' instances; before any OK it holds the enum's zero value.
                If GraphTypeCombo.Items(nowIndex).ToString.CompareTo(BaseSetting.GetBaseChartTypeStr(m_beforeGraphType)) = 0 Then
                    graphTypeStr = BaseSetting.GetBaseChartTypeStr(m_beforeGraphType)
                    Exit For
                End If
            Next
        End If
        ' Also the path for a re-setting dialog, which always starts from the chart type stored in
        ' m_baseSetting.
        If graphTypeStr.CompareTo("") = 0 Then
            graphTypeStr = BaseSetting.GetBaseChartTypeStr(m_baseSetting.ChartType)
        End If
        GraphTypeCombo.Text = graphTypeStr
    End Sub

    ''' <summary>
    ''' For each of the six axes, makes one child row per column: category names first at indexes 0
    ''' to s-1, numeric names after them. Example: two String columns and three numeric ones give
    ''' five children, with the first numeric name at index 2. Cell 0 starts checked when the name
    ''' already appears in that axis's saved list.
    ''' </summary>
    Private Sub setChildBands()
        For i As Integer = 0 To 5
            Dim rows As Infragistics.Win.UltraWinDataSource.UltraDataRowsCollection = ColSelectDataSource.Rows(i).GetChildRows(0)
            rows.SetCount(m_strColNames.Count + m_NumColNames.Count)
            '-----------
            'カテゴリー
            '-----------
            Dim nowIndex As Integer
            For nowIndex = 0 To m_strColNames.Count - 1 Step 1
                rows(nowIndex)(0) = CheckColSelect(i, CStr(m_strColNames(nowIndex)))
                rows(nowIndex)(1) = m_strColNames(nowIndex)
                rows(nowIndex)(2) = AttrSel_Str
            Next nowIndex
            '-----------
            '数値
            '-----------
            For nowIndex = 0 To m_NumColNames.Count - 1 Step 1
                rows(m_strColNames.Count + nowIndex)(0) = CheckColSelect(i, CStr(m_NumColNames(nowIndex)))
                rows(m_strColNames.Count + nowIndex)(1) = m_NumColNames(nowIndex)
                rows(m_strColNames.Count + nowIndex)(2) = AttrSel_Num
            Next nowIndex
        Next i
    End Sub

    ''' <summary>
    ''' target is an axis index 0 to 5 in Axis order. The saved string is split on ", " and the name
    ''' must equal an element exactly, so "A, B" matches "B", while "A,B" stays one element and
    ''' matches neither.
    ''' </summary>
    Private Function CheckColSelect(ByVal target As Integer, ByVal colName As String) As Boolean
        Dim selectColNamesStr As String = Nothing
        Select Case target
            Case 0
                selectColNamesStr = m_baseSetting.xColNameStr
            Case 1
                selectColNamesStr = m_baseSetting.yColNameStr
            Case 2
                selectColNamesStr = m_baseSetting.zColNameStr
            Case 3
                selectColNamesStr = m_baseSetting.vColNameStr
            Case 4
                selectColNamesStr = m_baseSetting.wColNameStr
            Case 5
                selectColNamesStr = m_baseSetting.uColNameStr
        End Select
        Dim selectColNames() As String = Split(selectColNamesStr, ", ")
        Dim pos As Integer = Array.IndexOf(selectColNames, colName)
        Return pos >= 0
    End Function

#End Region

#Region "イベントハンドラメソッド"

    ''' <summary>
    ''' Validates, copies the grid into m_baseSetting and closes with OK. When validation fails,
    ''' DialogResult is set to None so this click does not close the form and the settings stay as
    ''' they were.
    ''' </summary>
    Private Sub Exec_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Exec_Button.Click
        '-------------------------------------
        'チェック
        '-------------------------------------
        Dim _checkResult As Boolean = checkRowValues()
        If _checkResult = False Then
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If

        '-------------------------------------
        '値の格納
        '-------------------------------------
        m_baseSetting.ChartType = BaseSetting.GetBaseChartTypeEnum(GraphTypeCombo.Text)
        ' Reads the texts built by getSelectedItemsStr; they use the same ", " separator that
        ' CheckColSelect splits on when the dialog opens again.
        m_baseSetting.xColNameStr = CStr(Me.ColSelectGrid.Rows(Axis.X).Cells("選択列").Value)
        m_baseSetting.yColNameStr = CStr(Me.ColSelectGrid.Rows(Axis.Y).Cells("選択列").Value)
        m_baseSetting.zColNameStr = CStr(Me.ColSelectGrid.Rows(Axis.Z).Cells("選択列").Value)
        m_baseSetting.vColNameStr = CStr(Me.ColSelectGrid.Rows(Axis.V).Cells("選択列").Value)
        m_baseSetting.wColNameStr = CStr(Me.ColSelectGrid.Rows(Axis.W).Cells("選択列").Value)
        m_baseSetting.uColNameStr = CStr(Me.ColSelectGrid.Rows(Axis.U).Cells("選択列").Value)
        m_baseSetting.swapRowColumn = swapRowColCheck.Checked
        ' Called only after the chart type, every axis string and the swap flag are stored, since
        ' it works from the values held by m_baseSetting.
        m_baseSetting.CreateLayeres()
        Me.DialogResult = DialogResult.OK

        '-------------------------------------
        '前に作ったグラフとして覚えておく
        '-------------------------------------
        m_beforeGraphType = BaseSetting.GetBaseChartTypeEnum(GraphTypeCombo.Text)

        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes without touching m_baseSetting or the remembered chart type.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub ChartBaseSettingDialog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps a 32-pixel right margin and 76 pixels at the bottom for the buttons, which sit 64
        ' pixels above the form's bottom edge and 196 and 108 pixels from its right edge; for a
        ' form 600 wide, OK goes to x 404 and Cancel to x 492.
        Me.ColSelGroupBox.Width = Me.Width - (Me.ColSelGroupBox.Location.X + 32)
        Me.ColSelGroupBox.Height = Me.Height - (Me.ColSelGroupBox.Location.Y + 76)

        Dim _location As New Point
        _location.X = Me.Width - 196
        _location.Y = Me.Height - 64
        Exec_Button.Location = _location
        _location.X = Me.Width - 108
        _location.Y = Me.Height - 64
        Cancel_Button.Location = _location

    End Sub

    Private Sub ColSelGroupBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColSelGroupBox.Resize
        Dim _location As New Point
        ' Right-aligns the checkbox and the two buttons inside the group box while keeping their
        ' vertical positions; for a group box 500 wide they land at x 204, 360 and 420.
        _location.X = ColSelGroupBox.Width - 296
        _location.Y = multiOpenCheck.Location.Y
        multiOpenCheck.Location = _location

        _location.X = ColSelGroupBox.Width - 140
        _location.Y = tenkaiButton.Location.Y
        tenkaiButton.Location = _location

        _location.X = ColSelGroupBox.Width - 80
        _location.Y = tatamuButton.Location.Y
        tatamuButton.Location = _location

        ' The panel holding the grid and the help panel follows the group box size minus fixed
        ' margins.
        ColSelPanel.Width = ColSelGroupBox.Width - 48
        ColSelPanel.Height = ColSelGroupBox.Height - 68

    End Sub

    ''' <summary>
    ''' Opens the HTML Help topic for m_helpContextID; with no help file set, both the help button
    ''' and F1 do nothing.
    ''' </summary>
    Private Sub ShowHelp()
        Const HH_HELP_CONTEXT = &HF

        If Not m_helpFile = "" Then
            HtmlHelp(Me.Handle.ToInt32, m_helpFile, HH_HELP_CONTEXT, m_helpContextID)
        End If
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ShowHelp()
    End Sub

    Private Sub ChartBaseSettingDialog_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ShowHelp()
    End Sub

    ''' <summary>
    ''' Handles the selection checkbox of a child row. On a single-select axis every other child
    ''' under the same axis is cleared first; the clicked cell is then inverted here, and the
    ''' parent's "選択列" text is rebuilt from the checked visible children. ColSelectGrid_MouseDown
    ''' also calls this directly with a row's checkbox cell to toggle it.
    ''' </summary>
    Private Sub ColSelectGrid_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ColSelectGrid.CellChange
        '「選択」セル以外は処理を抜ける
        If e.Cell.Column.ToString <> "選択" Then
            Exit Sub
        End If

        '親の行の選択を確認する
        Dim _ac As Object = m_axisContentTable(e.Cell.Row.ParentRow)
        If _ac Is Nothing Or (Not TypeOf _ac Is AxisContent) Then
            '何かがおかしい
        Else
            Dim _ac2 As AxisContent = CType(_ac, AxisContent)

            '複数選択が許されていなくて、なおかつアクティブセルは選択中のものでないなら
            '他の選択済のセルを外す
            If (_ac2.multiSelect = False) Then
                Dim _selectedRow As Infragistics.Win.UltraWinGrid.UltraGridRow = e.Cell.Row.ParentRow

                '他の子行で選択中のものがあるなら、チェックを外す
                Dim i As Integer
                ' Every sibling is cleared, hidden ones included, leaving at most the clicked row
                ' checked after the toggle below.
                For i = 0 To _selectedRow.ChildBands(0).Rows.Count - 1 Step 1
                    Dim _r As Infragistics.Win.UltraWinGrid.UltraGridRow = _selectedRow.ChildBands(0).Rows(i)
                    If _r IsNot e.Cell.Row Then
                        _selectedRow.ChildBands(0).Rows(i).Cells(0).Value = False
                    End If
                Next

            End If

        End If

        'チェックされていたらはずす、はずされていたら入れる
        If e.Cell.Value = False Then
            'チェックされていない場合
            e.Cell.Value = True
        Else
            e.Cell.Value = False
        End If

        '「選択列」の列に現在の選択値をセット
        Dim _selectedRow2 As Infragistics.Win.UltraWinGrid.UltraGridRow = e.Cell.Row.ParentRow
        ' Rebuilt after the toggle so the text reflects the new state; getSelectedItemsStr skips
        ' hidden rows and, on single-select axes, keeps only the first checked one.
        _selectedRow2.Cells("選択列").Value = Me.getSelectedItemsStr(_selectedRow2)

    End Sub

    ''' <summary>
    ''' Whether a parent or a child cell is activated, help is shown for the axis row, since only
    ''' axis rows have AxisContent entries.
    ''' </summary>
    Private Sub ColSelectGrid_AfterCellActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColSelectGrid.AfterCellActivate
        '親行を計算
        Dim _cr As Infragistics.Win.UltraWinGrid.UltraGridRow
        If ColSelectGrid.ActiveCell.Row.ParentRow Is Nothing Then
            _cr = ColSelectGrid.ActiveCell.Row
        Else
            _cr = ColSelectGrid.ActiveCell.Row.ParentRow
        End If

        'HELP要素を設定
        Me.setHelpString(_cr)
    End Sub

    ''' <summary>
    ''' Same as AfterCellActivate, for row activation such as keyboard navigation.
    ''' </summary>
    Private Sub ColSelectGrid_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColSelectGrid.AfterRowActivate

        '親行を計算
        Dim _cr As Infragistics.Win.UltraWinGrid.UltraGridRow
        If ColSelectGrid.ActiveRow.ParentRow Is Nothing Then
            _cr = ColSelectGrid.ActiveRow
        Else
            _cr = ColSelectGrid.ActiveRow.ParentRow
        End If

        'HELP要素を設定
        Me.setHelpString(_cr)
    End Sub

    ''' <summary>
    ''' Reacts only to axis rows; expanding a child row does nothing here.
    ''' </summary>
    Private Sub ColSelectGrid_AfterRowExpanded(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles ColSelectGrid.AfterRowExpanded
        If e.Row.ParentRow IsNot Nothing Then
            Exit Sub
        End If

        'HELP要素を設定
        Me.setHelpString(e.Row)

        '複数展開が許されていないなら、他の子行を閉じる
        If Not multiOpenCheck.Checked Then
            ' In single-open mode every other axis row is collapsed, so only the one just expanded
            ' stays open.
            Dim _seibis As Infragistics.Win.UltraWinGrid.RowsCollection = ColSelectGrid.Rows
            Dim i As Integer
            For i = 0 To _seibis.Count - 1
                Dim _seibi As Infragistics.Win.UltraWinGrid.UltraGridRow = _seibis(i)
                If Not _seibi Is e.Row Then
                    _seibi.CollapseAll()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Right-click shortcut: on a child row, any cell except the checkbox toggles that row's
    ''' checkbox through ColSelectGrid_CellChange; on an axis row it switches between expanded and
    ''' collapsed. Other buttons and clicks outside any cell are ignored.
    ''' </summary>
    Private Sub ColSelectGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ColSelectGrid.MouseDown
        Dim _grid As Infragistics.Win.UltraWinGrid.UltraGrid = CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid)
        If _grid Is Nothing Then Exit Sub

        ' Did the user press the right mouse button?

        If e.Button <> System.Windows.Forms.MouseButtons.Right Then Exit Sub

        ' Get the UIElement that was clicked on
        Dim point As Point = New Point(e.X, e.Y)
        ' ElementFromPoint returns the innermost UI element; GetContext then finds the cell it
        ' belongs to, which is Nothing for headers or empty space.
        Dim uiElement As Infragistics.Win.UIElement = _grid.DisplayLayout.UIElement.ElementFromPoint(point)

        ' See if the element or any of its parents is a Cell

        Dim _cell As Infragistics.Win.UltraWinGrid.UltraGridCell = Nothing
        If Not uiElement Is Nothing Then
            _cell = CType(uiElement.GetContext(GetType(Infragistics.Win.UltraWinGrid.UltraGridCell)), Infragistics.Win.UltraWinGrid.UltraGridCell)
        End If

        ' We didn't find a cell?
        If _cell Is Nothing Then Exit Sub

        ' Child rows have a ParentRow; axis rows do not.
        If Not _cell.Row.ParentRow Is Nothing Then
            '子行
            If _cell Is _cell.Row.Cells(0) Then
                '左から０番目のセルには何もする必要はない
            Else
                'それ以外のセルの場合は選択列を選択状態にする
                Me.ColSelectGrid_CellChange(_grid, New Infragistics.Win.UltraWinGrid.CellEventArgs(_cell.Row.Cells(0)))
            End If
        Else
            '親行
            If _cell.Row.Expanded Then
                '行を開いていたら閉じる
                _cell.Row.CollapseAll()
            Else
                ' Expanding raises AfterRowExpanded, which collapses the other axes when several
                ' open rows are not allowed.
                _cell.Row.ExpandAll()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works out, for the chosen chart type, each axis's allowed column kind, display name, help
    ''' text, whether several columns may be checked, whether the axis is required and whether it
    ''' needs at least two columns, then applies all six through setAxisAttrType. Axes the chart
    ''' type does not assign stay None and are hidden. A combo text that matches none of the listed
    ''' types raises an exception.
    ''' </summary>
    Private Sub GraphTypeCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GraphTypeCombo.TextChanged
        '（チャートの種類によりスイッチさせる内容）：
        '軸の内容、スワップボタンの選択可否
        Dim _cType As BaseSetting.BaseChartType = BaseSetting.GetBaseChartTypeEnum(GraphTypeCombo.Text)

        '軸の属性を初期化（（グレー表示）軸非表示）
        Dim xAxisAttr As AxisAttrType = AxisAttrType.None
        Dim yAxisAttr As AxisAttrType = AxisAttrType.None
        Dim zAxisAttr As AxisAttrType = AxisAttrType.None
        Dim vAxisAttr As AxisAttrType = AxisAttrType.None
        Dim wAxisAttr As AxisAttrType = AxisAttrType.None
        Dim uAxisAttr As AxisAttrType = AxisAttrType.None

        '軸名、ヘルプを設定
        Dim xAxisName As String = "X", yAxisName As String = "Y", zAxisName As String = "Z"
        Dim vAxisName As String = "V", wAxisName As String = "W", uAxisName As String = "U"
        Dim xAxisHelp As String = "", yAxisHelp As String = "", zAxisHelp As String = ""
        Dim vAxisHelp As String = "", wAxisHelp As String = "", uAxisHelp As String = ""

        '複数選択できるかどうか?(初期値：複数選択を許さない)
        Dim xAxisMultiFlag As Boolean = False, yAxisMultiFlag As Boolean = False, zAxisMultiFlag As Boolean = False
        Dim vAxisMultiFlag As Boolean = False, wAxisMultiFlag As Boolean = False, uAxisMultiFlag As Boolean = False

        '軸の選択が複数指定されていなければならないかどうか
        Dim xAxisMultiNecFlag As Boolean = False, yAxisMultiNecFlag As Boolean = False, zAxisMultiNecFlag As Boolean = False
        Dim vAxisMultiNecFlag As Boolean = False, wAxisMultiNecFlag As Boolean = False, uAxisMultiNecFlag As Boolean = False

        '軸が基本的に必須の項目かどうか
        Dim isXRequired As Boolean = False, isYRequired As Boolean = False, isZRequired As Boolean = False
        Dim isVRequired As Boolean = False, isWRequired As Boolean = False, isURequired As Boolean = False

        '入替フラグのデフォルトを指定
        Dim canSwapFlag As Boolean = False

        ' Shared help text for the category axis of the bar charts.
        Const pieVSelStr As String = "カテゴリとする列を選択します"

        If _cType = BaseSetting.BaseChartType.Bar _
            Or _cType = BaseSetting.BaseChartType.Bar3D Then
            xAxisAttr = AxisAttrType.CategoryOnly
            xAxisHelp = pieVSelStr
            xAxisMultiFlag = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisHelp = "数値列を指定します"
            yAxisMultiFlag = True
            isYRequired = True

            '入れ替えられる
            canSwapFlag = True

        ElseIf _cType = BaseSetting.BaseChartType.FloatBar Then
            xAxisAttr = AxisAttrType.CategoryOnly
            xAxisHelp = pieVSelStr
            xAxisMultiFlag = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisHelp = "棒の始点を表わす列を指定します"
            ' Floating bars use Y and Z as start and end values, so both are renamed and both are
            ' required.
            yAxisName = "Y1"
            isYRequired = True

            zAxisAttr = AxisAttrType.NumericOnly
            zAxisHelp = "棒の終点を表わす列を指定します"
            zAxisName = "Y2"
            isZRequired = True

            '入れ替えられない
            canSwapFlag = False

        ElseIf _cType = BaseSetting.BaseChartType.Line _
            Or _cType = BaseSetting.BaseChartType.Line3D _
            Or _cType = BaseSetting.BaseChartType.Area _
            Or _cType = BaseSetting.BaseChartType.Area3D Then
            xAxisAttr = AxisAttrType.Both
            xAxisHelp = "カテゴリ列または数値列を指定します"
            xAxisMultiFlag = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisHelp = "数値列を指定します"
            yAxisMultiFlag = True
            isYRequired = True

            '入れ替えられる
            canSwapFlag = True

        ElseIf _cType = BaseSetting.BaseChartType.StackLine _
            Or _cType = BaseSetting.BaseChartType.StackPercentLine _
            Or _cType = BaseSetting.BaseChartType.StackArea _
            Or _cType = BaseSetting.BaseChartType.StackPercentArea _
            Or _cType = BaseSetting.BaseChartType.StackBar _
            Or _cType = BaseSetting.BaseChartType.StackPercentBar Then
            xAxisAttr = AxisAttrType.CategoryOnly
            xAxisHelp = "カテゴリ列を指定します"
            xAxisMultiFlag = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisHelp = "積層の対象とする数値列を複数指定します"
            yAxisMultiFlag = True
            isYRequired = True
            ' Stacked charts need at least two Y columns; checkRowValues enforces this by looking
            ' for a comma in the Y row's selection text.
            yAxisMultiNecFlag = True

            '入れ替えられる
            canSwapFlag = True

        ElseIf _cType = BaseSetting.BaseChartType.Point Then
            ' Scatter axes take one column each, except the label axis, which may take several.
            xAxisAttr = AxisAttrType.NumericOnly
            xAxisHelp = "X座標とする列を指定します"

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisHelp = "Y座標とする列を指定します"
            isYRequired = True

            zAxisAttr = AxisAttrType.NumericOnly
            zAxisHelp = "Z座標とする列を指定します"

            vAxisAttr = AxisAttrType.Both
            vAxisName = "ラベル"
            vAxisHelp = "ラベルとする列を指定します"
            vAxisMultiFlag = True

            wAxisAttr = AxisAttrType.Both
            wAxisName = "色列"
            wAxisHelp = "指定した列の値に応じて、色を変化させます"

        ElseIf _cType = BaseSetting.BaseChartType.Bubble Then
            xAxisAttr = AxisAttrType.Both
            xAxisHelp = "X座標とする列を指定します"

            yAxisAttr = AxisAttrType.Both
            yAxisHelp = "Y座標とする列を指定します"
            isYRequired = True

            zAxisAttr = AxisAttrType.Both
            zAxisHelp = "Z座標とする列を指定します"

            vAxisAttr = AxisAttrType.NumericOnly
            vAxisName = "半径"
            vAxisHelp = "バブルの半径を表わす列を指定します"

            wAxisAttr = AxisAttrType.Both
            wAxisName = "ラベル"
            wAxisHelp = "ラベルとする列を指定します"
            wAxisMultiFlag = True

            uAxisAttr = AxisAttrType.Both
            uAxisName = "色列"
            uAxisHelp = "指定した列の値に応じて、色を変化させます"

        ElseIf _cType = BaseSetting.BaseChartType.HighLow Then
            xAxisAttr = AxisAttrType.NumericOnly
            xAxisName = "High値"
            xAxisHelp = "High値を表わす列を指定します"
            isXRequired = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisName = "Low値"
            yAxisHelp = "Low値を表わす列を指定します"
            isYRequired = True

            zAxisAttr = AxisAttrType.NumericOnly
            zAxisName = "X値"
            zAxisHelp = "X座標とする列を指定します"

            vAxisAttr = AxisAttrType.Both
            vAxisName = "ラベル"
            vAxisHelp = "ラベルとする列を指定します"
            vAxisMultiFlag = True

        ElseIf _cType = BaseSetting.BaseChartType.Stock Then
            xAxisAttr = AxisAttrType.NumericOnly
            xAxisName = "High値"
            xAxisHelp = "High値を表わす列を指定します"
            isXRequired = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisName = "Low値"
            yAxisHelp = "Low値を表わす列を指定します"
            isYRequired = True

            zAxisAttr = AxisAttrType.NumericOnly
            zAxisName = "Open値"
            zAxisHelp = "Open値を表わす列を指定します"
            isZRequired = True

            vAxisAttr = AxisAttrType.NumericOnly
            vAxisName = "Close値"
            vAxisHelp = "Close値を表わす列を指定します"
            isVRequired = True

            wAxisAttr = AxisAttrType.Both
            wAxisName = "ラベル"
            wAxisHelp = "ラベルとする列を指定します"
            wAxisMultiFlag = True

        ElseIf _cType = BaseSetting.BaseChartType.Radar Then
            xAxisAttr = AxisAttrType.NumericOnly
            xAxisName = "値"
            xAxisHelp = "値を表わす列を指定します"
            isXRequired = True
            xAxisMultiFlag = True

            yAxisAttr = AxisAttrType.Both
            yAxisName = "ラベル"
            yAxisHelp = "ラベルとする列を指定します"
            yAxisMultiFlag = True

        ElseIf _cType = BaseSetting.BaseChartType.Polar Then
            xAxisAttr = AxisAttrType.NumericOnly
            xAxisName = "値"
            xAxisHelp = "値を表わす列を指定します"
            isXRequired = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisName = "角度"
            yAxisHelp = "角度を表わす列を指定します"

            zAxisAttr = AxisAttrType.Both
            zAxisName = "ラベル"
            zAxisHelp = "ラベルとする列を指定します"
            zAxisMultiFlag = True

        ElseIf _cType = BaseSetting.BaseChartType.Pie Then
            xAxisAttr = AxisAttrType.Both
            xAxisName = "ラベル"
            xAxisHelp = "ラベルとする列を指定します"
            isXRequired = True
            xAxisMultiFlag = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisName = "値"
            yAxisHelp = "値を表わす列を指定します"
            isYRequired = True

            ' When only pie charts are admitted a single value column is allowed; otherwise
            ' several may be checked.
            If m_baseSetting.AdmitChartType = BaseSetting.AdmitChartTypeEnum.AdmitPie Then
                '列追加で呼ばれる場合
                yAxisMultiFlag = False
            Else
                yAxisMultiFlag = True
            End If

        ElseIf _cType = BaseSetting.BaseChartType.Histgram Then
            xAxisAttr = AxisAttrType.NumericOnly
            xAxisName = "集計対象列"
            xAxisHelp = "集計対象とする列を指定します"
            isXRequired = True
            xAxisMultiFlag = True

        ElseIf _cType = BaseSetting.BaseChartType.Matrix _
            Or _cType = BaseSetting.BaseChartType.Multi Then
            xAxisAttr = AxisAttrType.Both
            xAxisName = "対象列"
            xAxisHelp = "組み合わせを取る列を指定します"
            xAxisMultiFlag = True
            isXRequired = True

        ElseIf _cType = BaseSetting.BaseChartType.Surface Then
            xAxisAttr = AxisAttrType.NumericOnly
            xAxisName = "X座標"
            xAxisHelp = "X座標とする列を指定します"
            isXRequired = True

            yAxisAttr = AxisAttrType.NumericOnly
            yAxisName = "Y座標"
            yAxisHelp = "Y座標とする列を指定します"
            isYRequired = True

            zAxisAttr = AxisAttrType.NumericOnly
            zAxisName = "高さ"
            zAxisHelp = "座標に対する高さとする列を指定します"
            isZRequired = True

        Else
            ' Raised for any chart type not handled above, including an empty or unknown combo
            ' text.
            Throw New System.Exception("チャート変更イベントの設定が正しくありません")

        End If

        '------------------------------
        '変更反映
        '------------------------------
        Me.setAxisAttrType(Axis.X, xAxisAttr, xAxisMultiFlag, xAxisName, xAxisHelp, isXRequired, xAxisMultiNecFlag)
        Me.setAxisAttrType(Axis.Y, yAxisAttr, yAxisMultiFlag, yAxisName, yAxisHelp, isYRequired, yAxisMultiNecFlag)
        Me.setAxisAttrType(Axis.Z, zAxisAttr, zAxisMultiFlag, zAxisName, zAxisHelp, isZRequired, zAxisMultiNecFlag)
        Me.setAxisAttrType(Axis.V, vAxisAttr, vAxisMultiFlag, vAxisName, vAxisHelp, isVRequired, vAxisMultiNecFlag)
        Me.setAxisAttrType(Axis.W, wAxisAttr, wAxisMultiFlag, wAxisName, wAxisHelp, isWRequired, wAxisMultiNecFlag)
        Me.setAxisAttrType(Axis.U, uAxisAttr, uAxisMultiFlag, uAxisName, uAxisHelp, isURequired, uAxisMultiNecFlag)

        ' Only AdmitBoth lets the chart type decide the swap checkbox. AdmitNormal shows the two
        ' notice labels and returns; any other value hides them and returns, so in both cases the
        ' checkbox keeps the state setSwapRowColCheckEnabled gave it.
        If m_baseSetting.AdmitSwapType = BaseSetting.AdmitSwapTypeEnum.AdmitBoth Then
            '入れ替え可能の場合（列追加）
            Me.attentionLabel1.Visible = False
            Me.attentionLabel2.Visible = False
        ElseIf m_baseSetting.AdmitSwapType = BaseSetting.AdmitSwapTypeEnum.AdmitNormal Then
            '入れ替え不可の場合（新規追加）
            Me.attentionLabel1.Visible = True
            Me.attentionLabel2.Visible = True
            Exit Sub
        Else
            '入れ替えが前提の場合
            Me.attentionLabel1.Visible = False
            Me.attentionLabel2.Visible = False
            Exit Sub
        End If

        Me.swapRowColCheck.Enabled = canSwapFlag
        ' A chart type that cannot swap also clears the check, so a leftover True is not saved on
        ' OK. Example: FloatBar under AdmitBoth disables and unchecks it.
        If canSwapFlag = False Then
            swapRowColCheck.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' The expand-all and collapse-all buttons are usable only while several axis rows may be open
    ''' at once.
    ''' </summary>
    Private Sub multiOpenCheck_CheckedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles multiOpenCheck.CheckedValueChanged
        tenkaiButton.Enabled = multiOpenCheck.Checked
        tatamuButton.Enabled = multiOpenCheck.Checked

        If Not multiOpenCheck.Checked Then
            '他の行を閉じる
            Dim _seibis As Infragistics.Win.UltraWinGrid.RowsCollection = ColSelectGrid.Rows
            ' Counts expanded rows seen so far; the first expanded row stays open and every later
            ' one is collapsed. Example: with rows 0, 2 and 3 open, row 0 stays open and rows 2
            ' and 3 close.
            Dim _opened As Integer = 0  '開いた行の数
            Dim i As Integer
            For i = 0 To _seibis.Count - 1 Step 1
                Dim _seibi As Infragistics.Win.UltraWinGrid.UltraGridRow = _seibis(i)
                If _seibi.Expanded Then
                    If _opened <> 0 Then
                        _seibi.CollapseAll()
                    End If
                    _opened = _opened + 1
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Expands every axis row, hidden ones included; the button is enabled only while
    ''' multiOpenCheck is checked.
    ''' </summary>
    Private Sub tenkaiButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tenkaiButton.Click
        Dim _seibis As Infragistics.Win.UltraWinGrid.RowsCollection = ColSelectGrid.Rows
        Dim i As Integer
        For i = 0 To _seibis.Count - 1 Step 1
            Dim _seibi As Infragistics.Win.UltraWinGrid.UltraGridRow = _seibis(i)
            _seibi.ExpandAll()
        Next
    End Sub

    ''' <summary>
    ''' Collapses every axis row.
    ''' </summary>
    Private Sub tatamuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tatamuButton.Click
        Dim _seibis As Infragistics.Win.UltraWinGrid.RowsCollection = ColSelectGrid.Rows
        Dim i As Integer
        For i = 0 To _seibis.Count - 1 Step 1
            Dim _seibi As Infragistics.Win.UltraWinGrid.UltraGridRow = _seibis(i)
            _seibi.CollapseAll()
        Next
    End Sub

    ''' <summary>
    ''' Runs when the dialog is shown, after the caller has had the chance to set HelpFile, so the
    ''' help button appears only when a file was given.
    ''' </summary>
    Private Sub ChartBaseSettingDialog_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        'ヘルプ設定
        If Not m_helpFile = "" Then
            ButtonHelp.Visible = True
            ButtonHelp.Enabled = True
        Else
            ButtonHelp.Visible = False
            ButtonHelp.Enabled = False
        End If
    End Sub

#End Region

#Region "private method"

    '-----------------------------------------------------------------------
    ' 機能  ：グラフタイプのコンボボックスをもとにしてBaseChartTypeを返す
    '-----------------------------------------------------------------------
    Private Function getCurrentBaseChartTypeEnum() As BaseSetting.BaseChartType
        ' Uses the same text-to-enum mapping as Exec_Button_Click and GraphTypeCombo_TextChanged.
        getCurrentBaseChartTypeEnum = BaseSetting.GetBaseChartTypeEnum(GraphTypeCombo.Text)
    End Function

    '-----------------------------------------------------------------------
    ' 機能  ：指定の行について、編集ができるか否か、色などはどうなのか
    '         を行の種類ごとに確認
    '-----------------------------------------------------------------------
    Private Sub setAxisAttrType(ByVal a As Axis, ByVal attrType As AxisAttrType, _
        ByVal isMultiSelect As Boolean, _
        ByVal title As String, ByVal help As String, ByVal isBaseAxis As Boolean, Optional ByVal isMultiNec As Boolean = False)

        'グラフタイプ対応軸の設定

        '軸計算
        Dim targetIndex As Integer = -1
        ' The mapping gives the same indexes as the Axis enum values; any other value leaves -1
        ' and raises an exception.
        If a = Axis.X Then
            targetIndex = 0
        ElseIf a = Axis.Y Then
            targetIndex = 1
        ElseIf a = Axis.Z Then
            targetIndex = 2
        ElseIf a = Axis.V Then
            targetIndex = 3
        ElseIf a = Axis.W Then
            targetIndex = 4
        ElseIf a = Axis.U Then
            targetIndex = 5
        End If
        If targetIndex = -1 Then
            Throw New Exception()
        End If
        ' Axis rows are addressed by position, so this relies on the six rows keeping the order
        ' built in initialize.
        Dim seibi As Infragistics.Win.UltraWinGrid.UltraGridRow = ColSelectGrid.Rows(targetIndex)

        '列属性の表示文字列を決定
        Dim _cellText As String
        Dim _seibiIsHidden As Boolean = False
        If attrType = AxisAttrType.Both Then
            _cellText = AttrSel_Both
        ElseIf attrType = AxisAttrType.CategoryOnly Then
            _cellText = AttrSel_Str
        ElseIf attrType = AxisAttrType.NumericOnly Then
            _cellText = AttrSel_Num
        Else
            'なし
            _cellText = AttrSel_None
            _seibiIsHidden = True
        End If
        ' None hides the whole axis row as well as its children, so it cannot be expanded or
        ' selected.
        seibi.Cells("列属性").Value = _cellText
        seibi.Hidden = _seibiIsHidden

        '編集内容変更
        Dim i As Integer
        Dim childCollection As Infragistics.Win.UltraWinGrid.RowsCollection
        childCollection = seibi.ChildBands(0).Rows
        ' Child visibility is updated before "選択列" is rebuilt below, because getSelectedItemsStr
        ' ignores hidden children.
        For i = 0 To childCollection.Count - 1 Step 1
            Dim r As Infragistics.Win.UltraWinGrid.UltraGridRow = childCollection(i)
            Me.switchRowEditMode(r, attrType)
        Next

        '---------------------
        'AxisContent登録
        '---------------------
        Dim _ac As Object = m_axisContentTable(seibi)
        ' Each axis row receives an entry in initialize; a missing one raises an exception instead
        ' of continuing without rules.
        If _ac Is Nothing Or (Not TypeOf _ac Is AxisContent) Then
            Throw New Exception()
        End If
        Dim ac As AxisContent = CType(_ac, AxisContent)

        '複数選択可否を指定
        ac.multiSelect = isMultiSelect

        '軸が選択必須かどうかを指定
        ac.isBaseAxis = isBaseAxis

        '軸に複数選択列がなければならないかを指定
        ac.isMultiNec = isMultiNec

        'タイトルを指定
        seibi.Cells("選択列").Value = Me.getSelectedItemsStr(seibi)
        ' The selection text rebuilt just above already uses the new multiSelect value, so a
        ' single-select axis shows only its first checked column. The title goes both to the grid
        ' and to ac.name, which the help panel and the validation messages use.
        seibi.Cells("軸").Value = title
        ac.name = title

        'helpを指定
        ac.help = help

    End Sub

    '-------------------------------------------------------------------------
    ' 機能  ：行の属性に応じて行を編集可能にしたり色を変更したりする
    '-------------------------------------------------------------------------
    Private Sub switchRowEditMode(ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal attrType As AxisAttrType)
        ' Cell 2 of a child row holds the kind written by setChildBands; anything other than the
        ' category marker is treated as numeric.
        Dim _attrType As String = row.Cells(2).Text

        Dim canCategoryEdit As Boolean = False
        Dim canNumericEdit As Boolean = False

        'カテゴリを編集できるか否か
        If attrType = AxisAttrType.Both Or attrType = AxisAttrType.CategoryOnly Then
            canCategoryEdit = True
        End If
        '数値を編集できるか否か
        If attrType = AxisAttrType.Both Or attrType = AxisAttrType.NumericOnly Then
            canNumericEdit = True
        End If

        ' Rows of an allowed kind become editable, white and visible; the others become read-only,
        ' gray and hidden. With None neither flag is set, so every child row is hidden.
        If _attrType = AttrSel_Str Then '文字列参照
            If canCategoryEdit Then
                row.Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                row.Appearance.BackColor = System.Drawing.Color.White
                row.Hidden = False
            Else
                row.Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                row.Appearance.BackColor = System.Drawing.Color.LightGray
                row.Hidden = True
            End If
        Else '数値参照
            If canNumericEdit Then
                row.Activation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                row.Appearance.BackColor = System.Drawing.Color.White
                row.Hidden = False
            Else
                row.Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                row.Appearance.BackColor = System.Drawing.Color.LightGray
                row.Hidden = True
            End If
        End If

    End Sub

    '-------------------------------------------------------------------------
    ' 機能  ：現在選択中の項目を ", "で区切られた文字列で返す（無ければ空文字列）
    '-------------------------------------------------------------------------
    Private Function getSelectedItemsStr(ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow) As String
        ' Walks the visible children of an axis row and joins the names of checked ones; the
        ' result is empty when none are checked. On a single-select axis only the first checked
        ' visible row is taken. Example: children A checked, B checked but hidden and C checked
        ' give "A, C" on a multi-select axis and "A" on a single-select one.
        Dim _targetRows As Infragistics.Win.UltraWinGrid.UltraGridRow
        getSelectedItemsStr = ""

        Dim _selectedList As ArrayList = New ArrayList
        Dim _selectedCount As Integer = 0
        Dim j As Integer

        '複数選択可否を判断
        Dim _multiSelect As Boolean = True
        ' Without an AxisContent the axis is treated as multi-select.
        Dim _ac As Object = m_axisContentTable(row)
        If _ac Is Nothing Or (Not TypeOf _ac Is AxisContent) Then
            '何かがおかしい
        Else
            Dim _ac2 As AxisContent = CType(_ac, AxisContent)
            _multiSelect = _ac2.multiSelect
        End If

        For j = 0 To row.ChildBands(0).Rows.Count - 1
            _targetRows = row.ChildBands(0).Rows(j)
            If _targetRows.Hidden = False AndAlso _targetRows.Cells(0).Value = True Then
                '選択されていれば
                If _multiSelect = False And _selectedCount > 0 Then
                    '複数選択を許可しない軸で、既に選択済の項目がある場合は追加しない
                Else
                    _selectedList.Add(row.ChildBands(0).Rows(j).Cells(1).Text)
                End If
                ' Counted even when the name is not added, so the single-select check above stays
                ' true for every later checked row.
                _selectedCount = _selectedCount + 1
            End If
        Next

        ' Joined with ", ", the separator CheckColSelect splits on when the saved string is read
        ' back.
        For j = 0 To _selectedList.Count - 1
            If j = 0 Then
                getSelectedItemsStr = CType(_selectedList(j), String)
            Else
                getSelectedItemsStr = getSelectedItemsStr & ", " & CType(_selectedList(j), String)
            End If
        Next

    End Function

    '-------------------------------------------------------------------------
    ' 機能  ：HELP部分にヘルプ内容を設定
    '-------------------------------------------------------------------------
    Private Sub setHelpString(ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow)
        ' Hidden axis rows clear the help panel rather than show help for an axis the chart type
        ' does not use.
        If row Is Nothing Or row.Hidden Then
            '親行を更新するときにrowが空ならば空白にして終了
            m_helpTitleLabel.Text = ""
            m_helpContentLabel.Text = ""
            Exit Sub
        Else
            'AxisContentを取得
            Dim _ac As Object = m_axisContentTable(row)
            If _ac Is Nothing Or (Not TypeOf _ac Is AxisContent) Then
                'AxisContentを取得できていなければ何もしない
                Exit Sub
            Else
                Dim ac As AxisContent = CType(_ac, AxisContent)
                m_helpTitleLabel.Text = ac.name
                ' The text comes from the AxisContent, which setAxisAttrType filled with the help
                ' string and the axis flags.
                m_helpContentLabel.Text = ac.GetHelpContentStr()
            End If
        End If
    End Sub

    '------------------------------------------------------------
    '軸ごとの列の選択内容をチェックする
    '------------------------------------------------------------
    Private Function checkRowValues() As Boolean
        '----------------------
        '軸のチェック
        '----------------------
        Dim i As Integer
        Dim rowColl As Infragistics.Win.UltraWinGrid.RowsCollection = ColSelectGrid.Rows
        ' Checks each axis row in order and stops at the first failure, showing one message and
        ' returning False. Hidden axes pass, because GraphTypeCombo_TextChanged leaves their
        ' required flags False.
        For i = 0 To rowColl.Count - 1
            'AxisContentを取得
            Dim _ac As Object
            Dim ac As AxisContent
            Dim _seibi As Infragistics.Win.UltraWinGrid.UltraGridRow = rowColl(i)
            _ac = m_axisContentTable(_seibi)
            If _ac Is Nothing Or (Not TypeOf _ac Is AxisContent) Then
                'AxisContentを取得できていなければ何もしない
            Else
                ' A comma in the selection text means getSelectedItemsStr kept at least two
                ' columns, so "A, B" passes the multi-column rule and "A" fails; a required axis
                ' fails when its text is empty.
                ac = CType(_ac, AxisContent)
                Dim tmp As String
                '複数指定が必須の軸なのに選択されていない場合
                If ac.isMultiNec And Convert.ToString(_seibi.Cells("選択列").Value).IndexOf(",") < 0 Then
                    tmp = String.Format("{0}軸には複数の列を指定してください", ac.name)
                    MsgBox(tmp, , "注意")
                    Return False
                End If

                '親軸が必須の軸なのに選択されていない場合
                If ac.isBaseAxis And _seibi.Cells("選択列").Value = "" Then
                    tmp = String.Format("必須項目に列が割り当てられていません（軸：{0}）", ac.name)
                    MsgBox(tmp, , "注意")
                    Return False
                End If

            End If
        Next

        Return True

    End Function

    '-------------------------------------------------------------------------
    ' 機能  ：グラフタイプ用のコンボボックスの選択アイテムを設定する
    '-------------------------------------------------------------------------
    Private Sub setGraphComboItems(ByVal admitType As BaseSetting.AdmitChartTypeEnum)
        ' Rebuilds the list from scratch, so only the chart types admitted by admitType are
        ' offered.
        GraphTypeCombo.Items.Clear()
        Dim i As Integer

        '2Dの場合
        If admitType = BaseSetting.AdmitChartTypeEnum.Admit2DCharts Then
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Bar))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Line))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Area))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.StackBar))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.StackPercentBar))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.StackLine))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.StackPercentLine))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.StackArea))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.StackPercentArea))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.FloatBar))
            GraphTypeCombo.Enabled = True

            '3Dの場合
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.Admit3DCharts Then
            ' For 3D and multi charts the combo is disabled and gets no items here; the chart type
            ' then comes only from the text that SetColumns assigns.
            GraphTypeCombo.Enabled = False

            '3Dの散布図のみ
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.Admit3DScatter Then
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Point))
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Bubble))
            GraphTypeCombo.Enabled = True

            'Pie Chartのみ
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.AdmitPie Then
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Pie))
            GraphTypeCombo.Enabled = True

            'Polar Chartのみ
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.AdmitPolar Then
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Polar))
            GraphTypeCombo.Enabled = True

            'Radar Chartのみ
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.AdmitRadar Then
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Radar))
            GraphTypeCombo.Enabled = True

            'MultiCharts
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.AdmitMultiCharts Then
            GraphTypeCombo.Enabled = False

            'Surfaceのみ
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.AdmitSurface Then

            '株価チャート
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.AdmitStock Then
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Stock))
            GraphTypeCombo.Enabled = True

            'HighLows
        ElseIf admitType = BaseSetting.AdmitChartTypeEnum.AdmitHighLow Then
            GraphTypeCombo.Items.Add(BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.HighLow))
            GraphTypeCombo.Enabled = True

            'すべて利用可能な場合
        Else
            ' Tries each enum value from 0 to 23 and lists those whose display string is not
            ' empty, in enum order.
            Dim dim_tmp As Integer = 24
            For i = 0 To dim_tmp - 1 Step 1
                Dim _bct As BaseSetting.BaseChartType = CType(i, BaseSetting.BaseChartType)
                Dim _bctStr As String = BaseSetting.GetBaseChartTypeStr(_bct)
                If Not _bctStr = "" Then
                    GraphTypeCombo.Items.Add(_bctStr)
                End If
            Next
            GraphTypeCombo.Enabled = True
        End If
    End Sub

    '-------------------------------------------------------------------------
    ' 機能  ：行列入替ボタンを許可するか否かを設定する
    '-------------------------------------------------------------------------
    Private Sub setSwapRowColCheckEnabled(ByVal admitType As BaseSetting.AdmitSwapTypeEnum)
        ' AdmitNormal forces no swap and AdmitSwap forces swap, both locking the checkbox; any
        ' other value leaves the check as initialize set it and lets the user change it.
        If admitType = BaseSetting.AdmitSwapTypeEnum.AdmitNormal Then
            '入替を許可しない
            swapRowColCheck.Checked = False
            swapRowColCheck.Enabled = False
        ElseIf admitType = BaseSetting.AdmitSwapTypeEnum.AdmitSwap Then
            swapRowColCheck.Checked = True
            swapRowColCheck.Enabled = False
        Else
            swapRowColCheck.Enabled = True
        End If
    End Sub

#End Region

End Class

''' <summary>
''' A modal settings dialog that loads a ChartBlock's drawing direction, lighting, legend, title and
''' per-axis settings into its controls, lets the user edit them, and writes them back. ShowDialog
''' drives the sequence: it returns Cancel when Block is Nothing; otherwise ReadProperties fills the
''' controls and builds one AxisOptionPanel per axis, and ChangePage opens the tab that matches
''' ActiveObject. After OK or Apply (result Yes), or when showDlg is False, WriteProperties copies
''' the values back into the block. Apply also saves the window position and tab, and VisibleChanged
''' restores them the next time the dialog is shown.
''' </summary>
Public Class OptionDialog
    Inherits System.Windows.Forms.Form
    'グローバル変数
    '------------------------------------------------------------------------
    Private Structure ComboItem
        ''' <summary>
        ''' value is the enum value written back to the block, and name is the label the combo box
        ''' displays.
        ''' </summary>
        Public value As [Enum]
        Public name As String
        Public Sub New(ByVal v As [Enum], ByVal n As String)
            value = v
            name = n
        End Sub
        ''' <summary>
        ''' ComboBox shows each item through ToString, so returning name makes the list show the
        ''' label instead of the structure's type name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return (name)
        End Function
    End Structure
    ''' <summary>
    ''' Sorts axis ids by their position in a fixed ranking rather than by their numeric value.
    ''' </summary>
    Private Class AxisComparer
        Implements System.Collections.IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            ' Ranking example: ids {0,1,2,3} map to positions 2,3,0,1, so they sort as {2,3,0,1}.
            ' An id missing from this list gets position -1 and sorts ahead of every listed id.
            Dim orders() As Integer = New Integer() {2, 3, 0, 1, 4, 5, 6, 7}
            Dim x_order As Integer = Array.IndexOf(orders, CInt(x))
            Dim y_order As Integer = Array.IndexOf(orders, CInt(y))
            ' Positions range only from -1 to 7, so plain subtraction cannot overflow.
            Return x_order - y_order
        End Function
    End Class
    ''' <summary>
    ''' The array order sets the order of entries in lightPosCombo. ReadProperties searches this
    ''' same array to preselect the block's current scheme.
    ''' </summary>
    Private LightPosItems As ComboItem() = New ComboItem() _
                                        {New ComboItem(CType(1, Nevron.GraphicsCore.LightScheme), "ソフト"), _
                                         New ComboItem(CType(4, Nevron.GraphicsCore.LightScheme), "光沢"), _
                                         New ComboItem(CType(7, Nevron.GraphicsCore.LightScheme), "メタリック"), _
                                         New ComboItem(CType(8, Nevron.GraphicsCore.LightScheme), "複数ライト"), _
                                         New ComboItem(CType(0, Nevron.GraphicsCore.LightScheme), "ライトなし")}
    ''' <summary>
    ''' comboList and comboItemList are parallel arrays: InitControls fills combo i from item list
    ''' i, so both must keep the same length and order.
    ''' </summary>
    Private comboList As ComboBox()
    Private comboItemList As ComboItem()()
    ''' <summary>
    ''' Holds the axis ids in AxisComparer order. Index k matches _axisPages(k) and child node k of
    ''' the tree root, and ChangePage relies on that match.
    ''' </summary>
    Private _axisId As Integer()
    Private _axisPages As AxisOptionPanel()
    ''' <summary>
    ''' Holds the panel currently hosted in PageAxis. InitAxisPages skips disposing this panel while
    ''' it is still shown; ShowAxisPage disposes it once it is replaced.
    ''' </summary>
    Private _activeAxisPage As AxisOptionPanel
    Private _targetAxis As Integer
    Private _activeObject As Object
    Private _block As ChartBlock

    '直前の状態を再現用に保存している領域
    Private _hasPrevState As Boolean = False
    ''' <summary>
    ''' Set by Apply and used once by VisibleChanged, which then clears _hasPrevState.
    ''' </summary>
    Private _prevPos As Point
    Private _prevPage As Integer

    ''' <summary>
    ''' Read from Title.Font in ReadProperties, changed through RealFont by the font button, and
    ''' assigned back to Title.Font in WriteProperties.
    ''' </summary>
    Private _titleFont As SimpleFont
    '------------------------------------------------------------------------
    'プロパティ

    Public Property Block() As ChartBlock
        Get
            Return _block
        End Get
        Set(ByVal tdBlock As ChartBlock)
            _block = tdBlock
        End Set
    End Property
    Public Property ActiveObject() As Object
        Get
            Return _activeObject
        End Get
        Set(ByVal value As Object)
            _activeObject = value
        End Set
    End Property
    'コンストラクタ
    '------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
        InitIcon()
        InitControls()
    End Sub
    '処理
    '------------------------------------------------------------------------
    Private Sub InitIcon()
        ' The icon is loaded only when Viewer.ico sits in the startup folder; otherwise the form
        ' keeps its existing icon.
        Dim dir As String = Application.StartupPath
        Dim path As String = dir & "\Viewer.ico"
        If System.IO.File.Exists(path) Then Me.Icon = New Icon(path)
    End Sub
    Private Sub InitComboByList(ByVal combo As ComboBox, ByVal list As ComboItem())
        ' Clearing first means a repeated call replaces the entries instead of appending
        ' duplicates.
        combo.Items.Clear()
        For i As Integer = 0 To list.Length - 1
            combo.Items.Add(list(i))
        Next
    End Sub
    Private Sub InitAllCheckBox()
        For Each c As CheckBox In New CheckBox() {CheckLegendVisible, CheckLegendGrid}
            c.Checked = True
            c.Checked = False
        Next
    End Sub
    Private Sub InitControls()
        comboList = New ComboBox() {lightPosCombo}
        comboItemList = New ComboItem()() {LightPosItems}
        For i As Integer = 0 To comboList.Length - 1
            InitComboByList(comboList(i), comboItemList(i))
        Next
        Me.TopMost = False
    End Sub
    ''' <summary>
    ''' Returns -1 when no item holds value. Assigning -1 to SelectedIndex leaves the combo empty,
    ''' and WriteProperties then keeps the block's existing LightScheme.
    ''' </summary>
    Private Function IndexOf(ByVal items As ComboItem(), ByVal value As [Enum]) As Integer
        For i As Integer = 0 To items.Length - 1
            ' Enum.Equals compares both type and value, so a value of a different enum type never
            ' matches.
            If (items(i).value.Equals(value)) Then
                Return CInt(i)
            End If
        Next i
        Return -1
    End Function
    ''' <summary>
    ''' Builds the label text; for example, Name "A" with Size 12 gives "A , 12pt".
    ''' </summary>
    Private Sub ApplyTitleFont()
        Dim s As String = _titleFont.Name & " , " & _titleFont.Size.ToString() & "pt"
        LabelTitleFontName.Text = s
    End Sub

    ''' <summary>
    ''' A style other than these three leaves the radio buttons as they were.
    ''' </summary>
    Private Sub SetDrawDirection(ByVal style As PredefinedChartStyle)
        Select Case style
            Case PredefinedChartStyle.Vertical
                RadioDrawDirec1.Checked = True
            Case PredefinedChartStyle.HorizontalLeft
                RadioDrawDirec2.Checked = True
            Case PredefinedChartStyle.HorizontalRight
                RadioDrawDirec3.Checked = True
        End Select
    End Sub
    ''' <summary>
    ''' Anything other than the first two buttons counts as HorizontalRight. A style that
    ''' SetDrawDirection could not show is therefore written back as HorizontalRight.
    ''' </summary>
    Private Function GetDrawDirection() As PredefinedChartStyle
        If (RadioDrawDirec1.Checked) Then Return PredefinedChartStyle.Vertical
        If (RadioDrawDirec2.Checked) Then Return PredefinedChartStyle.HorizontalLeft
        Return PredefinedChartStyle.HorizontalRight
    End Function

    ''' <summary>
    ''' SynchronizeValue runs before InitAxisPages so that the axis panels read values after
    ''' synchronization. Each NumericUpDown assignment throws if the block's value lies outside that
    ''' control's Minimum to Maximum range.
    ''' </summary>
    Private Sub ReadProperties()
        With Me._block
            'レイヤ軸設定
            .SynchronizeValue()

            '描画方向、3D色調設定
            SetDrawDirection(.ChartStyle)
            lightPosCombo.SelectedIndex = IndexOf(LightPosItems, .LightScheme)

            '凡例設定
            With .Legend
                CheckLegendVisible.Checked = .Visible
                NumericLegendPositionX.Value = .HorizontalMargin
                NumericLegendPositionY.Value = .VerticalMargin
                NumericLegendLineWidth.Value = .BorderWidth
                TextLegendTitle.Text = .Title
                CheckLegendGrid.Checked = .GridVisible
                LabelLegendGridLineColorSample.BackColor = .GridLineColor
            End With

            'PageAxis情報
            Me.InitAxisPages()

            With .Title
                'タイトル設定
                CheckTitleVisible.Checked = .Visible
                TextTitleString.Text = .Caption
                NumericTitlePositionX.Value = .HorizontalMargin
                NumericTitlePositionY.Value = .VerticalMargin
                ' Later edits in the font dialog act on this object through RealFont, and the
                ' label is refreshed from it.
                _titleFont = .Font
                ApplyTitleFont()
            End With
        End With
    End Sub

    ''' <summary>
    ''' Writes in a fixed order: legend, then every axis panel (including panels not currently
    ''' shown), then title, drawing direction and lighting.
    ''' </summary>
    Private Sub WriteProperties()
        With Me._block
            '凡例設定
            With .Legend
                .Visible = CheckLegendVisible.Checked
                ' NumericUpDown.Value is Decimal and is converted to the property's type on
                ' assignment.
                .HorizontalMargin = NumericLegendPositionX.Value
                .VerticalMargin = NumericLegendPositionY.Value
                .BorderWidth = NumericLegendLineWidth.Value
                .Title = TextLegendTitle.Text
                .GridVisible = CheckLegendGrid.Checked
                .GridLineColor = LabelLegendGridLineColorSample.BackColor
            End With

            'PageAxis書き込み
            Dim axisPage As AxisOptionPanel
            For Each axisPage In _axisPages
                axisPage.WriteProperty()
            Next

            'タイトル設定
            With .Title
                .Visible = CheckTitleVisible.Checked
                .Caption = TextTitleString.Text
                .HorizontalMargin = NumericTitlePositionX.Value
                .VerticalMargin = NumericTitlePositionY.Value
                .Font = _titleFont
            End With

            .ChartStyle = GetDrawDirection()
            ' With no selection (index -1), the block keeps its current LightScheme.
            If lightPosCombo.SelectedIndex >= 0 Then
                Dim c As ComboItem = CType(lightPosCombo.SelectedItem, ComboItem)
                .LightScheme = CType(c.value, Nevron.GraphicsCore.LightScheme)
            End If
        End With
    End Sub


    ''' <summary>
    ''' 軸ページを初期化する関数
    ''' </summary>
    ''' <remarks>ツリービューにノードを追加等</remarks>
    Private Function InitAxisPages()
        '初期化処理
        TreeAxis.Nodes.Clear()

        '軸ツリー初期化処理
        TreeAxis.Nodes.Add(New TreeNode("軸"))

        '各軸に対する操作・設定
        Dim count As Integer = 0, i As Object, axis_count As Integer = _block.Axes.Count()
        ' Old panels are disposed, except the one still hosted in PageAxis. That panel is no
        ' longer in the new _axisPages, so ShowAxisPage disposes it when it is swapped out.
        If Not IsNothing(_axisPages) Then
            For Each oldPage As AxisOptionPanel In _axisPages
                If oldPage IsNot _activeAxisPage Then oldPage.Dispose()
            Next
        End If
        ' With zero axes, ReDim(-1) gives empty arrays, the loops below do nothing and count stays
        ' 0.
        ReDim _axisId(axis_count - 1) '初期化
        ReDim _axisPages(axis_count - 1) '初期化
        Dim ax As ChartAxis
        For Each i In _block.Axes
            ax = CType(i, ChartAxis)
            _axisId(count) = ax.Id
            count += 1
        Next
        ' The sort must come before the panels and nodes are created, because node order follows
        ' _axisId order.
        Array.Sort(_axisId, New AxisComparer)
        For count = 0 To _axisId.Length - 1
            ' The sorted id is passed to Axes.Item to fetch the matching axis.
            ax = CType(_block.Axes.Item(_axisId(count)), ChartAxis)
            _axisPages(count) = New AxisOptionPanel
            _axisPages(count).Axis = ax
            _axisPages(count).ReadProperty()
            ' Child node k gets _axisPages(k) as its Tag, which keeps tree order and array order
            ' aligned.
            Dim node As TreeNode = TreeAxis.Nodes(0).Nodes.Add(_axisPages(count).Caption)
            node.Tag = _axisPages(count)
        Next
        ' Selecting the first axis node raises AfterSelect, which hosts that panel through
        ' ShowAxisPage.
        If count > 0 Then
            Dim root As TreeNode = TreeAxis.Nodes(0)
            root.Expand()
            TreeAxis.SelectedNode = root.Nodes(0)
            root = Nothing
        End If

        ' The axis tab is disabled only when the first layer is a pie chart; with no layers it
        ' stays enabled.
        Dim isFlat As Boolean = True
        If Block.Layers.Count > 0 Then
            If Block.Layers(0).ChartType = ChartType.Pie Then
                isFlat = False
            End If
        End If
        PageAxis.Enabled = isFlat
    End Function

    ''' <summary>
    ''' 軸設定用TabPageを変更する処理（軸ごとに表示軸を変更するため）
    ''' </summary>
    ''' <param name="page">表示する軸設定パネル</param>
    Private Sub ShowAxisPage(ByVal page As AxisOptionPanel)
        ' Carries the inner tab index of the outgoing panel over to the incoming one, so the user
        ' stays on the same sub-tab; it is 0 when no panel was shown.
        Dim axisTab As Integer

        If Not (IsNothing(_activeAxisPage)) Then '新しく選択した軸が表示中の軸以外であれば
            axisTab = _activeAxisPage.SelectedTabIndex
            PageAxis.Controls.Remove(_activeAxisPage) '表示中の軸設定パネルを削除
            ' A panel is disposed only if it is no longer in _axisPages, i.e. left over from an
            ' earlier InitAxisPages call; current panels are kept for WriteProperties.
            If IsNothing(_axisPages) OrElse Array.IndexOf(_axisPages, _activeAxisPage) < 0 Then _activeAxisPage.Dispose()
            _activeAxisPage = Nothing '削除したので参照を削除
        End If

        ' Nothing comes from the root node, which has no Tag. The old panel is then removed and
        ' nothing takes its place.
        If Not IsNothing(page) Then
            ' Fixed bounds put the panel to the right of the axis tree inside PageAxis.
            page.SetBounds(128, 8, 360, 320) '新しい軸設定パネルの位置を指定
            page.SelectedTabIndex = axisTab
            PageAxis.Controls.Add(page) '軸パネルを追加
            _activeAxisPage = page '表示軸の参照を追加
        End If
    End Sub

    Private Sub ChangeCtlEnables(ByVal ctls As Control(), ByVal flag As Boolean)
        Dim c As Control
        For Each c In ctls
            c.Enabled = flag
        Next
    End Sub
    Private Sub ChangePage()
        If Not IsNothing(_activeObject) Then
            ' Matching is done on the runtime type's simple name, so a type with any other name
            ' opens the General tab.
            Dim clsName As String = _activeObject.GetType().Name
            If clsName = "ChartAxis" Then
                TabOption.SelectedTab = PageAxis
                Dim ax As ChartAxis = CType(_activeObject, ChartAxis)
                ' _axisId and the root's child nodes share the same order, so the array index is
                ' also the node index; an unknown id leaves the selection unchanged.
                Dim axIdx As Integer = Array.IndexOf(_axisId, CInt(ax.Id))
                If (0 <= axIdx) Then TreeAxis.SelectedNode = TreeAxis.Nodes(0).Nodes(axIdx)
            ElseIf clsName = "ChartLegend" Then
                TabOption.SelectedTab = PageLegend
            ElseIf clsName = "ChartTitle" Then
                TabOption.SelectedTab = PageGeneral
            Else
                '常に帰ってくるように設定
                TabOption.SelectedTab = PageGeneral
            End If
        Else
            '常に帰ってくるように設定
            TabOption.SelectedTab = PageGeneral
        End If
    End Sub

    'イベント状態
    '------------------------------------------------------------------------
    Private Sub OptionDialog_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        '前回表示時の状態がある→復元
        If (Me.Visible AndAlso _hasPrevState) Then
            Me.Left = _prevPos.X
            Me.Top = _prevPos.Y
            TabOption.SelectedIndex = _prevPage
            _hasPrevState = False
        End If
    End Sub
    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        ' Setting DialogResult on a modal form closes it, and ShowDialog then writes the settings
        ' back.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ButtonApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApply.Click
        ' Yes also closes the dialog, and ShowDialog treats it like OK by writing the settings. A
        ' caller that reopens the dialog gets back the position and tab saved below.
        Me.DialogResult = Windows.Forms.DialogResult.Yes

        '位置、タブ情報を記録
        _hasPrevState = True
        _prevPos = New Point(Me.Left, Me.Top)
        _prevPage = TabOption.SelectedIndex
    End Sub


    ''' <summary>
    ''' The chosen color is only shown on the sample label; WriteProperties copies it into
    ''' GridLineColor.
    ''' </summary>
    Private Sub ButtonLegendGridLineColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLegendGridLineColor.Click
        Dim d As New ColorDialog
        d.Color = Me.LabelLegendGridLineColorSample.BackColor
        If (d.ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK) Then
            Me.LabelLegendGridLineColorSample.BackColor = d.Color
        End If
        d.Dispose()
    End Sub


    Private Sub CheckLegendVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckLegendVisible.CheckedChanged
        ' Hiding the legend disables both legend groups, so their values cannot be edited while it
        ' is off.
        ChangeCtlEnables(New Control() {GroupLegend, GroupLegendGrid}, CheckLegendVisible.Checked)
    End Sub


    ''' <summary>
    ''' The Tag holds the AxisOptionPanel assigned in InitAxisPages.
    ''' </summary>
    Private Sub TreeAxis_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeAxis.AfterSelect
        ShowAxisPage(CType(e.Node.Tag, AxisOptionPanel)) '軸パネルを変更
    End Sub

    Private Sub ButtonTitleFontChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTitleFontChange.Click
        ' Turns off every dialog option except face and size, which are what the title label
        ' shows.
        Dim d As New FontDialog
        d.AllowScriptChange = False
        d.AllowSimulations = False
        d.AllowVectorFonts = False
        d.AllowVerticalFonts = False
        d.ShowColor = False
        d.ShowEffects = False
        d.ShowApply = False
        d.Font = _titleFont.RealFont
        If (d.ShowDialog(Me.ParentForm) = Windows.Forms.DialogResult.OK) Then
            _titleFont.RealFont = d.Font
            ApplyTitleFont()
        End If
        d.Dispose()
    End Sub

    ''' <summary>
    ''' Clicking a direction picture selects its radio button, the same as clicking the button
    ''' itself.
    ''' </summary>
    Private Sub PictureDrawDirec1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureDrawDirec1.Click
        RadioDrawDirec1.Checked = True
        RadioDrawDirec1.Focus()
    End Sub

    Private Sub PictureDrawDirec2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureDrawDirec2.Click
        RadioDrawDirec2.Checked = True
        RadioDrawDirec2.Focus()
    End Sub

    Private Sub PictureDrawDirec3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureDrawDirec3.Click
        RadioDrawDirec3.Checked = True
        RadioDrawDirec3.Focus()
    End Sub

    ''' <summary>
    ''' Shadows Form.ShowDialog. With showDlg False, no window appears and the result stays Cancel,
    ''' but the control values are still written back; this applies whatever ReadProperties loaded,
    ''' which can normalize values such as drawing direction.
    ''' </summary>
    Public Shadows Function ShowDialog(Optional ByVal parent As Object = Nothing, Optional ByVal showDlg As Boolean = True) As System.Windows.Forms.DialogResult

        ' Without a block there is nothing to read or write, so Cancel is returned and nothing is
        ' shown.
        If (IsNothing(Block)) Then Return Windows.Forms.DialogResult.Cancel
        ReadProperties()
        ChangePage()

        Dim result As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel

        If showDlg Then
            If IsNothing(parent) Then
                result = MyBase.ShowDialog()
            Else
                ' A non-Nothing parent must implement IWin32Window, or the cast throws.
                result = MyBase.ShowDialog(CType(parent, Windows.Forms.IWin32Window))
            End If
        End If

        ' Cancel from a shown dialog skips writing, so the block keeps its earlier values.
        If result = Windows.Forms.DialogResult.OK Or result = Windows.Forms.DialogResult.Yes Then
            WriteProperties()
        ElseIf Not showDlg Then
            WriteProperties()
        End If

        Return result

    End Function
End Class

Imports System.Reflection
Imports Xunit
Imports VMStudio.ResultView

' 011 chart library: each job through its own code on a comma-separated sheet read with DataSheet.
Public Class ChartLibTests

    ''' <summary>
    ''' Every file the tests write goes into this one folder under the temp path. Each Sheet call
    ''' rewrites sheet.csv there, and later tests overwrite the chart, image and plot files written
    ''' by earlier ones.
    ''' </summary>
    Private Shared ReadOnly Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "chartlib")

    ' The studio's sheets also carry their name, which plot commands refer to. The viewer tells
    ' sheets by their type's name, so this one keeps it.
    Private Class DataSheet
        Inherits VMStudio.ResultView.DataSheet
        ''' <summary>
        ''' The "d1" returned here is the sheet name that appears in the plot command asserted in
        ''' SettingsSaveAndReadAsXmlAndIni.
        ''' </summary>
        Public Function dsName() As String
            Return "d1"
        End Function
    End Class

    ''' <summary>
    ''' Builds a five-row sheet with one text column, name, whose keys repeat (a, b, c, a, b), and
    ''' six numeric columns. Several asserts depend on these numbers: y grouped by name is a → 2,3,
    ''' b → 4,5 and c → 1, and the z column in row order is 3,1,2,5,4.
    ''' </summary>
    Private Shared Function Sheet() As DataSheet
        ' WriteAllLines does not create missing folders, so the folder is made first.
        ' CreateDirectory does nothing when the folder already exists.
        IO.Directory.CreateDirectory(Dir)
        Dim path As String = IO.Path.Combine(Dir, "sheet.csv")
        IO.File.WriteAllLines(path, New String() {
            "name,x,y,z,v,w,u",
            "a,1,2,3,4,5,1",
            "b,2,4,1,5,6,2",
            "c,3,1,2,6,4,1",
            "a,4,3,5,2,3,2",
            "b,5,5,4,3,7,1"})
        ' This is the nested subclass, not the base sheet, so the viewer sees the name from
        ' dsName.
        Dim ds As New DataSheet
        ds.ReadFile(path)
        Return ds
    End Function

    ''' <summary>
    ''' Blank optional columns leave that axis unused. A comma list such as "y,z" gives one layer
    ''' per listed column, which is why the Bar setting in the save test reads back as two layers.
    ''' </summary>
    Private Shared Function Setting(ByVal ct As BaseSetting.BaseChartType, ByVal x As String, ByVal y As String, Optional ByVal z As String = "", Optional ByVal v As String = "", Optional ByVal w As String = "", Optional ByVal u As String = "") As BaseSetting
        Dim bs As New BaseSetting
        bs.ChartType = ct
        bs.xColNameStr = x : bs.yColNameStr = y : bs.zColNameStr = z
        bs.vColNameStr = v : bs.wColNameStr = w : bs.uColNameStr = u
        Return bs
    End Function

    ''' <summary>
    ''' The fixed 400x300 size gives the image test a known control size. Passing Nothing leaves an
    ''' empty viewer with a sheet but no layers, which Read, Plot and the dialogs fill.
    ''' RedrawImmediate makes the Nevron charts and series exist before any assert reads them.
    ''' </summary>
    Private Shared Function Viewer(ByVal bs As BaseSetting) As ChartViewer
        Dim v As New ChartViewer
        v.Size = New Size(400, 300)
        v.DataSheet = Sheet()
        If bs IsNot Nothing Then v.CreateLayerByBaseSetting(bs)
        v.RedrawImmediate()
        Return v
    End Function

    ' A Friend member (designer controls, private helpers) of the project's classes.
    Private Shared Function Member(ByVal obj As Object, ByVal name As String, ParamArray ByVal args() As Object) As Object
        ' NonPublic is needed to reach Friend and Private members; only instance members are
        ' searched.
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        ' The name is tried as a property first, then as a field, then as a method. args matter
        ' only for the method case. A name matching none of these makes GetMethod return Nothing,
        ' and the Invoke then throws, failing the test.
        Dim p As PropertyInfo = obj.GetType.GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(obj, Nothing)
        Dim fi As FieldInfo = obj.GetType.GetField(name, flags)
        If fi IsNot Nothing Then Return fi.GetValue(obj)
        ' For a Sub, Invoke returns Nothing. A name with several overloads makes GetMethod throw
        ' AmbiguousMatchException.
        Return obj.GetType.GetMethod(name, flags).Invoke(obj, args)
    End Function

    ' Answers the next modal form of type T as its user would, from inside its message loop.
    Private Shared Sub Answer(Of T As Form)(ByVal act As Action(Of T))
        ' A Windows Forms timer ticks on the UI thread from whatever message loop is running,
        ' including a modal dialog's own loop. Answer must therefore be called before the call
        ' that opens the dialog, because ShowDialog does not return until the form is answered.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       ' Visible skips forms of type T that exist but are not yet,
                                       ' or no longer, shown.
                                       If TypeOf f Is T AndAlso f.Visible Then
                                           ' The timer is disposed before act runs, so act runs
                                           ' once even if it opens another modal loop in which the
                                           ' timer could otherwise tick again.
                                           timer.Dispose()
                                           act(DirectCast(f, T))
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Builds one viewer per chart type. It checks which layer type each setting becomes and that
    ''' the first Nevron chart received at least one series. StackBar is expected to give a Bar
    ''' layer, and Radar takes its several columns on x with name on y.
    ''' </summary>
    <Fact>
    Public Sub EachChartTypeDraws()
        ' type, x, y, z, v, w, u, the layer type drawn
        Dim cases As Object()() = {
            New Object() {BaseSetting.BaseChartType.Bar, "name", "y,z", "", "", "", "", ChartType.Bar},
            New Object() {BaseSetting.BaseChartType.StackBar, "name", "y,z", "", "", "", "", ChartType.Bar},
            New Object() {BaseSetting.BaseChartType.FloatBar, "name", "y", "z", "", "", "", ChartType.FloatBar},
            New Object() {BaseSetting.BaseChartType.Line, "name", "y,z", "", "", "", "", ChartType.Line},
            New Object() {BaseSetting.BaseChartType.Area, "name", "y", "", "", "", "", ChartType.Area},
            New Object() {BaseSetting.BaseChartType.Point, "x", "y", "z", "", "", "", ChartType.Point},
            New Object() {BaseSetting.BaseChartType.Bubble, "x", "y", "z", "v", "", "u", ChartType.Bubble},
            New Object() {BaseSetting.BaseChartType.HighLow, "name", "y", "z", "", "", "", ChartType.HighLow},
            New Object() {BaseSetting.BaseChartType.Stock, "x", "y", "z", "v", "name", "", ChartType.Stock},
            New Object() {BaseSetting.BaseChartType.Pie, "name", "y", "", "", "", "", ChartType.Pie},
            New Object() {BaseSetting.BaseChartType.Polar, "x", "y", "", "", "", "", ChartType.Polar},
            New Object() {BaseSetting.BaseChartType.Radar, "y,z", "name", "", "", "", "", ChartType.Radar},
            New Object() {BaseSetting.BaseChartType.Surface, "x", "y", "z", "", "", "", ChartType.Surface}}
        For Each c In cases
            ' The Object cells are converted late to Setting's enum and string parameter types.
            Dim v = Viewer(Setting(c(0), c(1), c(2), c(3), c(4), c(5), c(6)))
            Dim layer As ChartLayer = v.Blocks(0).Layers(0)
            Assert.Equal(CType(c(7), ChartType), layer.ChartType)
            ' The chart type is the failure message, so a failing row names itself.
            Assert.True(v.PrimitiveChartControl.Charts(0).Series.Count > 0, c(0).ToString)
            ' Each viewer is disposed inside the loop so the controls of all thirteen cases do not
            ' stay open together.
            v.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub SettingsSaveAndReadAsXmlAndIni()
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Bar, "name", "y,z"))
        ' Colouring axis 2 checks that a non-default axis property survives both file formats, not
        ' only layer properties.
        DirectCast(v.Blocks(0).Axes(2), ChartAxis).Color = Color.Red
        Dim xml As String = IO.Path.Combine(Dir, "chart.xml")
        Dim ini As String = IO.Path.Combine(Dir, "chart.ini")
        ' The one-argument Save writes XML; passing True writes the key=value form checked just
        ' below.
        v.Save(xml)
        v.Save(ini, True)
        ' The key shows the INI layout: a chart number, dotted element path, a layer index in
        ' parentheses, and the property key in Properties(...). Layer 1 holding z confirms that
        ' "y,z" became two layers.
        Assert.Contains("Chart(0).Blocks.Block.Layers.Layer(1).Properties(YCol)=z", IO.File.ReadAllText(ini))

        ' Both files are read into fresh empty viewers. The second argument of Read selects the
        ' format, and must match the file.
        For Each iniStyle In New Boolean() {False, True}
            Dim r = Viewer(Nothing)
            r.Read(If(iniStyle, ini, xml), iniStyle)
            Assert.True(r.IsLoadedChart)
            Assert.Equal(2, r.Blocks(0).Layers.Count)
            Assert.Equal(ChartType.Bar, r.Blocks(0).Layers(1).ChartType)
            Assert.Equal("z", r.Blocks(0).Layers(1).YCol)
            ' Names are compared, so the colour must come back as named Red, not only as the same
            ' ARGB value.
            Assert.Equal(Color.Red.Name, DirectCast(r.Blocks(0).Axes(2), ChartAxis).Color.Name)
        Next

        ' Another chart's settings as plot commands: a pie section is plotted into a block of its own.
        Dim pie = Viewer(Setting(BaseSetting.BaseChartType.Pie, "name", "y"))
        ' cmd and key are passed ByRef: GetParameter writes the plot command into cmd and advances
        ' key.
        Dim cmd As String = Nothing
        Dim key As Integer = 4
        ' Worked case: with key 4 the command names sheet "d1" and chart "Chart4" with number 4,
        ' key becomes 5, and the returned parameter text records key=4.
        Dim param As String = pie.GetParameter(key, cmd)
        Assert.Equal("plot(""d1"", vmsViewerNo, ""Chart4"", 4);" & vbCrLf, cmd)
        Assert.Equal(5, key)
        Assert.Contains("key=4", param)
        Dim ifo As String = IO.Path.Combine(Dir, "plot.ifo")
        ' The parameter text is written as a shift-jis file, the form in which Plot reads it back
        ' here.
        IO.File.WriteAllText(ifo, param, Text.Encoding.GetEncoding("shift-jis"))
        ' Plotting into the Bar viewer v, which already has one block, adds the pie as a second
        ' block rather than a layer of the first.
        Assert.True(v.Plot(ifo))
        Assert.Equal(2, v.Blocks.Count)
        Assert.Equal(ChartType.Pie, v.Blocks(1).Layers(0).ChartType)
    End Sub

    <Fact>
    Public Sub XmlParseConvertsBothWaysAndCutsSections()
        Dim x As New XmlParse
        Dim xml As String = "<Chart><Blocks><Block><Axes><Axis ID=""PrimaryX""><Title>t</Title></Axis></Axes><Layers>" &
            "<Layer><Properties><Property Key=""ChartType"" Type=""ChartType"">Pie</Property></Properties></Layer>" &
            "<Layer><Properties><Property Key=""YCol"" Type=""String"">y</Property></Properties></Layer></Layers></Block></Blocks></Chart>"
        ' Worked case with chart number 2: every line starts with Chart(2). The ID attribute
        ' becomes .@ID, the single Axis gets no index, the two Layer elements get (0) and (1), and
        ' each Property becomes Properties(Key)=text.
        Dim ini As String = x.ConvertXmlToIni(xml, 2)
        Assert.Equal("Chart(2).Blocks.Block.Axes.Axis.@ID=PrimaryX" & vbCrLf &
                     "Chart(2).Blocks.Block.Axes.Axis.Title=t" & vbCrLf &
                     "Chart(2).Blocks.Block.Layers.Layer(0).Properties(ChartType)=Pie" & vbCrLf &
                     "Chart(2).Blocks.Block.Layers.Layer(1).Properties(YCol)=y" & vbCrLf, ini)

        ' Headers, comments and other viewers' lines are passed over; the keyed items come back.
        Dim back As String = x.ConvertIniToXml("## header" & vbCrLf & "key=3" & vbCrLf & ini & "Chart(1).Blocks.Block.Axes.Axis.Title=other" & vbCrLf, 2)
        Assert.Contains("<Axis ID=""PrimaryX""><Title>t</Title></Axis>", back)
        ' The INI lines carry no Type attribute, so the rebuilt Property element has only its Key.
        Assert.Contains("<Property Key=""ChartType"">Pie</Property>", back)
        Assert.Equal(ini, x.ConvertXmlToIni(back, 2))

        ' With block 0, layer 1 and True, only that layer's lines are kept, and the chart, block
        ' and layer indices are emptied to "()". With False the block's axis lines are kept too.
        ' Block 1 does not exist, so it gives the empty string.
        Dim layer1 As String = x.TrimIniString(ini, 0, 1, True)
        Assert.Equal("Chart().Blocks.Block().Layers.Layer().Properties(YCol)=y" & vbCrLf, layer1)
        Assert.Contains("Chart().Blocks.Block().Axes.Axis.Title=t", x.TrimIniString(ini, 0, 1, False))
        Assert.Equal("", x.TrimIniString(ini, 1, 0, False))
        ' SupplementIniString refills the emptied indices: chart 0, block 1 and layer 3 turn
        ' Chart(), Block() and Layer() into Chart(0), Block(1) and Layer(3).
        Assert.Equal("Chart(0).Blocks.Block(1).Layers.Layer(3).Properties(YCol)=y" & vbCrLf, x.SupplementIniString(layer1, 1, 3))
    End Sub

    <Fact>
    Public Sub ToolbarSwitchesMouseModesAndRunsCommands()
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Bar, "name", "y"))
        Dim tb As New ChartToolBar
        ' The toolbar acts on the viewer only once attached and active. A new viewer starts in
        ' cursor mode.
        v.Toolbar = tb
        v.Active = True
        Assert.Equal(ChartMouseMode.CursorMode, v.MouseMode)

        ' Finds the button whose image index equals the icon's value, and sets Pushed as a user's
        ' toggle would. It then raises the toolbar's click through its non-public OnButtonClick.
        Dim click = Sub(icon As ChartToolBar.CustomIcon)
                        For Each b As ToolBarButton In tb.Buttons
                            If b.ImageIndex = icon Then
                                b.Pushed = True
                                Member(tb, "OnButtonClick", New ToolBarButtonClickEventArgs(b))
                            End If
                        Next
                    End Sub
        ' Each icon is clicked in turn and must switch the viewer to the paired mode. NormalCursor
        ' comes last and returns to cursor mode.
        Dim modes As New Dictionary(Of ChartToolBar.CustomIcon, ChartMouseMode) From {
            {ChartToolBar.CustomIcon.DataSelect, ChartMouseMode.DataSelect},
            {ChartToolBar.CustomIcon.MoveView, ChartMouseMode.Offset},
            {ChartToolBar.CustomIcon.ZoomUp, ChartMouseMode.DataZoom},
            {ChartToolBar.CustomIcon.ZoomView, ChartMouseMode.Zoom},
            {ChartToolBar.CustomIcon.RotateView, ChartMouseMode.TrackBall},
            {ChartToolBar.CustomIcon.NormalCursor, ChartMouseMode.CursorMode}}
        For Each m In modes
            click(m.Key)
            Assert.Equal(m.Value, v.MouseMode)
        Next
        ' Clicking the pushed mode button again releases it, back to the cursor.
        click(ChartToolBar.CustomIcon.ZoomUp)
        ' Single also asserts that exactly one button carries the ZoomUp image.
        Dim zoomUp = tb.Buttons.Cast(Of ToolBarButton).Single(Function(b) b.ImageIndex = ChartToolBar.CustomIcon.ZoomUp)
        ' Unpushing the already pushed button before the click is what makes this a release rather
        ' than a second press.
        zoomUp.Pushed = False
        Member(tb, "OnButtonClick", New ToolBarButtonClickEventArgs(zoomUp))
        Assert.Equal(ChartMouseMode.CursorMode, v.MouseMode)

        ' Planar is only clicked, with no assert, so this step checks only that the click does not
        ' throw.
        click(ChartToolBar.CustomIcon.Planar)
        Dim opened As Boolean = False
        Answer(Of SaveImageDialog)(Sub(f)
                                       opened = True
                                       f.DialogResult = DialogResult.Cancel
                                   End Sub)
        ' Answer is registered first because the Save click blocks in the dialog. Cancel closes it
        ' without writing a file.
        click(ChartToolBar.CustomIcon.Save)
        Assert.True(opened)
    End Sub

    <Fact>
    Public Sub SaveAndPrintImage()
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Line, "name", "y"))
        Dim png As String = IO.Path.Combine(Dir, "chart.png")
        ' The old image is removed so the Bitmap below can only load a file this run wrote.
        ' File.Delete does not throw when the file is absent.
        IO.File.Delete(png)
        Answer(Of SaveImageDialog)(Sub(f)
                                       ' The private file name is set directly instead of going
                                       ' through a file picker, and PNG is chosen before OK closes
                                       ' the dialog.
                                       f.GetType.GetField("_fileName", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, png)
                                       DirectCast(Member(f, "ComboFormat"), ComboBox).SelectedItem = "PNG"
                                       f.DialogResult = DialogResult.OK
                                   End Sub)
        v.ShowSaveImageDialog()
        ' Using releases the file lock, so the next run can delete the image.
        Using img As New Bitmap(png)
            ' The saved image must have the chart control's pixel size.
            Assert.Equal(v.PrimitiveChartControl.Size, img.Size)
        End Using

        ' The test takes the output path from NPrintManager.PrintFile and expects printing to
        ' create that file.
        Dim printed As String = Nevron.NChart.NPrintManager.PrintFile
        IO.File.Delete(printed)
        ' The act sets no DialogResult, so the Print click itself must close the dialog for
        ' ShowPrintImageDialog to return.
        Answer(Of PrintImageDialog)(Sub(f) DirectCast(Member(f, "ButtonPrint"), Button).PerformClick())
        v.ShowPrintImageDialog()
        Assert.True(IO.File.Exists(printed))
    End Sub

    <Fact>
    Public Sub ContextMenuOffersItsActions()
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Bar, "name", "y"))
        ' The lambda re-reads the menu on each call, because SetViewerMenu rebuilds the items.
        Dim texts = Function() v.ViewerMenu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToList
        ' SetViewerMenu is non-public, so it is called by reflection. With no active object it
        ' yields these three items.
        Member(v, "SetViewerMenu")
        Assert.Equal(New String() {"チャートレイヤーの追加", "クリアしてチャートレイヤーを作成", "共通設定"}, texts())

        ' Making a layer the active object changes the second item's text.
        v.ActiveObject = v.Blocks(0).Layers(0)
        Member(v, "SetViewerMenu")
        Assert.Equal("このチャートレイヤーの再設定", texts()(1))
        Dim shown As Type = Nothing
        Answer(Of Parameter)(Sub(f)
                                 shown = f.GetType
                                 f.DialogResult = DialogResult.Cancel
                             End Sub)
        ' With a layer active, the first item opens the Parameter dialog and the last opens
        ' OptionDialog. Each is cancelled once its type is recorded.
        v.ViewerMenu.MenuItems(0).PerformClick()
        Assert.Equal(GetType(Parameter), shown)

        Answer(Of OptionDialog)(Sub(f)
                                    shown = f.GetType
                                    f.DialogResult = DialogResult.Cancel
                                End Sub)
        v.ViewerMenu.MenuItems(v.ViewerMenu.MenuItems.Count - 1).PerformClick()
        Assert.Equal(GetType(OptionDialog), shown)

        ' A viewer with no layer yet offers the same items.
        v = Viewer(Nothing)
        Member(v, "SetViewerMenu")
        Assert.Equal(New String() {"チャートレイヤーの追加", "クリアしてチャートレイヤーを作成", "共通設定"}, texts())
    End Sub

    ' Ticks a column under an axis row of ChartBaseSettingDialog's grid, as a click on its check box.
    Private Shared Sub Tick(ByVal grid As DataGridView, ByVal axis As String, ByVal col As String)
        Dim rows As List(Of DataGridViewRow) = grid.Rows.Cast(Of DataGridViewRow).ToList
        Dim axes As String() = {"X", "Y", "Z", "V", "W", "U"}
        Dim i As Integer = rows.FindIndex(Function(r) Equals(r.Cells(1).Value, axis)) + 1
        While Not Equals(rows(i).Cells(2).Value, col)
            Assert.DoesNotContain(rows(i).Cells(1).Value, axes)
            i += 1
        End While
        grid.CurrentCell = rows(i).Cells(1)
        ' CurrentCell is set first, then a content click on column 1 of that row is raised, as a
        ' click on its check box would.
        Member(grid, "OnCellContentClick", New DataGridViewCellEventArgs(1, i))
    End Sub

    ''' <summary>
    ''' Member returns Object, so PerformClick is found by reflection on whatever control type it
    ''' is.
    ''' </summary>
    Private Shared Sub Press(ByVal button As Object)
        button.GetType.GetMethod("PerformClick").Invoke(button, Nothing)
    End Sub

    <Fact>
    Public Sub ChartBaseSettingDialogTakesTypeAndColumns()
        ' Setting a surface chart again offers and keeps its type. (It runs first: the dialog
        ' offers the type last confirmed, which the other tests expect to be Line.)
        Dim s = Viewer(Setting(BaseSetting.BaseChartType.Surface, "x", "y", "z"))
        ' With the layer active, ShowActiveGroupDialog edits that layer, and pressing Exec
        ' unchanged keeps the offered Surface type.
        s.ActiveObject = s.Blocks(0).Layers(0)
        Answer(Of ChartBaseSettingDialog)(Sub(f) Press(Member(f, "Exec_Button")))
        Assert.True(s.ShowActiveGroupDialog())
        s.RedrawImmediate()
        Assert.Equal(ChartType.Surface, s.Blocks(0).Layers(0).ChartType)

        Dim v = Viewer(Nothing)
        Answer(Of ChartBaseSettingDialog)(Sub(f)
                                              ' tenkaiButton is pressed after the type is chosen,
                                              ' and DoEvents lets pending messages run before the
                                              ' grid's rows are read. Ticking name under X and
                                              ' both y and z under Y should give two Line layers.
                                              Member(f, "GraphTypeCombo").Text = BaseSetting.GetBaseChartTypeStr(BaseSetting.BaseChartType.Line)
                                              Press(Member(f, "tenkaiButton"))
                                              Application.DoEvents()
                                              Dim grid = DirectCast(Member(f, "ColSelectGrid"), DataGridView)
                                              Tick(grid, "X", "name")
                                              Tick(grid, "Y", "y")
                                              Tick(grid, "Y", "z")
                                              Press(Member(f, "Exec_Button"))
                                          End Sub)
        ' ShowFirstDialog returns True once Exec confirms. The second layer carries XCol name and
        ' YCol z.
        Assert.True(v.ShowFirstDialog())
        v.RedrawImmediate()
        Dim layers As ChartLayerCollection = v.Blocks(0).Layers
        Assert.Equal(2, layers.Count)
        Assert.Equal(ChartType.Line, layers(1).ChartType)
        Assert.Equal("name", layers(1).XCol)
        Assert.Equal("z", layers(1).YCol)
    End Sub

    <Fact>
    Public Sub OptionDialogWritesLegendAndTitle()
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Bar, "name", "y"))
        ' axis and min are captured inside the act, so they can be checked after the dialog
        ' closes.
        Dim axis As ChartAxis = Nothing, min As Single
        Answer(Of OptionDialog)(Sub(f)
                                    DirectCast(Member(f, "CheckLegendVisible"), CheckBox).Checked = False
                                    DirectCast(Member(f, "TextLegendTitle"), TextBox).Text = "凡例タイトル"
                                    DirectCast(Member(f, "TextTitleString"), TextBox).Text = "売上"
                                    ' A minimum that is no number keeps the axis's own.
                                    Dim page As Object = Member(f, "_axisPages")(0)
                                    axis = Member(page, "_axis") : min = axis.Min
                                    DirectCast(Member(page, "TextMinValue"), TextBox).Text = "abc"
                                    DirectCast(Member(f, "ButtonOk"), Button).PerformClick()
                                End Sub)
        ' ShowGeneralSettingDialog blocks until OK is clicked, so all writes have happened by the
        ' asserts.
        v.ShowGeneralSettingDialog()
        Assert.Equal(min, axis.Min)
        Assert.False(v.Blocks(0).Legend.Visible)
        Assert.Equal("凡例タイトル", v.Blocks(0).Legend.Title)
        Assert.Equal("売上", v.Blocks(0).Title.Caption)
        ' A title position alone is drawn at the next redraw, and a border of half a point keeps its width.
        Dim x As ChartAxis = v.Blocks(0).Axes(1)
        ' The position is set between two redraws. |X|+|Y| is summed so the check does not depend
        ' on which offset component carries it: an offset of (0, -50) gives 50.
        x.Redraw() : x.TitlePosition = 50 : x.Redraw()
        Assert.Equal(50.0F, Math.Abs(Member(x, "NevronAxis").TitleText.Offset.X) + Math.Abs(Member(x, "NevronAxis").TitleText.Offset.Y))
        ' A width of 0.5 must reach the Nevron tick line unchanged, not rounded to a whole number.
        x.BorderWidth = 0.5F : x.Redraw()
        Assert.Equal(0.5F, Member(x, "NevronAxis").InnerTickLine.Width)
    End Sub

    <Fact>
    Public Sub ParameterDialogShowsEachTypesPagesAndWritesThemBack()
        ' The table has no StackBar row, and only x through w are passed to Setting.
        For Each c In New Object()() {
            New Object() {BaseSetting.BaseChartType.Bar, "name", "y", "", "", ""},
            New Object() {BaseSetting.BaseChartType.FloatBar, "name", "y", "z", "", ""},
            New Object() {BaseSetting.BaseChartType.Line, "name", "y", "", "", ""},
            New Object() {BaseSetting.BaseChartType.Area, "name", "y", "", "", ""},
            New Object() {BaseSetting.BaseChartType.Point, "x", "y", "", "", ""},
            New Object() {BaseSetting.BaseChartType.Bubble, "x", "y", "z", "v", ""},
            New Object() {BaseSetting.BaseChartType.HighLow, "name", "y", "z", "", ""},
            New Object() {BaseSetting.BaseChartType.Stock, "x", "y", "z", "v", "name"},
            New Object() {BaseSetting.BaseChartType.Pie, "name", "y", "", "", ""},
            New Object() {BaseSetting.BaseChartType.Polar, "x", "y", "", "", ""},
            New Object() {BaseSetting.BaseChartType.Radar, "y", "name", "", "", ""},
            New Object() {BaseSetting.BaseChartType.Surface, "x", "y", "z", "", ""}}
            Dim v = Viewer(Setting(c(0), c(1), c(2), c(3), c(4), c(5)))
            Dim layer As ChartLayer = v.Blocks(0).Layers(0)
            Dim pages As Integer = 0
            Answer(Of Parameter)(Sub(f)
                                     ' The first control in ParamPanel holds m_tabControl, whose
                                     ' pages are counted.
                                     Dim tabs = DirectCast(Member(DirectCast(Member(f, "ParamPanel"), Panel).Controls(0), "m_tabControl"), TabControl)
                                     pages = tabs.TabPages.Count
                                     ' Only bar-style layers have BarPropertyPage pages. For the
                                     ' others this loop finds nothing.
                                     For Each bar In tabs.Controls.OfType(Of TabPage).SelectMany(Function(p) p.Controls.OfType(Of BarPropertyPage))
                                         DirectCast(Member(bar, "barWidthPercentTrack"), TrackBar).Value = 55
                                     Next
                                     DirectCast(Member(f, "ExecButton"), Control).GetType.GetMethod("PerformClick").Invoke(Member(f, "ExecButton"), Nothing)
                                 End Sub)
            ' Exec makes ShowPropertyDialog return OK. Only the Bar case checks that 55 was
            ' written back to the layer's property bag.
            Assert.Equal(DialogResult.OK, layer.ShowPropertyDialog())
            Assert.True(pages > 0, c(0).ToString)
            If c(0) = BaseSetting.BaseChartType.Bar Then Assert.Equal(55, layer.PropertyBag.Hash(BarSetting.Key_BarWidth))
            v.Dispose()
        Next
        ' A dialog set again with a layer of the same type shows and writes back that layer's values.
        Dim dialog As New Parameter
        ' The same dialog is set twice, first with width 30 and then with 70.
        For Each width In {30, 70}
            dialog.SetLayer(New BLayer With {.propList = New Hashtable From {{LayerSettingBase.Key_ChartType, ChartType.Bar}, {BarSetting.Key_BarWidth, width}}}, Nothing)
        Next
        Answer(Of Parameter)(Sub(f) Press(Member(f, "ExecButton")))
        dialog.ShowDialog()
        ' After Exec, the dialog's layer holds 70, the value of the layer set last.
        Assert.Equal(70, dialog.Layer.propList(BarSetting.Key_BarWidth))
    End Sub

    <Fact>
    Public Sub LayerDialogApplyWritesAndReopensOnTheSamePage()
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.Bar, "name", "y"))
        v.ActiveObject = v.Blocks(0).Layers(0)
        Member(v, "SetViewerMenu")
        Dim seen As New List(Of Parameter)
        Dim chosen As String = "", reopened As String = ""
        ' Answer handles one form only, so a timer of its own answers two Parameter dialogs in
        ' turn. seen keeps the first dialog from being answered again once the reopened one
        ' appears.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim f = Application.OpenForms.OfType(Of Parameter).FirstOrDefault(Function(x) x.Visible And Not seen.Contains(x))
                                   If f Is Nothing Then Return
                                   seen.Add(f)
                                   Dim tabs = DirectCast(Member(DirectCast(Member(f, "ParamPanel"), Panel).Controls(0), "m_tabControl"), TabControl)
                                   Dim page = tabs.TabPages.Cast(Of TabPage).First(Function(p) p.Controls.OfType(Of BarPropertyPage).Any)
                                   Dim track = DirectCast(Member(page.Controls.OfType(Of BarPropertyPage).First, "barWidthPercentTrack"), TrackBar)
                                   ' On the first dialog, the bar page is selected, set to 55 and
                                   ' recorded, and RetryButton is pressed. The second dialog,
                                   ' reopened by that, records its tab and value and is cancelled.
                                   If seen.Count = 1 Then
                                       tabs.SelectedTab = page
                                       track.Value = 55
                                       chosen = tabs.SelectedIndex & ",55"
                                       Press(Member(f, "RetryButton"))
                                   Else
                                       timer.Dispose()
                                       reopened = tabs.SelectedIndex & "," & track.Value
                                       f.DialogResult = DialogResult.Cancel
                                   End If
                               End Sub
        timer.Start()
        ' The click blocks until the timer cancels the second dialog.
        v.ViewerMenu.MenuItems(0).PerformClick()
        ' The timer is disposed again in case no second dialog appeared; a second Dispose does
        ' nothing.
        timer.Dispose()
        Assert.Equal(2, seen.Count)
        ' The reopened dialog must show the same tab index and the value 55.
        Assert.Equal(chosen, reopened)
        ' The width stays 55 even though the last dialog was cancelled, because Retry had already
        ' written it.
        Assert.Equal(55, v.Blocks(0).Layers(0).PropertyBag.Hash(BarSetting.Key_BarWidth))
    End Sub

    <Fact>
    Public Sub DataToolsBuildTheirBlocks()
        Dim ds As DataSheet = Sheet()
        Dim v = Viewer(Nothing)
        Dim multi As New MultiTool With {.ColNames = New String() {"name", "x"}}
        ' With columns name and x, MultiTool makes one block per column: CountBar for the text
        ' column and Histgram for the numeric one.
        multi.Redraw(ds, v.Blocks)
        Assert.Equal(New ChartType() {ChartType.CountBar, ChartType.Histgram}, v.Blocks.Cast(Of ChartBlock).Select(Function(b) b.Layers(0).ChartType).ToArray)

        Dim matrix As New MatrixTool With {.ColNames = New String() {"name", "x"}}
        ' After MatrixTool on the same two columns there are four blocks. The third holds a Box
        ' layer and the second has no layers.
        matrix.Redraw(ds, v.Blocks)
        Assert.Equal(4, v.Blocks.Count)
        Assert.Equal(ChartType.Box, v.Blocks(2).Layers(0).ChartType)
        Assert.Equal(0, v.Blocks(1).Layers.Count)

        ' Box summary: keys sorted, quartiles by index.
        Dim outliers As Object = Nothing
        ' y is grouped by name: a → {2,3}, b → {4,5}, c → {1}. The keys come back sorted, High is
        ' 3,5,1 and Low is 2,4,1. outliers is passed ByRef.
        Dim box As VMStudio.ResultView.DataSheet = SummaryFilter.ApplyBox(ds, "y", "name", outliers)
        Assert.Equal(New String() {"a", "b", "c"}, box.GetOneCol("Key"))
        Assert.Equal(New Double() {3, 5, 1}, box.GetOneCol("High"))
        Assert.Equal(New Double() {2, 4, 1}, box.GetOneCol("Low"))

        ' On a plane z = x + 2y + 1 the mesh lies on the plane.
        Dim mesh As Array() = GridUtil.GetMeshValue(New Double() {0, 4, 0, 4}, New Double() {0, 0, 4, 4}, New Double() {1, 5, 9, 13}, 4)
        For i As Integer = 0 To 15
            Assert.Equal(mesh(2).GetValue(i) + 2 * mesh(3).GetValue(i) + 1, mesh(4).GetValue(i), 6)
        Next
    End Sub

    <Fact>
    Public Sub SeriesTakeTheSheetsValuesAndLibraryEnumsByName()
        ' The first layer leads its group and is drawn as a series of its own; the second is stacked.
        Dim v = Viewer(Setting(BaseSetting.BaseChartType.StackBar, "name", "y,z"))
        ' Series(1) belongs to the stacked second layer, so its values are column z in row order:
        ' 3,1,2,5,4.
        Dim bar = DirectCast(v.PrimitiveChartControl.Charts(0).Series(1), Nevron.NChart.NBarSeries)
        Assert.Equal(New Double() {3, 1, 2, 5, 4}, bar.Values.Cast(Of Object).Select(Function(o) CDbl(o)).ToArray)
        Assert.Equal(Nevron.NChart.MultiBarMode.Stacked, bar.MultiBarMode)
        v.Blocks(0).Layers(1).SetPropertyValue(BarSetting.Key_BarType, BarType.SmoothEdgeBar)
        v.RedrawImmediate()
        ' The series is fetched again after the redraw instead of reusing the earlier reference.
        bar = DirectCast(v.PrimitiveChartControl.Charts(0).Series(1), Nevron.NChart.NBarSeries)
        ' The project's BarType value must reach the library's BarStyle under the same name.
        Assert.Equal("SmoothEdgeBar", bar.BarStyle.ToString)
    End Sub
End Class

Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Xunit
Imports VMStudio
Imports VMStudio.ResultView

' 012: the result form and its chart area, driven as 013 drives them.
Public Class ResultFormTests
    ''' <summary>
    ''' Unique per test instance, and shared by every file a test writes.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "rf" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sjis As Encoding = Encoding.GetEncoding("shift-jis")

    Private Function Open(ByVal screenDef As String) As frmResultForm
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "sheet.csv"), "x,y" & vbLf & "1,2" & vbLf & "2,4" & vbLf & "3,5" & vbLf)
        ' The line after the ==systemUserRoot== marker names the folder.
        File.WriteAllText(Path.Combine(dir, "sys.txt"), "==systemUserRoot==" & vbLf & dir & vbLf)
        File.WriteAllText(Path.Combine(dir, "scrn.txt"), screenDef, sjis)
        ' Each pair becomes a property line by turning its first "=" into ")=". For example
        ' "XCol=x" gives "Chart().Blocks.Block().Layers.Layer().Properties(XCol)=x".
        File.WriteAllText(Path.Combine(dir, "plot.ini"), "function=グラフ表示" & vbLf & _
            String.Join(vbLf, {"ChartType=Line", "XCol=x", "YCol=y", "XAxis=PrimaryX", "YAxis=PrimaryY", "GroupLeader=True"}.Select( _
                Function(kv) "Chart().Blocks.Block().Layers.Layer().Properties(" & kv.Replace("=", ")="))) & vbLf, sjis)
        Dim f As New frmResultForm
        ' my.txt is the info file the form writes on close, checked by later asserts.
        f.Init(Path.Combine(dir, "sys.txt"), Path.Combine(dir, "my.txt"), Path.Combine(dir, "scrn.txt"))
        f.ReadFile(Path.Combine(dir, "sheet.csv"), "d1", "II")
        ' Both the sheet panel and the chart set must be shown before tests look at either.
        f.GetResultViewer().ChangeViewMode(ViewMode.showBoth)
        f.Show()
        Return f
    End Function

    Private Function Plot(ByVal f As frmResultForm, ByVal ParamArray names() As String) As ChartViewer()
        ' Every chart plots data d1 from the same plot.ini, named in the order given.
        Return names.Select(Function(n) f.Plot(Path.Combine(dir, "plot.ini"), n, "d1")).ToArray()
    End Function

    Private Shared Sub Pump(ByVal until As Func(Of Boolean))
        ' Runs the message loop on the test thread so form timers fire, giving up after 10
        ' seconds. Callers assert afterwards, so a timeout shows up as a failed check.
        Dim t As Date = Date.Now.AddSeconds(10)
        While Not until() And Date.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ' Runs onOpen on the first open form of that type name while the modal call runs.
    Private Shared Sub WhileModal(ByVal formType As String, ByVal onOpen As Action(Of Form), ByVal modal As Action)
        ' A WinForms timer ticks from the modal dialog's own message loop, so it can reach the
        ' dialog while modal() blocks. It stops before running onOpen, so onOpen runs only once.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = formType)
                               If f Is Nothing Then Return
                               t.Stop()
                               onOpen(f)
                               If f.DialogResult = DialogResult.None Then f.Close() ' a failed check must not hang the run
                           End Sub
        t.Start()
        modal()
        t.Stop()
    End Sub

    Private Shared Sub Click(ByVal f As Form, ByVal button As String)
        ' Takes the first control with that name anywhere in the form and clicks it as a Button.
        CType(f.Controls.Find(button, True)(0), Button).PerformClick()
    End Sub

    Private Shared Sub ChartMenu(ByVal cvc As ChartsViewerControl, ByVal chart As ChartViewer, ByVal text As String)
        ' Calls the private menu handler by reflection so the menu is built as on a right click,
        ' then clicks the item with that text.
        GetType(ChartsViewerControl).GetMethod("chart_BeforePopupMenu", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cvc, {chart, EventArgs.Empty})
        chart.ViewerMenu.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = text).PerformClick()
    End Sub

    <Fact>
    Public Sub ResultFormInitPlotCloseWritesInfoAndImages()
        Dim f As frmResultForm = Open("Screen Title=結果A" & vbLf & "常に最前面に表示=No" & vbLf & "ChartDevNum=3" & vbLf)
        Assert.Equal("結果A", f.Text)
        ' Loading the screen starts Timer1 at 10 seconds.
        Assert.True(f.Timer1.Enabled And f.Timer1.Interval = 10000)
        Dim c As ChartViewer = Plot(f, "g1")(0)
        Assert.Equal(1, c.Blocks(0).Layers.Count)
        Dim layer As ChartLayer = c.Blocks(0).Layers(0)
        Assert.Equal("Line,x,y", layer.ChartType.ToString() & "," & layer.XCol & "," & layer.YCol)
        f.TimerTick()
        ' The form's TimerTick reaches each chart.
        Assert.True(c.TimerTick)
        f.Close()
        Dim info As String = File.ReadAllText(Path.Combine(dir, "my.txt"))
        ' On close the info file records how to rebuild the viewer, its plots and the chart
        ' settings.
        Assert.Contains("vmsViewerNo=new_viewer(""結果A"",table.d1,""d1"",1);", info)
        Assert.Contains("plot(""d1"", vmsViewerNo, ""g1"", 2);", info)
        Assert.Contains("ChartDevNum=3", info)
        Assert.Contains("Chart().Blocks.Block().Layers.Layer().Properties(ChartType)=Line" & vbCrLf, info)
        ' Each chart's image is written beside the info file, numbered from 1.
        Assert.True(File.Exists(Path.Combine(dir, "my.graphResult1.bmp")))
    End Sub

    <Fact>
    Public Sub ResultFormTimersDropTopMostAndLaunchDataHandling()
        Dim f As frmResultForm = Open("常に最前面に表示=No" & vbLf)
        ' A short interval lets Timer1 fire quickly. Its tick drops TopMost and turns the timer
        ' off.
        f.Timer1.Interval = 10
        Pump(Function() Not f.TopMost)
        Assert.False(f.TopMost Or f.Timer1.Enabled)
        ' Timer2 opens the data-handling form for sheet d1.
        f.Timer2.Enabled = True
        Pump(Function() f.GetResultViewer().GetPanel().myOperationForm IsNot Nothing)
        Assert.Equal("d1", f.GetResultViewer().GetPanel().myOperationForm.Text)
        f.GetResultViewer().GetPanel().myOperationForm.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub SheetMenuAlwaysOnTopSetsTheFormAndItsInfo()
        Dim f As frmResultForm = Open("常に最前面に表示=No" & vbLf)
        ' Clearing TopMost first lets the menu click's effect be seen.
        f.TopMost = False ' as Timer1 leaves it
        f.GetResultViewer().GetPanel().search_by_name("d1").ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "常に手前に表示").PerformClick()
        Assert.True(f.TopMost)
        f.Close()
        Assert.Contains("常に最前面に表示=Yes", File.ReadAllText(Path.Combine(dir, "my.txt")))
    End Sub

    <Fact>
    Public Sub ResultViewerRowsSplittersRemoveAndSave()
        Dim f As frmResultForm = Open("ChartDevNum=2" & vbLf)
        Dim v As ResultViewer = f.GetResultViewer()
        Dim c() As ChartViewer = Plot(f, "g1", "g2", "g3")
        ' two charts a row: g3 starts a second row, its column as wide as g1's
        Assert.Equal(2, v.GetChartSet().Controls.OfType(Of ChartStepControl)().Count())
        ' With two charts per row, g3 opens a second row with the same width as g1.
        Assert.Equal(c(0).Width, c(2).Width)
        Dim rows = v.GetChartSet().Controls.OfType(Of ChartStepControl)().ToArray()
        Dim sp As Splitter = rows(0).Controls(0).Controls.OfType(Of Splitter)().First()
        sp.SplitPosition = 150
        ' Raises the moved event as a drag would. The row's handler must carry g1's new width to
        ' the row below.
        GetType(Splitter).GetMethod("OnSplitterMoved", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(sp, {New SplitterEventArgs(0, 0, 150, 0)})
        Assert.Equal(c(0).Parent.Width, c(2).Parent.Width)
        v.saveChart("g2", Path.Combine(dir, "g2.png"), 120, 160)
        ' The saved image is 160 pixels wide.
        Assert.Equal(160, Drawing.Image.FromFile(Path.Combine(dir, "g2.png")).Width)
        v.removeChart("g2")
        ' Removing a chart keeps the order of the others.
        Assert.Equal({"g1", "g3"}, v.GetChartSet().GetChartList().Cast(Of ChartViewer).Select(Function(x) x.Name))
        f.Close()
    End Sub

    <Fact>
    Public Sub ResultViewerNewChartFromSheetMenu()
        Dim f As frmResultForm = Open("")
        Dim v As ResultViewer = f.GetResultViewer()
        WhileModal("ChartBaseSettingDialog", Sub(d)
                                                 ' Sets the 選択列 cell of grid row 1 to "y", then runs
                                                 ' the dialog. The new chart's layer gets YCol y.
                                                 CType(d.Controls.Find("ColSelectGrid", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid).Rows(1).Cells("選択列").Value = "y"
                                                 Click(d, "Exec_Button")
                                             End Sub, Sub() v.GetPanel().search_by_name("d1").ContextMenu1.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Text = "新規チャート作成").PerformClick())
        Dim c As ChartViewer = v.GetChartSet().GetChartList().Cast(Of ChartViewer)().Single()
        Assert.Equal("y", c.Blocks(0).Layers(0).PropertyBag.Hash("YCol"))
        f.Close()
    End Sub

    <Fact>
    Public Sub ResultViewerToolbarSheetToggleAndInfoCopy()
        Dim f As frmResultForm = Open("")
        Dim v As ResultViewer = f.GetResultViewer()
        Plot(f, "g1")
        ' The toolbar sits beside the chart set in the chart set's parent.
        Dim tb As ChartToolBar = v.GetChartSet().Parent.Controls.OfType(Of ChartToolBar)().First()
        ' Sets Pushed before raising the click by reflection, as a toggle press of a real button
        ' would.
        Dim click = Sub(icon As ChartToolBar.CustomIcon, pushed As Boolean)
                        Dim b As ToolBarButton = tb.Buttons.Cast(Of ToolBarButton)().First(Function(x) x.ImageIndex = icon)
                        b.Pushed = pushed
                        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tb, {New ToolBarButtonClickEventArgs(b)})
                    End Sub
        Dim split As Integer = v.SplitterPosition
        ' Pushing SettingBack hides the sheet panel, leaving only the charts.
        click(ChartToolBar.CustomIcon.SettingBack, True)
        Assert.False(v.GetPanel().Visible)
        ' Chart-only straight to sheet-only and back shows the side asked for, and both come back at the old split.
        v.ChangeViewMode(ViewMode.showOnlySheet)
        Assert.True(v.GetPanel().Visible)
        v.ChangeViewMode(ViewMode.showOnlyChart)
        Assert.True(v.GetChartSet().Visible)
        v.ChangeViewMode(ViewMode.showBoth)
        ' Returning to both views brings back the split that was in place before the switches.
        Assert.Equal(split, v.SplitterPosition)
        v.ChangeViewMode(ViewMode.showOnlyChart)
        click(ChartToolBar.CustomIcon.SettingBack, False)
        Assert.True(v.GetPanel().Visible)
        ' The Info button copies the chart settings, which begin with the plot.ini function line,
        ' to the clipboard.
        click(ChartToolBar.CustomIcon.Info, True)
        Assert.Contains("function=グラフ表示", Clipboard.GetText())
        f.Close()
    End Sub

    <Fact>
    Public Sub ChartMenuMagnifyAndDevNumDialog()
        Dim f As frmResultForm = Open("")
        Dim cvc As ChartsViewerControl = f.GetResultViewer().GetChartSet()
        Dim c() As ChartViewer = Plot(f, "g1", "g2", "g3")
        ChartMenu(cvc, c(1), "拡大表示")
        ' Magnify moves the chart into its own form, and closing that form returns it to the
        ' result form.
        Assert.IsType(Of ChartMagnifyForm)(c(1).FindForm())
        c(1).FindForm().Close()
        Assert.Same(f, c(1).FindForm())
        WhileModal("DevNumChangeDialog", Sub(d)
                                             ' devNum is set late-bound through Object.
                                             CType(d, Object).devNum = 3
                                             Click(d, "Exec_Button")
                                         End Sub, Sub() ChartMenu(cvc, c(1), "分割数の変更"))
        Assert.Equal(3, cvc.DevNum)
        ' With three charts per row, all three charts fit one row.
        Assert.Single(cvc.Controls.OfType(Of ChartStepControl)())
        f.Close()
    End Sub
End Class

Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Xunit
Imports Viewer
Imports VMStudio

' 013_Viewer: each command through clsStart.processMsg, its fields joined with LF as the monitor's
' TextBox hands them on, on a clsStart with its frmMonitor set up as Module1.Main sets them up.
' Commands that end the program (show then the user's close, showDialog, run, disconnect) run the
' program itself under the sender stand-in.
Public Class ViewerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp directory, so the data, info and answer files of
    ''' different tests never share paths; Dispose deletes it with everything written there.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "vw" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Every command in these tests goes through processMsg on this one clsStart, and Loaded reads
    ''' the form it builds from its private m_mainForm.
    ''' </summary>
    Private ReadOnly v As New clsStart

    Public Sub New()
        Directory.CreateDirectory(dir)
        ' The prices 1.5, 2 and 4 matter: the script in AddByScript keeps rows with price below 3,
        ' so A and B survive and C is dropped.
        Write("sales.csv", "name,kind,price,qty", "A,x,1.5,2", "B,y,2,3", "C,x,4,1")
        Write("more.csv", "name,kind,price,qty", "E,x,3,7")
        ' Points the command directory at the test binaries and both the temp and user-root
        ' directories at dir, so files the program writes land where Dispose removes them.
        Write("sys.txt", "==systemCmd==", AppDomain.CurrentDomain.BaseDirectory, "==systemTemp==", dir, "==systemUserRoot==", dir)
        ' Gives the caption that LoadViewerReadsScreenDefinitionAndSheet expects, and the line
        ' that test checks through the panel's m_doHandling.
        Write("scrn.txt", "Screen Title=売上", "データ操作を行う=Yes")
        ' Describes a line chart of qty against price; AddPlotAddsChartAndShowsChartArea reads
        ' these three properties back from the first layer.
        Write("plot.ini", "function=グラフ表示", "Chart().Blocks.Block().Layers.Layer().Properties(ChartType)=Line",
              "Chart().Blocks.Block().Layers.Layer().Properties(XCol)=price", "Chart().Blocks.Block().Layers.Layer().Properties(YCol)=qty")
        ' The monitor and its link back to v are set before any test sends a command, in the order
        ' the class comment says Module1.Main uses.
        v.monitor = New frmMonitor
        v.monitor.m_ctlMsgMod = v
        v.monitor.Size = New Size(1, 1)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ' Shift-JIS, as the info readers read them (the data-handling file is the panel's own, UTF-8).
    Private Sub Write(ByVal name As String, ByVal ParamArray lines() As String)
        ' Every line, the last one too, ends in CRLF, so each file ends in a line break.
        File.WriteAllText(P(name), String.Join(vbCrLf, lines) & vbCrLf, If(name.EndsWith(".info"), New UTF8Encoding(False), Encoding.GetEncoding("shift-jis")))
    End Sub

    Private Function P(ByVal name As String) As String
        Return Path.Combine(dir, name)
    End Function

    Private Function LoadFields() As String
        ' The LoadViewer fields in order: command, sheet path, sheet name, SSDI, system file, the
        ' info file the viewer writes (my.txt, later checked as m_myInfoFile) and the screen
        ' definition.
        Return String.Join(vbLf, {"LoadViewer", P("sales.csv"), "sales", "SSDI", P("sys.txt"), P("my.txt"), P("scrn.txt")})
    End Function

    Private Sub Send(ByVal ParamArray fields() As String)
        ' Fields are joined with LF alone, the way the monitor's TextBox passes them on, so no
        ' field may itself contain an LF.
        v.processMsg(String.Join(vbLf, fields))
    End Sub

    Private Function Loaded() As frmResultForm
        v.processMsg(LoadFields())
        ' Reflection is needed because the tests want the form LoadViewer created, and the test
        ' code gets it from no other member.
        Return GetType(clsStart).GetField("m_mainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(v)
    End Function

    Private Shared Function Sheet(ByVal f As frmResultForm, ByVal name As String) As vmstudioDataViewer.clsViewerInfo
        ' Tests rely on this giving Nothing for a name with no sheet, as the Assert.Null checks
        ' after rename and close show.
        Return f.GetResultViewer().GetPanel().search_vInfo_by_name(name)
    End Function

    Private Shared Function Charts(ByVal f As frmResultForm) As String()
        ' Names come in chart-list order, so a test can check the set of charts and their order in
        ' one comparison.
        Return f.GetResultViewer().GetChartSet().GetChartList().Cast(Of ResultView.ChartViewer)().Select(Function(c) c.Name).ToArray()
    End Function

    ' The program under the sender stand-in, its answer file in dir; gives the sender's output.
    Private Function Run(ByVal commands As String, Optional ByVal traced As String = "", Optional ByVal seconds As Integer = 60) As String
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        ' With traced "X" the arguments read --trace=M:X followed by the quoted MessageSender.exe
        ' path and the quoted hwnd.txt path; with no trace only the two quoted paths are passed.
        Dim psi As New ProcessStartInfo("mono", If(traced = "", "", "--trace=M:" & traced & " ") & """" & Path.Combine(bin, "MessageSender.exe") & """ """ & P("hwnd.txt") & """")
        ' The sender takes the program to start from SENDER_PROGRAM, here the Viewer.exe beside
        ' the test binaries.
        psi.EnvironmentVariables("SENDER_PROGRAM") = Path.Combine(bin, "Viewer.exe")
        ' Shell execution must be off for the redirected streams and the environment variable to
        ' apply.
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        psi.StandardOutputEncoding = Encoding.UTF8
        Dim proc As Process = Process.Start(psi)
        proc.StandardInput.Write(commands)
        ' Closing input after writing every command lets the sender see the end of its command
        ' list.
        proc.StandardInput.Close()
        Dim out As New StringBuilder
        ' Output is drained on another task while the test waits, so a full output pipe cannot
        ' hold the child back until the timeout.
        Dim reader = Threading.Tasks.Task.Run(Sub() out.Append(proc.StandardOutput.ReadToEnd()))
        ' The suffix "(killed)" or "(exit N)" lets each test tell a timeout from a normal exit
        ' with EndsWith.
        If Not proc.WaitForExit(seconds * 1000) Then
            proc.Kill()
            reader.Wait()
            Return out.ToString() & "(killed)"
        End If
        reader.Wait()
        Return out.ToString() & "(exit " & proc.ExitCode & ")"
    End Function

    <Fact>
    Public Sub LoadViewerReadsScreenDefinitionAndSheet()
        Dim f As frmResultForm = Loaded()
        Assert.Equal("売上", f.Text)
        ' The name column comes back in file order, A then B then C.
        Assert.Equal("A,B,C", String.Join(",", Sheet(f, "sales").body.GetOneColQuick("name").Cast(Of Object)()))
        Assert.True(f.GetResultViewer().GetPanel().m_doHandling)
        Assert.Equal(P("my.txt"), f.GetResultViewer().m_myInfoFile)
    End Sub

    <Fact>
    Public Sub AddLoadsSheetWithItsFont()
        Dim f As frmResultForm = Loaded()
        ' After path, name and SSDI come font name, size and style, which getPropValue returns as
        ' the three strings checked below.
        Send("add", P("more.csv"), "more", "SSDI", "Serif", "12", "Bold")
        Dim name As String = "", size As String = "", style As String = ""
        Sheet(f, "more").body.getPropValue(name, size, style)
        Assert.Equal("Serif,12,Bold", name & "," & size & "," & style)
    End Sub

    ' A data-handling info file that makes sales.cheap from sales.
    Private Sub AddByScript()
        ' The file name ends in .info, so Write stores it as UTF-8; the script keeps A (1.5) and B
        ' (2) and drops C (4) into sales.cheap.
        Write("handling.info", "sys_proc(1,table.sales,?result.sales.cheap);", "##======== Parameter for Process Icon ========",
              "function=データ操作.Script", "key=1", "##======== Script ========", "result=sel( table(""price"")<3,table);",
              "データ操作GUI定義=", "$$$start", "行選択", "入力シート名=sales", "出力シート名=sales.cheap", "$$$end", "必要な列名=", "$$$start", "$$$end")
        Send("add_by_script", P("handling.info"))
    End Sub

    <Fact>
    Public Sub AddByScriptRunsDataHandlingInfoFile()
        Dim f As frmResultForm = Loaded()
        AddByScript()
        Assert.Equal("A,B", String.Join(",", Sheet(f, "sales.cheap").body.GetOneColQuick("name").Cast(Of Object)()))
    End Sub

    <Fact>
    Public Sub UpdateReloadsSheetFromNewPath()
        Dim f As frmResultForm = Loaded()
        ' The sheet keeps the name sales but its rows now come from more.csv, so only E remains.
        Send("update", P("more.csv"), "sales", "SSDI")
        Assert.Equal("E", String.Join(",", Sheet(f, "sales").body.GetOneColQuick("name").Cast(Of Object)()))
    End Sub

    <Fact>
    Public Sub RenameOneSheetRenames()
        Dim f As frmResultForm = Loaded()
        Send("add", P("more.csv"), "more", "SSDI", "Serif", "12", "Bold")
        Send("rename_one_sheet", "more", "extra")
        Assert.Null(Sheet(f, "more"))
        ' Renaming keeps the sheet's source path.
        Assert.Equal(P("more.csv"), Sheet(f, "extra").sheetPath)
    End Sub

    <Fact>
    Public Sub SelectBringsSheetToFront()
        Dim f As frmResultForm = Loaded()
        Send("add", P("more.csv"), "more", "SSDI", "Serif", "12", "Bold")
        Send("select", "-", "more")
        Dim page As Control = Sheet(f, "more").body.Parent
        Assert.Same(page, CType(page.Parent, TabControl).SelectedTab)
    End Sub

    <Fact>
    Public Sub FontSetsSheetFont()
        Dim f As frmResultForm = Loaded()
        Send("font", "-", "sales", "-", "Serif", "14", "Italic")
        Dim name As String = "", size As String = "", style As String = ""
        Sheet(f, "sales").body.getPropValue(name, size, style)
        Assert.Equal("Serif,14,Italic", name & "," & size & "," & style)
        ' The cells draw in it, on rows that hold it (Mono draws no text that its row can't hold).
        Dim row As DataGridViewRow = Sheet(f, "sales").body.Controls.OfType(Of DataGridView)().Single().Rows(0)
        Dim cellFont As Font = row.Cells(0).InheritedStyle.Font
        Assert.Equal("14,Italic", cellFont.Size & "," & cellFont.Style.ToString())
        Assert.True(row.Height > cellFont.Height)
    End Sub

    <Fact>
    Public Sub TitleSetsCaptionOnceLoaded()
        ' No form exists yet; this only has to pass without throwing before LoadViewer runs.
        Send("title", "-", "early")
        Dim f As frmResultForm = Loaded()
        Send("title", "-", "売上 (更新)")
        Assert.Equal("売上 (更新)", f.Text)
    End Sub

    <Fact>
    Public Sub CloseClosesSheetAndItsTabButNotItsSourceNorTheLast()
        Dim f As frmResultForm = Loaded()
        Send("add", P("more.csv"), "more", "SSDI", "Serif", "12", "Bold")
        AddByScript()
        ' sales.cheap was made from sales; closing it leaves sales open.
        Send("close", "sales.cheap")
        Assert.NotNull(Sheet(f, "sales"))
        Send("close", "more")
        Assert.Null(Sheet(f, "more"))
        Dim tabs As TabControl = f.GetResultViewer().GetPanel().Controls.OfType(Of vmsDataViewerPanel.ViewerByTabs.ctlViewerByTabs)().Single().Controls.OfType(Of TabControl)().Single()
        Assert.Equal({"sales"}, tabs.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text))
        ' sales is now the only sheet, so this close leaves it in place.
        Send("close", "sales")
        Assert.NotNull(Sheet(f, "sales"))
    End Sub

    <Fact>
    Public Sub AddPlotAddsChartAndShowsChartArea()
        Dim f As frmResultForm = Loaded()
        Send("add_plot", "sales", "g1", P("plot.ini"))
        Assert.Equal({"g1"}, Charts(f))
        Dim layer As ResultView.ChartLayer = f.GetResultViewer().GetChartSet().GetChartList()(0).Blocks(0).Layers(0)
        ' ChartType prints as its enum name, giving "Line,price,qty".
        Assert.Equal("Line,price,qty", layer.ChartType.ToString() & "," & layer.XCol & "," & layer.YCol)
        ' The form starts sheet-only (the sheet splitter locked); a chart unlocks it.
        Assert.True(f.GetResultViewer().GetPanel().Parent.Controls.OfType(Of Splitter)().Single().Enabled)
    End Sub

    <Fact>
    Public Sub SavePlotWritesImageOfGivenSize()
        Loaded()
        Send("add_plot", "sales", "g1", P("plot.ini"))
        ' Height comes before width: 120 then 160 yields an image 160 wide and 120 high.
        Send("save_plot", "g1", P("g1.png"), "120", "160")
        Assert.Equal(New Size(160, 120), Image.FromFile(P("g1.png")).Size)
    End Sub

    <Fact>
    Public Sub RemovePlotRemovesChart()
        Dim f As frmResultForm = Loaded()
        Send("add_plot", "sales", "g1", P("plot.ini"))
        Send("add_plot", "sales", "g2", P("plot.ini"))
        Send("remove_plot", "g2")
        Assert.Equal({"g1"}, Charts(f))
    End Sub

    <Fact>
    Public Sub ShortCommandThrowsUnknownIsIgnored()
        Dim f As frmResultForm = Loaded()
        ' Given only the sheet name, update reads past the end of its fields and the
        ' IndexOutOfRangeException reaches the caller.
        Assert.Throws(Of IndexOutOfRangeException)(Sub() Send("update", "sales"))
        ' An unknown command changes nothing: the sheet list is still just sales.
        Send("no_such_command", "x")
        Assert.Equal("sales", String.Join(",", f.GetResultViewer().GetPanel().GetViewerInfoSet().Cast(Of vmstudioDataViewer.clsViewerInfo)().Select(Function(s) s.sheetName)))
    End Sub

    <Fact>
    Public Sub ShowThenUserCloseWritesInfoAndOutputDefinitionFiles()
        ' Commands are separated by an empty line; the final line, starting with #, is addressed
        ' to the sender and closes the window captioned 売上, ending the program.
        Dim out As String = Run(LoadFields() & vbLf & vbLf & "show" & vbLf & vbLf & "title" & vbLf & "-" & vbLf & "dropped" & vbLf & vbLf & "#close 売上")
        Assert.EndsWith("(exit 0)", out)
        ' The answer file named on the sender's command line must hold a nonzero integer.
        Assert.NotEqual(0, CInt(File.ReadAllText(P("hwnd.txt"))))
        Dim info As String = File.ReadAllText(P("my.txt"))
        Assert.Contains("vmsViewerNo=new_viewer(""売上"",table.sales,""sales"",1);", info)
        Assert.Contains("viewer(""show"",vmsViewerNo);", info)
        ' A second file, the info path with A appended, gets three lines: 1, the sheet name and 0.
        Assert.Equal({"1", "sales", "0"}, File.ReadAllLines(P("my.txtA")))
    End Sub

    <Fact>
    Public Sub ShowDialogOpensModalWithDataHandling()
        ' The modal dialog never returns, so the run is killed after 10 seconds; the trace proves
        ' launchDataHandling was entered first.
        Dim out As String = Run(LoadFields() & vbLf & vbLf & "showDialog" & vbLf & P("out.def"), "vmsDataViewerPanel.clsDataViewerPanel:launchDataHandling", 10)
        Assert.Contains("ENTER: vmsDataViewerPanel.clsDataViewerPanel:launchDataHandling", out)
        Assert.EndsWith("(killed)", out)
    End Sub

    <Theory>
    <InlineData("run")>
    <InlineData("disconnect")>
    Public Sub RunAndDisconnectEndProgram(ByVal cmd As String)
        ' Either command ends the program with exit code 0 although a title command still follows
        ' it.
        Assert.EndsWith("(exit 0)", Run(LoadFields() & vbLf & vbLf & cmd & vbLf & vbLf & "title" & vbLf & "-" & vbLf & "late"))
    End Sub
End Class

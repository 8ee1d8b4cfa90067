Imports System.IO
Imports System.Text
Imports Xunit
Imports StudioHost

' The jobs of 008 (file list) and 014 (aggregate), each driven by the studio-host stand-in through
' the plug-in's own start class, and the rules and messages they rest on.
Public Class PluginFileAggregateTests
    ''' <summary>
    ''' Three columns and two rows; Put writes this when no text is given.
    ''' </summary>
    Private Const Sheet As String = "shop,qty,price" & vbLf & "A,3,1.5" & vbLf & "B,5,2.25"
    ''' <summary>
    ''' Unique per test instance; nothing here deletes it.
    ''' </summary>
    Private ReadOnly m_dir As String = Path.Combine(Path.GetTempPath(), "plugfa" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Creates any folders a nested name such as "pick/data/jan.vdt" needs and returns the full
    ''' path.
    ''' </summary>
    Private Function Put(name As String, Optional text As String = Sheet) As String
        Dim f = Path.Combine(m_dir, name)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, text)
        Return f
    End Function

    Private Function Drive(progId As String, key As Short, inputs As String(), action As String, ParamArray steps As String()) As Host
        ' The host works in m_dir/node with the given node key, no parent keys and the given input
        ' paths.
        Dim h As New Host(Path.Combine(m_dir, "node"), key, {}, inputs)
        ' An empty step list is passed as Nothing rather than an empty list.
        h.Drive(progId, action, If(steps.Length = 0, Nothing, steps.ToList))
        Return h
    End Function

    ''' <summary>The steps that browse to folder and take the first entry the dialog lists there.</summary>
    Private Function Browse(folder As String) As String()
        ' Joins with "/", so Browse("/pick") yields a doubled separator, which the dialog must
        ' accept.
        Return {"ButtonRef", "ComboBoxShowFolder=" & m_dir & "/" & folder, "ButtonMove", "ButtonOK"}
    End Function

    Private Function NodeFile(name As String) As String()
        ' Node files are read as Shift_JIS so their Japanese column names compare equal.
        Return File.ReadAllLines(Path.Combine(m_dir, "node", name), Encoding.GetEncoding("shift_jis"))
    End Function

    <Fact>
    Public Sub Job008_FileList_FromConnectedInputs()
        Dim a = Put("a.vdt"), b = Put("b.vdt")
        Dim h = Drive("bd_file2list.clsStart", 8, {a, b}, "run")
        ' Inputs appear in connection order inside rbind, each after the first prefixed by a
        ' comma. CR is stripped so the comparison ignores line-end style.
        Assert.Equal("fileList = rbind(" & vbLf & """" & a & """" & vbLf & ",""" & b & """" & vbLf & ");" & vbLf &
                     "result(""vdtFiles"") = fileList;" & vbLf, h.Scripts.Single.Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub Job008_FileList_FromDialog_AddCheckDelete()
        Dim jan = Put("pick/data/jan.vdt"), feb = Put("pick/data/feb.vdt")
        Put("pick/data/feb.summary.vdt", "n" & vbLf & "2")
        Put("other/bad.vdt", "shop,qty" & vbLf & "A,3")
        Put("none/txt/readme.txt", "x")
        ' The dialog reopens on the root it was left at, and takes a path with a doubled separator.
        Dim steps As New List(Of String) From {"ButtonOK", "ButtonRef", "ComboBoxShowFolder=" & Path.Combine(m_dir, "missing"), "ButtonMove", "ButtonCancel",
                                               "ButtonRef", "ComboBoxShowFolder=/", "ButtonMove", "ButtonCancel"}
        ' The only entry under "none" is a folder holding a .txt file, which brings the third
        ' message.
        steps.AddRange(Browse("none"))
        ' Takes the data folder, adding jan and feb but not the summary file.
        steps.AddRange(Browse("/pick"))
        ' bad.vdt has two columns against the listed files' three, which brings the column-count
        ' message.
        steps.AddRange(Browse("other"))
        steps.AddRange({"ButtonOK", "TreeView1:1,Delete", "ButtonOK"})
        Dim h = Drive("bd_file2list.clsStart", 8, {}, "show", steps.ToArray)
        ' OK with nothing chosen gives the first message, and the missing folder gives the second.
        ' The "/" round closes with no message.
        Assert.Equal({"1つ以上のファイルを選択してください。",
                      "フォルダの指定が正しくありません。",
                      ".data.vdt形式のファイルと.data.vdt形式のファイルを含むフォルダのみが選択可能です",
                      "「" & feb & "」と「" & Path.Combine(m_dir, "other/bad.vdt") & "」の列数が一致しません。"}.ToList,
                     h.Boxes.Select(Function(m) m.Replace(jan, feb)).ToList)
        Dim script = h.Scripts.Single
        Assert.Contains("""" & jan & """", script)
        Assert.Contains("""" & feb & """", script)
        ' Neither the summary file beside the picked files nor the refused bad.vdt reaches the
        ' script.
        Assert.DoesNotContain("summary", script)
        Assert.DoesNotContain("bad.vdt", script)
    End Sub

    <Fact>
    Public Sub Job008_DialogCancelled_WritesNoScript()
        Dim h = Drive("bd_file2list.clsStart", 8, {}, "show", "ButtonCancel")
        ' A cancelled dialog writes no script, and the host logs show as returning False.
        Assert.Empty(h.Scripts)
        Assert.Contains("host: show returned False, paramFormCancelIsPushed False", h.Messages)
    End Sub

    <Fact>
    Public Sub Job014_Aggregate_NamesScriptIfo_RestoredOnNextLoad()
        Dim t = Put("sales.csv", "shop,qty,price,w" & vbLf & "A,3,1.5,1" & vbLf & "B,5,2.25,2")
        ' statistics: sum for every column (select-all row), count for qty; key shop; weight w
        Dim h = Drive("vmsAggregate.clsStartVmsAggregate", 14, {t}, "show", "ButtonOK", "DataGridViewTarget:0,2", "DataGridViewTarget:1,1",
                      "CheckedListBoxKey=0", "ComboBoxWeight=3", "ButtonOK")
        ' Only the first OK, pressed before any statistic was chosen, raises a message.
        Assert.Equal("集計項目を１つ以上選択してください。", h.Boxes.Single)
        Dim script = NodeFile("vdmNode14.tmp1")
        Assert.Contains("filePath = """ & t & """;", script)
        Assert.Contains("weightColName = ""w"";", script)
        ' Target columns are the numeric ones, in sheet order.
        Assert.Equal({"targetColName", "qty", "price", "w"}, NodeFile("vdmNode14.tmp2"))
        Assert.Equal({"keyColName", "shop"}, NodeFile("vdmNode14.tmp3"))
        ' The key comes first, then one column per chosen statistic, named column.statistic, count
        ' before sum.
        Assert.Equal({"resultColName", "shop", "qty.件数", "qty.合計", "price.合計", "w.合計"}, NodeFile("vdmNode14.tmp5"))
        Dim ifo = File.ReadAllLines(Path.Combine(m_dir, "node", "vdmNode14.result.ifo"))
        For Each line In {"集計選択列1" & vbTab & "1,0,0", "集計選択列2" & vbTab & "1,1,1", "集計選択列3" & vbTab & "0,0,0", "キーインデックス" & vbTab & "0", "重み列インデックス" & vbTab & "3"}
            Assert.Contains(line, ifo)
        Next

        ' Reloading the same input restores the saved choices, so a bare OK passes with no
        ' message. It rewrites the same ifo and the same result columns.
        Dim again = Drive("vmsAggregate.clsStartVmsAggregate", 14, {t}, "show", "ButtonOK")
        Assert.Empty(again.Boxes)
        Assert.Equal(ifo, File.ReadAllLines(Path.Combine(m_dir, "node", "vdmNode14.result.ifo")))
        Assert.Equal({"resultColName", "shop", "qty.件数", "qty.合計", "price.合計", "w.合計"}, NodeFile("vdmNode14.tmp5"))
    End Sub

    <Fact>
    Public Sub Job014_ColumnTypes_DecideTargetKeyAndWeight()
        ' Builds the host directly and calls loadObject without the dialog, so the controls'
        ' contents can be inspected.
        Dim h As New Host(Path.Combine(m_dir, "node"), 14, {}, {Put("t.csv", "s,i,r" & vbLf & "a,1,1.5")})
        Dim f As New vmsAggregate.frmVmsAggregate
        Assert.True(f.loadObject(h))
        Dim grid = DirectCast(f.Controls.Find("DataGridViewTarget", True)(0), DataGridView)
        ' The target grid offers a select-all row, then only the numeric columns.
        Assert.Equal({"全選択", "i<整数>", "r<実数>"}, grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
        ' Key candidates are text and integer columns, so the real column r is left out.
        Assert.Equal({"s<文字>", "i<整数>"}, DirectCast(f.Controls.Find("CheckedListBoxKey", True)(0), CheckedListBox).Items.Cast(Of String))
        ' Weight choices are "なし" followed by the numeric columns.
        Assert.Equal({"なし", "i<整数>", "r<実数>"}, DirectCast(f.Controls.Find("ComboBoxWeight", True)(0), ComboBox).Items.Cast(Of String))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub Job014_UnreadableInput_RefusedWithMessage()
        Dim missing = Path.Combine(m_dir, "missing.csv")
        Dim h = Drive("vmsAggregate.clsStartVmsAggregate", 14, {missing}, "show", "ButtonCancel")
        ' An unreadable input is named in the message, and loadObject returns False, so the dialog
        ' never shows.
        Assert.StartsWith("「" & missing & "」からのファイル情報の読み込みに失敗しました。", h.Boxes.Single)
        Assert.Contains("host: loadObject returned False", h.Messages)
    End Sub
End Class

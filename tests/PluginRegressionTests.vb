Imports System.IO
Imports Xunit
Imports StudioHost

' The jobs of 005, 009, 003, 002 and 010, each driven by the studio-host stand-in through the
' plug-in's own start class, and the rules and messages they rest on.
Public Class PluginRegressionTests
    ''' <summary>
    ''' Two rows of five columns. Two files of this sheet make a list table whose files agree.
    ''' </summary>
    Private Const ListSheet As String = "id,name,k,v,y" & vbLf & "1,a,10,1.5,3" & vbLf & "2,b,11,2.5,4"
    ''' <summary>
    ''' Name and type-code pairs. The codes follow the sheet's values: the text column gets 1,
    ''' whole-number columns 2 and the decimal column 3.
    ''' </summary>
    Private Const ListFormat As String = "id, 2,name, 1,k, 2,v, 3,y, 2"
    ''' <summary>
    ''' y holds decimals, so its type code is 3, as LearnerIfo009 records.
    ''' </summary>
    Private Const MatrixSheet As String = "name,x1,x2,y" & vbLf & "a,1,0.5,2.1" & vbLf & "b,2,1.5,3.9"
    Private ReadOnly m_dir As String = Path.Combine(Path.GetTempPath(), "plugreg" & Guid.NewGuid.ToString("N"))

    ''' <summary>Writes the sheets and the list table vdmNode&lt;key&gt;.result.vdt naming them.</summary>
    Private Function Table(key As Integer, ParamArray sheets As String()) As String
        Directory.CreateDirectory(m_dir)
        ' Sheet files are named by key and index, so tables for different nodes never overwrite
        ' each other.
        Dim names = sheets.Select(Function(s, i) Path.Combine(m_dir, "sheet" & key & "_" & i & ".csv")).ToArray
        For i = 0 To sheets.Length - 1
            File.WriteAllText(names(i), sheets(i))
        Next
        ' The list table holds one sheet path per line and is what a node receives as its input.
        Dim list = Path.Combine(m_dir, "vdmNode" & key & ".result.vdt")
        File.WriteAllLines(list, names)
        Return list
    End Function

    ''' <summary>
    ''' Writes a node's result.ifo directly, letting a later node read a learner's settings without
    ''' running that learner.
    ''' </summary>
    Private Sub Ifo(key As Integer, ParamArray lines As String())
        Directory.CreateDirectory(m_dir)
        File.WriteAllLines(Path.Combine(m_dir, "vdmNode" & key & ".result.ifo"), lines)
    End Sub

    Private Function ReadIfo(key As Integer) As String()
        Return File.ReadAllLines(Path.Combine(m_dir, "vdmNode" & key & ".result.ifo"))
    End Function

    Private Function Drive(progId As String, key As Short, parents As Short(), inputs As String(), action As String, ParamArray steps As String()) As Host
        Dim h As New Host(m_dir, key, parents, inputs)
        ' Unlike the other fixture's Drive, an empty step list is passed as an empty list.
        h.Drive(progId, action, steps.ToList)
        Return h
    End Function

    ''' <summary>The lines of the option file the node wrote: its temporary file holding status_file.</summary>
    Private Function OptionFile(key As Integer) As String()
        ' Among all vdmNode<key>.tmp* files, picks the one with a status_file line. Single throws
        ' if none or more than one has it.
        Return Directory.GetFiles(m_dir, "vdmNode" & key & ".tmp*").Select(Function(f) File.ReadAllLines(f)).Single(Function(t) t.Any(Function(l) l.StartsWith("status_file")))
    End Function

    Private Sub LearnerIfo005(key As Integer)
        ' Holds the same roles Job005 records (ID 0, target 4, key 1, value 3) and names the
        ' predictor class.
        Ifo(key, "入力データ形式" & vbTab & ListFormat, "ID列" & vbTab & " 0", "目的変数列" & vbTab & " 4", "Key列" & vbTab & " 1", "Value列" & vbTab & " 3", "_PREDICTORCLASS" & vbTab & "bd_linreg_list_predict.clsStart")
    End Sub

    Private Sub LearnerIfo009(key As Integer, Optional tester As String = "bd_linreg_matrix_test.clsStart")
        ' Target column 3 with explanatory column 1. The tester class can be changed to test the
        ' refusal when it does not match.
        Ifo(key, "入力データ形式" & vbTab & "name, 1,x1, 2,x2, 3,y, 3", "目的変数" & vbTab & " 3", "説明変数" & vbTab & " 1", "_TESTERCLASS" & vbTab & tester)
    End Sub

    <Fact>
    Public Sub Job005_LearnListRegression_WritesRolesAndRestoresThemOnNextLoad()
        Dim t = Table(1, ListSheet, ListSheet)
        ' Grid cells are row and column: the row is the sheet column, and grid columns 2 to 5 are
        ' the ID, target, key and value roles, per the asserts below. The first OK, pressed with
        ' no roles set, lists 識別子列 among the missing ones.
        Dim h = Drive("bd_linreg_list.clsStart", 5, {1S}, {t}, "show", "FrmOKButton", "FrmGridView:0,2", "FrmGridView:4,3", "FrmGridView:1,4", "FrmGridView:3,5", "FrmOKButton")
        Assert.Contains("- 識別子列", h.Boxes.Single)
        Assert.Contains("filename=""" & t & """", h.Scripts.Single)
        Dim opt = OptionFile(5)
        ' actual_types lists one tab-separated type code per column, the same codes as ListFormat.
        For Each line In {"id_col" & vbTab & " 0", "target_col" & vbTab & " 4", "key_col" & vbTab & " 1", "value_col" & vbTab & " 3", "actual_types" & vbTab & " 2" & vbTab & " 1" & vbTab & " 2" & vbTab & " 3" & vbTab & " 2"}
            Assert.Contains(line, opt)
        Next
        Assert.Contains("入力データ形式" & vbTab & ListFormat, ReadIfo(5))
        Assert.Contains("_PREDICTORCLASS" & vbTab & "bd_linreg_list_predict.clsStart", ReadIfo(5))

        ' Reloading the same table restores all four roles, so OK passes with no message and
        ' writes one script.
        Dim again = Drive("bd_linreg_list.clsStart", 5, {1S}, {t}, "show", "FrmOKButton")
        Assert.Empty(again.Boxes)
        Assert.Single(again.Scripts)
        Assert.Contains("Key列" & vbTab & " 1", ReadIfo(5))
    End Sub

    <Fact>
    Public Sub Job005_RoleRules_TypeRowAndReclick()
        Dim t = Table(1, ListSheet)
        ' a second role on row 0, a string target, a real ID and a real key are refused; moving the ID
        ' to row 2 frees row 0 for the key; a second click clears the value role.
        Dim h = Drive("bd_linreg_list.clsStart", 5, {1S}, {t}, "show", "FrmGridView:0,2", "FrmGridView:4,3", "FrmGridView:0,3",
                      "FrmGridView:1,3", "FrmGridView:2,2", "FrmGridView:3,2", "FrmGridView:0,4", "FrmGridView:3,4",
                      "FrmGridView:3,5", "FrmGridView:3,5", "FrmOKButton", "FrmGridView:3,5", "FrmOKButton")
        ' Only the OK pressed after the value role was cleared raises a message.
        Assert.Equal("以下の列が指定されていません。" & vbCrLf & "- Value列", h.Boxes.Single)
        Dim ifoText = ReadIfo(5)
        For Each line In {"ID列" & vbTab & " 2", "目的変数列" & vbTab & " 4", "Key列" & vbTab & " 0", "Value列" & vbTab & " 3"}
            Assert.Contains(line, ifoText)
        Next
    End Sub

    ''' <summary>
    ''' Cases: two columns, three columns, a second sheet with fewer columns, and a second sheet
    ''' with the same count but a different last column name.
    ''' </summary>
    <Theory>
    <InlineData("id,y" & vbLf & "1,2.5", "", "合わせて 1列しか")>
    <InlineData("id,k,y" & vbLf & "1,2,3", "", "4列以上")>
    <InlineData(ListSheet, "id,name,k,v" & vbLf & "1,a,10,1.5", "列数が一致しません")>
    <InlineData(ListSheet, "id,name,k,v,z" & vbLf & "1,a,10,1.5,3", "列名または列型が一致しません")>
    Public Sub Job005_InputChecks_RefuseTheTable(sheet1 As String, sheet2 As String, message As String)
        ' An empty sheet2 means a list table of one file.
        Dim t = If(sheet2 = "", Table(1, sheet1), Table(1, sheet1, sheet2))
        Dim h = Drive("bd_linreg_list.clsStart", 5, {1S}, {t}, "show")
        Assert.Contains(message, h.Boxes.Single)
        Assert.Contains("host: loadObject returned False", h.Messages)
    End Sub

    <Fact>
    Public Sub Job009_LearnMatrixRegression_TargetAndExplanatory()
        Dim t = Table(1, MatrixSheet)
        ' Combo index 2 ends up as target column 3, y. The four clicks on rows 0 to 3 leave no
        ' explanatory column, as the first OK's message shows, and the next click on row 1 picks
        ' x1.
        Dim h = Drive("bd_linreg_matrix.clsStart", 2, {1S}, {t}, "show", "FrmObjectiveComboBox=2", "FrmGridView:0,2", "FrmGridView:1,2",
                      "FrmGridView:2,2", "FrmGridView:3,2", "FrmOKButton", "FrmGridView:1,2", "FrmOKButton")
        Assert.Equal("説明変数が選択されていません", h.Boxes.Single)
        Assert.Contains("filename=""" & t & """", h.Scripts.Single)
        Dim opt = OptionFile(2)
        Assert.Contains("target_var" & vbTab & " 3", opt)
        Assert.Contains("exp_vars" & vbTab & " 1", opt)
        Dim ifoText = ReadIfo(2)
        Assert.Contains("目的変数" & vbTab & " 3", ifoText)
        Assert.Contains("説明変数" & vbTab & " 1", ifoText)
        Assert.Contains("_TESTERCLASS" & vbTab & "bd_linreg_matrix_test.clsStart", ifoText)

        ' unchanged input: run recalculates with the restored choice instead of opening the dialog
        Dim again = Drive("bd_linreg_matrix.clsStart", 2, {1S}, {t}, "run")
        Assert.Single(again.Scripts)
        ' The recalculation rewrites the option file with x1 still as the only explanatory column.
        Assert.Contains("exp_vars" & vbTab & " 1", OptionFile(2))
    End Sub

    <Fact>
    Public Sub Job003_TestMatrixModel_FromLearnerAndData()
        Dim t = Table(1, MatrixSheet)
        LearnerIfo009(2)
        ' Parents are the learner 2 and then the data node 1. The first input path is the
        ' learner's result table, which need not exist, since the settings come from its ifo.
        Dim h = Drive("bd_linreg_matrix_test.clsStart", 3, {2S, 1S}, {Path.Combine(m_dir, "vdmNode2.result.vdt"), t}, "show", "FrmOKButton")
        Assert.Contains("filename=""" & t & """", h.Scripts.Single)
        ' A message ending in "paramFormCancelIsPushed False" must appear, meaning the OK was not
        ' treated as a cancel.
        Assert.Contains(h.Messages, Function(m) m.EndsWith("paramFormCancelIsPushed False"))
        Dim opt = OptionFile(3)
        Assert.Contains("target_var" & vbTab & " 3", opt)
        Assert.Contains("exp_vars" & vbTab & " 1", opt)
        ' The model file is the learner's result name with the .mod extension, under the same
        ' folder.
        Assert.Contains("model_org_file" & vbTab & m_dir & "/vdmNode2.result.mod", opt)
    End Sub

    ''' <summary>
    ''' Cases: only one connected node; a learner whose tester class is some other class; and a y
    ''' holding whole numbers where the learner recorded a real.
    ''' </summary>
    <Theory>
    <InlineData("1", "bd_linreg_matrix_test.clsStart", MatrixSheet, "接続しているアイコンが少なすぎます")>
    <InlineData("2,1", "other.clsStart", MatrixSheet, "予測モデルが見つかりません")>
    <InlineData("2,1", "bd_linreg_matrix_test.clsStart", "name,x1,x2,y" & vbLf & "a,1,0.5,2", "目的変数の型が不適切です")>
    Public Sub Job003_Checks_RefuseTheInputs(parents As String, tester As String, sheet As String, message As String)
        Dim t = Table(1, sheet)
        LearnerIfo009(2, tester)
        ' "2,1" becomes the parent keys {2, 1}.
        Dim h = Drive("bd_linreg_matrix_test.clsStart", 3, parents.Split(","c).Select(Function(s) CShort(s)).ToArray, {Path.Combine(m_dir, "vdmNode2.result.vdt"), t}, "show")
        Assert.Contains(h.Messages, Function(m) m.Contains(message))
        Assert.Contains("host: loadObject returned False", h.Messages)
    End Sub

    <Fact>
    Public Sub Job002_PredictWithListModel()
        Dim t = Table(4, ListSheet)
        LearnerIfo005(5)
        ' Run alone, with no dialog steps: the roles come from the learner's ifo written by
        ' LearnerIfo005.
        Dim h = Drive("bd_linreg_list_predict.clsStart", 6, {5S, 4S}, {Path.Combine(m_dir, "vdmNode5.result.vdt"), t}, "run")
        Assert.Contains("filename=""" & t & """", h.Scripts.Single)
        Dim opt = OptionFile(6)
        For Each line In {"id_col" & vbTab & " 0", "key_col" & vbTab & " 1", "value_col" & vbTab & " 3", "model_org_file" & vbTab & m_dir & "/vdmNode5.result.mod"}
            Assert.Contains(line, opt)
        Next
    End Sub

    ''' <summary>
    ''' Cases: the value column v is renamed w, and the ID column holds a decimal.
    ''' </summary>
    <Theory>
    <InlineData("id,name,k,w,y" & vbLf & "1,a,10,1.5,3", "value列が存在しません")>
    <InlineData("id,name,k,v,y" & vbLf & "1.5,a,10,1.5,3", "ID列「id」の型が不適切です")>
    Public Sub Job002_Checks_DataAgainstModel(sheet As String, message As String)
        Dim t = Table(4, sheet)
        LearnerIfo005(5)
        Dim h = Drive("bd_linreg_list_predict.clsStart", 6, {5S, 4S}, {Path.Combine(m_dir, "vdmNode5.result.vdt"), t}, "run")
        Assert.Contains(h.Messages, Function(m) m.Contains(message))
        ' A refused check writes no script at all.
        Assert.Empty(h.Scripts)
    End Sub

    <Fact>
    Public Sub Job010_PredictThroughConnectedLearner()
        Dim t = Table(4, ListSheet)
        LearnerIfo005(5)
        Dim h = Drive("bd_predict.clsStart", 7, {5S, 4S}, {Path.Combine(m_dir, "vdmNode5.result.vdt"), t}, "run")
        ' The script runs the predictor program named by the learner's _PREDICTORCLASS, and the
        ' roles reach its option file.
        Assert.Contains("bd_linreg_list_predict.exe", h.Scripts.Single)
        Assert.Contains("value_col" & vbTab & " 3", OptionFile(7))
    End Sub

    <Theory>
    <InlineData("4", "予測モデルが見つかりません")>
    <InlineData("5,8", "予測モデルが複数見つかりました")>
    Public Sub Job010_NeedsExactlyOneLearner(parents As String, message As String)
        Dim t = Table(4, ListSheet)
        LearnerIfo005(5)
        LearnerIfo005(8)
        ' "4" connects only the data node. "5,8" connects two nodes that both carry learner ifos.
        ' Only the table is passed as input.
        Dim h = Drive("bd_predict.clsStart", 7, parents.Split(","c).Select(Function(s) CShort(s)).ToArray, {t}, "run")
        Assert.Contains(h.Messages, Function(m) m.Contains(message))
        Assert.Contains("host: loadObject returned False", h.Messages)
    End Sub
End Class

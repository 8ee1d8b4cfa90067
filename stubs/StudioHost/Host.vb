' Stand-in for the studio's main program (not in the repo) in its part as host of one node plug-in:
' it creates the node's start class by ProgId, hands itself over as vmsObj, drives initSet,
' loadObject, show or run and paramFormCancelIsPushed, and answers the vmsObj calls the plug-ins
' make over plain files. A sheet is comma-separated text with a title line (column types 1 string,
' 2 integer, 3 real from the values); a list table is a text file of sheet paths, one a line; the
' node's ifo file is key<TAB>value lines, vdmNode<key>.result.ifo in the node folder, beside its
' parents' ones and its outputs vdmNode<key>.<output name>.vdt. runScript only shows the script: the studio's script engine is not rebuilt.
Imports System.Reflection

Public Class Host
    Public m_ifoFile As String
    Public infoReader As Object = New InfoReader
    Public myCaptionName As String
    ''' <summary>Every line the node printed, and the text of every message box the host closed.</summary>
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Boxes As New List(Of String)
    Public ReadOnly Scripts As New List(Of String)
    Private ReadOnly m_folder As String, m_key As Short, m_parents As Short(), m_inputs As String()
    Private ReadOnly m_pending As New List(Of String)
    Private m_nTemp As Integer
    Private m_outputName As String() = {}
    Private m_steps As List(Of String)
    Private m_idle As Integer

    Public Sub New(folder As String, key As Short, parents As Short(), inputs As String())
        m_folder = Path.GetFullPath(folder)
        Directory.CreateDirectory(m_folder)
        m_key = key
        m_parents = parents
        m_inputs = inputs
        m_ifoFile = Path.Combine(m_folder, "vdmNode" & key & ".result.ifo")
        myCaptionName = "vdmNode" & key
    End Sub

    ''' <summary>
    ''' Creates the node and drives it: action "show" opens its dialog, "run" runs it, "load" stops
    ''' after loadObject. With steps (not Nothing) nobody is at the screen: a timer presses the
    ''' steps in the open dialog one by one, closes message boxes printing their text, and closes
    ''' the dialog when the steps are done.
    ''' </summary>
    Public Function Drive(progId As String, action As String, steps As List(Of String)) As Boolean
        Dim node As Object = CreateObject(progId)
        Dim timer As New Timer With {.Interval = 200}
        m_steps = steps
        AddHandler timer.Tick, AddressOf Tick
        If steps IsNot Nothing Then timer.Start()
        Try
            node.initSet(Me)
            Dim ok As Boolean = node.loadObject(Me)
            Say("host: loadObject returned " & ok)
            If Not ok Then Return False
            If action = "show" Then ok = node.show()
            If action = "run" Then ok = node.run()
            Say("host: " & action & " returned " & ok & ", paramFormCancelIsPushed " & node.paramFormCancelIsPushed())
            Return ok
        Finally
            timer.Dispose()
        End Try
    End Function

    Private Sub Tick(sender As Object, e As EventArgs)
        Dim top As Form = Nothing
        For Each f As Form In Application.OpenForms
            If f.Visible Then top = f
        Next
        If top Is Nothing Then Return
        If top.GetType.Name = "MessageBoxForm" Then
            Dim text = top.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(top)
            Boxes.Add(CStr(text))
            Say("host: message box closed: " & CStr(text))
            top.Close()
        ElseIf m_steps.Count > 0 Then
            Dim stepText = m_steps(0)
            m_steps.RemoveAt(0)
            m_idle = 0
            Say("host: press " & stepText)
            top.BeginInvoke(New Action(Sub() Press(top, stepText)))
        Else
            m_idle += 1
            If m_idle < 5 Then Return
            Say("host: closing " & top.Name)
            top.Close()
        End If
    End Sub

    ''' <summary>"Name" clicks a button or toggles a check box, "Name=v" sets a combo box's index or
    ''' a control's value or text or toggles item v of a checked list, "Name:r,c" clicks cell (r, c) of a
    ''' grid, "Name:i,Key" selects top node i of a tree and presses Key.</summary>
    Private Shared Sub Press(form As Form, stepText As String)
        Dim parts = stepText.Split({"="c, ":"c}, 2)
        Dim c As Control = form.Controls.Find(parts(0), True).FirstOrDefault
        If TypeOf c Is DataGridView Then
            Dim g = DirectCast(c, DataGridView), rc = parts(1).Split(","c)
            g.CurrentCell = g.Rows(CInt(rc(0))).Cells(CInt(rc(1)))
            GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New DataGridViewCellEventArgs(CInt(rc(1)), CInt(rc(0)))})
        ElseIf TypeOf c Is TreeView Then
            Dim t = DirectCast(c, TreeView), nk = parts(1).Split(","c)
            t.SelectedNode = t.Nodes(CInt(nk(0)))
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, {New KeyEventArgs(CType([Enum].Parse(GetType(Keys), nk(1)), Keys))})
        ElseIf TypeOf c Is CheckedListBox Then
            Dim l = DirectCast(c, CheckedListBox), i = CInt(parts(1))
            l.SetItemChecked(i, Not l.GetItemChecked(i))
        ElseIf TypeOf c Is CheckBox Then
            DirectCast(c, CheckBox).Checked = Not DirectCast(c, CheckBox).Checked
        ElseIf TypeOf c Is ComboBox AndAlso IsNumeric(parts(1)) Then
            DirectCast(c, ComboBox).SelectedIndex = CInt(parts(1))
        ElseIf TypeOf c Is NumericUpDown Then
            DirectCast(c, NumericUpDown).Value = CDec(parts(1))
        ElseIf parts.Length > 1 Then
            c.Text = parts(1)
        Else
            DirectCast(c, IButtonControl).PerformClick()
        End If
    End Sub

    Private Sub Say(msg As String)
        Messages.Add(msg)
        Console.WriteLine(msg)
    End Sub

    ' ---- the vmsObj members the plug-ins call ----

    Public ReadOnly Property m_vmsObj As Object
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property systemRoot As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)
        End Get
    End Property

    Public Sub setIOInfo(nInput As Integer, inputName() As String, inputChangeable As Boolean, nOutput As Integer, outputName() As String, outputChangeable As Boolean, iconImageName As String, helpContext As String)
        m_outputName = outputName
        Say("host: inputs " & String.Join(",", inputName.Take(nInput)) & "; outputs " & String.Join(",", outputName.Take(nOutput)) & "; icon " & iconImageName & "; help " & helpContext)
    End Sub

    Public Sub printMsgToVMS(msg As String)
        Say(msg)
    End Sub

    Public Function runScript(scriptFile As String) As Boolean
        ' 014 writes its script in Shift-JIS, the others in the default encoding (UTF-8 here).
        Dim text As String = File.ReadAllText(scriptFile)
        If text.Contains(ChrW(&HFFFD)) Then text = File.ReadAllText(scriptFile, System.Text.Encoding.GetEncoding("shift-jis"))
        Scripts.Add(text)
        Say("host: runScript " & scriptFile & vbLf & Scripts.Last)
        Return True
    End Function

    Public Sub showHelp(handle As Integer)
        Say("host: help asked")
    End Sub

    Public Function getInputVdtFile(i As Integer) As String
        Return If(i < m_inputs.Length, Path.GetFullPath(m_inputs(i)), "")
    End Function

    Public Function getOutputVdtFile(i As Integer) As String
        Return Path.Combine(m_folder, "vdmNode" & m_key & "." & m_outputName(i) & ".vdt")
    End Function

    ''' <summary>A new empty file, as a temporary file name is handed out.</summary>
    Public Function getOneTempFile() As String
        m_nTemp += 1
        Dim name = Path.Combine(m_folder, "vdmNode" & m_key & ".tmp" & m_nTemp)
        File.WriteAllText(name, "")
        Return name
    End Function

    Public Function getMyIconKey() As Short
        Return m_key
    End Function

    Public Function getMyParentIconKey(key As Short, ByRef n As Short, ByRef keys() As Short) As Boolean
        n = CShort(m_parents.Length)
        keys = CType(m_parents.Clone, Short())
        Return True
    End Function

    Public Function getMyRealInputTableNum(key As Short) As Integer
        Return m_inputs.Length
    End Function

    Public Function getMyInfoFile() As String
        Return m_ifoFile
    End Function

    ''' <summary>Reads key from the file m_ifoFile names; value is left alone when it is missing.</summary>
    Public Function readInfoMsg(key As String, ByRef value As String) As Boolean
        Dim r As New InfoReader
        If Not r.read_info_file(m_ifoFile) OrElse Not r.values.ContainsKey(key) Then Return False
        value = r.values(key)
        Return True
    End Function

    Public Sub writeInfoMsg(key As String, value As String)
        m_pending.Add(key & vbTab & value)
    End Sub

    ''' <summary>Writes the keys given since the last close to m_ifoFile, then n more lines.</summary>
    Public Sub writeInfoMsgClose(n As Integer, lines() As String)
        File.WriteAllLines(m_ifoFile, m_pending.Concat(lines.Take(n)))
        m_pending.Clear()
    End Sub

    ''' <summary>The list table's lines from row `first` on: the sheet paths and each sheet's column count.</summary>
    Public Function getDsColStringsAndCount(table As String, first As Integer, max As Integer, ByRef strings() As String, ByRef counts() As Integer) As Integer
        If Not File.Exists(table) Then Return 0
        strings = File.ReadAllLines(table).Where(Function(l) l.Trim <> "").Skip(first).Take(max).ToArray
        counts = strings.Select(Function(s) If(File.Exists(s), ReadSheet(s)(0).Length, 0)).ToArray
        If strings.Length = 0 Then strings = {""}
        Return strings.Length
    End Function

    Public Function getColStrInfo(table As String, ByRef idx As Integer, ByRef nrow As Integer, ByRef strings() As String) As Boolean
        Dim counts() As Integer = {}
        nrow = getDsColStringsAndCount(table, 0, nrow, strings, counts)
        Return nrow > 0
    End Function

    Public Function getDataSheetInfoByFileName(sheet As String, ByRef nRow As Integer, ByRef nCol As Integer, ByRef names() As String, ByRef types() As Short) As Boolean
        If Not File.Exists(sheet) Then Return False
        Dim rows = ReadSheet(sheet)
        names = rows(0)
        nCol = names.Length
        nRow = rows.Count - 1
        types = Enumerable.Range(0, nCol).Select(Function(c) ColumnType(rows.Skip(1).Select(Function(r) If(c < r.Length, r(c), "")))).ToArray
        Return True
    End Function

    ''' <summary>Size and columns of the first sheet that input table idx lists.</summary>
    Public Function getDataSheetSize(idx As Integer, ByRef nCol As Integer, ByRef nRow As Integer) As Boolean
        Dim names() As String = {}, types() As Short = {}
        Return getDataSheetInfo(idx, nRow, nCol, names, types)
    End Function

    Public Function getDataSheetInfo(idx As Integer, ByRef nRow As Integer, ByRef nCol As Integer, ByRef names() As String, ByRef types() As Short) As Boolean
        Dim sheets() As String = {""}, counts() As Integer = {}
        getDsColStringsAndCount(getInputVdtFile(idx), 0, 1, sheets, counts)
        Return getDataSheetInfoByFileName(sheets(0), nRow, nCol, names, types)
    End Function

    Private Shared Function ReadSheet(sheet As String) As List(Of String())
        Return File.ReadAllLines(sheet).Where(Function(l) l.Trim <> "").Select(Function(l) l.Split(","c).Select(Function(v) v.Trim).ToArray).ToList
    End Function

    Private Shared Function ColumnType(values As IEnumerable(Of String)) As Short
        Dim inv = Globalization.CultureInfo.InvariantCulture, l As Long, d As Double
        values = values.Where(Function(v) v <> "").ToList
        If values.Any AndAlso values.All(Function(v) Long.TryParse(v, Globalization.NumberStyles.Integer, inv, l)) Then Return 2
        If values.Any AndAlso values.All(Function(v) Double.TryParse(v, Globalization.NumberStyles.Float, inv, d)) Then Return 3
        Return 1
    End Function
End Class

''' <summary>The host's ifo reader: key, tab, value lines.</summary>
Public Class InfoReader
    Public values As New Dictionary(Of String, String)

    Public Function read_info_file(file As String) As Boolean
        values.Clear()
        If Not IO.File.Exists(file) Then Return False
        For Each line In IO.File.ReadAllLines(file)
            Dim kv = line.Split({vbTab}, 2, StringSplitOptions.None)
            If kv.Length = 2 Then values(kv(0)) = kv(1)
        Next
        Return True
    End Function
End Class

Public Module Program
    Public Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.WriteLine("StudioHost <ProgId> <nodeFolder> [-key K] [-parents K1,K2] [-do show|run|load] [-auto] [-press Step]... [input tables...]")
            Return 2
        End If
        Dim key As Short = 1, parents As Short() = {}, action = "show", steps As List(Of String) = Nothing, inputs As New List(Of String)
        Dim i = 2
        While i < args.Length
            Select Case args(i)
                Case "-key" : i += 1 : key = CShort(args(i))
                Case "-parents" : i += 1 : parents = args(i).Split(","c).Select(Function(s) CShort(s)).ToArray
                Case "-do" : i += 1 : action = args(i)
                Case "-auto" : steps = If(steps, New List(Of String))
                Case "-press" : i += 1 : steps = If(steps, New List(Of String)) : steps.Add(args(i))
                Case Else : inputs.Add(args(i))
            End Select
            i += 1
        End While
        Dim host As New Host(args(1), key, parents, inputs.ToArray)
        Try
            Return If(host.Drive(args(0), action, steps), 0, 1)
        Catch ex As Exception
            Console.WriteLine("host: the node failed: " & ex.Message)
            Return 1
        End Try
    End Function
End Module

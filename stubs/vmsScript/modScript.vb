' Stand-in for the studio's script engine vmsScript.exe (started by 015's data handling); see below.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports System.Text

''' <summary>
''' Stand-in for the studio's script engine vmsScript.exe, which 015's modOthers.pub_run_script
''' starts as: vmsScript.exe "system root" "script file" memory-size call-tag.
''' It runs only what the data-handling scripts use, one statement a line ending in ";" (other
''' lines, such as the parameter block, and sys_proc(...) are skipped): name=expr;,
''' name("column")=expr; and calls. Functions: read_file, dump_to_file, sel, belong, cbind,
''' select_col, summary, cross; a table's column table("name"); {"a","b"} lists; numbers, strings,
''' + - * / > >= == < <= != and or. Sheets are comma-separated Shift-JIS text with a title line.
''' At the end it writes "script file".ans: empty, or the error text.
''' </summary>
Module modScript
    Private ReadOnly sjis As Encoding = Encoding.GetEncoding("shift-jis")
    Private ReadOnly inv As CultureInfo = CultureInfo.InvariantCulture
    Private ReadOnly vars As New Dictionary(Of String, Object)
    Private tokens As List(Of String)
    Private pos As Integer

    ' A sheet: column names and columns of Integer, Double or String values.
    Private Class Table
        Public Names As New List(Of String)
        Public Cols As New List(Of Object())

        Public Function nRow() As Integer
            If Cols.Count = 0 Then Return 0
            Return Cols(0).Length
        End Function

        Public Function Col(ByVal name As String) As Object()
            Dim i As Integer = Names.IndexOf(name)
            If i < 0 Then Throw New Exception("列(" & name & ")がありません")
            Return Cols(i)
        End Function

        Public Sub Add(ByVal name As String, ByVal values() As Object)
            Names.Add(name)
            Cols.Add(values)
        End Sub
    End Class

    ' A column given a name by name("column")=expr; Values is a column or one value.
    Private Class NamedCol
        Public Name As String
        Public Values As Object
    End Class

    Function Main(ByVal args() As String) As Integer
        Dim msg As String = ""
        Try
            For Each line As String In File.ReadAllLines(args(1), sjis)
                line = Trim(line)
                If line.EndsWith(";") And Not line.StartsWith("sys_proc(") And Not line.StartsWith("#") And Not line.StartsWith("//") Then
                    runStatement(line.Substring(0, line.Length - 1))
                End If
            Next
        Catch ex As Exception
            msg = ex.Message
        End Try
        File.WriteAllText(args(1) & ".ans", msg, sjis)
        Return If(msg = "", 0, 1)
    End Function

    Private Sub runStatement(ByVal s As String)
        tokens = tokenize(s)
        pos = 0
        Dim eq As Integer = tokens.IndexOf("=")
        If eq = 1 Then
            pos = 2
            vars(tokens(0)) = parseExpr()
        ElseIf eq = 4 AndAlso tokens(1) = "(" AndAlso tokens(3) = ")" Then
            pos = 5
            vars(tokens(0)) = New NamedCol With {.Name = unquote(tokens(2)), .Values = parseExpr()}
        Else
            parseExpr()
        End If
        If pos <> tokens.Count Then Throw New Exception("構文エラー: " & s)
    End Sub

#Region "parser"
    Private Function tokenize(ByVal s As String) As List(Of String)
        Dim list As New List(Of String)
        Dim i As Integer = 0
        While i < s.Length
            Dim c As Char = s(i)
            Dim j As Integer = i + 1
            If Char.IsWhiteSpace(c) Then
                i = j
                Continue While
            ElseIf c = """"c Then
                j = s.IndexOf(""""c, i + 1) + 1
                If j = 0 Then Throw New Exception("文字列が閉じていません: " & s)
            ElseIf Char.IsLetterOrDigit(c) Or c = "_"c Or c = "."c Then
                While j < s.Length AndAlso (Char.IsLetterOrDigit(s(j)) Or s(j) = "_"c Or s(j) = "."c)
                    j += 1
                End While
            ElseIf j < s.Length AndAlso Array.IndexOf(New String() {">=", "<=", "==", "!="}, s.Substring(i, 2)) >= 0 Then
                j += 1
            End If
            list.Add(s.Substring(i, j - i))
            i = j
        End While
        Return list
    End Function

    Private Function peek() As String
        If pos < tokens.Count Then Return tokens(pos)
        Return ""
    End Function

    Private Function take() As String
        If pos >= tokens.Count Then Throw New Exception("式が途中で終わっています")
        pos += 1
        Return tokens(pos - 1)
    End Function

    Private Sub expect(ByVal t As String)
        If take() <> t Then Throw New Exception("""" & t & """がありません")
    End Sub

    Private Function unquote(ByVal t As String) As String
        If t.Length < 2 OrElse t(0) <> """"c Then Throw New Exception("文字列がありません: " & t)
        Return t.Substring(1, t.Length - 2)
    End Function

    ' Precedence from low to high: or, and, comparisons, + -, * /, unary -.
    Private Function parseExpr() As Object
        Dim l As Object = parseAnd()
        While peek() = "or"
            take()
            l = binary("or", l, parseAnd())
        End While
        Return l
    End Function

    Private Function parseAnd() As Object
        Dim l As Object = parseCmp()
        While peek() = "and"
            take()
            l = binary("and", l, parseCmp())
        End While
        Return l
    End Function

    Private Function parseCmp() As Object
        Dim l As Object = parseAdd()
        If Array.IndexOf(New String() {">", ">=", "==", "<", "<=", "!="}, peek()) >= 0 Then
            Dim op As String = take()
            l = binary(op, l, parseAdd())
        End If
        Return l
    End Function

    Private Function parseAdd() As Object
        Dim l As Object = parseMul()
        While peek() = "+" Or peek() = "-"
            Dim op As String = take()
            l = binary(op, l, parseMul())
        End While
        Return l
    End Function

    Private Function parseMul() As Object
        Dim l As Object = parseUnary()
        While peek() = "*" Or peek() = "/"
            Dim op As String = take()
            l = binary(op, l, parseUnary())
        End While
        Return l
    End Function

    Private Function parseUnary() As Object
        If peek() = "-" Then
            take()
            Return binary("*", -1.0, parseUnary())
        End If
        Return parsePrimary()
    End Function

    Private Function parsePrimary() As Object
        Dim t As String = take()
        Dim d As Double
        If t = "(" Then
            Dim v As Object = parseExpr()
            expect(")")
            Return v
        ElseIf t = "{" Then
            Dim list As New List(Of String)
            While peek() <> "}"
                list.Add(unquote(take()))
                If peek() = "," Then take()
            End While
            take()
            Return list
        ElseIf t.StartsWith("""") Then
            Return unquote(t)
        ElseIf Double.TryParse(t, NumberStyles.Float, inv, d) Then
            Return d
        ElseIf peek() = "(" Then
            take()
            Dim args As New List(Of Object)
            While peek() <> ")"
                args.Add(parseExpr())
                If peek() = "," Then take()
            End While
            take()
            Return callFunction(t, args)
        ElseIf vars.ContainsKey(t) Then
            Return vars(t)
        End If
        Throw New Exception("名前(" & t & ")が定義されていません")
    End Function
#End Region

#Region "values"
    ' Column by column when either side is a column, else on the two values.
    Private Function binary(ByVal op As String, ByVal l As Object, ByVal r As Object) As Object
        If TypeOf l Is NamedCol Then l = l.Values
        If TypeOf r Is NamedCol Then r = r.Values
        Dim la As Object() = TryCast(l, Object())
        Dim ra As Object() = TryCast(r, Object())
        If la Is Nothing And ra Is Nothing Then Return scalar(op, l, r)
        Dim n As Integer = If(la IsNot Nothing, la.Length, ra.Length)
        Dim result(n - 1) As Object
        For i As Integer = 0 To n - 1
            result(i) = scalar(op, If(la Is Nothing, l, la(i)), If(ra Is Nothing, r, ra(i)))
        Next
        Return result
    End Function

    Private Function scalar(ByVal op As String, ByVal a As Object, ByVal b As Object) As Object
        Select Case op
            Case "and" : Return CBool(a) And CBool(b)
            Case "or" : Return CBool(a) Or CBool(b)
            Case "+" : Return CDbl(a) + CDbl(b)
            Case "-" : Return CDbl(a) - CDbl(b)
            Case "*" : Return CDbl(a) * CDbl(b)
            Case "/" : Return CDbl(a) / CDbl(b)
        End Select
        Dim c As Integer
        If TypeOf a Is String Or TypeOf b Is String Then
            c = String.CompareOrdinal(CStr(a), CStr(b))
        Else
            c = CDbl(a).CompareTo(CDbl(b))
        End If
        Select Case op
            Case ">" : Return c > 0
            Case ">=" : Return c >= 0
            Case "==" : Return c = 0
            Case "<" : Return c < 0
            Case "<=" : Return c <= 0
        End Select
        Return c <> 0
    End Function

    Private Function callFunction(ByVal name As String, ByVal args As List(Of Object)) As Object
        If vars.ContainsKey(name) AndAlso TypeOf vars(name) Is Table Then
            Return CType(vars(name), Table).Col(args(0))
        End If
        Select Case name
            Case "read_file" : Return readTable(args(0))
            Case "dump_to_file" : writeTable(args(0), args(1)) : Return Nothing
            Case "sel" : Return sel(args(0), args(1))
            Case "belong"
                Dim list As List(Of String) = args(1)
                Return CType(args(0), Object()).Select(Function(v) CObj(list.Contains(CStr(v)))).ToArray()
            Case "cbind" : Return cbind(args)
            Case "select_col"
                Dim t As New Table
                For Each colName As String In args(1)
                    t.Add(colName, CType(args(0), Table).Col(colName))
                Next
                Return t
            Case "summary" : Return summary(args(0), args(1), args(2), args(3))
            Case "cross" : Return cross(args(0), args(1))
        End Select
        Throw New Exception("関数(" & name & ")がありません")
    End Function
#End Region

#Region "tables"
    ' A column is Integer when every value is a whole number, Double when every value is a
    ' number, else String.
    Private Function readTable(ByVal path As String) As Table
        Dim lines As New List(Of String)(File.ReadAllLines(path, sjis))
        lines.RemoveAll(Function(s) s = "")
        Dim t As New Table
        Dim names() As String = Split(lines(0), ",")
        For c As Integer = 0 To names.Length - 1
            Dim texts(lines.Count - 2) As String
            Dim isInt As Boolean = True, isNum As Boolean = True
            Dim i As Integer, d As Double
            For r As Integer = 1 To lines.Count - 1
                Dim f() As String = Split(lines(r), ",")
                texts(r - 1) = If(c < f.Length, f(c), "")
                isInt = isInt And Integer.TryParse(texts(r - 1), i)
                isNum = isNum And Double.TryParse(texts(r - 1), NumberStyles.Float, inv, d)
            Next
            Dim values(texts.Length - 1) As Object
            For r As Integer = 0 To texts.Length - 1
                If isInt Then
                    values(r) = Integer.Parse(texts(r))
                ElseIf isNum Then
                    values(r) = Double.Parse(texts(r), NumberStyles.Float, inv)
                Else
                    values(r) = texts(r)
                End If
            Next
            t.Add(names(c), values)
        Next
        Return t
    End Function

    Private Sub writeTable(ByVal t As Table, ByVal path As String)
        Dim sb As New StringBuilder
        sb.AppendLine(String.Join(",", t.Names))
        For r As Integer = 0 To t.nRow - 1
            Dim cells(t.Cols.Count - 1) As String
            For c As Integer = 0 To t.Cols.Count - 1
                Dim v As Object = t.Cols(c)(r)
                cells(c) = If(TypeOf v Is Double, CDbl(v).ToString("R", inv), CStr(v))
            Next
            sb.AppendLine(String.Join(",", cells))
        Next
        File.WriteAllText(path, sb.ToString(), sjis)
    End Sub

    Private Function sel(ByVal cond As Object(), ByVal t As Table) As Table
        Dim result As New Table
        For c As Integer = 0 To t.Cols.Count - 1
            Dim col() As Object = t.Cols(c)
            result.Add(t.Names(c), Enumerable.Range(0, t.nRow).Where(Function(r) CBool(cond(r))).Select(Function(r) col(r)).ToArray())
        Next
        Return result
    End Function

    ' The table's columns followed by the named columns (a single value fills its column).
    Private Function cbind(ByVal args As List(Of Object)) As Table
        Dim t As Table = args(0)
        Dim result As New Table
        result.Names.AddRange(t.Names)
        result.Cols.AddRange(t.Cols)
        For i As Integer = 1 To args.Count - 1
            Dim nc As NamedCol = args(i)
            Dim values() As Object = TryCast(nc.Values, Object())
            If values Is Nothing Then values = Enumerable.Repeat(nc.Values, t.nRow).ToArray()
            result.Add(nc.Name, values)
        Next
        Return result
    End Function

    ' Rows grouped by the key columns, in order of first appearance.
    Private Function groupRows(ByVal t As Table, ByVal keys As List(Of String)) As Dictionary(Of String, List(Of Integer))
        Dim groups As New Dictionary(Of String, List(Of Integer))
        For r As Integer = 0 To t.nRow - 1
            Dim k As String = String.Join(ChrW(0), keys.Select(Function(name) CStr(t.Col(name)(r))))
            If Not groups.ContainsKey(k) Then groups(k) = New List(Of Integer)
            groups(k).Add(r)
        Next
        Return groups
    End Function

    ' The key columns, then 件数 and 構成比 once, and value.合計 (平均, 最大, 最小) for each value column.
    Private Function summary(ByVal t As Table, ByVal keys As List(Of String), ByVal vals As List(Of String), ByVal stats As List(Of String)) As Table
        Dim groups As Dictionary(Of String, List(Of Integer)) = groupRows(t, keys)
        Dim rows As List(Of List(Of Integer)) = groups.Values.ToList()
        Dim result As New Table
        For Each name As String In keys
            Dim col() As Object = t.Col(name)
            result.Add(name, rows.Select(Function(g) col(g(0))).ToArray())
        Next
        For Each stat As String In stats
            If stat = "件数" Then
                result.Add(stat, rows.Select(Function(g) CObj(g.Count)).ToArray())
            ElseIf stat = "構成比" Then
                result.Add(stat, rows.Select(Function(g) CObj(g.Count / t.nRow)).ToArray())
            Else
                For Each name As String In vals
                    Dim col() As Object = t.Col(name)
                    result.Add(name & "." & stat, rows.Select(Function(g) CObj(statOf(stat, g.Select(Function(r) CDbl(col(r)))))).ToArray())
                Next
            End If
        Next
        Return result
    End Function

    Private Function statOf(ByVal stat As String, ByVal values As IEnumerable(Of Double)) As Double
        Select Case stat
            Case "合計" : Return values.Sum()
            Case "平均" : Return values.Average()
            Case "最大" : Return values.Max()
            Case "最小" : Return values.Min()
        End Select
        Throw New Exception("集計項目(" & stat & ")がありません")
    End Function

    ' Counts of the first key's values (rows) by the second key's values (columns).
    Private Function cross(ByVal t As Table, ByVal keys As List(Of String)) As Table
        Dim rowKey() As Object = t.Col(keys(0))
        Dim colKey() As Object = t.Col(keys(1))
        Dim rowLevels As List(Of String) = rowKey.Select(Function(v) CStr(v)).Distinct().ToList()
        Dim colLevels As List(Of String) = colKey.Select(Function(v) CStr(v)).Distinct().ToList()
        Dim result As New Table
        result.Add(keys(0), rowLevels.Select(Function(s) CObj(s)).ToArray())
        For Each level As String In colLevels
            result.Add(level, rowLevels.Select(Function(rl) CObj(Enumerable.Range(0, t.nRow).Count(Function(r) CStr(rowKey(r)) = rl And CStr(colKey(r)) = level))).ToArray())
        Next
        Return result
    End Function
#End Region
End Module

' Runs a data-processing script against a late-bound data source, returns its output as a
' DataSheet, and builds the selection expressions that such scripts use. RunScript picks a
' temporary .vdt name. CreateScriptFile writes a Shift-JIS .edf that reads the source into input,
' runs the caller's script and dumps output to that .vdt. The data source's runScript then
' executes the .edf. A missing .vdt means the run failed, and an .ans file beside the .edf
' supplies the message. GetAxisSelectScript turns a chart-axis range into a condition, and
' GetMergedScript ORs such conditions into one result = sel(...) statement.
Option Strict Off
Option Explicit On 
Imports Infragistics.Win.UltraWinDataSource
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Friend Class ScriptUtil
    ''' <summary>
    ''' Only picks a free name and does not create the file. The counter grows by a random step of 1
    ''' to 100 on each try, giving names such as view37.edf in the user's temp folder, until one
    ''' does not exist yet.
    ''' </summary>
    Private Shared Function GetTempFileWithExt(ByVal extention As String) As String

        Dim tempPath As String = Path.GetTempPath()

        Dim tempFileName As String
        Dim counter As Integer = 0

        Do
            counter += CInt(Int(Rnd() * 100) + 1)
            tempFileName = Path.Combine(tempPath, "view" + counter.ToString() + "." + extention)
        Loop While File.Exists(tempFileName)


        Return tempFileName
    End Function

    ''' <summary>
    ''' The script is written in a fixed order: the read of ds.dsPath into input, the caller's
    ''' script, the dump of output to resultPath, then additionalScript. The caller's script must
    ''' therefore assign output for a result file to appear.
    ''' </summary>
    Private Shared Function CreateScriptFile(ByVal ds As Object, ByVal script As String, ByVal additionalScript As String, ByVal resultPath As String) As String
        Dim dsPath As String = ds.dsPath

        Dim LineBreak As String = ""
        Dim tempFileName As String = GetTempFileWithExt("edf")

        Dim sw As StreamWriter

        Try
            ' The script file uses Shift-JIS with CRLF line ends, and GetAnsResult reads the .ans
            ' file back in the same encoding.
            sw = New StreamWriter(New FileStream(tempFileName, FileMode.Create), System.Text.Encoding.GetEncoding("shift-jis"))
            sw.NewLine = vbCrLf.ToString()
            sw.WriteLine("input = read_file(""" + dsPath + """" + ");")
            sw.WriteLine(script)
            sw.WriteLine("dump_to_file(output, """ + resultPath + """" + ");")
            sw.WriteLine(additionalScript)

        Finally
            sw.Close()
        End Try

        Return tempFileName

    End Function

    Private Shared Function GetAnsResult(ByVal ansFile As String) As Object
        Dim sr As New StreamReader(ansFile, System.Text.Encoding.GetEncoding("shift-jis"))
        Dim ansStr As String = sr.ReadToEnd()
        sr.Close()

        Return ansStr
    End Function

    ''' <summary>
    ''' Returns a DataSheet on success or Nothing on failure. If the .vdt named in the script is
    ''' absent, the .ans text beside the .edf (for example view37.edf.ans) is shown in a message box
    ''' and deleted; otherwise a fixed message about a missing result is shown.
    ''' </summary>
    Friend Shared Function RunScript(ByVal ds As Object, ByVal script As String, Optional ByVal additionalScript As String = "") As Object
        Dim output_vdt_file As String = GetTempFileWithExt("vdt")
        Dim temp_edf As String = CreateScriptFile(ds, script, additionalScript, output_vdt_file)

        Dim temp_ans As String = temp_edf + ".ans"

        ds.runScript(temp_edf)

        If (Not System.IO.File.Exists(output_vdt_file)) Then
            If (System.IO.File.Exists(temp_ans)) Then
                Dim ansStr As String = GetAnsResult(temp_ans)
                MsgBox("スクリプト実行エラーです。" + vbCrLf + ansStr)
                System.IO.File.Delete(temp_ans)

            Else
                MsgBox("スクリプトの結果がありません。" + vbCrLf + "VMS ランタイムが正しくインストールされていない可能性があります。")

            End If

            If (File.Exists(temp_edf)) Then
                File.Delete(temp_edf)
            End If

            Return Nothing
        End If


        ' The DataSheet is built from the new sheet before finish_proc and Dispose are called on
        ' it, and the .vdt is deleted only after that.
        Dim result As Object = ds.makeNewSheet(output_vdt_file)
        Dim dsHer As New DataSheet(result)

        result.finish_proc()
        result.Dispose()
        result = Nothing

        If (File.Exists(output_vdt_file)) Then
            File.Delete(output_vdt_file)
        End If

        If (File.Exists(temp_edf)) Then
            File.Delete(temp_edf)
        End If


        Return dsHer

    End Function

    ''' <summary>
    ''' The bounds are swapped first, so either drag direction works. A Dimension axis rounds the
    ''' bounds to label indices with banker's rounding and lists those labels. For example, 0.4 to
    ''' 2.5 with labels a, b, c gives indices 0 to 2 and belong(table("c"), {"a", "b", "c"}). The
    ''' loop stops at the first index outside the labels, so a negative start yields empty braces.
    ''' Other axes give a numeric range such as 1.5 &lt;= table("c") and table("c") &lt;=  3.
    ''' </summary>
    Friend Shared Function GetAxisSelectScript(ByVal colName As String, ByVal axis As ChartAxis, ByVal val_from As Double, ByVal val_to As Double) As String
        If (val_to < val_from) Then
            Dim tempVal As Double = val_from
            val_from = val_to
            val_to = tempVal
        End If

        Dim selCol As String = "table(" + """" + colName + """" + ")"
        Dim sb As New Text.StringBuilder

        If (axis.Type = ChartAxisType.Dimension) Then
            Dim intx As Integer
            Dim minx As Integer = CInt(System.Math.Round(val_from))
            Dim maxx As Integer = CInt(System.Math.Round(val_to))
            Dim labels As String() = axis.Labels
            sb.Append("belong(")
            sb.Append(selCol)
            sb.Append(", {")
            For intx = minx To maxx
                If (intx < 0 Or labels.Length <= intx) Then
                    Exit For
                End If
                If (minx < intx) Then
                    sb.Append(", ")
                End If
                sb.Append("""" + labels(intx) + """")
            Next
            sb.Append("})")
        Else
            Dim max As Single = CType(val_to, Single)
            Dim min As Single = CType(val_from, Single)
            sb.Append(min.ToString())
            sb.Append(" <= ")
            sb.Append(selCol)
            sb.Append(" and ")
            sb.Append(selCol)
            sb.Append(" <=  ")
            sb.Append(max.ToString())
        End If

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Takes the condition inside the first result = sel(..., table); of each script, after CRLF is
    ''' turned into spaces, and joins the conditions with or. For example, a or b merged with c
    ''' gives result = sel( followed by a, or b and or c on separate indented lines, then , table
    ''' );. A null or empty addedScript returns prevScript unchanged, and a script without that
    ''' statement contributes an empty condition.
    ''' </summary>
    Friend Shared Function GetMergedScript(ByVal prevScript As String, ByVal addedScript As String) As String
        Dim newSelScript As String = ""
        Dim oldSelScript As String = ""

        If IsNothing(prevScript) Then
            prevScript = ""
        End If
        If IsNothing(addedScript) Then
            Return prevScript
        End If

        If addedScript = "" Then
            Return prevScript
        End If

        If (0 < addedScript.Length) Then
            Dim addedScriptBuf As String = Replace(addedScript, vbCrLf, " ")
            Dim selMatchAdded As Match = Regex.Match(addedScriptBuf, "result\s*=\s*sel\(\s*(.*?)\s*,\s*table\s*\)\s*;")
            newSelScript = selMatchAdded.Groups(1).Value
        End If

        If (0 < prevScript.Length) Then
            Dim prevScriptBuf As String = Replace(prevScript, vbCrLf, " ")
            Dim selMatch As Match = Regex.Match(prevScriptBuf, "result\s*=\s*sel\(\s*(.*?)\s*,\s*table\s*\)\s*;")
            oldSelScript = selMatch.Groups(1).Value
            oldSelScript = Replace(oldSelScript, " or ", " " + vbCrLf + "  or ")
        End If

        Dim sbMerge As New System.Text.StringBuilder
        sbMerge.Append("result = sel(")
        sbMerge.Append(vbCrLf)
        If (0 < oldSelScript.Length) Then
            sbMerge.Append("  ")
            sbMerge.Append(oldSelScript)
            sbMerge.Append(vbCrLf)
            sbMerge.Append("  or ")
        Else
            sbMerge.Append("  ")
        End If
        sbMerge.Append(newSelScript)
        sbMerge.Append(vbCrLf)
        sbMerge.Append("   , table );")
        sbMerge.Append(vbCrLf)

        Return sbMerge.ToString()

    End Function

End Class

Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports vmstudioDataViewer

''' <summary>
''' The script of one data-handling run: its input and output sheets and the statements the tab
''' built. runScript hands the script to the studio's script engine (vmsScript.exe, through
''' modOthers.pub_run_script) and opens the output sheets it writes.
''' </summary>
Public Class clsScriptSheet
    Public m_nInput As Integer = 0
    Public m_inputName() As String
    Public m_inputDataSheet() As ctlVmsDataViewer
    Public m_nOutput As Integer = 0
    Public m_outputName() As String
    Public m_outputDataSheet() As ctlVmsDataViewer
    Public m_script_def As String = ""

    ' First line of the script: for example sys_proc(1,table.A,?result.B); where an input made by
    ' a script is named result.X.
    Public Function getRunScript(ByVal keyNo As Integer) As String
        Dim s As String = "sys_proc(" & CStr(keyNo)
        For i As Integer = 0 To m_nInput - 1
            Dim vg As ctlVmsDataViewer = Nothing
            If m_inputDataSheet IsNot Nothing AndAlso i < m_inputDataSheet.Length Then vg = m_inputDataSheet(i)
            If vg IsNot Nothing AndAlso vg.m_parent_obj IsNot Nothing AndAlso vg.m_parent_obj.viewerIsMadeByScript(vg) <> 0 Then
                s = s & ",result." & m_inputName(i)
            Else
                s = s & ",table." & m_inputName(i)
            End If
        Next
        For i As Integer = 0 To m_nOutput - 1
            s = s & ",?result." & m_outputName(i)
        Next
        Return s & ");" & vbCrLf
    End Function

    ' The parameter block of the process icon followed by the statements.
    Public Function getFullScript(ByVal keyNo As Integer, ByVal procName As String, ByVal memSize As Integer) As String
        Return "##======== Parameter for Process Icon ========" & vbCrLf & _
               "## " & procName & vbCrLf & _
               "function=" & procName & vbCrLf & _
               "key=" & CStr(keyNo) & vbCrLf & _
               "max_memory_size=" & CStr(memSize) & vbCrLf & _
               "##======== Script ========" & vbCrLf & _
               m_script_def & vbCrLf
    End Function

    ' Finds the viewers of the named inputs (loading them when needed) and of the outputs already
    ' shown. An input that is missing stops the run; an output must exist only when mustHaveOutput.
    Public Function setInputOutputDs(ByVal panel As clsDataViewerPanel, ByVal mustHaveOutput As Boolean) As Boolean
        ReDim m_inputDataSheet(m_nInput + 1)
        ReDim m_outputDataSheet(m_nOutput + 1)
        For i As Integer = 0 To m_nInput - 1
            Dim vInfo As clsViewerInfo = panel.loadViewer(m_inputName(i))
            If vInfo Is Nothing OrElse vInfo.body Is Nothing Then
                MsgBox("入力データシート（" & m_inputName(i) & "）を見つかりません")
                Return False
            End If
            m_inputDataSheet(i) = vInfo.body
        Next
        For i As Integer = 0 To m_nOutput - 1
            m_outputDataSheet(i) = panel.search_by_name(m_outputName(i))
            If mustHaveOutput And m_outputDataSheet(i) Is Nothing Then
                MsgBox("出力データシート（" & m_outputName(i) & "）を見つかりません")
                Return False
            End If
        Next
        Return True
    End Function

    ' The engine reads the inputs as table, table2, ... and writes result, result2, ... to new
    ' sheet files (.lv1) in the system temp folder; each output becomes a sheet of the panel, made
    ' from the inputs. Returns the first output, or Nothing when the engine wrote none.
    Public Function runScript(ByVal panel As clsDataViewerPanel, ByVal scriptText As String, ByVal form As Object) As clsViewerInfo
        Dim sysCmd As String = "", sysRoot As String = "", sysTemp As String = ""
        readSystemInfo(m_inputDataSheet(0).m_systemInfoFile, sysCmd, sysRoot, sysTemp)

        Dim sjis As Encoding = Encoding.GetEncoding("shift-jis")
        Dim scriptFile As String = Path.Combine(sysTemp, "vms" & Guid.NewGuid().ToString("N") & ".txt")
        Dim outPath(m_nOutput - 1) As String
        Dim sb As New StringBuilder
        For i As Integer = 0 To m_nInput - 1
            sb.AppendLine(tableName("table", i) & "=read_file(""" & m_inputDataSheet(i).m_dataSheetPath & """);")
        Next
        sb.AppendLine(scriptText)
        For i As Integer = 0 To m_nOutput - 1
            outPath(i) = Path.Combine(sysTemp, "vms" & Guid.NewGuid().ToString("N") & ".lv1")
            sb.AppendLine("dump_to_file(" & tableName("result", i) & ",""" & outPath(i) & """);")
        Next
        File.WriteAllText(scriptFile, sb.ToString(), sjis)

        modOthers.pub_run_script(scriptFile, sysCmd, sysRoot, panel.m_max_memory_size)

        Dim ansFile As String = scriptFile & ".ans"
        Dim ans As String = ""
        If File.Exists(ansFile) Then ans = File.ReadAllText(ansFile, sjis)
        File.Delete(ansFile)
        File.Delete(scriptFile)
        For i As Integer = 0 To m_nOutput - 1
            If File.Exists(outPath(i)) = False Then
                MsgBox("スクリプト実行エラーです。" & vbCrLf & ans, MsgBoxStyle.OkOnly)
                Return Nothing
            End If
        Next

        Dim inputVInfo(m_nInput - 1) As clsViewerInfo
        For i As Integer = 0 To m_nInput - 1
            inputVInfo(i) = panel.search_vInfo_by_name(m_inputName(i))
        Next
        Dim first As clsViewerInfo = Nothing
        For i As Integer = 0 To m_nOutput - 1
            Dim vInfo As clsViewerInfo = panel.search_vInfo_by_name(m_outputName(i))
            If vInfo Is Nothing Then
                vInfo = panel.add_one_sheetX(outPath(i), m_outputName(i), "", 2, _
                                             inputVInfo(0).fontName, inputVInfo(0).fontSize, inputVInfo(0).fontStyle)
            Else
                panel.update_one_sheet(outPath(i), m_outputName(i), "")
            End If
            If first Is Nothing Then first = vInfo
            vInfo.isMadeByScript = 2
            vInfo.m_firstVInfo = first
            vInfo.m_inputVInfo = inputVInfo
            panel.loadViewer(vInfo.sheetName)
            m_outputDataSheet(i) = vInfo.body
        Next
        panel.dispMe(first)
        Return first
    End Function

    Private Shared Function tableName(ByVal baseName As String, ByVal i As Integer) As String
        If i = 0 Then Return baseName
        Return baseName & CStr(i + 1)
    End Function

    ' The system info file holds "==name==" lines, each followed by its value. The engine's folder
    ' defaults to this assembly's folder, the temp folder to the user's.
    Friend Shared Sub readSystemInfo(ByVal systemInfoFile As String, ByRef sysCmd As String, ByRef sysRoot As String, ByRef sysTemp As String)
        sysCmd = Path.GetDirectoryName(GetType(clsScriptSheet).Assembly.Location)
        sysRoot = ""
        sysTemp = Path.GetTempPath()
        If File.Exists(systemInfoFile) = False Then Exit Sub
        Dim lines() As String = File.ReadAllLines(systemInfoFile, Encoding.GetEncoding("shift-jis"))
        For i As Integer = 0 To lines.Length - 2
            Select Case Trim(lines(i))
                Case "==systemCmd==" : sysCmd = Trim(lines(i + 1))
                Case "==systemRoot==" : sysRoot = Trim(lines(i + 1))
                Case "==systemTemp==" : sysTemp = Trim(lines(i + 1))
            End Select
        Next
    End Sub
End Class

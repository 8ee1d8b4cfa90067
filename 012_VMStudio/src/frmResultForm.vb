' Hosts a ResultViewer that fills Panel1 and forwards reading, plotting, saving and timer ticks to
' it. Init must run after construction: it reads the screen definition file for the title, the
' on-top and data-handling flags, and the parameter and output definition paths, then initializes
' the viewer with them. On closing, the form writes a script-style parameter file and a bitmap
' image of every chart to the viewer's info file path, then detaches from m_parentObj. Option
' Strict Off lets the parent object and FileSystemObject be called late-bound.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports VMStudio.ResultView
Public Class frmResultForm

    ''' <summary>
    ''' Created in the constructor and set to Nothing on closing. GetParameter, Plot and the Closing
    ''' handler check it for Nothing; the other members use it directly.
    ''' </summary>
    Dim m_viewer As ResultViewer  'resultViewerControl
    ''' <summary>
    ''' The difference between form size and Panel1 size, measured in the constructor, so Resize can
    ''' keep Panel1 that far inside the form.
    ''' </summary>
    Dim panelGapX As Integer
    Dim panelGapY As Integer

    ''' <summary>
    ''' Called late-bound on closing through its disconnect method, passing this form.
    ''' </summary>
    Public m_parentObj As Object

    ''' <summary>
    ''' Read by saveInfoFile: "showDialog" or "show" adds a matching viewer call to the saved
    ''' script; any other value adds none.
    ''' </summary>
    Public m_showStyle As String

    Public Sub New()
        MyBase.New()
        m_showStyle = ""
        '-----------------------------------------------------------------------
        '   Initialize Class Members
        '-----------------------------------------------------------------------
        InitializeComponent()
        Trace.WriteLine(Date.Now & ": frmResultForm Created")

        Dim icoPath As String
        ' The icon is optional; without Viewer.ico beside the executable, the designer's icon
        ' stays.
        icoPath = Application.StartupPath + "\" + "Viewer.ico"
        If System.IO.File.Exists(icoPath) Then
            Me.Icon = New System.Drawing.Icon(icoPath)
        End If

        Dim myViewer As ResultViewer
        myViewer = New ResultViewer
        myViewer.Dock = DockStyle.Fill
        Dim pos As Integer = myViewer.SplitterPosition
        Me.Panel1.Controls.Add(myViewer)

        myViewer.ChangeViewMode(ViewMode.showOnlySheet)
        Me.m_viewer = myViewer

        ' Measured after InitializeComponent so the gaps reflect the designer layout. For example,
        ' a 400x300 form with a 384x262 Panel1 gives gaps of 16 and 38.
        panelGapX = Me.Width - Panel1.Width
        panelGapY = Me.Height - Panel1.Height
    End Sub

    '***********************************************************************************
    '*
    '*                     Public method ()
    '*
    '***********************************************************************************
    Public Sub TimerTick()
        m_viewer.TimerTick()
    End Sub


    Public Function GetResultViewer() As ResultViewer
        Return Me.m_viewer
    End Function

    Public Sub Init(ByVal sysInfo As String, ByVal myInfo As String, ByVal scrnDefFile As String)
        ' A failing step, such as a read from an unreadable definition file, is skipped and the
        ' remaining statements still run.
        On Error Resume Next
        Dim ontop As Boolean = False
        Dim dohandling As Boolean
        Dim infoReader As vmstudioDataViewer.clsInfoReader
        infoReader = New vmstudioDataViewer.clsInfoReader
        infoReader.read_info_file(scrnDefFile)

        Me.Text = infoReader.get_full_content_by_name("Screen Title")
        '2003.6.16追加
        Dim tmpValue As String
        tmpValue = infoReader.get_full_content_by_name("常に最前面に表示")

        ' Flags accept yes or true in any letter case; any other value leaves the flag False.
        If LCase(tmpValue) = "yes" Or LCase(tmpValue) = "true" Then
            ontop = True
        End If

        tmpValue = infoReader.get_full_content_by_name("データ操作を行う")

        If LCase(tmpValue) = "yes" Or LCase(tmpValue) = "true" Then
            dohandling = True
        End If

        'Add 2005.4.20
        tmpValue = infoReader.get_full_content_by_name("パラメータファイル")

        ' A non-blank parameter file entry overrides the myInfo argument, both for the viewer and
        ' for the default output path below.
        If Trim(tmpValue) <> "" Then
            myInfo = tmpValue
        End If

        Dim outputDefFile As String = infoReader.get_full_content_by_name("入出力定義ファイル")

        ' The window always starts topmost. When the on-top flag is off, Timer1 clears TopMost
        ' after 10000 ms (10 seconds), so the new window is raised only briefly. The flag itself
        ' is passed on to the viewer.
        Me.TopMost = True
        infoReader = Nothing

        m_viewer.Init(sysInfo, myInfo, Me, ontop, dohandling)
        '↓追加
        m_viewer.SetParameter(scrnDefFile)
        ' Without an output definition entry, the path defaults to myInfo with "A" appended; for
        ' example, C:\work\p.inf becomes C:\work\p.infA.
        If Trim(outputDefFile) = "" Then
            outputDefFile = myInfo & "A"
        End If
        m_viewer.GetPanel.m_outputDefFile = Trim(outputDefFile)

        If ontop = False Then
            Me.Timer1.Interval = 10000
            Me.Timer1.Enabled = True
        End If

    End Sub

    Public Function ReadFile(ByVal sheetPath As String, ByVal sheetName As String, ByVal attrs As String) As vmstudioDataViewer.ctlVmsDataViewer
        ReadFile = m_viewer.ReadFile(sheetPath, sheetName, attrs)
    End Function

    Public Function ShowFirstDialog(ByVal dataSheet As vmstudioDataViewer.ctlVmsDataViewer) As Boolean
        ShowFirstDialog = m_viewer.ShowFirstDialog(dataSheet)
    End Function

    Public Function SaveToFile(ByVal filePath As String) As Boolean
        Dim testFileName As String = filePath
        ' Only a Nothing path opens the dialog. If the dialog is cancelled, testFileName stays
        ' Nothing, and that is what SaveResult receives.
        If filePath Is Nothing Then
            Dim ofile As New SaveFileDialog
            ofile.Title = "保存先の指定"
            Dim ret As DialogResult = ofile.ShowDialog(Me.ParentForm)
            If ret = DialogResult.OK Then
                testFileName = ofile.FileName
            End If
            ofile.Dispose()
        End If

        SaveToFile = m_viewer.SaveResult(testFileName)
    End Function

    '*******************************************************************************************************
    '
    '   Function Name	:	saveInfoFile
    '	Description		:	This method saves parameters of an object for later execution.
    '                       Parameters are saved to a text file(infoFile).
    '   Called From		: 
    '	Calls			:	none
    '   Arguments		:	ByVal infoFile As String The path of the parameter file.
    '
    '*******************************************************************************************************
    Public Sub saveInfoFile(ByVal infoFile As String)

        Dim infoChartArrayList As System.Collections.ArrayList
        Dim infoChart As VMStudio.ResultView.ChartViewer
        Dim head As String = ""
        Dim buf As String
        Dim sGUIBuf As String = ""
        Dim attrSet As Boolean

        Dim nGUIParam As Integer = 1

        Dim vms_file As Short
        Dim viewerInfo As vmstudioDataViewer.clsViewerInfo
        Dim font_name As String
        Dim font_size As String
        Dim font_style As String

        Dim result As String = ""
        Dim guiParamStr As String

        ' Uses the numbered file API: FreeFile gives an unused file number that FileOpen,
        ' PrintLine and FileClose then share.
        vms_file = CShort(FreeFile())

        Try
            ' The old file is deleted first. A failure only shows its message, and the existence
            ' check below then stops the save.
            If System.IO.File.Exists(infoFile) Then
                System.IO.File.Delete(infoFile)
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try

        If System.IO.File.Exists(infoFile) Then
            MsgBox("ファイル(" + infoFile + ")を削除することができません")
            Exit Sub
        End If
        FileOpen(vms_file, infoFile, OpenMode.Output)


        If Trim(sGUIBuf) <> "" Then
            PrintLine(vms_file, sGUIBuf)
        End If

        ' With no viewer entries, the file is left empty and nothing else is saved, including
        ' chart parameters and the result definition file.
        If Me.m_viewer.GetPanel().m_viewerInfoSet.Count < 1 Then
            FileClose(vms_file)
            Exit Sub
        End If

        Dim viewer_no As Integer
        attrSet = True
        ' m_viewerInfoSet is indexed from 1. Only entries whose isMadeByScript is 0 are written:
        ' the first of them creates the viewer, and later ones are added to it.
        For viewer_no = 1 To Me.m_viewer.GetPanel().m_viewerInfoSet.Count
            viewerInfo = CType(Me.m_viewer.GetPanel().m_viewerInfoSet(viewer_no), vmstudioDataViewer.clsViewerInfo)
            If viewerInfo.isMadeByScript = 0 Then
                If (attrSet = True) Then
                    attrSet = False

                    ' With title Result, m_sheetOrgName S1, sheetName Sheet1 and nGUIParam 1, this
                    ' writes vmsViewerNo=new_viewer("Result",table.S1,"Sheet1",1);.
                    PrintLine(vms_file, _
                        "vmsViewerNo=new_viewer(" & Chr(34) & Me.Text & Chr(34) & ",table." & _
                         viewerInfo.m_sheetOrgName & "," & Chr(34) & viewerInfo.sheetName & Chr(34) & "," & nGUIParam & ");")

                    ' GetParameter starts result with this form's parameter block and raises
                    ' nGUIParam by one, so later blocks get the next key.
                    buf = GetParameter(nGUIParam)
                    result = buf

                    If Not viewerInfo.body Is Nothing Then
                        ' font_name, font_size and font_style are passed to getPropValue, and
                        ' their values afterwards are written out as this sheet's font call.
                        viewerInfo.body.getPropValue(font_name, font_size, font_style)
                        PrintLine(vms_file, "viewer(" & Chr(34) & "font" & Chr(34) & ",vmsViewerNo," & _
                                                Chr(34) & viewerInfo.sheetName & Chr(34) & "," & Chr(34) & font_name & Chr(34) & "," & _
                                                 Chr(34) & font_size & Chr(34) & "," & Chr(34) & font_style & Chr(34) & ");")
                    End If

                Else
                    PrintLine(vms_file, _
                        "viewer(" & Chr(34) & "add" & Chr(34) & ",vmsViewerNo,table." & viewerInfo.m_sheetOrgName & "," & _
                         Chr(34) & viewerInfo.sheetName & Chr(34) & ");")

                    If Not viewerInfo.body Is Nothing Then
                        viewerInfo.body.getPropValue(font_name, font_size, font_style)
                        PrintLine(vms_file, "viewer(" & Chr(34) & "font" & Chr(34) & ",vmsViewerNo," & _
                                                Chr(34) & viewerInfo.sheetName & Chr(34) & "," & Chr(34) & font_name & Chr(34) & "," & _
                                                 Chr(34) & font_size & Chr(34) & "," & Chr(34) & font_style & Chr(34) & ");")
                    End If

                End If
            End If

        Next

        ' The panel's GUI parameters follow under the current nGUIParam, with sGUIBuf and head
        ' passed along. sGUIBuf is written only when the returned string is non-blank, but the
        ' string is appended to result either way.
        guiParamStr = m_viewer.GetPanel().GetGuiParameter(nGUIParam, sGUIBuf, head)
        If Trim(guiParamStr) <> "" Then
            PrintLine(vms_file, sGUIBuf)
        End If

        result &= guiParamStr

        '↓追加
        infoChartArrayList = Me.m_viewer.GetChartSet().GetChartList()
        ' Each chart, in chart list order, adds its parameter block to result on a new line and
        ' writes its sGUIBuf line to the script.
        For viewer_no = 0 To infoChartArrayList.Count - 1
            infoChart = CType(infoChartArrayList(viewer_no), VMStudio.ResultView.ChartViewer)

            result &= vbCrLf & infoChart.GetParameter(nGUIParam, sGUIBuf)

            PrintLine(vms_file, sGUIBuf)
        Next

        ' The show call comes last among the script lines, after every viewer, GUI and chart line.
        ' The commented-out head lines follow it.
        If Me.m_showStyle = "showDialog" Then
            PrintLine(vms_file, "viewer(" & Chr(34) & "showDialog" & Chr(34) & ",vmsViewerNo);")
        ElseIf Me.m_showStyle = "show" Then
            PrintLine(vms_file, "viewer(" & Chr(34) & "show" & Chr(34) & ",vmsViewerNo);")
        End If

        '↑追加

        PrintLine(vms_file, CommentOutString(head))
        ' The accumulated parameter text follows the commented-out head lines unchanged.
        PrintLine(vms_file, result)

        FileClose(vms_file)

        ' The same GUI parameter string and head are also handed to the panel for its result
        ' definition file, after this file is closed.
        Me.m_viewer.GetPanel().saveResultDefFile(guiParamStr, head)
    End Sub

    '*******************************************************************************************************
    '
    '   Function Name	:	SaveGraphFile
    '	Description		:	This method saves the charts as image files beside the parameter file.
    '   Called From		:   frmResultForm_Closing
    '	Calls			:	none
    '   Arguments		:	ByVal infoFile As String The path of the parameter file.
    '
    '*******************************************************************************************************
    Public Sub saveGraphFile(ByVal infoFile As String)
        Dim imgFilePath As Object
        ' A late-bound FileSystemObject builds the prefix from the folder and base name. For
        ' C:\w\p.inf, the charts are saved as C:\w/p.graphResult1.bmp, C:\w/p.graphResult2.bmp and
        ' so on, numbered from 1 in chart list order.
        imgFilePath = CreateObject("Scripting.FileSystemObject")
        Dim imgFilePrefix As String = imgFilePath.GetParentFolderName(infoFile) & "/" & imgFilePath.GetBaseName(infoFile)
        Dim infoChartArrayList As System.Collections.ArrayList
        Dim infoChart As VMStudio.ResultView.ChartViewer
        infoChartArrayList = Me.m_viewer.GetChartSet().GetChartList()
        For viewer_no As Long = 0 To infoChartArrayList.Count - 1
            infoChart = CType(infoChartArrayList(CInt(viewer_no)), VMStudio.ResultView.ChartViewer)
            infoChart.SaveToImageFile(imgFilePrefix & ".graphResult" & (viewer_no + 1) & ".bmp", _
                                      ChartViewer.ViewerPixelFormat.Format32bpp, ImageFormat.Bmp, _
                                      100, False)
        Next
    End Sub
    '***********************************************************************************
    '
    '   Function Name	:     GetParameter()
    '   Description		:	  return informations as string
    '   Calls			:	  GetVMSHeader()
    '   Return			:     parameter string, or Nothing if no viewer is set.
    '   Argument		:	  ByRef keyNo As Integer
    '						  key number, incremented after use.
    '
    '***********************************************************************************
    Public Function GetParameter(ByRef keyNo As Integer) As String
        ' Returns vbNullString without a viewer, leaving keyNo unchanged.
        If m_viewer Is Nothing Then
            Return vbNullString
        End If
        Dim str_buf As Text.StringBuilder = New Text.StringBuilder()


        str_buf.Append(GetVMSHeader(keyNo))
        Dim guiParam As String
        guiParam = Me.m_viewer.GetParamStr()
        str_buf.Append(guiParam)
        ' The title and both flags are written under the same keys that Init reads from the screen
        ' definition file.
        str_buf.Append("Screen Title=" & Me.Text & vbNewLine)

        If m_viewer.m_dispFrontScrn Then
            str_buf.Append("常に最前面に表示=Yes" & vbNewLine)
        Else
            str_buf.Append("常に最前面に表示=No" & vbNewLine)
        End If
        If m_viewer.m_doHandling Then
            str_buf.Append("データ操作を行う=Yes" & vbNewLine)
        Else
            str_buf.Append("データ操作を行う=No" & vbNewLine)
        End If

        ' For example, keyNo 1 writes key=1 in the header and leaves the caller holding 2.
        keyNo += 1

        Return str_buf.ToString()
    End Function

    Public Function Plot(ByVal paramFilePath As String, ByVal chartName As String, ByVal sheetName As String) As ResultView.ChartViewer
        If m_viewer Is Nothing Then
            Return Nothing
        End If
        Return m_viewer.Plot(paramFilePath, chartName, sheetName)
    End Function

    '********************************************************************************************************
    '
    '   Function Name   : GetVMSHeader
    '   Description     : returns the header of the parameter string
    '
    '   Parameter       : ByVal keyNo As Integer
    '                     key number of the process icon

    '********************************************************************************************************
    Private Function GetVMSHeader(ByVal keyNo As Integer) As String
        Dim strBuf As New System.Text.StringBuilder
        With strBuf
            .Append("##======== Parameter for Process Icon ========" & vbCrLf)
            .Append("## 結果表示" & vbCrLf)
            .Append("function=結果表示" & vbCrLf)
            .Append("key=" + keyNo.ToString & vbCrLf)
            .Append("icon_name=結果表示" & vbCrLf)
            .Append("memo=結果表示" & vbCrLf)
        End With
        GetVMSHeader = strBuf.ToString
    End Function

    ''' <summary>
    ''' Prefixes every line with "// " and ends each with a newline. So "a" &amp; vbCrLf &amp; "b"
    ''' becomes "// a" and "// b" on two lines, and an empty string stays empty.
    ''' </summary>
    Private Function CommentOutString(ByVal str As String) As String
        Dim stringReader As New System.IO.StringReader(str)
        Dim stringWriter As New System.IO.StringWriter
        While stringReader.Peek >= 0
            Dim s As String
            s = stringReader.ReadLine
            stringWriter.Write("// ")
            stringWriter.WriteLine(s)
        End While
        CommentOutString = stringWriter.GetStringBuilder.ToString()
        stringReader.Close()
        stringWriter.Close()
    End Function

    Private Sub frmResultForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Both gaps are zero until the constructor measures them, so resizes raised during
        ' InitializeComponent are ignored.
        If panelGapX = 0 And panelGapY = 0 Then
            Exit Sub
        End If
        Panel1.Size = New Size(Me.Width - panelGapX, Me.Height - panelGapY)
    End Sub

    '********************************************************************************************************
    '
    '   Sub Name        : frmResultForm_Closing
    '   Description     : 
    '
    '   Parameter       : none
    '********************************************************************************************************
    Private Sub frmResultForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Trace.WriteLine(Date.Now.ToString() & ": frmResultForm Closing")
        ' Logs any error left in Err before On Error Resume Next, which then lets the form close
        ' even if saving or disconnecting fails.
        If Err.Number <> 0 Then
            Trace.WriteLine(Date.Now.ToString() & ":  Err.Number = " & Err.Number.ToString())
            Trace.WriteLine(Date.Now.ToString() & ":  Err.Source = " & Err.Source)
            Trace.WriteLine(Date.Now.ToString() & ":  Err.Description = " & Err.Description)
        End If
        On Error Resume Next

        If Not m_viewer Is Nothing Then
            ' The info file is written before the images, and both use the viewer's m_myInfoFile
            ' path.
            saveInfoFile(m_viewer.m_myInfoFile)
            saveGraphFile(m_viewer.m_myInfoFile)
        End If

        If Not m_parentObj Is Nothing Then
            ' disconnect is resolved at run time on whatever object the parent is.
            m_parentObj.disconnect(Me)
        End If
        m_parentObj = Nothing
        m_viewer = Nothing

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' One-shot: turns off the topmost state that Init set, then stops itself.
        Me.TopMost = False
        Me.Timer1.Enabled = False
    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' The timer is disabled before the call, so each enabling launches data handling once.
        Timer2.Enabled = False
        Me.GetResultViewer().GetPanel().launchDataHandling("", -1, -1)
    End Sub
End Class

' Receives newline-separated text commands and drives one result form and its data viewer panel
' through them. loadObject builds the form, reads the first sheet, attaches help settings taken
' from two Shift-JIS text files, and stores the form and its panel in m_mainForm and m_panel,
' which every later command works through. So "LoadViewer" has to arrive before the sheet and plot
' commands, because most of them quietly exit while m_panel is Nothing. show and showMeDialog
' display the form, and disconnect tears everything down and ends the process.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Diagnostics
Imports System.Threading

Public Class clsStart
    ''' <summary>
    ''' Late-bound peer object, since Option Strict is Off. disconnect calls its disconnect(Me)
    ''' unless this peer is itself the caller. Nothing in this class assigns it.
    ''' </summary>
    Public out_parent_obj As Object

    ''' <summary>
    ''' Created in loadObject and set back to Nothing in disconnect.
    ''' </summary>
    Private m_mainForm As VMStudio.frmResultForm
    ''' <summary>
    ''' Taken from the form's result viewer at the end of loadObject. Its Nothing state is what the
    ''' sheet commands test to skip work before loading.
    ''' </summary>
    Private m_panel As vmsDataViewerPanel.clsDataViewerPanel

    Private Const VMS_HelpFileName As String = "vmstudioHELP.chm"
    Private Const VMS_HandlerHelpContextID As Integer = 3201
    Private Const VMS_ViewerHelpContextID As Integer = 3301

    Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function IsWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    ''' <summary>
    ''' The handle is an IntPtr here, unlike the Integer handles of the other declarations.
    ''' GlobalFormTuneniTemae is the caller.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32" (ByVal hWindow As System.IntPtr, ByVal hinsertafter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal flag As Integer) As Integer
    Private Declare Function GetWindowText Lib "user32" (ByVal hwnd As Integer, ByRef lpResult As String, ByRef nMaxCount As Integer) As Integer
    Private Const WM_CLOSE As Short = &H10s
    Private Const WM_KEYDOWN As Short = &H100s
    Private Const WM_KEYUP As Short = &H101s
    Private Const VK_ESCAPE As Short = &H1Bs
    Public Const HWND_TOP As Short = 0
    Public Const HWND_BOTTOM As Short = 1
    ''' <summary>
    ''' -1 and -2 are the Win32 special insert-after handles that switch a window into and out of
    ''' the always-on-top band.
    ''' </summary>
    Public Const HWND_TOPMOST As Short = - 1
    Public Const HWND_NOTOPMOST As Short =  - 2
    Public Const SWP_SHOWWINDOW As Short = &H40s 'ウィンドウを表示します。
    ''' <summary>
    ''' OR-ed with SWP_NOSIZE this gives 3, so SetWindowPos ignores the x, y, cx and cy arguments
    ''' and changes only the z-order.
    ''' </summary>
    Public Const SWP_NOMOVE As Short = 2 ' ウィドウの位置を現在の位置に維持します
    Public Const SWP_NOSIZE As Short = 1 ' ウィドウのサイズを現在のサイズに維持します

    Private Const SYNCHRONIZE As Integer = &H100000
    Private Const INFINITE As Short =  - 1

    ''' <summary>
    ''' Assigned from outside this class. show and showMeDialog set its doNotAcceptMsg, and
    ''' disconnect closes it, so it must be set before any of these run.
    ''' </summary>
    Public monitor As frmMonitor

#Region "パスの設定"
    '機能：ヘルプファイルのパスを取得
    '引数：systemInfoFile　　呼び出し元のシステムインフォファイル
    '戻値：ヘルプファイルのパス
    Private Function GetHelpPath(ByVal systemInfoFile As String) As String
        ' A missing file or marker yields "", and so does a marker on the last line, because a
        ' Nothing ReadLine compares equal to "" in VB.
        Dim cmdPath As String
        cmdPath = GetCmdPath(systemInfoFile)
        If cmdPath <> "" Then
            ' GetFullPath makes the result absolute, resolving a relative command directory
            ' against the current directory and collapsing any ".." segments.
            GetHelpPath = System.IO.Path.GetFullPath(cmdPath & "\" & VMS_HelpFileName)
        Else
            GetHelpPath = ""
        End If
    End Function
#End Region

    '機能：ヘルプコンテキストIDを取得
    '引数：scrnDefFileのパス
    '戻値：ヘルプコンテキストID
    Private Function GetHelpContextID(ByVal scrnDefFile As String) As Integer
        ' The chosen ID differs only by whether the screen definition file turns data handling on.
        If (IsHandling(scrnDefFile)) Then
            GetHelpContextID = VMS_HandlerHelpContextID
        Else
            GetHelpContextID = VMS_ViewerHelpContextID
        End If
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Reads the file line by line as Shift-JIS and needs a line that splits on "=" into exactly
    ''' two parts. The key must match exactly, while the value is compared in lower case. For
    ''' example, key=Yes gives True; "key = yes" fails because of the space around the key; key=a=b
    ''' gives three parts and is skipped.
    ''' </summary>
    Private Function IsHandling(ByVal scrnDefFile As String) As Boolean
        Dim sr As StreamReader
        Dim arr() As String

        Try
            Dim lineBuffer, endString As String
            sr = New StreamReader(scrnDefFile, System.Text.Encoding.GetEncoding("shift-jis"))
            While 0 <= sr.Peek()
                lineBuffer = sr.ReadLine()
                arr = Split(lineBuffer, "=")
                If arr.Length = 2 Then
                    endString = (arr(1)).ToLower()
                    If arr(0) = "データ操作を行う" And ((endString = "yes") Or (endString = "true")) Then
                        Return True
                    End If
                End If
            End While
            Return False
        Catch ex As IOException
            ' FileNotFoundException derives from IOException, so a missing file counts as False
            ' here, while other exception types propagate.
            Return False
        Finally
            ' Finally also runs after the Return statements inside Try, so the reader is closed on
            ' every path. sr stays Nothing when the constructor threw.
            If Not IsNothing(sr) Then
                sr.Close()
            End If
        End Try
    End Function

    Private Function GetCmdPath(ByVal myInfoFile As String) As String
        Dim sr As StreamReader

        Try
            Dim lineBuffer As String
            Dim retString As String
            sr = New StreamReader(myInfoFile, System.Text.Encoding.GetEncoding("shift-jis"))
            While 0 <= sr.Peek()
                lineBuffer = sr.ReadLine()
                ' The marker must fill the whole line, and the value is the line directly after
                ' it, returned without trimming.
                If lineBuffer = "==systemCmd==" Then
                    retString = sr.ReadLine()
                    Return retString
                End If
            End While
            Return ""
        Catch ex As IOException
            Return ""
        Finally
            If Not IsNothing(sr) Then
                sr.Close()
            End If
        End Try
    End Function

    'loadObject is called from script
    Public Function loadObject( _
                                ByVal sheetPath As String, _
                                ByVal sheetName As String, _
                                ByVal sheetAtr As String, _
                                ByVal systemInfoFile As String, _
                                ByVal myInfoFile As String, _
                                ByVal scrnDefFile As String _
                                ) As Boolean

        'frmMainForm を実行し、sheetになるフォームを作る。
        'そして、sheetに対してtargetFileを表示する。
        m_mainForm = New VMStudio.frmResultForm
        ' Init has to come before ReadFile, and the panel can only be fetched once the form has
        ' built its result viewer.
        m_mainForm.Init(systemInfoFile, myInfoFile, scrnDefFile)
        m_mainForm.ReadFile(sheetPath, sheetName, sheetAtr)

        m_mainForm.m_parentObj = Me
        m_mainForm.GetResultViewer.SetHelpInfo( _
            GetHelpPath(systemInfoFile), _
            GetHelpContextID(scrnDefFile) _
        )
        m_panel = m_mainForm.GetResultViewer.GetPanel
        ' Returns True whenever it finishes, so processMsg's failure branch is reached only if
        ' this changes; exceptions propagate to the caller instead.
        loadObject = True
    End Function

    Public Function closeIfUnVisible() As Boolean
        On Error Resume Next
        If m_mainForm Is Nothing Then
            closeIfUnVisible = False
            Exit Function
        End If
        ' A hidden form is taken as closed by the user. Passing out_parent_obj as the caller makes
        ' disconnect skip notifying that peer.
        If Not m_mainForm.Visible Then
            Call disconnect(out_parent_obj)
            closeIfUnVisible = True
        Else
            closeIfUnVisible = False
        End If
    End Function

    ''' <summary>
    ''' Fields are separated by LF, and the first one names the command. Most commands read from
    ''' arr(1), but font, title and select skip it, so "title\nX\nCaption" sets the caption to
    ''' "Caption". Unknown commands are ignored. Too few fields raise an index exception.
    ''' </summary>
    Public Sub processMsg(ByVal msg As String)
        Dim arr() As String
        arr = Split(msg, vbLf)
        If arr(0) = "LoadViewer" Then
            If loadObject(arr(1), arr(2), arr(3), arr(4), arr(5), arr(6)) = False Then
                MsgBox("Viewer: load object(" & msg & ") 失敗しました")
                End
            End If
        ElseIf arr(0) = "show" Then
            show()
        ElseIf arr(0) = "showDialog" Then
            showMeDialog(arr(1))
        ElseIf arr(0) = "run" Then
            disconnect(Nothing)
        ElseIf arr(0) = "add" Then
            add_one_sheet(arr(1), arr(2), arr(3), arr(4), arr(5), arr(6))
        ElseIf arr(0) = "add_by_script" Then
            add_one_sheet_by_script(arr(1))
        ElseIf arr(0) = "remove_plot" Then
            removePlot(arr(1))
        ElseIf arr(0) = "save_plot" Then
            savePlot(arr(1), arr(2), arr(3), arr(4))
        ElseIf arr(0) = "add_plot" Then
            addPlot(arr(1), arr(2), arr(3))
        ElseIf arr(0) = "font" Then
            font_one_sheet(arr(2), arr(4), arr(5), arr(6))
        ElseIf arr(0) = "title" Then
            title(arr(2))
        ElseIf arr(0) = "select" Then
            select_one_sheet(arr(2))
        ElseIf arr(0) = "update" Then
            update_one_sheet(arr(1), arr(2), arr(3))
        ElseIf arr(0) = "rename_one_sheet" Then
            rename_one_sheet(arr(1), arr(2))
        ElseIf arr(0) = "close" Then
            close_one_sheet(arr(1))
        ElseIf arr(0) = "disconnect" Then
            disconnect(Nothing)
        End If
    End Sub

    '機能：メンバの生成・初期化を行う（スクリプトから）
    '引数：
    '戻値： { 成功 = True | 失敗 = False }
    '備考：　現在，動的に Viwer のウィンドウの再描画を行えないためタイマを利用している。
    Public Function show() As Boolean
        ' Timer2 is used for a panel that handles data and Timer1 otherwise, both ticking every
        ' 100 ms after an immediate TimerTick.
        m_mainForm.TimerTick()
        If (m_panel.m_doHandling = True) Then
            m_mainForm.Timer2.Enabled = True
            m_mainForm.Timer2.Interval = 100
        Else
            m_mainForm.Timer1.Enabled = True
            m_mainForm.Timer1.Interval = 100
        End If
        m_mainForm.m_showStyle = "show"
        ' Set before the form is shown, so the monitor stops taking commands while the viewer is
        ' up.
        monitor.doNotAcceptMsg = True
        m_mainForm.Show()
        m_mainForm.WindowState = System.Windows.Forms.FormWindowState.Normal
        m_mainForm.TopMost = True
        show = True
    End Function

    Public Sub showMeDialog(ByVal sheetPath As String)
        ' TimerTick runs before the m_panel check, so m_mainForm must already exist.
        m_mainForm.TimerTick()
        If m_panel Is Nothing Then
            Exit Sub
        End If
        ' A blank path keeps the panel's current output definition file.
        If VB.Trim(sheetPath) <> "" Then
            m_panel.m_outputDefFile = sheetPath
        End If

        ' From here on errors are skipped statement by statement. Unlike show, there is no Timer1
        ' fallback and the interval is 500 ms.
        On Error Resume Next
        If (m_panel.m_doHandling = True) Then
            m_mainForm.Timer2.Enabled = True
            m_mainForm.Timer2.Interval = 500
        End If
        m_mainForm.m_showStyle = "showDialog"
        monitor.doNotAcceptMsg = True
        m_mainForm.ShowInTaskbar = False

        ' ShowDialog blocks until the form closes, and End then terminates the process.
        m_mainForm.ShowDialog()
        End
    End Sub

    'add_one_sheet is called from script
    Public Sub add_one_sheet(ByVal sheetPath As String, ByVal sheetName As String, ByVal sheetAtr As String, ByVal fontName As String, ByVal fontSize As String, ByVal fontStyle As String)
        If m_panel Is Nothing Then
            Exit Sub
        End If
        ' The fourth argument is fixed at 0. The font values are passed on still as strings.
        m_panel.add_one_sheet(sheetPath, sheetName, sheetAtr, 0, fontName, fontSize, fontStyle)
    End Sub

    'add_one_sheet_by_script is called from script
    Public Sub add_one_sheet_by_script(ByVal infofile As String)
        If m_panel Is Nothing Then
            Exit Sub
        End If
        m_panel.add_one_sheet_by_script(infofile)
    End Sub

    'update_one_sheet is called from script
    Public Sub update_one_sheet(ByVal sheetPath As String, ByVal sheetName As String, ByVal sheetAtr As String)
        If m_panel Is Nothing Then
            Exit Sub
        End If
        m_panel.update_one_sheet(sheetPath, sheetName, sheetAtr)
        ' Selecting right after updating brings the updated sheet to the front.
        m_panel.select_one_sheet(sheetName)
    End Sub

    'rename_one_sheet is called from script
    Public Sub rename_one_sheet(ByRef oldSheetName As String, ByRef newSheetName As String)
        If m_panel Is Nothing Then
            Exit Sub
        End If
        m_panel.rename_one_sheet(oldSheetName, newSheetName)
    End Sub

    'select_one_sheet is called from script
    Public Sub select_one_sheet(ByRef sheetName As Object)
        If m_panel Is Nothing Then
            Exit Sub
        End If
        m_panel.select_one_sheet(sheetName)
    End Sub

    'close_one_sheet is called from script
    Public Sub close_one_sheet(ByVal sheetName As String)
        If m_panel Is Nothing Then
            Exit Sub
        End If
        m_panel.closeOneSheet(sheetName)
        ' The panel is redisplayed after the removal.
        m_panel.dispMe(Nothing)
    End Sub

    'title is called from script
    Public Sub title(ByVal captionName As String)
        If m_panel Is Nothing Then
            Exit Sub
        End If
        ' Guarded on m_panel but writes the form's caption.
        m_mainForm.Text = captionName
    End Sub


    'font_one_sheet (from the script)
    Public Sub font_one_sheet(ByVal sheetName As String, _
      ByVal fontName As String, _
      ByVal fontSize As String, _
      ByVal fontStyle As String)
        If m_panel Is Nothing Then
            Exit Sub
        End If
        m_panel.font_one_sheet(sheetName, fontName, fontSize, fontStyle)
    End Sub

    'addPlot (from the script)
    Public Sub addPlot( _
        ByVal sheetName As String, _
        ByVal plotName As String, _
        ByVal infoFile As String _
    )
        ' Each trace line carries a timestamp.
        System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString() + ": clsStart.addPlot")
        System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString() + ": sheetName = " + sheetName)
        System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString() + ": plotName = " + plotName)
        System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString() + ": infoName = " + infoFile)
        ' There is no Nothing check, so this needs loadObject to have run. Plot takes its
        ' arguments in the reverse order of this method's parameters.
        With m_mainForm.GetResultViewer
            .Plot(infoFile, plotName, sheetName)
        End With
    End Sub

    'removePlot (from the script)
    Public Sub removePlot( _
        ByVal plotName As String _
    )
        With m_mainForm.GetResultViewer
            .removeChart(plotName)
        End With
    End Sub

    'savePlot (from the script)
    Public Sub savePlot( _
        ByVal plotName As String, _
        ByVal fname As String, _
        ByVal height As String, _
        ByVal width As String _
    )
        On Error Resume Next
        Dim viewer As VMStudio.ResultViewer = m_mainForm.GetResultViewer
        If Not viewer Is Nothing Then
            ' A non-numeric height or width makes CInt fail. On Error Resume Next then skips the
            ' whole call.
            viewer.saveChart(plotName, fname, CInt(height), CInt(width))
        End If
    End Sub

    'disconnect
    Public Sub disconnect(ByVal call_object As Object)
        ' Each failing step is skipped. Order: notify the peer unless it is the caller, close
        ' every viewer, close the form unless the form itself is the caller, drop the references,
        ' close the monitor, then End the process.
        On Error Resume Next
        If Not (out_parent_obj Is call_object) Then
            out_parent_obj.disconnect(Me)
            out_parent_obj = Nothing
        End If
        If Not m_panel Is Nothing Then
            m_panel.closeAllViewers()
        End If
        ' A form that calls disconnect while closing is not closed a second time.
        If Not (call_object Is m_mainForm) Then
            If Not m_mainForm Is Nothing Then
                m_mainForm.Close()
            End If
        End If
        m_mainForm = Nothing
        m_panel = Nothing
        monitor.Close()
        monitor = Nothing
        End
    End Sub

    'タスクバークリック時に前面出力する。
    'GlobalFormTuneniTemae (from the script)
    Public Sub GlobalFormTuneniTemae(ByRef formObjHwnd As IntPtr, ByVal isTuneniTemae As Boolean)
        ' Toggles the always-on-top state only. The position and size stay as they are because of
        ' the NOMOVE and NOSIZE flags.
        If isTuneniTemae = True Then
            SetWindowPos(formObjHwnd, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
        Else
            SetWindowPos(formObjHwnd, HWND_NOTOPMOST, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
        End If
    End Sub
End Class

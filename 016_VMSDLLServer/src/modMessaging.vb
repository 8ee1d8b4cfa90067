' Starts the server process from three command-line arguments: a server window handle, a client
' window handle and the path of an info file. The info file is read as Shift-JIS and split into
' five CRLF-separated settings, which are stored in shared variables. A hidden, minimized monitor
' form is then created and given both handles. Its control handle and this process's ID are
' written to two answer files beside the info file. The code then blocks in ShowDialog until the
' form closes, and ends the process.
Option Explicit On

Imports VMSDLLServer.modForDLL

Module modMessaging

    '==============================================================================
    ' 本サーバの親アプリケーションであるWindowsアプリケーションのS13CMDを二重起動する時
    '   親アプリケーションの二重起動により新たに起動するS13CMD
    ' メールスロットを利用するとプロセスの二重起動が制御できない為、
    ' PostMessage、SendMessageを使用することでプロセスの二重起動を制御するように変更
    '
    ' Window クラスは1つのウィンドウプロシージャしか定義することが出来ない為、
    ' Windowクラスを新たに定義し、メッセージのハンドリングを行っている
    '
    '==============================================================================

    '-------------------------------------------------------------------------------
    ' C の　#include 相当
    '-------------------------------------------------------------------------------
    ' API定義
    Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Declare Function FindWindowEx Lib "user32.dll" Alias "FindWindowExA" (ByVal hwndParent As Integer, ByVal hwndChildAfter As Integer, ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    ''' <summary>
    ''' lParam is declared as String, so the text is marshalled as a pointer to an ANSI buffer,
    ''' which is the form WM_SETTEXT expects.
    ''' </summary>
    Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    ' WM_SETTEXT定数定義
    Public Const WM_SETTEXT = &HC     ' 文字列の設定
    Public Const WM_IME_CHAR = &H286  ' 漢字コードの設定

    '-------------------------------------------------------------------------------
    ' C の　extern相当
    '-------------------------------------------------------------------------------

    ' Monitorと呼ばれるメインウィンドウのフォームを保有する
    Public monitor As frmMonitor
    ''' <summary>
    ''' Declared without a type, so it is an Object.
    ''' </summary>
    Public stopMonitor

    '-------------------------------------------------------------------------------
    ' 本ModuleのMain モジュール
    '-------------------------------------------------------------------------------
    Sub Main(ByVal CmdArgs() As String)
        Dim ChildInfo As String
        Dim i As Short
        Dim InfoFile As String
        Dim FileContents As String
        Dim args() As String
        Dim server_hwnd As String  'Server Window Handle
        Dim client_hwnd As String  'Client Window Handle
        Dim stmfile As System.IO.StreamReader
        '送信
        ' S13CMDアプリケーションのMainプロシジャ（S13CMD2.VBP内に記述されるSub Main()）に渡された
        ' コマンド引数を読み込む
        server_hwnd = CmdArgs(0) 'Server Window Handle
        ' CmdArgs must hold at least three entries, since these reads run unchecked.
        client_hwnd = CmdArgs(1) 'Client Window Handle
        InfoFile = CmdArgs(2)

        'InfoFile READ ★
        Try
            'Shift JIS で読み込む 
            stmfile = New System.IO.StreamReader(InfoFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
            'ファイル末端まで読み込む
            FileContents = stmfile.ReadToEnd()
            'ファイルを閉じる
            stmfile.Close()
        Catch ex As System.Exception
            ' Any read failure, such as a missing or locked file, shows a message box and End
            ' stops the whole process at once.
            MsgBox("VMSDLLServer:Main Read infofile error(" & ex.Message & ")")
            End
        End Try

        '情報１行目(１番目)：コマンドライン(sccad)
        '情報２行目(１番目)：Tempパス
        '情報３行目(１番目)：ルートパス
        '情報４行目(１番目)：アイコンパス
        '情報５行目(１番目)：最大作業メモリサイズ
        '改行コードごとに分割する（基本的に５つ）
        args = Split(FileContents, vbCrLf)

        ' Split on CRLF: five lines each ending in CRLF give six elements, the last one empty. A
        ' file with LF-only line endings gives a single element, so args(1) through args(4) throw
        ' outside any Try.
        systemCmd = args(0)
        systemTemp = args(1)
        systemRoot = args(2)
        systemIcon = args(3)
        max_work_memory_size = args(4)

        ' The info file path itself is kept as the option file path.
        sysOptionFilePath = InfoFile


        '-------------------------------------------------------------------------------
        ' Windowの幅、高さ、表示位置の設定（Monitor.Init）
        '-------------------------------------------------------------------------------

        monitor = New frmMonitor
        monitor.Text = ""
        monitor.ShowIcon = False
        monitor.ShowInTaskbar = False
        monitor.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow

        '初期状態は最小化、１ピクセル四方
        monitor.Width = 0
        ' With zero size and the position at 1,1, the form occupies almost no screen space even
        ' while visible.
        monitor.Height = 0
        monitor.Left = 1
        monitor.Top = 1


        ' Showing the form minimized creates its window, so it can receive messages while staying
        ' out of sight.
        monitor.WindowState = System.Windows.Forms.FormWindowState.Minimized

        'メッセージ処理の為、最小化で表示
        monitor.Visible = True

        'サーバ側ウインドウハンドルをinputメッセージ用TextBoxに設定

        monitor.txtServeHwnd.Text = server_hwnd


        monitor.setClientHwnd(server_hwnd, client_hwnd)


        ' 画面の再描画（Refersh命令）は効いていない様子なので、非表示→表示に変更
        monitor.Visible = False
        Dim thisProc As System.Diagnostics.Process
        ' 現在のプロセスのプロセスIDの取得
        thisProc = System.Diagnostics.Process.GetCurrentProcess
        '====================================
        'Write SMSS Process ID To infoFile.result 
        'サーバのウィンドウハンドルをクライアントサーバの情報ファイルに書き込み
        ChildInfo = InfoFile & ".answer.tmp"
        ' FreeFile returns an unused file number. For an info file a.inf, the control handle goes
        ' to a.inf.answer.tmp, and the process ID then goes to a.inf.answer.tmp.tmp.
        i = FreeFile()
        FileOpen(i, ChildInfo, OpenMode.Output)
        PrintLine(i, monitor.myCtlHwnd)
        FileClose(i)
        ChildInfo = InfoFile & ".answer.tmp.tmp"
        i = FreeFile()
        FileOpen(i, ChildInfo, OpenMode.Output)
        PrintLine(i, thisProc.Id)
        FileClose(i)
        '====================================
        monitor.ShowDialog()
        End

    End Sub

End Module

' Holds Win32 window and process declarations, a shared FileSystemObject used by the folder helper
' in modOthers, a startup routine that fills parallel arrays of data-file paths, folder names and
' command strings, and a helper that pins a window above other windows or releases it. Only the
' z-order helper and FileObject are reached from outside this module.
Option Strict Off
Option Explicit On 

Imports System.Windows.Forms.Form
Module Module1

    Const WM_CLOSE As Short = &H10
    Const WM_KEYDOWN As Short = &H100
    Const WM_KEYUP As Short = &H101
    Const VK_ESCAPE As Short = &H1B
    ''' <summary>
    ''' Z-order values for the hinsertafter argument of SetWindowPos; -1 and -2 select the topmost
    ''' and not-topmost bands.
    ''' </summary>
    Public Const HWND_TOP As Short = 0
    Public Const HWND_BOTTOM As Short = 1
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2
    ''' <summary>
    ''' The SWP flags are separate bits, so adding them equals combining them with Or; SWP_NOMOVE +
    ''' SWP_NOSIZE gives 3.
    ''' </summary>
    Public Const SWP_SHOWWINDOW As Short = &H40
    Public Const SWP_NOMOVE As Short = 2
    Public Const SWP_NOSIZE As Short = 1

    Const SYNCHRONIZE As Integer = &H100000
    Const INFINITE As Short = -1
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function IsWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function SetWindowPos Lib "user32" (ByVal hWindow As IntPtr, ByVal hinsertafter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal flag As Integer) As Integer
    Private Declare Function GetWindowText Lib "user32" (ByVal hwnd As Integer, ByRef lpResult As String, ByRef nMaxCount As Integer) As Integer
    Private Declare Function gethostname Lib "ws2_32.dll" (ByVal name As String, ByVal namelen As Integer) As Integer
    Private Declare Function WSACleanup Lib "ws2_32.dll" () As Integer
    Private Declare Function gethostbyname Lib "ws2_32.dll" (ByVal name As String) As Integer
    ''' <summary>
    ''' myDeleteFolder in modOthers calls this object directly, so it must be assigned before that
    ''' call; nothing in the code shown here creates it.
    ''' </summary>
    Public FileObject As Scripting.FileSystemObject

    Sub Main()
        ' Each array is declared with upper bound 3 and so has four slots; indexes 0 to 2 are
        ' filled below, and the same index in every array describes the same entry.
        Dim folderName(3) As String
        Dim vdtFullPath(3) As String
        Dim SysCmd(3) As String

        vdtFullPath(0) = "E:\Bradalor\DataViewer for VMStudio\myDataViewer\myDataViewer\test\菖蒲.vdt"
        vdtFullPath(1) = "E:\Bradalor\DataViewer for VMStudio\myDataViewer\myDataViewer\test\マーケット.vdt"
        vdtFullPath(2) = "E:\Bradalor\DataViewer for VMStudio\myDataViewer\myDataViewer\test\菖蒲.vdt"
        ' PC情報ファイルは, DataViewer起動時に作成されるが, ファイルの所在ファイルをDataViewer内にあらかじめ宣言しておくためのパスを記入
        Dim pcInfoFile As String = "E:\Bradalor\DataViewer for VMStudio\myDataViewer\myDataViewer\test\systemInformationsForActiveX.txt"
        ' PC情報ファイル以外のPC情報ファイルの所在ファイルをDataViewer内にあらかじめ宣言しておくためのパスを記入
        Dim userFileOtherThanPcInfoFile As String = "E:\Bradalor\DataViewer for VMStudio\myDataViewer\myDataViewer\test\myInfo.txt"

        folderName(0) = "菖蒲"
        folderName(1) = "マーケット"
        folderName(2) = "test"
        SysCmd(0) = ""
        SysCmd(1) = ""
        SysCmd(2) = "SIDD"

    End Sub

    ''' <summary>
    ''' With flags 3, SetWindowPos ignores the zero X, Y, cx and cy, so only the window's place in
    ''' the z-order changes. True keeps it above all non-topmost windows, and False returns it to
    ''' the normal band. The handle is passed ByRef but is not changed.
    ''' </summary>
    Sub GlobalFormTuneniTemae(ByRef formObjHwnd As IntPtr, ByVal isTuneniTemae As Boolean)
        If isTuneniTemae Then
            Call SetWindowPos(formObjHwnd, HWND_TOPMOST, 0, 0, 0, 0, SWP_NOMOVE + SWP_NOSIZE)
        Else
            Call SetWindowPos(formObjHwnd, HWND_NOTOPMOST, 0, 0, 0, 0, SWP_NOMOVE + SWP_NOSIZE)
        End If
    End Sub

End Module

Option Strict Off
Option Explicit On

Module Module1
    Private m_viewer As clsStart

    Private systemInfoFile As String = "H:\VMSUser\systemInformationsForActiveX.txt"
    Private myInfoFile As String = "E:\Viewer\test\myInfo.txt"
    Private sheetPath1 As String = "E:\Bradalor\DataViewer for VMStudio\myDataViewer\myDataViewer\test\菖蒲.vdt"
    Private sheetPath2 As String = "E:\Bradalor\DataViewer for VMStudio\myDataViewer\myDataViewer\test\マーケット.vdt"
    Private sheetPath3 As String = "E:\Bradalor\DataViewer for VMStudio\myDataViewer\myDataViewer\test\aaa.txt"
    Private sheetName1 As String = "菖蒲"
    Private sheetName2 As String = "マーケット"
    Private sheetName3 As String = "aaa"
    Private sheetAtr1 As String = ""
    Private sheetAtr2 As String = ""
    Private sheetAtr3 As String = "SIDD"
    Private scrnInfoFile As String = "E:\Viewer\test\scrnDefFile.txt"

    Public Sub Main()
        Dim objFso

        objFso = CreateObject("Scripting.FileSystemObject")

        Dim fn As String
        Dim fnum As Short

        ' The whole command-line argument string is taken as the path of the output file.
        fn = Command()

        ' An empty or whitespace-only argument ends the program before any viewer or form is
        ' created.
        If Trim(fn) = "" Then Return

        m_viewer = New clsStart

        m_viewer.monitor = New frmMonitor
        ' The form gets a reference back to the same clsStart instance that holds it, so the two
        ' refer to each other.
        m_viewer.monitor.m_ctlMsgMod = m_viewer
        ' A 1 by 1 size keeps the dialog window close to invisible.
        m_viewer.monitor.Size = New System.Drawing.Size(1, 1)

        fnum = FreeFile()
        ' Output mode replaces any existing file. The handle is written before ShowDialog, which
        ' blocks until the monitor closes, and Main ends then.
        FileOpen(fnum, fn, OpenMode.Output)
        ' The file ends up holding a single text line: the value getServerHwnd returns.
        PrintLine(fnum, CStr(m_viewer.monitor.getServerHwnd))
        FileClose(fnum)

        m_viewer.monitor.ShowDialog()

    End Sub
End Module

' Test form that drives the clsStart viewer with fixed sample files, each button building a fresh
' viewer, attaching this form as its parent, loading a first sheet with loadObject and then adding
' sheets, plots or a script before showing it. Every handler replaces m_viewer, so only the most
' recent viewer stays referenced. The path fields are shared state: Button5 and Button3 overwrite
' some of them, so buttons clicked afterwards load from the new locations. getAttrs scans a CSV
' file to build the per-column type string passed as the sheet attribute argument.
Option Strict Off
Option Explicit On
Friend Class TestForm

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Replaced by every button handler; earlier viewers are no longer referenced from this form.
    ''' </summary>
    Private m_viewer As clsStart
    Private systemInfoFile As String = "E:\viewer\test\systemInformationsForActiveX.txt"
    Private myInfoFile As String = "E:\viewer\test\myInfo.txt"
    Private sheetPath1 As String = "E:\viewer\test\菖蒲.vdt"
    Private sheetPath2 As String = "E:\viewer\test\マーケット.vdt"
    Private sheetPath3 As String = "E:\viewer\test\aaa.txt"
    Private sheetName1 As String = "菖蒲"
    Private sheetName2 As String = "マーケット"
    Private sheetName3 As String = "aaa"
    Private sheetAtr1 As String = ""
    Private sheetAtr2 As String = ""
    Private sheetAtr3 As String = "SIDD"
    Private scrnInfoFile As String = "E:\Viewer\test\scrnDefFile.txt"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        m_viewer = New clsStart
        m_viewer.out_parent_obj = Me
        m_viewer.loadObject(sheetPath1, sheetName1, sheetAtr1, systemInfoFile, myInfoFile, scrnInfoFile)

        m_viewer.font_one_sheet(sheetName1, "MS UI Gothic", "14", "1")

        m_viewer.add_one_sheet(sheetPath2, sheetName2, sheetAtr2, "", "", "")

        Dim chartInfoFile As String
        chartInfoFile = "E:\Viewer\test\charInfo.txt"

        m_viewer.addPlot(sheetName1, "GGG", chartInfoFile)

        m_viewer.showMeDialog("E:\Viewer\test\myInfo11.txt")


    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim chartInfoFile As String
        Dim myDir As String

        myDir = "D:\VMSWork\Viewer\Files\"

        ' These assignments overwrite the form fields rather than locals, so later clicks on other
        ' buttons also use these paths.
        myInfoFile = myDir & "myInfo.txt"
        systemInfoFile = myDir & "systemInformationsForActiveX.txt"
        sheetPath1 = myDir & "sample.csv"
        scrnInfoFile = myDir & "scrnDefFile.txt"

        chartInfoFile = myDir & "PlotInfo.txt"

        '存在チェック

        Dim myfn As String
        ' myInfoFile is not in this list; the first missing file shows an error and returns before
        ' any viewer is created.
        For Each myfn In New String() {systemInfoFile, sheetPath1, scrnInfoFile, chartInfoFile}
            If Not System.IO.File.Exists(myfn) Then
                MsgBox("ファイルが存在しません." & vbCrLf & myfn, MsgBoxStyle.Critical)
                Return
            End If
        Next

        m_viewer = New clsStart
        m_viewer.out_parent_obj = Me
        m_viewer.loadObject(sheetPath1, sheetName1, "DD", systemInfoFile, myInfoFile, scrnInfoFile)

        m_viewer.addPlot(sheetName1, "散布図", chartInfoFile)

        m_viewer.show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        m_viewer = New clsStart
        m_viewer.out_parent_obj = Me
        m_viewer.loadObject(sheetPath1, sheetName1, sheetAtr1, systemInfoFile, myInfoFile, scrnInfoFile)

        m_viewer.add_one_sheet(sheetPath2, sheetName2, sheetAtr2, "", "", "")

        Dim sc1 As String
        Dim sc2 As String

        sc1 = "e:\viewer\test\guiS1.txt"
        sc2 = "e:\viewer\test\guiS2.txt"

        m_viewer.add_one_sheet_by_script(sc1)


    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        'テストのために追加(2007.1.27)
        systemInfoFile = "C:\Work\vms\ResultViewerControl\ResultViewer\MyTestData\systemInformationsForActiveX.txt"
        myInfoFile = "C:\Work\vms\ResultViewerControl\ResultViewer\MyTestData\myInfo.txt"


        Dim dlg As New OpenFileDialog


        dlg.DefaultExt = "*.csv"

        dlg.RestoreDirectory = True

        Dim selected As DialogResult

        selected = dlg.ShowDialog()
        If selected = DialogResult.OK Then
            Dim fn As String
            fn = dlg.FileName
            If fn.Length > 0 Then

                'テストのために追加(2007.1.27)
                Dim attrs As String

                ' getAttrs is called again in the loadObject line below, so the file is scanned
                ' twice. The five sheets below all come from this one file, with the same
                ' attribute string and different sheet names.
                attrs = getAttrs(fn)

                m_viewer = New clsStart
                m_viewer.out_parent_obj = Me
                m_viewer.loadObject(fn, "担当回数制約", getAttrs(fn), systemInfoFile, myInfoFile, scrnInfoFile)

                m_viewer.add_one_sheet(fn, "勤務時間制約", attrs, systemInfoFile, myInfoFile, scrnInfoFile)
                m_viewer.add_one_sheet(fn, "希望シフト", attrs, systemInfoFile, myInfoFile, scrnInfoFile)
                m_viewer.add_one_sheet(fn, "人属性とシフト間の制約", attrs, systemInfoFile, myInfoFile, scrnInfoFile)
                m_viewer.add_one_sheet(fn, "同時に入れない人制約", attrs, systemInfoFile, myInfoFile, scrnInfoFile)


                m_viewer.showMeDialog(Nothing)
            End If
        End If
    End Sub

    'ファイルを読み込んで，属性(値で判断)を得ます．
    Private Function getAttrs(ByVal fn As String) As String
        ' The comparison is case-sensitive, so a name ending in ".CSV" also gets an empty
        ' attribute string without the file being read.
        If System.IO.Path.GetExtension(fn) <> ".csv" Then
            getAttrs = ""
            Exit Function
        End If

        Dim fs As System.IO.StreamReader
        Dim res As String

        fs = New System.IO.StreamReader(fn)

        res = ""
        Try
            Dim cnt As Integer
            cnt = 0


            Dim field_num As Integer
            field_num = 0
            Dim delimiter As String = ","

            '属性格納変数
            Dim attrTypes() As String
            Dim delims() As Char = delimiter.ToCharArray
            Dim items() As String
            Dim i As Integer

            Dim obj As Object
            ' The first line only sets the column count and starts every column as "I". Its own
            ' values are never tested, so a header row does not affect the types.
            Do While fs.Peek() > 0
                obj = fs.ReadLine()
                items = obj.Split(delims)
                If cnt = 0 Then 'first item
                    field_num = items.Length
                    attrTypes = New String(field_num - 1) {}
                    For i = 0 To field_num - 1
                        attrTypes(i) = "I" 'init
                    Next i
                Else
                    ' A column moves only forward: "I" to "D" when a value converts to Double but
                    ' not Int32, and "I" or "D" to "S" when neither works. A value that converts
                    ' to Int32 leaves "D" unchanged. Example: a column with "3", "2.5", "x" ends
                    ' as "S", and one with "3", "2.5", "4" ends as "D".
                    For i = 0 To field_num - 1
                        ' Columns not yet "S" are tested again, so a column becomes "S" once any
                        ' value is not numeric. An empty field fails both conversions and
                        ' gives "S".
                        If attrTypes(i).CompareTo("S") <> 0 Then

                            Dim item As String
                            ' A row with fewer fields than the first line raises an index error
                            ' here. The outer Catch then shows the message, and the function
                            ' returns "" because res is built only after the loop.
                            item = items(i)
                            Try
                                Dim res_i As Integer = Convert.ToInt32(item)
                            Catch
                                Try
                                    Dim res_d As Double = Convert.ToDouble(item)
                                    attrTypes(i) = "D"
                                Catch ex As Exception
                                    attrTypes(i) = "S"
                                End Try
                            End Try

                        End If
                    Next i
                End If
                cnt = cnt + 1
            Loop
            ' One letter per column, in column order. For example, three columns of integer,
            ' decimal and text give "IDS". An empty file gives "".
            For i = 0 To field_num - 1
                res = res & attrTypes(i)
            Next i

        Catch ex As Exception
            MsgBox("ファイル読み込みに失敗しました", MsgBoxStyle.OkOnly)
        Finally
            ' Closes the reader on success and on failure alike.
            fs.Close()
        End Try


        getAttrs = res
    End Function

    Public Sub disconnect(ByVal call_object As Object)


    End Sub

    Public Sub testSave()

    End Sub

    Public Sub testLoad()

    End Sub

End Class

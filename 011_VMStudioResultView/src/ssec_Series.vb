' Keeps a table in memory as one typed array per column, along with column titles, column types
' and a selected flag for each row, and adds a colour helper for chart series. A DataSheet is
' loaded in one of three ways. It can be copied from any late-bound object offering nRow, nCol,
' Title, colType and Selected, which DataSheet itself offers, so Clone uses that path. It can be
' read from a comma-separated Shift-JIS text file, or wrapped around ready-made column arrays.
' Until a sheet is loaded, nRow and nCol report -1, which turns every bounds-checked write into a
' no-op. ColorUtil maps indexes and data values to a seven-colour palette that is brightened in
' steps.
Imports System.Collections.Generic
Imports System.Text
Imports System.Array

#Region " Public Class DataSheet "
'***************************DataSheet***************************
Public Class DataSheet

    Implements ICloneable, IDisposable

#Region " Member Variables "
    ''' <summary>
    ''' Storage is column-major: m_datasheet(c) is the array for column c, indexed by row. m_Titles
    ''' and m_colTypes run parallel to it, and m_selected holds one flag per row.
    ''' </summary>
    Private m_isLoaded As Boolean = False
    Private m_nrow As Integer = -1
    Private m_ncol As Integer = -1
    Private m_Titles() As String = Nothing
    Private m_datasheet() As Array = Nothing
    Private m_selected() As Boolean = Nothing
    Private m_colTypes() As Type = Nothing

#End Region

#Region " Constructor and Terminater "
    Public Sub New()

    End Sub

    Public Sub New(ByVal ds As Object)

        m_nrow = ds.nRow
        m_ncol = ds.nCol

        ReDim m_Titles(m_ncol - 1)
        ReDim m_datasheet(m_ncol - 1)
        ReDim m_colTypes(m_ncol - 1)

        Dim i As Integer
        For i = 0 To m_ncol - 1
            m_Titles(i) = ds.Title(i)
            m_datasheet(i) = DSUtil.GetOneCol(ds, i).Clone
            m_colTypes(i) = ds.colType(i)
        Next

        ReDim m_selected(m_nrow - 1)

        ' When the source's Selected list is shorter than nRow, the copy stops at the first
        ' missing row and the remaining flags stay False; the sheet still counts as loaded.
        Try
            For i = 0 To m_nrow - 1
                m_selected(i) = ds.Selected(i)
            Next i

        Catch exp As IndexOutOfRangeException

        End Try

        m_isLoaded = True

    End Sub

    ''' <summary>
    ''' Only the column arrays are dropped; the titles, types, flags and loaded state are kept.
    ''' </summary>
    Private Sub Terminate()

        m_datasheet = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Terminate()
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return New DataSheet(Me)
    End Function
#End Region

#Region " Public Functions and Properties About Cell Value"
    '*************CELLVALUE***************

    Default Friend Property CellValue(ByVal irow As Integer, ByVal icol As Integer) As Object
        Get
            ' The getter does no bounds check and raises on bad indexes, while the setter silently
            ' ignores any position outside the loaded sheet.
            Return m_datasheet(icol).GetValue(irow)
        End Get
        Set(ByVal Value As Object)
            If PositionValid(irow, icol) Then
                m_datasheet(icol)(irow) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each Cell overload converts the cell with VB's implicit conversion and returns True; a value
    ''' that cannot be converted raises instead of returning False.
    ''' </summary>
    Public Function Cell(ByVal irow As Integer, ByVal icol As Integer, ByRef value As Double) As Boolean
        value = Me(irow, icol)
        Return True
    End Function

    Public Function Cell(ByVal irow As Integer, ByVal icol As Integer, ByRef value As String) As Boolean
        value = Me(irow, icol)
        Return True
    End Function


    Public Function Cell(ByVal irow As Integer, ByVal icol As Integer, ByRef value As Integer) As Boolean
        value = Me(irow, icol)
        Return True
    End Function

    ''' <summary>
    ''' Name lookups use the first title that exactly equals colName. An unknown name gives index
    ''' -1, which the getter does not check.
    ''' </summary>
    Public Function Cell(ByVal irow As Integer, ByVal colName As String, ByRef value As Double) As Boolean
        value = Me(irow, IndexOf(m_Titles, colName))
        Return True
    End Function


    Public Function Cell(ByVal irow As Integer, ByVal colName As String, ByRef value As String) As Boolean
        value = Me(irow, IndexOf(m_Titles, colName))
        Return True
    End Function


    Public Function Cell(ByVal irow As Integer, ByVal colName As String, ByRef value As Integer) As Boolean
        value = Me(irow, IndexOf(m_Titles, colName))
        Return True
    End Function

#End Region

#Region " Public Functions and Properties About Selelcted Status "

    '****************SELECTED****************
    Public Property Selected(ByVal irow As Integer) As Boolean
        Get
            Return m_selected(irow)
        End Get
        Set(ByVal Value As Boolean)
            ' Only the row is checked here; column 0 is passed just to satisfy PositionValid.
            If PositionValid(irow, 0) Then
                m_selected(irow) = Value
            End If
        End Set
    End Property

#End Region

#Region " Public Functions and Properties About Sheet Scale Info "

    '*****************nCol*******************

    Public ReadOnly Property IsLoaded() As Boolean
        Get
            Return m_isLoaded
        End Get
    End Property

    Public ReadOnly Property nCol() As Integer
        Get
            If m_isLoaded Then
                Return m_ncol
            Else
                Return -1
            End If
        End Get
    End Property

    '****************nRow********************

    Public ReadOnly Property nRow() As Integer
        Get
            If m_isLoaded Then
                Return m_nrow
            Else
                Return -1
            End If
        End Get
    End Property

    '******************title*****************
    Public ReadOnly Property Title(ByVal icol As Integer) As String
        Get
            ' Returns an empty title instead of failing when there are no titles or icol is past
            ' the end.
            If IsNothing(m_Titles) Then
                Return ""
            End If
            If m_Titles.Length <= icol Then
                Return ""
            End If

            Return m_Titles(icol)
        End Get
    End Property

    Public ReadOnly Property Titles() As String()
        Get
            Return m_Titles
        End Get
    End Property


    '****************colType***************
    Public ReadOnly Property colType(ByVal icol As Integer) As Type
        Get
            If Not IsNothing(m_colTypes) Then
                Return m_colTypes(icol)
            End If
        End Get
    End Property

    Public ReadOnly Property colType(ByVal colName As String) As Type
        Get
            Return colType(IndexOf(m_Titles, colName))
        End Get
    End Property

#End Region

#Region " Methods About Read and Write File "
    ''' <summary>
    ''' m_isLoaded stays False if opening or reading throws, because the exception passes through
    ''' the Finally block.
    ''' </summary>
    Private Sub Buffering(ByVal list As IList, ByVal filename As String)
        m_isLoaded = False
        Dim sdr As IO.StreamReader
        Try
            sdr = New IO.StreamReader(filename, System.Text.Encoding.GetEncoding("shift-jis"))

            Dim line As String = sdr.ReadLine
            Do While Not IsNothing(line)
                list.Add(line)
                line = sdr.ReadLine
            Loop
        Finally
            If Not sdr Is Nothing Then
                sdr.Close()
            End If
        End Try
        m_isLoaded = True
    End Sub

    ''' <summary>
    ''' Both bounds come from nRow and nCol, so on an unloaded sheet, where both are -1, no position
    ''' is valid.
    ''' </summary>
    Private Function PositionValid(ByVal irow As Integer, ByVal icol As Integer) As Boolean

        Return 0 <= irow And irow < nRow And 0 <= icol And icol < nCol

    End Function
    ''' <summary>
    ''' Returns the stored column array itself, so writing into it changes the sheet. An
    ''' out-of-range index gives Nothing.
    ''' </summary>
    Function GetOneCol(ByVal icol As Integer) As Array
        If 0 <= icol And icol < nCol Then
            GetOneCol = m_datasheet(icol)
        Else
            Return Nothing
        End If

    End Function

    Function GetOneCol(ByVal colName As String) As Array
        Return GetOneCol(IndexOf(m_Titles, colName))
    End Function

    ''' <summary>
    ''' With colnum -1, the column count is the number of fields in the first line. With hasTitle,
    ''' that line becomes the titles instead of a data row. Fields are split on every comma. Missing
    ''' trailing fields become 0 or empty, and extra fields are ignored.
    ''' </summary>
    Public Sub ReadFile(ByVal filename As String, Optional ByVal colnum As Integer = -1, _
                          Optional ByVal colTypes() As Type = Nothing, Optional ByVal hasTitle As Boolean = True)
        'Read File and Fill Member variables

        Dim iRow As Integer '読み行方向ループ変数
        Dim iCol As Integer '読み列方向ループ変数
        Dim OriginalStr As String

        Dim strCol() As String '複数列読み込み用
        Dim list As New ArrayList
        Buffering(list, filename)

        m_nrow = list.Count
        m_ncol = colnum

        ' An empty file leaves the sheet unloaded, so nRow and nCol report -1.
        If m_nrow = 0 Then
            m_isLoaded = False
            Return
        ElseIf m_ncol < 0 Then
            m_ncol = Split(list(0), ",").Length
        End If
        '**********************************
        'Read Title
        '**********************************
        If hasTitle Then
            OriginalStr = list(0)
            list.RemoveRange(0, 1)

            m_Titles = Split(OriginalStr, ",")
            m_nrow -= 1
        End If

        Dim strData As String 'データ行読み込み用変数
        Dim colData() As String 'データカンマ分割
        If IsNothing(colTypes) Then

            ' Types are inferred from the first data row only. A file holding just a title line
            ' has no data row and is left unloaded. If this row has fewer fields than the column
            ' count, it throws.
            If list.Count = 0 Then
                m_isLoaded = False
                Return
            End If
            strData = list(0)
            colData = Split(strData, ",")

            ReDim m_colTypes(m_ncol - 1)

            ' Example: a first data row of 1.5,abc types column 0 as Double and column 1 as
            ' String.
            For iCol = 0 To m_ncol - 1
                If IsNumeric(colData(iCol)) Then
                    m_colTypes(iCol) = GetType(Double)
                Else
                    m_colTypes(iCol) = GetType(String)
                End If
            Next iCol

        Else
            m_colTypes = colTypes.Clone
        End If

        '**************Fill Selected Status******************
        ReDim m_selected(m_nrow - 1)

        '**************Set file to DataSheet*****************
        ReDim m_datasheet(m_ncol - 1)
        For iCol = 0 To nCol - 1
            m_datasheet(iCol) = Array.CreateInstance(m_colTypes(iCol), m_nrow)
        Next iCol

        For iRow = 0 To m_nrow - 1

            m_selected(iRow) = False

            strCol = Split(list(iRow), ",")

            For iCol = 0 To m_ncol - 1
                '各列のcolTypesから自動判別

                If iCol < strCol.Length Then
                    ' A type other than Double, Int32 or String matches no case, so its cells keep
                    ' the array's default value.
                    Select Case m_colTypes(iCol).Name
                        Case "Double"
                            ' Val reads only the leading number, so 12abc gives 12 and abc gives
                            ' 0. Int32 columns round that result with CInt.
                            m_datasheet(iCol).SetValue(Val(strCol(iCol)), iRow)
                        Case "Int32"
                            m_datasheet(iCol).SetValue(CInt(Val(strCol(iCol))), iRow)
                        Case "String"
                            m_datasheet(iCol).SetValue(strCol(iCol), iRow)
                    End Select
                Else
                    Select Case m_colTypes(iCol).Name
                        Case "Double"
                            m_datasheet(iCol).SetValue(0.0, iRow)
                        Case "Int32"
                            m_datasheet(iCol).SetValue(0, iRow)
                        Case "String"
                            m_datasheet(iCol).SetValue("", iRow)
                    End Select
                End If


            Next iCol

        Next iRow

        list = Nothing
    End Sub

#End Region

#Region " Generate Data for Series "
    ''' <summary>
    ''' Rejects Nothing, zero columns, an empty first column or columns of unequal length. The
    ''' arrays are stored as given, and the number of titles is not checked. Every row starts
    ''' unselected. Each column takes the runtime type of its first element, so a column starting
    ''' with 3.0 is typed Double.
    ''' </summary>
    Public Function SetArrayData(ByVal data() As Array, ByVal newTitles() As String)
        '**************VALIDATION**************
        If IsNothing(data) Then Return False
        If data.Length = 0 Then Return False
        If data(0).Length = 0 Then Return False

        Dim ncol As Integer = data.Length
        Dim nrow As Integer = data(0).Length

        Dim i As Integer
        For i = 0 To ncol - 1
            If data(i).Length <> nrow Then Return False
        Next

        '****************SET SCALE INFO****************

        m_nrow = nrow
        m_ncol = ncol
        m_datasheet = data

        m_isLoaded = True

        m_Titles = newTitles

        '*************FILL SELECTION STATUS*************
        ReDim m_selected(nrow - 1)

        '******************SET COLRTYPES*******************
        ReDim m_colTypes(ncol - 1)

        For i = 0 To ncol - 1
            m_colTypes(i) = m_datasheet(i).GetValue(0).GetType
        Next
        Return True
    End Function
#End Region

End Class
'*********************END DataSheet*****************************
#End Region

#Region " Private Class ColorUtil"
'**********************ColorUtil********************************
Friend Class ColorUtil
    Private Shared _colorlist() As System.Drawing.Color =
                        {Color.Blue, Color.Green, Color.Purple, Color.Firebrick, Color.OrangeRed, Color.DarkGoldenrod, Color.Gray}
    ''' <summary>
    ''' Holds the distinct data values for this instance; a value's position in the list is its
    ''' colour index.
    ''' </summary>
    Private _hash As New ArrayList

    Private Shared Function RealIndex(ByVal index As Integer) As Integer
        Return index Mod _colorlist.Length
    End Function

    ''' <summary>
    ''' Moves a channel toward 255 by brightRate of the remaining distance: 100 at rate 0.5 gives
    ''' 177.5, which rounds to 178.
    ''' </summary>
    Private Shared Function brighten(ByVal value As Byte, Optional ByVal brightRate As Double = 0.5) As Byte
        Return CType(value + (255 - value) * brightRate, Byte)
    End Function

    Public Shared Function GetBrightColor(ByVal col As Color, Optional ByVal brightRate As Double = 0.5) As Color
        Dim rate As Double = brightRate

        Return Color.FromArgb(brighten(col.R, rate), brighten(col.G, rate), brighten(col.B, rate))
    End Function

    ''' <summary>
    ''' Rotates the channels so the new red is the old blue, the new green the old red and the new
    ''' blue the old green. For example, (255,0,0) becomes (0,255,0), and the result is opaque.
    ''' </summary>
    Public Shared Function GetReverseColor(ByVal col As Color) As Color
        Return Color.FromArgb(col.B, col.R, col.G)
    End Function

    ''' <summary>
    ''' The base colour is the palette entry at index mod 7, and each full pass over the palette
    ''' adds one 20% brightening, repeating after four passes. For example, index 9 is Green
    ''' (0,128,0) brightened once to (51,153,51), and index 28 is Blue again.
    ''' </summary>
    Public Shared Function GetColor(ByVal index As Integer) As Color
        Dim c As Color = _colorlist(RealIndex(index))

        Dim n As Integer = index \ _colorlist.Length
        n = n Mod 4
        While n > 0
            n -= 1
            c = ColorUtil.GetBrightColor(c, 0.2)
        End While

        Return c
    End Function

    ''' <summary>
    ''' Re-sorting after new values are added can shift the colour index of values registered
    ''' earlier. The values must be comparable with each other for Sort to work.
    ''' </summary>
    Public Sub RegistData(ByVal values As Array)
        Dim value As Object
        For Each value In values
            If Not _hash.Contains(value) Then
                _hash.Add(value)
            End If
        Next

        _hash.Sort()
    End Sub


    ''' <summary>
    ''' A key that is not yet known is appended without re-sorting and takes the next index, which
    ''' ArrayList.Add returns.
    ''' </summary>
    Public Function GetDataColor(ByVal key As Object) As Color
        Dim index As Integer = _hash.IndexOf(key)

        If index < 0 Then index = _hash.Add(key)

        Return ColorUtil.GetColor(index)
    End Function

    Public ReadOnly Property DataArray() As ArrayList
        Get
            Return _hash
        End Get
    End Property
End Class
#End Region

' Reads one or more columns of a late-bound data source as a single array: typed when there is one
' column, and joined as text when there are several.
Option Strict Off
Option Explicit On 

Friend Class StringUtil

    ''' <summary>
    ''' String columns are returned as given, while Int32 and Double columns are copied element by
    ''' element into a new array of that type.
    ''' </summary>
    Private Shared Function ConvertArray(ByVal oneCol As Array, ByVal tp As Type) As Array
        If (tp.Name = "String") Then
            Return oneCol
        End If

        Dim newArray As Array = Array.CreateInstance(tp, oneCol.Length)
        Dim rowIdx As Integer
        Select Case tp.Name
            Case "Int32"
                For rowIdx = 0 To oneCol.Length - 1
                    newArray(rowIdx) = CType(oneCol(rowIdx), Int32)
                Next
            Case "Double"
                For rowIdx = 0 To oneCol.Length - 1
                    newArray(rowIdx) = CType(oneCol(rowIdx), Double)
                Next
        End Select

        Return newArray
    End Function

    Public Shared Function ReadMultiCol(ByVal ds As Object, ByVal colName As String) As Array
        ' Names are split on comma-space first, and on a bare comma only if that found a single
        ' name, so both A, B and A,B give two columns.
        Dim colNames As String() = Split(colName, ", ")
        Dim colNames1 As String() = Split(colName, ",")

        If (colNames.Length = 1) And (1 < colNames1.Length) Then
            colNames = colNames1
        End If

        Dim rowcount As Integer = CType(ds.nRow, Integer)

        Dim length As Integer = colNames.Length
        Dim colIdx As Integer

        ' 1列の場合
        If (length = 1) Then
            Dim selectColumns As Array = DSUtil.GetOneCol(ds, colName)
            Return ConvertArray(selectColumns, CType(ds.colType(colName), Type))
        End If

        Dim results(rowcount - 1) As String '文字列
        Dim selectColumns_I(colNames.Length - 1) As Array
        For colIdx = 0 To colNames.Length - 1
            selectColumns_I(colIdx) = DSUtil.GetOneCol(ds, colNames(colIdx)) '各列を配列に
        Next

        Dim rowIdx As Integer '行
        ' Each row's values are joined with a hyphen in column order, so 3 and x give 3-x.
        For rowIdx = 0 To rowcount - 1
            Dim str As New System.Text.StringBuilder ' 結果列文字列のバッファ
            For colIdx = 0 To length - 1
                str.Append(selectColumns_I(colIdx)(rowIdx).ToString())
                If colIdx < length - 1 Then
                    str.Append("-")
                End If
            Next
            results(rowIdx) = str.ToString()
        Next
        Return results
    End Function

End Class

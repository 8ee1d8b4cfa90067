''' <summary>
''' Reads one column, by index or by name, from a late-bound sheet: a runtime type named exactly
''' DataSheet gets GetOneCol, and any other type gets GetOneColQuick.
''' </summary>
Friend Class DSUtil

    Public Shared Function GetOneCol(ByVal ds As Object, ByVal icol As Integer) As Array
        If ds.GetType().Name = "DataSheet" Then
            Return ds.GetOneCol(icol)
        Else
            Return ds.GetOneColQuick(icol)
        End If
    End Function

    Public Shared Function GetOneCol(ByVal ds As Object, ByVal colName As String) As Array
        If ds.GetType().Name = "DataSheet" Then
            Return ds.GetOneCol(colName)
        Else
            Return ds.GetOneColQuick(colName)
        End If
    End Function

End Class

Imports Xunit
Public Class ResxSmoke
    <Fact>
    Public Sub Forms()
        Dim fs As Form() = {New bd_linreg_list_predict.frmMain, New bd_linreg_matrix_test.frmMain, New bd_linreg_matrix.frmMain, New vmsAggregate.frmVmsAggregate, New bd_file2list.frmBigDataFileSelect, New bd_file2list.frmOpenFileAndFolderDialog}
        For Each f In fs
            Assert.NotNull(f.Icon)
        Next
    End Sub
End Class

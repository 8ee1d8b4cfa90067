Imports Xunit

Public Class Plugin005Tests
    <Fact>
    Public Sub FormConstructsWithItsResources()
        Dim f As New bd_linreg_list.frmMain
        Assert.NotNull(f.Icon)
        f.Dispose()
    End Sub
End Class

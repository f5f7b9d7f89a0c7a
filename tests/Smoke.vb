Imports Xunit
Public Class Smoke
    <Fact>
    Public Sub Runs()
        Dim f As New Form
        Assert.NotNull(f)
    End Sub
End Class

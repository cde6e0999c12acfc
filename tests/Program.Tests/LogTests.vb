Imports Xunit

Public Class LogTests
    <Fact>
    Public Sub Placeholder()
        Assert.True(True)
    End Sub
End Class

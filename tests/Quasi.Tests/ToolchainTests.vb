Imports Xunit

Public Class ToolchainTests
    <Fact>
    Public Sub Runs()
        Assert.Equal(4, 2 + 2)
    End Sub
End Class

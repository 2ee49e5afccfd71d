Imports Xunit

''' <summary>
''' The shell test suite joined as the program joins it: ShellTestSuite.Application registers the
''' shell test, which wraps another .NET test of the setup and takes over its result.
''' </summary>
<Collection("Quasi")>
Public Class ShellTestSuiteTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("ShellTestSuite.Application")
    End Sub

    <Fact>
    Public Sub Shell_StoresRestoresAndRunsItsSubTest()
        Dim sh = CType(F.AddTest("Shell"), ShellTestSuite.clsShell)
        Dim sub1 = F.AddTest("Transverse")
        sh.subTestKey = sub1.Key
        sh.Channel = "1"
        sh.StoreParameters()

        Dim back = F.Reload(sh)
        Assert.Equal(sub1.Key, back.subTestKey)
        Assert.Equal("1", back.Channel)
        ' The shell shows the subtest's parameters.
        Assert.Equal(sub1.colParameters.Count, back.colParameters.Count)

        sh.Channel = ShellTestSuite.clsShell.selectedChanConst
        sh.RunTest()
        Assert.Single(sh.colResults)
        Assert.Same(sub1.colResults(0), sh.colResults(0))
        ' Its screen opens on the result.
        Assert.IsType(Of ShellTestSuite.ucTestShell)(F.Qst.GetMainModNew.OpenTestUI(sh))
    End Sub

    <Fact>
    Public Sub Shell_ChannelKeepsItsValueForAnUnknownChannel()
        Dim sh = CType(F.AddTest("Shell"), ShellTestSuite.clsShell)
        sh.Channel = ShellTestSuite.clsShell.OppositeChanConst
        sh.Channel = "2"
        Assert.Equal(ShellTestSuite.clsShell.OppositeChanConst, sh.Channel)
    End Sub
End Class

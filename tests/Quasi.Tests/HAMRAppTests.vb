Imports Xunit

''' <summary>
''' HAMRApp joined as the program joins it: HAMRApp.Application registers the IV test, which is
''' added to a setup by its test ID, stored, restored and run with no tester.
''' </summary>
<Collection("Quasi")>
Public Class HAMRAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("HAMRApp.Application")
    End Sub

    <Fact>
    Public Sub IVTest_StoresRestoresAndRuns()
        Dim iv = CType(F.AddTest("IV Test"), HAMRApp.clsIVTest)
        iv.Average = 5
        iv.DelayIterations = 3
        iv.SweepChnl = HAMRApp.clsIVTest.eChnlTypes.elga
        iv.SecChnl = HAMRApp.clsIVTest.eChnlTypes.aux
        iv.EnbSecChnl = True
        iv.StoreParameters()

        Dim back = F.Reload(iv)
        Assert.Equal(5S, back.Average)
        Assert.Equal(3, back.DelayIterations)
        Assert.Equal(HAMRApp.clsIVTest.eChnlTypes.elga, back.SweepChnl)
        Assert.Equal(HAMRApp.clsIVTest.eChnlTypes.aux, back.SecChnl)
        Assert.True(back.EnbSecChnl)

        iv.RunTest()
        Assert.Single(iv.colResults)
        ' Its screen opens on the result.
        Assert.IsType(Of HAMRApp.ucIVTest)(F.Qst.GetMainModNew.OpenTestUI(iv))
    End Sub

    <Fact>
    Public Sub IVTest_SecondaryChannelMustBeOnAnotherHardwareGroup()
        Dim iv = CType(F.AddTest("IV Test"), HAMRApp.clsIVTest)
        iv.EnbSecChnl = True
        Dim msg As String = ""
        ' The ELG points share one group; the aux point has its own.
        Assert.False(iv.ChannelSettingIsValid(HAMRApp.clsIVTest.eChnlTypes.elga, HAMRApp.clsIVTest.eChnlTypes.elgb, msg))
        Assert.Contains("Hardware does not support", msg)
        Assert.True(iv.ChannelSettingIsValid(HAMRApp.clsIVTest.eChnlTypes.elgc, HAMRApp.clsIVTest.eChnlTypes.aux, msg))
    End Sub
End Class

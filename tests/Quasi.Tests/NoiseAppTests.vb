Imports Xunit

''' <summary>
''' NoiseApp joined as the program joins it: NoiseApp.Application syncs NoiseApp.mda into the setup
''' and registers its noise tests; each is added to a setup by its test ID, a parameter is set,
''' stored and restored, the test runs with no tester and its screen opens on the result.
''' </summary>
<Collection("Quasi")>
Public Class NoiseAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("NoiseApp.Application")
    End Sub

    ''' <summary>Adds the test, sets one parameter, checks it after save and reopen, runs it and opens its screen.</summary>
    Private Function AddStoreRunShow(Of T As Quasi97.clsQSTTestNET)(ByVal id As String, ByVal setValue As Action(Of T), ByVal check As Action(Of T), ByVal screen As String) As T
        Dim tst = CType(F.AddTest(id), T)
        setValue(tst)
        tst.StoreParameters()
        Dim back = F.Reload(tst)
        check(back)
        back.RunTest()
        Assert.Equal(screen, F.Qst.GetMainModNew.OpenTestUI(back).GetType.FullName)
        Return back
    End Function

    <Fact>
    Public Sub DCNoise_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsDCNoise)("DC Noise", Sub(x) x.Samples = 500, Sub(x) Assert.Equal(500, x.Samples), "NoiseApp.ucDCNoise")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub ACNoise_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsACNoise)("AC Noise", Sub(x) x.Cycles = 20, Sub(x) Assert.Equal(20, x.Cycles), "NoiseApp.ucACNoise")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub Popcorn_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsPopcornTest)("Popcorn", Sub(x) x.Cycles = 50, Sub(x) Assert.Equal(50, x.Cycles), "NoiseApp.ucPopcorn")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub MAN_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsMAN)("M.A.N. Test", Sub(x) x.ToField = 100, Sub(x) Assert.Equal(100.0!, x.ToField), "NoiseApp.ucMAN")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub SMAN_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsSMAN)("S.M.A.N. Test", Sub(x) x.ToField = 100, Sub(x) Assert.Equal(100.0!, x.ToField), "NoiseApp.ucSMAN")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub SMAN2_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsSMAN2)("S.M.A.N. II Test", Sub(x) x.ToField = 100, Sub(x) Assert.Equal(100.0!, x.ToField), "NoiseApp.ucSMAN2")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub SMANDigitizer_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsSMANDig)("SMAN Digitizer", Sub(x) x.AbortIfMoreThan = 5, Sub(x) Assert.Equal(5.0!, x.AbortIfMoreThan), "NoiseApp.ucSMANDig")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub WRRecovery_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsWRRecovery)("W-R Rec. Test", Sub(x) x.RecoveryWindow = 3, Sub(x) Assert.Equal(3.0!, x.RecoveryWindow), "NoiseApp.ucWRRecovery")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub NoiseProfile_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsNoiseProfile)("Noise Profile Test", Sub(x) x.ToField = 100, Sub(x) Assert.Equal(100.0!, x.ToField), "NoiseApp.ucNoiseProfile")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub WindowedDCNoise_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsWindowedDCNoise)("Windowed DC Noise", Sub(x) x.Samples = 500, Sub(x) Assert.Equal(500, x.Samples), "NoiseApp.ucWindowedDCNoise")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub NoiseStability_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsNoiseStability)("Noise Stability Test", Sub(x) x.ToField = 100, Sub(x) Assert.Equal(100.0!, x.ToField), "NoiseApp.ucNoiseStability")
        Assert.Single(t.colResults)
    End Sub
End Class

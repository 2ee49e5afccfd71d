Imports Xunit
Imports CWAnalysisAdaptor

''' <summary>
''' SpectrumApp joined as the program joins it (SpectrumApp.Application registers the AC and DC
''' Spectrum tests, added, stored, restored, run with no tester and shown), and the CW analysis
''' both noise modules compute with (CWAnalysis on the analysis stand-ins).
''' </summary>
<Collection("Quasi")>
Public Class SpectrumAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("SpectrumApp.Application")
    End Sub

    <Fact>
    Public Sub ACSpectrum_StoresRestoresRunsAndShows()
        Dim t = CType(F.AddTest("AC Spectrum Test"), SpectrumApp.clsACSpectrum)
        t.Avg = 3
        t.RBW = 2
        t.Unit = 4
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.Equal(3S, back.Avg)
        Assert.Equal(2S, back.RBW)
        Assert.Equal(4, CInt(back.Unit))
        F.Qst.QuasiParameters.AbortTest = False
        Quasi97.TestShell.RunTestNET(back)
        Assert.Single(back.colResults)
        Assert.Equal("SpectrumApp.ucACSpect", F.Qst.GetMainModNew.OpenTestUI(back).GetType.FullName)
    End Sub

    <Fact>
    Public Sub DCSpectrum_StoresRestoresRunsAndShows()
        Dim t = CType(F.AddTest("DC Spectrum Test"), SpectrumApp.clsDCSpectrum)
        t.Avg = 2
        t.Field = 50
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.Equal(2S, back.Avg)
        Assert.Equal(50.0!, back.Field)
        F.Qst.QuasiParameters.AbortTest = False
        Quasi97.TestShell.RunTestNET(back)
        Assert.Single(back.colResults)
        Assert.Equal("SpectrumApp.ucDCSpect", F.Qst.GetMainModNew.OpenTestUI(back).GetType.FullName)
    End Sub

    <Fact>
    Public Sub CWAnalysis_RmsAndStdDevOfAKnownSignal()
        Dim cw As New CWAnalysis
        ' 1, -1, 3, -3: RMS sqrt(20 / 4), mean 0, population deviation sqrt(5).
        Dim y = {1.0, -1.0, 3.0, -3.0}
        Assert.Equal(Math.Sqrt(5), cw.RMS(y), 12)
        Dim avg, std As Double
        cw.StdDev({2.0, 4.0, 4.0, 4.0, 5.0, 5.0, 7.0, 9.0}, avg, std)
        Assert.Equal(5.0, avg, 12)
        Assert.Equal(2.0, std, 12)
    End Sub

    ''' <summary>
    ''' A sine of amplitude A on an exact bin, through the AC spectrum's chain (uniform window, auto
    ''' power spectrum, unit conversion under the name the AC spectrum passes): the peak sits at the
    ''' sine's frequency and reads A / sqrt 2 in Vrms, and the RMS the test reports is the same.
    ''' </summary>
    <Fact>
    Public Sub CWAnalysis_SinePowerSpectrumPeak()
        Dim cw As New CWAnalysis
        Dim n = 256, dt = 0.000001, a = 2.0
        Dim y = cw.SineWave(n, a, 16.0 / n, 0)
        Dim w() As Double = Nothing, enbw, cg As Double
        cw.ScaledWindow(y, CWAnalysis.WindowType.None, w, enbw, cg)
        Dim p() As Double = Nothing, df As Double
        cw.AutoPowerSpectrum(w, dt, p, df)
        Assert.Equal(1 / (n * dt), df, 6)
        Dim v() As Double = Nothing
        cw.SpectrumUnitConversion(p, CWAnalysis.eSpectType.AmplitudeSpectrum, CWAnalysis.eScaleMode.RMSScale, CWAnalysis.eDispUnit.uV, df, enbw, cg, v)
        Dim pk, mn As Double, ipk, imn As Integer
        cw.MaxMin1D(v, pk, ipk, mn, imn)
        Assert.Equal(16, ipk)
        Assert.Equal(a / Math.Sqrt(2), pk, 9)
        Assert.Equal(a / Math.Sqrt(2), Math.Sqrt(cw.SumArray(p)), 9)
    End Sub
End Class

Imports Xunit

''' <summary>
''' NoiseApp joined as the program joins it: NoiseApp.Application syncs NoiseApp.mda into the setup
''' and registers its noise tests; each is added to a setup by its test ID, a parameter is set,
''' stored and restored, the test runs with no tester as Run Test runs it and its screen opens.
''' </summary>
<Collection("Quasi")>
Public Class NoiseAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("NoiseApp.Application")
    End Sub

    ''' <summary>
    ''' Adds the test, sets parameters, checks them after save and reopen, runs it as Run Test does
    ''' (when asked) and opens its screen. A capture that fails with no tester sets the program-wide
    ''' abort flag, so it is cleared before each run, as a new run starts clear.
    ''' </summary>
    Private Function AddStoreRunShow(Of T As Quasi97.clsQSTTestNET)(ByVal id As String, ByVal setValue As Action(Of T), ByVal check As Action(Of T), ByVal screen As String, Optional ByVal run As Boolean = True) As T
        Dim tst = CType(F.AddTest(id), T)
        setValue(tst)
        tst.StoreParameters()
        Dim back = F.Reload(tst)
        check(back)
        If run Then
            F.Qst.QuasiParameters.AbortTest = False
            Quasi97.TestShell.RunTestNET(back)
        End If
        Assert.Equal(screen, F.Qst.GetMainModNew.OpenTestUI(back).GetType.FullName)
        Return back
    End Function

    <Fact>
    Public Sub DCNoise_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsDCNoise)("DC Noise", Sub(x) x.Samples = 500, Sub(x) Assert.Equal(500, x.Samples), "NoiseApp.ucDCNoise")
        Assert.Equal(500, t.colResults(0).Data.Rows.Count)
    End Sub

    <Fact>
    Public Sub ACNoise_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsACNoise)("AC Noise",
            Sub(x)
                x.Cycles = 20
                x.ResultsAsLog10 = True
            End Sub,
            Sub(x)
                Assert.Equal(20, x.Cycles)
                Assert.True(x.ResultsAsLog10)
            End Sub, "NoiseApp.ucACNoise")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub Popcorn_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsPopcornTest)("Popcorn", Sub(x) x.Cycles = 50, Sub(x) Assert.Equal(50, x.Cycles), "NoiseApp.ucPopcorn")
        Assert.Single(t.colResults)
    End Sub

    ''' <summary>While digitizing, delay and read share the 250 us window: read 20 leaves delay up to 230.</summary>
    <Fact>
    Public Sub Popcorn_DigitizingDelayTakesWhatTheReadLeavesOfTheWindow()
        Dim t = CType(F.AddTest("Popcorn"), NoiseApp.clsPopcornTest)
        t.ReadDuration = 20
        t.DelayDuration = 12
        Assert.Equal(12.0!, t.DelayDuration)
    End Sub

    ''' <summary>
    ''' Not run: its threshold search lowers the threshold until popcorn events come, which they do
    ''' not with no popcorn board.
    ''' </summary>
    <Fact>
    Public Sub MAN_StoresRestoresAndShows()
        AddStoreRunShow(Of NoiseApp.clsMAN)("M.A.N. Test", Sub(x) x.ToField = 100, Sub(x) Assert.Equal(100.0!, x.ToField), "NoiseApp.ucMAN", False)
    End Sub

    <Fact>
    Public Sub SMAN_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsSMAN)("S.M.A.N. Test",
            Sub(x)
                x.EnableFixedField = True
                x.FromField = 50
            End Sub,
            Sub(x) Assert.Equal(50.0!, x.FromField), "NoiseApp.ucSMAN")
        ' One row, at the fixed field.
        Assert.Equal(50.0!, CSng(t.colResults(0).Data.Rows.Cast(Of DataRow).Single()(0)))
    End Sub

    <Fact>
    Public Sub SMAN2_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsSMAN2)("S.M.A.N. II Test",
            Sub(x)
                x.EnableFixedField = True
                x.FromField = 50
            End Sub,
            Sub(x) Assert.Equal(50.0!, x.FromField), "NoiseApp.ucSMAN2")
        Assert.Single(t.colResults)
    End Sub

    ''' <summary>The digitizer reads the chosen S.M.A.N. setup's last result.</summary>
    <Fact>
    Public Sub SMANDigitizer_UsesTheSMANResult()
        Dim sman = CType(F.AddTest("S.M.A.N. Test"), NoiseApp.clsSMAN)
        sman.EnableFixedField = True
        F.Qst.QuasiParameters.AbortTest = False
        Quasi97.TestShell.RunTestNET(sman)
        Dim t = AddStoreRunShow(Of NoiseApp.clsSMANDig)("SMAN Digitizer", Sub(x) x.SMANTestSetup = sman.Setup, Sub(x) Assert.Equal(sman.Setup, x.SMANTestSetup), "NoiseApp.ucSMANDig")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub WRRecovery_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsWRRecovery)("W-R Rec. Test", Sub(x) x.RecoveryWindow = 3, Sub(x) Assert.Equal(3.0!, x.RecoveryWindow), "NoiseApp.ucWRRecovery")
        Assert.Single(t.colResults)
    End Sub

    <Fact>
    Public Sub NoiseProfile_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsNoiseProfile)("Noise Profile Test",
            Sub(x)
                x.Cycles = 1
                x.EnableFixedField = True
            End Sub,
            Sub(x) Assert.Equal(1, x.Cycles), "NoiseApp.ucNoiseProfile")
        Assert.Single(t.colResults)
    End Sub

    ''' <summary>
    ''' Runs to its end; with no tester the program's pulse extraction hands back no samples, so the
    ''' run reports that and keeps no result.
    ''' </summary>
    <Fact>
    Public Sub WindowedDCNoise_StoresRestoresRunsAndShows()
        AddStoreRunShow(Of NoiseApp.clsWindowedDCNoise)("Windowed DC Noise", Sub(x) x.Samples = 500, Sub(x) Assert.Equal(500, x.Samples), "NoiseApp.ucWindowedDCNoise")
    End Sub

    <Fact>
    Public Sub NoiseStability_StoresRestoresRunsAndShows()
        Dim t = AddStoreRunShow(Of NoiseApp.clsNoiseStability)("Noise Stability Test", Sub(x) x.ToField = 100, Sub(x) Assert.Equal(100.0!, x.ToField), "NoiseApp.ucNoiseStability")
        Assert.Single(t.colResults)
    End Sub

    ''' <summary>
    ''' A setup from before Sweep Test holds its noise sweeps in a NoiseSweep table. The module, started
    ''' on it, registers the legacy class; when the setup is next opened each noise sweep becomes a
    ''' Sweep Test named NoiseSweep_n over the same test and sweep, and the table is dropped.
    ''' </summary>
    <Fact>
    Public Sub NoiseSweep_LegacySetupBecomesSweepTest()
        Dim sman = CType(F.AddTest("S.M.A.N. Test"), NoiseApp.clsSMAN)
        F.SaveAndReopen()
        Using c As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & F.Qst.QuasiParameters.SetupTmpFileName)
            c.Open()
            Call New System.Data.OleDb.OleDbCommand("CREATE TABLE NoiseSweep (ID COUNTER, TestID TEXT(255), Setup LONG, SweepTestID TEXT(255), TestSetup LONG, Statistic LONG, " &
                "Sweep1Param LONG, Sweep1ParamText TEXT(255), Sweep1Enable YESNO, Sweep1From SINGLE, Sweep1To SINGLE, Sweep1Inc SINGLE, Sweep1Discrete TEXT(255), Sweep1DiscreteEnable YESNO, " &
                "Sweep2Param LONG, Sweep2ParamText TEXT(255), Sweep2Enable YESNO, Sweep2From SINGLE, Sweep2To SINGLE, Sweep2Inc SINGLE, Sweep2Discrete TEXT(255), Sweep2DiscreteEnable YESNO)", c).ExecuteNonQuery()
            Dim ins As New System.Data.OleDb.OleDbCommand("INSERT INTO NoiseSweep (TestID, Setup, SweepTestID, TestSetup, Statistic, Sweep1Param, Sweep1Enable, Sweep1From, Sweep1To, Sweep1Inc, Sweep1Discrete, Sweep1DiscreteEnable, " &
                "Sweep2Param, Sweep2Enable, Sweep2From, Sweep2To, Sweep2Inc, Sweep2Discrete, Sweep2DiscreteEnable) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)", c)
            For Each v In New Object() {"Noise Sweep", 1, sman.TestID, sman.Setup, 0, 3, True, 10.0!, 30.0!, 10.0!, "", False, 3, False, 0.0!, 0.0!, 0.0!, "", False}
                ins.Parameters.AddWithValue("?", v)
            Next
            ins.ExecuteNonQuery()
        End Using
        Dim app As New NoiseApp.Application
        app.Initialize2(F.Qst)
        F.SaveAndReopen()

        Dim node = F.Qst.QuasiParameters.TestListLegacy.Values.Cast(Of Quasi97.TestShell).Single(Function(n) n.UserName = "NoiseSweep_1")
        Dim sweep = CType(node.TestPtr, Quasi97.clsSweepTest)
        Assert.Equal(Quasi97.clsSweepTest.swArrayItem.SwOption.FixedStep, sweep.SweepArray(0).GenSweepOption)
        Assert.Equal(30.0!, sweep.SweepArray(0).GenTo)
        Assert.Null(F.Qst.QuasiParameters.TestObj(NoiseApp.clsNoiseSweep.sharedTestID))
    End Sub

    ''' <summary>
    ''' DC Noise's distribution analysis on a known sample, through the module's own statistics:
    ''' skewness 0 and excess kurtosis -2 for +-1, and the KS distance to the normal distribution
    ''' (through the CW statistics' NDist), which for +-1 is the normal CDF at 1.
    ''' </summary>
    <Fact>
    Public Sub DCNoise_DistributionStatisticsOfAKnownSample()
        Dim v = {-1.0, 1.0}
        Assert.Equal(0.0, NoiseApp.modMain.CalculateSkewness(v, 0, 1), 12)
        Assert.Equal(-2.0, NoiseApp.modMain.CalculateKurtosis(v, 0, 1), 12)
        Assert.Equal(0.841344746, NoiseApp.modMain.CalculateKSL(v, 0, 1), 8)
    End Sub
    ''' <summary>
    ''' Noise Profile from 0 to 100 Oe in 60 Oe steps measures 0 and 60 Oe; the next step would
    ''' pass ToField.
    ''' </summary>
    <Fact>
    Public Sub NoiseProfile_SweepStopsAtToField()
        Dim t = CType(F.AddTest("Noise Profile Test"), NoiseApp.clsNoiseProfile)
        t.Cycles = 1
        t.FromField = 0
        t.ToField = 100
        t.IncField = 60
        F.Qst.QuasiParameters.AbortTest = False
        Quasi97.TestShell.RunTestNET(t)
        Assert.Equal({"Field 0.0", "Field 60.0"}, t.colResults(0).Results.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).Where(Function(n) n.StartsWith("Field ")).ToArray)
    End Sub

    ''' <summary>Set through its test's parameter list, a parameter reaches its property.</summary>
    <Fact>
    Public Sub ParameterListsSetNoiseProfileAndMANParameters()
        Dim np = CType(F.AddTest("Noise Profile Test"), NoiseApp.clsNoiseProfile)
        np.colParameters.Single(Function(p) p.Parameter = "MaxErrorCount").Value = 500
        np.colParameters.Single(Function(p) p.Parameter = "EnableEarlyAbort").Value = True
        Assert.Equal(CShort(500), np.MaxErrorCnt)
        Assert.True(np.EnaEarlyOut)
        Dim man = CType(F.AddTest("M.A.N. Test"), NoiseApp.clsMAN)
        man.colParameters.Single(Function(p) p.Parameter = "Bias On During Write").Value = True
        Assert.True(man.BiasOnDuringWrite)
    End Sub
End Class

Imports Xunit

''' <summary>
''' The CMeter module as the program joins it: with the CMeter option on the hardware list,
''' CMeterApp.Application is loaded by clsModules and takes the option's meter; its tests "CMeter"
''' and "CMeter Hd" are added, stored, restored and run with no meter board.
''' </summary>
<Collection("Quasi")>
Public Class CMeterAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        CMeterOptTests.AddOption(F)
        F.LoadModule("CMeterApp.Application")
    End Sub

    <Fact>
    Public Sub CMeter_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("CMeter"), CMeterApp.clsCTest)
        t.Cycles = 3
        t.DelayBetweenCycles = 5
        t.MaxResistance = 300
        t.MeasMask(1).Enable = True
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(3, back.Cycles)
        Assert.Equal(5S, back.DelayBetweenCycles)
        Assert.Equal(300.0!, back.MaxResistance)
        Assert.Equal({False, True}, back.MeasMask.Select(Function(m) m.Enable).ToArray)

        ' The static test runs on the HSA tester config only. (The preamp driver's select event may
        ' throw once the config is taken: not this module's.)
        Dim cfg = F.Qst.QSTHardware.TesterConfig
        CMeterOptTests.Answering(Sub()
                                     Try
                                         F.Qst.QSTHardware.TesterConfig = 1
                                     Catch ex As MissingMemberException
                                     End Try
                                     Assert.Equal(1S, F.Qst.QSTHardware.TesterConfig)
                                     Try
                                         F.Qst.QuasiParameters.AbortTest = False
                                         t.RunTest()
                                     Finally
                                         Try
                                             F.Qst.QSTHardware.TesterConfig = cfg
                                         Catch ex As MissingMemberException
                                         End Try
                                     End Try
                                 End Sub)
        Dim data = t.colResults(0).Data
        Assert.Equal(3, data.Rows.Count)
        Assert.Equal({"Sample #", "C1 (nF)", "R1 (MOhm)", "C2 (nF)", "R2 (MOhm)"}, data.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
        Assert.Equal("ucStatic", F.Qst.GetMainModNew.OpenTestUI(t).GetType.Name)
    End Sub

    <Fact>
    Public Sub CMeterHd_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("CMeter Hd"), CMeterApp.clsCTestHd)
        t.Cycles = 2
        t.DelayBetweenCycles = 7
        t.MaxResistance = 250
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(2, back.Cycles)
        Assert.Equal(7S, back.DelayBetweenCycles)
        Assert.Equal(250.0!, back.MaxResistance)

        CMeterOptTests.Answering(Sub()
                                     F.Qst.QuasiParameters.CurrentHead = 0
                                     F.Qst.QuasiParameters.AbortTest = False
                                     t.RunTest()
                                 End Sub)
        Dim data = t.colResults(0).Data
        Assert.Equal(2, data.Rows.Count)
        ' No board answers: the resistance reading (-2) is clamped to 0.
        Assert.Equal(0!, CSng(data.Rows(0)(2)))
        Assert.Equal("ucHead", F.Qst.GetMainModNew.OpenTestUI(t).GetType.Name)
    End Sub

    <Fact>
    Public Sub TimeoutSnapsToTheMetersStepsWithinItsRange()
        Dim hdw = CType(CMeterOptTests.AddOption(F).GetHandle().Hardware, CMeterOpt.clsHardware)
        Dim stp = (hdw.ResTimeoutMax - hdw.ResTimeoutMin) / hdw.ResTimeoutSteps
        Dim t As New CMeterApp.clsCTest
        t.ResTimeout = 1000
        Dim steps = (t.ResTimeout - hdw.ResTimeoutMin) / stp
        Assert.Equal(Math.Round(steps), steps, 3)
        Assert.InRange(t.ResTimeout, 1000 - stp / 2, 1000 + stp / 2)
        ' Outside the meter's range the value is kept.
        Dim kept = t.ResTimeout
        t.ResTimeout = hdw.ResTimeoutMax + 1
        Assert.Equal(kept, t.ResTimeout)
    End Sub
End Class

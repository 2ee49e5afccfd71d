Imports Xunit

''' <summary>
''' The temperature module as the program joins it: with the Watlow option serving "TempController"
''' on the hardware list, TempApp.Application is loaded by clsModules, its "Temperature" test is
''' added, stored and restored, and a temperature sweep runs its fail-on test at each step with no
''' controller attached.
''' </summary>
<Collection("Quasi")>
Public Class TempAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    <Fact>
    Public Sub TemperatureSweepStoresRestoresAndRunsItsFailOnTestPerStep()
        Watlow96LibTests.AddOption(F)
        F.LoadModule("TempApp.Application")
        ' TempApp takes the option's Hardware as its controller.
        Assert.IsAssignableFrom(Of Q97Shared.iTempController)(CType(F.Qst.HOptionManager.GetPointerByFunctionNET("TempController"), Quasi97.clsHardwareOption).GetHandle().Hardware)

        Dim em = ElectroAppTests.AddShortTest(F)
        Dim t = CType(F.AddTest("Temperature"), TempApp.TemperatureTest)
        t.TestMode = TempApp.TemperatureTest.etestModes.TempSweep
        t.SweepSweepFrom = 25
        t.SweepSweepTo = 45
        t.SweepSweepInc = 20
        t.FailOnParams.Clear()
        t.FailOnParams.Add(New TempApp.TemperatureTest.FailOnItem With {.TestKey = em.Key, .eResult = "Final Resist (Ohm)"})
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(TempApp.TemperatureTest.etestModes.TempSweep, back.TestMode)
        Assert.Equal(45.0!, back.SweepSweepTo)
        Assert.Equal(20.0!, back.SweepSweepInc)
        Assert.Equal("Final Resist (Ohm)", back.FailOnParams.Single.eResult)
        Assert.Equal("Electromigration", back.FailOnParams.Single.TestID)

        F.Qst.QuasiParameters.AbortTest = False
        F.Qst.QuasiParameters.CurrentHead = 0
        ' Run as the program runs a test: through its shell in the setup's test list.
        Dim shell = F.Qst.QuasiParameters.TestObj(back.TestID, back.Setup)
        shell.RunTest()
        Dim ran = CType(shell.TestPtr, TempApp.TemperatureTest)
        ' One row per temperature step: the set point (no controller to read back), the time, the
        ' bias and the fail-on statistic.
        Dim data = ran.colResults(0).Data
        Assert.Equal({25.0, 45.0}, data.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))).ToArray)
        Assert.Equal("Final Resist (Ohm)-AVG", data.Columns(3).ColumnName)
        Assert.False(IsDBNull(data.Rows(1)(3)))
        ' Its screen, opened as the program opens a test's menu.
        Assert.Equal("ucTempCont", F.Qst.GetMainModNew.OpenTestUI(ran).GetType.Name)
    End Sub

    <Fact>
    Public Sub HeadFailsOnTheRetryCountOfOutOfLimitChecks()
        Dim t As New TempApp.TemperatureTest
        Dim itm As New TempApp.TemperatureTest.FailOnItem With {.eEnable = True, .eMin = 0, .eMax = 10, .eDelta = 100, .eRetry = 2}
        t.FailOnParams.Add(itm)
        itm.InitVals(0) = 5
        itm.MeasVals(0) = 8
        Assert.Equal("Completed", t.TestMyResultsNew(0))
        ' Above the maximum: the first check counts, the second (eRetry) fails the head.
        itm.MeasVals(0) = 12
        Assert.Equal("Completed", t.TestMyResultsNew(0))
        Assert.Equal("", t.TestMyResultsNew(0))
    End Sub

    <Fact>
    Public Sub EachHeadFailsOnItsOwnChecksAndAPlusDeltaWithinItsLimitPasses()
        Dim t As New TempApp.TemperatureTest
        Dim itm As New TempApp.TemperatureTest.FailOnItem With {.eEnable = True, .eMin = 0, .eMax = 10, .eDelta = 50, .eRetry = 2, .DeltaDir = TempApp.TemperatureTest.FailOnItem.eDeltaDir.plus}
        itm.InitResultLists(3)
        t.FailOnParams.Add(itm)
        itm.InitVals(0) = 5
        itm.MeasVals(0) = 6
        Assert.Equal("Completed", t.TestMyResultsNew(0))
        ' Out of its limits once: one check of the two allowed, however many heads there are.
        itm.MeasVals(0) = 12
        Assert.Equal("Completed", t.TestMyResultsNew(0))
    End Sub

    <Fact>
    Public Sub ARemovedTestLeavesNoFailOnItem()
        Dim t As New TempApp.TemperatureTest
        t.FailOnParams.Add(New TempApp.TemperatureTest.FailOnItem With {.TestKey = "K1"})
        t.QuasiTestsUpdated("K1", "")
        Assert.Empty(t.FailOnParams)
    End Sub

    ''' <summary>The result list of a FailOn row on the blank test entry, as its result cell is edited: empty.</summary>
    <Fact>
    Public Sub AFailOnRowOnTheBlankTestOffersNoResults()
        Watlow96LibTests.AddOption(F)
        F.LoadModule("TempApp.Application")
        Dim items As New ArrayList
        CType(F.Qst.GetMainModNew.OpenTestUI(F.AddTest("Temperature")), TempApp.ucTempCont).FillResultItems("", items)
        Assert.Empty(items)
    End Sub
End Class

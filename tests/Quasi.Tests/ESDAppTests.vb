Imports Xunit

''' <summary>
''' The ESD module as the program joins it: ESDApp.Application loaded by clsModules finds no ESD
''' option on the hardware list (the pulse module is absent) and registers "ESD System Control",
''' which is added, stored and restored, and swept with its fail-on test run after each voltage.
''' </summary>
<Collection("Quasi")>
Public Class ESDAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    <Fact>
    Public Sub EsdSweepStoresRestoresAndRunsEachVoltage()
        Dim em = ElectroAppTests.AddShortTest(F)
        F.LoadModule("ESDApp.Application")
        Dim t = CType(F.AddTest("ESD System Control"), ESDApp.ESDTest)
        t.Polarity = ESDApp.ESDTest.ePolarity.POLPOS
        t.SweepFrom = 1
        t.SweepIntermed = 2
        t.SweepTo = 3
        t.LowInc = 1
        t.HighInc = 1
        t.PulseCnt = 1
        t.FailOnParams.Clear()
        t.FailOnParams.Add(New ESDApp.ESDTest.FailOnItem With {.TestKey = em.Key, .TestID = em.TestID, .TestSetup = em.Setup, .eResult = "Final Resist (Ohm)"})
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(ESDApp.ESDTest.ePolarity.POLPOS, back.Polarity)
        Assert.Equal({1.0!, 2.0!, 3.0!, 1.0!, 1.0!}, {back.SweepFrom, back.SweepIntermed, back.SweepTo, back.LowInc, back.HighInc})
        Assert.Equal("Electromigration", back.FailOnParams.Single.TestID)

        F.Qst.QuasiParameters.AbortTest = False
        F.Qst.QuasiParameters.CurrentHead = 0
        ' Run as the program runs a test: through its shell in the setup's test list.
        Dim shell = F.Qst.QuasiParameters.TestObj(back.TestID, back.Setup)
        shell.RunTest()
        Dim ran = CType(shell.TestPtr, ESDApp.ESDTest)
        ' The baseline at 0 V, then one row per voltage of the sweep.
        Dim r = ran.colResults(0)
        Assert.Equal({0.0, 1.0, 2.0, 3.0}, r.Data.Rows.Cast(Of DataRow).Select(Function(x) CDbl(x(0))).ToArray)
        Assert.Equal("Completed", CStr(r.GetResult("Result")))
        ' Its screen, opened as the program opens a test's menu, shows the results the test holds
        ' without an error.
        Quasi97TestsTests.Errors(F).Nodes.Clear()
        Assert.Equal("ucESD", F.Qst.GetMainModNew.OpenTestUI(ran).GetType.Name)
        Quasi97TestsTests.AssertNoErrors(F)
    End Sub

    ''' <summary>A fail-on on a text result (an AC Spectrum test's "Units"): the sweep reads it as 0, as the baseline does, and runs every voltage.</summary>
    <Fact>
    Public Sub EsdSweepRunsEachVoltageWithATextFailOnResult()
        F.LoadModule("SpectrumApp.Application")
        Dim sp = F.AddTest("AC Spectrum Test")
        F.LoadModule("ESDApp.Application")
        Dim t = CType(F.AddTest("ESD System Control"), ESDApp.ESDTest)
        t.Polarity = ESDApp.ESDTest.ePolarity.POLPOS
        t.SweepFrom = 1 : t.SweepIntermed = 2 : t.SweepTo = 3 : t.LowInc = 1 : t.HighInc = 1 : t.PulseCnt = 1
        t.FailOnParams.Clear()
        t.FailOnParams.Add(New ESDApp.ESDTest.FailOnItem With {.TestKey = sp.Key, .TestID = sp.TestID, .TestSetup = sp.Setup, .eResult = "Units"})
        t.StoreParameters()
        F.Qst.QuasiParameters.AbortTest = False
        F.Qst.QuasiParameters.CurrentHead = 0
        Dim shell = F.Qst.QuasiParameters.TestObj(t.TestID, t.Setup)
        shell.RunTest()
        Dim r = CType(shell.TestPtr, ESDApp.ESDTest).colResults(0)
        Assert.Equal({0.0, 1.0, 2.0, 3.0}, r.Data.Rows.Cast(Of DataRow).Select(Function(x) CDbl(x(0))).ToArray)
        Assert.Equal("Completed", CStr(r.GetResult("Result")))
    End Sub

    ''' <summary>The result list of a FailOn row on the blank test entry, as its result cell is edited: empty.</summary>
    <Fact>
    Public Sub AFailOnRowOnTheBlankTestOffersNoResults()
        F.LoadModule("ESDApp.Application")
        Dim items As New ArrayList
        CType(F.Qst.GetMainModNew.OpenTestUI(F.AddTest("ESD System Control")), ESDApp.ucESD).FillResultItems("", items)
        Assert.Empty(items)
    End Sub

    ''' <summary>The sweep's From box cleared and left: the screen keeps the stored value and shows it again.</summary>
    <Fact>
    Public Sub EsdScreenKeepsSweepFromWhenItsBoxIsCleared()
        F.LoadModule("ESDApp.Application")
        Dim t = CType(F.AddTest("ESD System Control"), ESDApp.ESDTest)
        Using ui = CType(F.Qst.GetMainModNew.OpenTestUI(t), ESDApp.ucESD)
            ui.CreateControl()
            Dim kept = t.SweepFrom
            ui.txtFrom.Text = ""
            GetType(ESDApp.ucESD).GetMethod("txtFrom_Leave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ui, {ui.txtFrom, EventArgs.Empty})
            Assert.Equal(kept, t.SweepFrom)
            Assert.Equal(CStr(kept), ui.txtFrom.Text)
        End Using
    End Sub
End Class

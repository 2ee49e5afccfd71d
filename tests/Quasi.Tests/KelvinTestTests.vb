Imports Xunit

''' <summary>
''' KelvinTest joined as the program joins it: KelvinTest.Application registers the Kelvin test,
''' which is added to a setup by its test ID, stored, restored and run with no tester, and which
''' can register itself as a custom stress item that the program validates through the module.
''' </summary>
<Collection("Quasi")>
Public Class KelvinTestTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("KelvinTest.Application")
    End Sub

    <Fact>
    Public Sub Kelvin_StoresRestoresAndRuns()
        Dim kt = CType(F.AddTest("Kelvin"), KelvinTest.clsKelvinTest)
        kt.Cycles = 3
        kt.SettleTime = 2.5!
        kt.AsymChannels = True
        kt.StoreParameters()

        Dim back = F.Reload(kt)
        Assert.Equal(3, back.Cycles)
        Assert.Equal(2.5!, back.SettleTime)
        Assert.True(back.AsymChannels)

        kt.RunTest()
        Assert.Single(kt.colResults)
        ' Its screen opens on the result.
        Assert.Equal("KelvinTest.ucKelvinTest", F.Qst.GetMainModNew.OpenTestUI(kt).GetType.FullName)
    End Sub

    <Fact>
    Public Sub Kelvin_RowAfterADisabledRowFillsItsOwnColumn()
        Dim kt = CType(F.AddTest("Kelvin"), KelvinTest.clsKelvinTest)
        kt.Cycles = 1
        kt.Measurements.Clear()
        kt.Measurements.Add(New KelvinTest.clsKelvinTest.OneMeasurement With {.ResultName = "Off", .Enab = False})
        ' % binds like * and /: 1 + (5 % 3).
        kt.Measurements.Add(New KelvinTest.clsKelvinTest.OneMeasurement With {.ResultName = "On", .formula = "1+5%3"})
        kt.ResultsTableUpdated()
        kt.RunTest()
        Assert.Equal(3.0!, CSng(kt.colResults(0).Data.Rows(0)("On")))
    End Sub

    <Fact>
    Public Sub Kelvin_RegisteredAsStressTakesOnlyZeroOrOne()
        Dim kt = CType(F.AddTest("Kelvin"), KelvinTest.clsKelvinTest)
        kt.RegAsStressItem = True
        Dim id = F.Qst.CustomStressParameters.RegisterStressParameter(kt.TestID, kt.UserName, {"0", "1"}, False)
        Dim ok As Boolean
        F.Qst.AddIns.ValidateStressParam(id, "1", ok)
        Assert.True(ok)
        F.Qst.AddIns.ValidateStressParam(id, "2", ok)
        Assert.False(ok)
    End Sub
End Class

Imports Xunit

''' <summary>
''' The electromigration module as the program joins it: ElectroApp.Application enabled under
''' Selected Modules and loaded by clsModules, its "Electromigration" test added to a new setup,
''' its parameters stored and restored, and a run with no tester attached.
''' </summary>
<Collection("Quasi")>
Public Class ElectroAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>
    ''' A short electromigration test (the shortest duration, about a second, at no bias) that the
    ''' temperature and ESD tests also run as their fail-on test.
    ''' </summary>
    Friend Shared Function AddShortTest(ByVal F As QuasiFixture) As ElectroApp.ElectromigrationTest
        F.LoadModule("ElectroApp.Application")
        Dim t = CType(F.AddTest("Electromigration"), ElectroApp.ElectromigrationTest)
        t.TestDuration = 0.0003!
        t.BiasCurrent = 0
        t.StoreParameters()
        Return t
    End Function

    <Fact>
    Public Sub ElectromigrationStoresRestoresAndRuns()
        Dim t = AddShortTest(F)
        t.Average = 20
        t.MaxResistance = 500
        t.DeltaResistanceInterval = 1
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.Equal(0.0003!, back.TestDuration)
        Assert.Equal(CShort(20), back.Average)
        Assert.Equal(500.0!, back.MaxResistance)

        F.Qst.QuasiParameters.AbortTest = False
        F.Qst.QuasiParameters.CurrentHead = 0
        ' Run as the program runs a test: through its shell in the setup's test list.
        Dim shell = F.Qst.QuasiParameters.TestObj(back.TestID, back.Setup)
        shell.RunTest()
        Dim ran = CType(shell.TestPtr, ElectroApp.ElectromigrationTest)
        Dim r = ran.colResults(0)
        Assert.Equal({"Time (s)", "Res (Ohm)", "MR Temp", "Amb. Temp (Deg)"}, r.Data.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
        Assert.NotNull(r.Results.Rows.Find("Test Result"))
        Assert.NotNull(r.Results.Rows.Find("Final Resist (Ohm)"))
        ' Its screen, opened as the program opens a test's menu.
        Assert.Equal("ucElectro", F.Qst.GetMainModNew.OpenTestUI(ran).GetType.Name)
    End Sub
End Class

Imports Xunit

''' <summary>
''' The S8 module joined as the program joins it: S8Module.Application enabled under Selected
''' Modules registers the S8 test, which is added to a setup by its test ID and run with no tester.
''' </summary>
<Collection("Quasi")>
Public Class S8ModuleTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("S8Module.Application")
    End Sub

    <Fact>
    Public Sub S8_StoresRestoresAndRunsItsTestList()
        Dim s8 = CType(F.AddTest("S8"), S8Module.clsS8Test)
        Dim sub1 = F.AddTest("Transverse")
        s8.Denominator = 4
        s8.TestOrder.Add(New S8Module.clsS8Test.TOen With {.headnum = 1, .TestKey = sub1.Key, .prefix = "a_"})
        s8.StoreParameters()

        Dim back = F.Reload(s8)
        Assert.Equal(4S, back.Denominator)
        Assert.Equal(sub1.Key, back.TestOrder.Single.TestKey)
        Assert.Equal("a_", back.TestOrder.Single.prefix)
        Assert.Equal(1S, back.TestOrder.Single.headnum)

        s8.RunTest()
        Assert.Single(s8.colResults)
        ' The results are the listed test's, under the entry's prefix.
        Assert.NotEmpty(s8.colResultNames)
        Assert.All(s8.colResultNames, Sub(r) Assert.StartsWith("a_", r.ResultID))
        Assert.Equal(sub1.colResultNames.Count, s8.colResultNames.Count)
        ' Its screen opens on the result.
        Assert.IsType(Of S8Module.ucS8Test)(F.Qst.GetMainModNew.OpenTestUI(s8))
    End Sub

    ''' <summary>
    ''' The Heads per Channel box cleared and left on the S8 screen: the screen keeps the stored
    ''' value and shows it again.
    ''' </summary>
    <Fact>
    Public Sub S8ScreenKeepsDenominatorWhenItsBoxIsCleared()
        Dim s8 = CType(F.AddTest("S8"), S8Module.clsS8Test)
        Using ui = CType(F.Qst.GetMainModNew.OpenTestUI(s8), S8Module.ucS8Test)
            ui.CreateControl()
            Dim kept = s8.Denominator
            ui.txtDenominator.Text = ""
            GetType(S8Module.ucS8Test).GetMethod("txtDenominator_Leave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ui, {ui.txtDenominator, EventArgs.Empty})
            Assert.Equal(kept, s8.Denominator)
            Assert.Equal(CStr(kept), ui.txtDenominator.Text)
        End Using
    End Sub
End Class

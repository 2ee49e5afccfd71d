Imports Xunit

''' <summary>
''' HighFieldApp as the program joins it: HighFieldApp.Application registers the "High Field
''' Transfer" test, which is added, stored, restored and run with no tester, and the field sweep
''' it builds from its ranges.
''' </summary>
<Collection("Quasi")>
Public Class HighFieldAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("HighFieldApp.Application")
    End Sub

    <Fact>
    Public Sub HighFieldTransfer_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("High Field Transfer"), HighFieldApp.clsHighField)
        t.Averages = 4
        t.Cycles = 2
        t.FieldSweepArr.Clear()
        t.FieldSweepArr.Add(New HighFieldApp.clsHighField.SweepRange With {.swTo = 20, .swInc = 5, .swdir = 3})
        t.FieldSweepArr.Add(New HighFieldApp.clsHighField.SweepRange With {.swTo = 100, .swInc = 40, .swdir = 1})
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(4S, back.Averages)
        Assert.Equal(2, back.Cycles)
        Assert.Equal({20.0!, 100.0!}, back.FieldSweepArr.Select(Function(r) r.swTo).ToArray)
        Assert.Equal({5.0!, 40.0!}, back.FieldSweepArr.Select(Function(r) r.swInc).ToArray)
        Assert.Equal({3S, 1S}, back.FieldSweepArr.Select(Function(r) r.swdir).ToArray)

        CMeterOptTests.Answering(Sub()
                                     F.Qst.QuasiParameters.AbortTest = False
                                     t.RunTest()
                                 End Sub)
        Dim data = t.colResults(0).Data
        Assert.Equal({"Field (Oe)", "Forw (uV)", "Rev (uV)", "Forw2 (uV)", "Rev2 (uV)"}, data.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
        Assert.IsType(Of HighFieldApp.ucHighField)(F.Qst.GetMainModNew.OpenTestUI(t))
    End Sub

    <Fact>
    Public Sub FieldSweepRisesFallsAndReturnsThroughItsRanges()
        Dim t As New HighFieldApp.clsHighField
        t.FieldSweepArr.Add(New HighFieldApp.clsHighField.SweepRange With {.swTo = 2, .swInc = 1, .swdir = 3})
        t.FieldSweepArr.Add(New HighFieldApp.clsHighField.SweepRange With {.swTo = 6, .swInc = 2, .swdir = 1})
        Dim arr() As Single = Nothing, maxNeg As Single, fwd, rev As Integer
        t.CreateFieldArray(arr, maxNeg, fwd, rev)
        ' Up through both ranges and back, down through the range marked for it and back to 0.
        Assert.Equal({0!, 1, 2, 4, 6, 6, 4, 2, 1, 0, -1, -2, -2, -1, 0}, arr)
        Assert.Equal(5, rev)
        Assert.Equal(12, fwd)
        Assert.Equal(-6.0!, maxNeg)

        ' Without ranges there is no sweep.
        Dim empty As New HighFieldApp.clsHighField
        Assert.Throws(Of Exception)(Sub() empty.CreateFieldArray(arr, maxNeg, fwd, rev))
    End Sub
End Class

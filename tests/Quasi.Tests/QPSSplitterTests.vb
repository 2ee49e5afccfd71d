Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The splitter's test module (QPSSplitter.Application) enabled under Add-Ins: its "Angle Transfer" and
''' "TC_AngleOffset" test types added to the setup, their parameters stored and restored, and the
''' TC_AngleOffset screen (044's Transverse screen with the angle-offset boxes) showing and setting them;
''' each runs with no tester attached.
''' The splitter option is on the hardware list first (no splitter attached), as Initialize2 looks it up.
''' </summary>
<Collection("Quasi")>
Public Class QPSSplitterTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        QPSSplitLibTests.AddOption(F)
        F.LoadModule("QPSSplitter.Application")
    End Sub

    <Fact>
    Public Sub AngleTransferStoresAndRestoresItsSweep()
        Dim t = CType(F.AddTest("Angle Transfer"), QPSSplitter.clsTransfAngle)
        t.SweepFrom = -90
        t.SweepTo = 90
        t.SweepInc = 5
        t.Cycles = 2
        ' A measure limit outside the sweep falls back to the sweep's end.
        t.MeasureFrom = -30
        t.MeasureTo = 120
        Assert.Equal(90.0!, t.MeasureTo)
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.Equal({-90.0!, 90.0!, 5.0!, -30.0!, 90.0!}, {back.SweepFrom, back.SweepTo, back.SweepInc, back.MeasureFrom, back.MeasureTo})
        Assert.Equal(2, back.Cycles)

        ' Run with no tester attached: one row per angle of the sweep.
        F.Qst.QuasiParameters.AbortTest = False
        t.RunTest()
        Assert.Equal(37, t.colResults(0).Data.Rows.Count)
    End Sub

    <Fact>
    Public Sub TCAngleOffsetScreenShowsAndSetsItsParameters()
        Dim t = CType(F.AddTest("TC_AngleOffset"), QPSSplitter.clsTCAngleOffset)
        t.OverrideAngleOffset = True
        t.FieldAngleOffset = 12.5
        t.SweepFrom = -200
        t.Cycles = 3
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.True(back.OverrideAngleOffset)
        Assert.Equal(12.5!, back.FieldAngleOffset)
        Assert.Equal(-200.0!, back.SweepFrom)
        Assert.Equal(3, back.Cycles)

        Using ui = CType(CType(F.Qst.GetMainMod(), Quasi97.clsSubModMain).OpenTestUI(t), QPSSplitter.ucTCAngleOffset)
            ui.CreateControl()
            Application.DoEvents()
            Assert.Equal("-200", ui.txtFrom.Text)
            Assert.Equal("3", ui.txtCycles.Text)
            Assert.Equal("12.500", ui.Controls.Find("txtAngleOffset", True)(0).Text)
            Assert.True(ui.Controls.Find("txtAngleOffset", True)(0).Enabled)
            ' Symmetrical mirrors Sweep From into Sweep To, and the panel shows it.
            ui.chkSymmetrical.Checked = True
            Assert.True(t.Symmetrical)
            Assert.Equal(200.0!, t.SweepTo)
            Assert.Equal("200", ui.txtTo.Text)

            ' Run with no tester attached: one row per field step of the sweep.
            F.Qst.QuasiParameters.AbortTest = False
            t.RunTest()
            Application.DoEvents()
            Assert.Equal(401, t.colResults(0).Data.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AngleTransferSweepsDownWithANegativeIncrement()
        Dim t = CType(F.AddTest("Angle Transfer"), QPSSplitter.clsTransfAngle)
        t.SweepFrom = 0
        t.SweepTo = -20
        t.SweepInc = -5
        F.Qst.QuasiParameters.AbortTest = False
        t.RunTest()
        ' 0, -5, -10, -15 and -20, and the results of that range.
        Assert.Equal(5, t.colResults(0).Data.Rows.Count)
        Assert.NotNull(t.colResults(0).Results.Rows.Find("Forw Max At (deg)"))
    End Sub

    <Fact>
    Public Sub AngleTransferKeepsTheOtherChannelForTheDualChannelRun()
        Dim t = CType(F.AddTest("Angle Transfer"), QPSSplitter.clsTransfAngle)
        t.SweepFrom = 0
        t.SweepTo = 20
        t.SweepInc = 5
        F.Qst.QuasiParameters.CaptureBothChannels = True
        Try
            F.Qst.QuasiParameters.AbortTest = False
            t.RunTest()
            Assert.Equal(5, t.colResults(0).Data.Rows.Count)
            Dim results = t.colResults(0).Results.Rows.Count
            ' The dual channel run shows the rows captured for the other channel, and their results.
            F.Qst.QSTHardware.DualChanMode = True
            t.RunTest()
            Assert.Equal(5, t.colResults(0).Data.Rows.Count)
            Assert.Equal(results, t.colResults(0).Results.Rows.Count)
        Finally
            F.Qst.QSTHardware.DualChanMode = False
            F.Qst.QuasiParameters.CaptureBothChannels = False
        End Try
    End Sub
End Class

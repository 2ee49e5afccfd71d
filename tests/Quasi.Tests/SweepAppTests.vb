Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' SweepApp joined as the program joins it: SweepApp.Application enabled under Selected Modules
''' registers its six test types, each added to a setup by its test ID, its parameters stored and
''' restored, run with no tester and shown on its screen.
''' </summary>
<Collection("Quasi")>
Public Class SweepAppTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        F.LoadModule("SweepApp.Application")
        ' The main window, which 045 hands the program as RootForm; SR Sweep and BreakDown open
        ' their listed tests' screens through it.
        If F.Qst.GetMainModNew.RootForm Is Nothing Then
            Dim main As New System.Windows.Forms.Form
            main.Handle.ToString()
            F.Qst.GetMainModNew.RootForm = main
            ' and it adopts each test screen the program opens, so the screen takes its test's events.
            AddHandler F.Qst.GetMainModNew.evSetParent, Sub(ByRef ui As Object) CType(ui, System.Windows.Forms.Control).Handle.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Runs the test as the program's Run button does, through its test shell.
    ''' </summary>
    Private Sub Run(ByVal t As Quasi97.clsQSTTestNET)
        F.Qst.QuasiParameters.TestListLegacy(t.Key).RunTest()
    End Sub

    Private Function Screen(ByVal t As Quasi97.clsQSTTestNET) As String
        Return F.Qst.GetMainModNew.OpenTestUI(t).GetType.FullName
    End Function

    <Fact>
    Public Sub Asymmetry_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("Asymmetry"), SweepApp.clsAsymmetryTest)
        t.SweepFrom = 3
        t.SweepTo = 6
        t.SweepInc = 1.5!
        t.Field = 80
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(3.0!, back.SweepFrom)
        Assert.Equal(6.0!, back.SweepTo)
        Assert.Equal(1.5!, back.SweepInc)
        Assert.Equal(80.0!, back.Field)

        Run(t)
        ' One row per bias from 3 to 6 in steps of 1.5.
        Assert.Equal(3, t.colResults.Single.Data.Rows.Count)
        Assert.Equal("SweepApp.ucAsymmet", Screen(t))
    End Sub

    <Fact>
    Public Sub BiasAngle_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("Bias Angle"), SweepApp.BiasAngleTest)
        t.SweepFrom = 2
        t.SweepTo = 4
        t.SweepInc = 1
        t.Field = 60
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(2.0!, back.SweepFrom)
        Assert.Equal(4.0!, back.SweepTo)
        Assert.Equal(60.0!, back.Field)

        Run(t)
        ' Without a tester the transfer curve run at each bias computes no angle (its hardware-
        ' absent path), so the sweep stops after its first point, which is kept.
        Assert.Single(t.colResults)
        Assert.Single(t.colResults(0).Data.Rows)
        Assert.Equal("SweepApp.ucBiasAngle", Screen(t))
    End Sub

    <Fact>
    Public Sub ResistanceDelta_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("Resistance Delta"), SweepApp.ResistanceDeltaTest)
        t.SweepFrom = 2
        t.SweepTo = 5
        t.SweepInc = 1
        t.Average = 4
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(2.0!, back.SweepFrom)
        Assert.Equal(5.0!, back.SweepTo)
        Assert.Equal(4S, back.Average)

        Run(t)
        Assert.Single(t.colResults)
        Assert.Equal(4, t.colResults(0).Data.Rows.Count)
        Assert.Equal("SweepApp.ucResDelta", Screen(t))
    End Sub

    <Fact>
    Public Sub Stability_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("Stability"), SweepApp.StabilityTest)
        t.TestDuration = 3
        t.BiasCurrent = 4
        t.Field = 40
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(3S, back.TestDuration)
        Assert.Equal(4.0!, back.BiasCurrent)
        Assert.Equal(40.0!, back.Field)

        Run(t)
        Assert.Single(t.colResults)
        Assert.Equal("SweepApp.ucStability", Screen(t))
    End Sub

    <Fact>
    Public Sub BreakDownVoltage_StoresFailOnRowsAndRuns()
        Dim watched = F.AddTest("Asymmetry")
        Dim t = CType(F.AddTest("BreakDown Voltage"), SweepApp.BreakDownVoltageTest)
        t.SweepFrom = 1
        t.SweepTo = 100
        t.SweepInc = 50
        t.StressTime = 0.2!
        t.FailOnParams.Add(New SweepApp.FailOnItem With {.TestKey = watched.Key, .Result = watched.colResultNames(0).ResultID, .Max = 5})
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(100.0!, back.SweepTo)
        ' A row names its test by ID and setup; the program links it to the test's key again.
        Dim row = back.FailOnParams.Single
        Assert.Equal(watched.TestID, row.TName)
        Assert.Equal(watched.Setup, row.TSetup)
        Assert.Equal(5.0!, row.Max)
        Assert.Equal(0.2!, back.StressTime)
        back.QuasiTestsUpdated("", "")
        Assert.Equal(watched.Key, row.TestKey)

        Run(t)
        ' The watched result's statistic is a column of the sweep's data.
        Assert.Contains(t.colResults.Single.Data.Columns.Cast(Of System.Data.DataColumn), Function(c) c.ColumnName.StartsWith(row.Result & "-"))
        Assert.Equal("SweepApp.ucBreakV", Screen(t))
    End Sub

    <Fact>
    Public Sub SRSweep_RunsItsTestsAtEachPoint()
        Dim inner = F.AddTest("Asymmetry")
        Dim t = CType(F.AddTest("SR Sweep"), SweepApp.clsSRSweep)
        t.SweepFrom = 2
        t.SweepTo = 4
        t.SweepInc = 1
        t.TestOrder.Add(New SweepApp.clsSRSweep.TestItem With {.TestKey = inner.Key, .TestID = inner.TestID, .testsetup = inner.Setup, .Prefix = "a_"})
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(4.0!, back.SweepTo)
        Assert.Equal(inner.TestID, back.TestOrder.Single.TestID)
        Assert.Equal("a_", back.TestOrder.Single.Prefix)

        Dim before = inner.colResults.Count
        Run(t)
        Assert.Single(t.colResults)
        ' The listed test ran once per sweep point (2, 3, 4).
        Assert.Equal(3, t.colResults(0).Data.Rows.Count)
        Assert.Equal("SweepApp.ucSRSweep", Screen(t))
    End Sub

    ''' <summary>
    ''' SR Sweep's test order filled in its screen's grid as a user fills it under Mono: a click on the new
    ''' row makes a row (the grid adds an item each time its cell passes the new row), the test is picked
    ''' in the Test cell's list (the cell keeps the shown name), a prefix typed, and the focus leaves the
    ''' grid. The order holds the picked test's key alone, and the run gives a Data row a point.
    ''' </summary>
    <Fact>
    Public Sub SRSweep_TestPickedInItsGridRunsAtEachPoint()
        Dim stab = F.AddTest("Stability")
        Dim t = CType(F.AddTest("SR Sweep"), SweepApp.clsSRSweep)
        Dim host As New Form, ui = F.Qst.GetMainModNew.OpenTestUI(t)
        ui.Parent = host
        host.Show()
        Dim grid = CType(ui.Controls.Find("tdbTests", True)(0), DataGridView)
        grid.CurrentCell = grid(0, grid.NewRowIndex) ' the click on the new row
        grid.CurrentCell = grid(0, 0)
        grid.BeginEdit(True)
        CType(grid.EditingControl, ComboBox).SelectedValue = stab.Key
        grid.EndEdit()
        grid(2, 0).Value = "S_"
        grid.CurrentCell = grid(0, grid.NewRowIndex) ' a cell of the new row clicked last
        grid.Focus()
        ui.Controls.Find("txtTo", True)(0).Focus()
        Assert.Equal({stab.Key}, t.TestOrder.Select(Function(i) i.TestKey))

        ' Results of the picked test, chosen in the results grid, the sweep's points, and Register Results.
        t.TestOrder(0).TestResults.First(Function(r) r.RsltName = "Pk-Pk Amp (uV)").AvgEn = True
        t.TestOrder(0).TestResults.First(Function(r) r.RsltName = "Res (Ohm)").MAxEn = True
        t.SweepFrom = 2
        t.SweepTo = 4
        t.SweepInc = 1
        CType(ui.Controls.Find("cmdRegisterResults", True)(0), Button).PerformClick()
        Quasi97TestsTests.ShowScreens(F) ' and the error list starts empty
        Run(t)
        ui.Parent = Nothing ' the screen stays open, as in its tab
        host.Dispose()
        Quasi97TestsTests.AssertNoErrors(F)
        Dim data = t.colResults.Single.Data
        Assert.Equal({"Bias", "S_Pk-Pk Amp (uV) (AVG)", "S_Res (Ohm) (MAX)"}, data.Columns.Cast(Of System.Data.DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal({"2", "3", "4"}, data.Rows.Cast(Of System.Data.DataRow).Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub ResistanceDelta_OnTheBarTesterOffersItsChannelsAndStoresTheDeviceType()
        Dim t = CType(F.AddTest("Resistance Delta"), SweepApp.ResistanceDeltaTest)
        ' The new setup's tester is the 2x bar G3; without a pin-mux board no custom channels follow.
        Assert.Equal({"Channel", "Reader 16-Bit", "Aux Point", "ELG A", "ELG B", "ELG C", "ELG D(Gen3B)"}, t.ChannelTypes)
        t.DeviceType = 3
        Assert.Equal("ELG A", t.DeviceName)
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.Equal(3S, back.DeviceType)
        Assert.Equal("ELG A", back.DeviceName)
    End Sub

    <Fact>
    Public Sub BreakDownVoltage_OnADeviceMissingFromTheChannelsDoesNotRun()
        Dim t = CType(F.AddTest("BreakDown Voltage"), SweepApp.BreakDownVoltageTest)
        t.DeviceType = "Probe 9"
        Run(t)
        Assert.Empty(t.colResults)
    End Sub

    <Fact>
    Public Sub ResistanceDelta_CyclesOverSkippedBiasesKeepOneRowPerMeasuredBias()
        Dim t = CType(F.AddTest("Resistance Delta"), SweepApp.ResistanceDeltaTest)
        t.SweepFrom = 2
        t.SweepTo = 5
        t.SweepInc = 1
        t.SkipBias = 3.5!
        t.Cycles = 2
        Run(t)
        ' 2 and 3 are skipped; each cycle measures 4 and 5 into the same two rows.
        Assert.Equal(2, t.colResults(0).Data.Rows.Count)
    End Sub

    <Fact>
    Public Sub ResistanceDelta_AnAveragesBoxLeftEmptyKeepsTheValue()
        Dim t = CType(F.AddTest("Resistance Delta"), SweepApp.ResistanceDeltaTest)
        t.Average = 4
        t.StoreParameters()
        Dim host As New Form, ui = F.Qst.GetMainModNew.OpenTestUI(t)
        ui.Parent = host
        host.Show()
        Dim avg = ui.Controls.Find("txtAvg", True)(0)
        avg.Focus()
        avg.Text = ""
        ui.Controls.Find("txtCycles", True)(0).Focus()
        ui.Parent = Nothing
        host.Dispose()
        Assert.Equal(4S, t.Average)
        Assert.Equal("4", avg.Text)
    End Sub

    <Fact>
    Public Sub SRSweep_ADisabledTestKeepsItsColumnsInTheSummary()
        Dim t = CType(F.AddTest("SR Sweep"), SweepApp.clsSRSweep)
        For Each p In {"A_", "B_"}
            Dim k = F.AddTest("Stability")
            Dim ti As New SweepApp.clsSRSweep.TestItem With {.TestKey = k.Key, .TestID = k.TestID, .testsetup = k.Setup, .Prefix = p, .Enab = (p = "B_")}
            t.ComplementResults(ti.TestResults, k.Key)
            ti.TestResults.First(Function(r) r.RsltName = "Res (Ohm)").AvgEn = True
            t.TestOrder.Add(ti)
        Next
        t.SweepFrom = 2
        t.SweepTo = 3
        t.SweepInc = 1
        t.myRegisterResults()
        Run(t)
        ' The disabled A_ test leaves its column empty; B_'s value lands under B_'s name.
        Dim row = t.colResults.Single.Data.Rows(0)
        Assert.Equal("B_Res (Ohm) (AVG)", row.Table.Columns(2).ColumnName)
        Assert.True(IsDBNull(row(1)))
        Assert.False(IsDBNull(row(2)))
    End Sub
End Class

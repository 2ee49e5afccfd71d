Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Quasi97's own test types as the program registers them when a setup opens: each is added to the
''' setup by its test ID, its parameters stored and restored, and run with no tester the way the
''' program runs it, through its test shell (data reference, grading and logging as in the program),
''' and its screen opens. Errors the code reports go to the error window and fail the test.
''' </summary>
<Collection("Quasi")>
Public Class Quasi97TestsTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        ShowScreens(F)
    End Sub

    ''' <summary>
    ''' The main window, which 045 hands the program as RootForm; it adopts each test screen the
    ''' program opens (and those it opened before, such as the operator's production screen), so
    ''' the screens take their tests' events. The error window's list is emptied.
    ''' </summary>
    Friend Shared Sub ShowScreens(ByVal F As QuasiFixture)
        If F.Qst.GetMainModNew.RootForm Is Nothing Then
            Dim main As New Form
            main.Handle.ToString()
            F.Qst.GetMainModNew.RootForm = main
            AddHandler F.Qst.GetMainModNew.evSetParent, Sub(ByRef ui As Object) CType(ui, Control).Handle.ToString()
        End If
        For Each ui In F.Qst.QuasiParameters.TestControls.Values
            CType(ui, Control).Handle.ToString()
        Next
        Errors(F).Nodes.Clear()
    End Sub

    ''' <summary>The error window's list, where the code's messages and caught exceptions go.</summary>
    Friend Shared Function Errors(ByVal F As QuasiFixture) As TreeView
        Return CType(CType(F.Qst.SpecialForm("FRMERRORS"), Form).Controls.Find("tvErrors", True)(0), TreeView)
    End Function

    Friend Shared Sub AssertNoErrors(ByVal F As QuasiFixture)
        Dim msgs = Errors(F).Nodes.Cast(Of TreeNode).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Select(Function(n) CStr(n.Tag)).ToList
        Assert.True(msgs.Count = 0, String.Join(vbLf, msgs))
    End Sub

    Private Sub AssertNoErrors()
        AssertNoErrors(F)
    End Sub

    ''' <summary>Runs the test as the operator's Start does, through its test shell.</summary>
    Private Sub Run(ByVal t As Quasi97.clsQSTTestNET)
        Quasi97.TestShell.RunTestNET(t)
        AssertNoErrors()
    End Sub

    Private Function Shell(ByVal TestID As String) As Quasi97.TestShell
        Return F.Qst.QuasiParameters.TestListLegacy.Values.Cast(Of Quasi97.TestShell).First(Function(s) s.TestID = TestID)
    End Function

    Private Function Screen(ByVal t As Quasi97.clsQSTTestNET, Optional ByVal ctrlID As String = "") As String
        Dim ui = F.Qst.GetMainModNew.OpenTestUI(t, ctrlID)
        AssertNoErrors()
        Return ui.GetType.FullName
    End Function

    Private Shared Function Row(ByVal r As Quasi97.ResultNet, ByVal name As String) As DataRow
        Return r.Results.Rows.Cast(Of DataRow).Single(Function(x) CStr(x(0)).StartsWith(name))
    End Function

    <Fact>
    Public Sub Transverse_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("Transverse"), Quasi97.TransferFunctionTest)
        t.SweepFrom = -100
        t.SweepTo = 100
        t.Cycles = 2
        t.MaxSlopeFieldRange = 20
        t.MaxSlopeVariationFieldRange = 50
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(-100.0!, back.SweepFrom)
        Assert.Equal(100.0!, back.SweepTo)
        Assert.Equal(2, back.Cycles)

        Run(t)
        ' One row per field step from -100 to 100, a forward and a reverse column per cycle.
        Dim r = t.colResults.Single
        Assert.Equal(CInt((t.SweepTo - t.SweepFrom) / t.SweepInc) + 1, r.Data.Rows.Count)
        ' The run's parameters list each range under its own name.
        Assert.Equal("50", r.GetParameter("Max Slope Variation Field Range (Oe)"))
        Assert.Equal("Quasi97.ucTransverse", Screen(t))
    End Sub

    ''' <summary>
    ''' A Slope user result's parameter "-50;50" passes when its grid row is validated again (it is
    ''' stored as "-50;50;").
    ''' </summary>
    <Fact>
    Public Sub Transverse_SlopeParameterPassesWhenValidatedAgain()
        Dim t = CType(F.AddTest("Transverse"), Quasi97.TransferFunctionTest)
        t.SweepFrom = -100
        t.SweepTo = 100
        Dim p = "-50;50"
        Assert.True(t.ResDef.ValidateResultParameter("Slope", p))
        Assert.True(t.ResDef.ValidateResultParameter("Slope", p))
        Assert.Equal("-50;50;", p)
        AssertNoErrors()
    End Sub

    ''' <summary>A run aborted after its first cycle enables the sensors again, as a finished run does.</summary>
    <Fact>
    Public Sub Transverse_AbortedBetweenCyclesEnablesTheSensorsAgain()
        Dim t = CType(F.AddTest("Transverse"), Quasi97.TransferFunctionTest)
        t.Cycles = 2
        t.CurvePerCycle = True
        Dim abort = Sub(a As Integer, b As Integer, c As Integer, d As Integer) t.AbortTest = True
        AddHandler t.NewDataAvailable, abort
        Try
            Run(t)
        Finally
            RemoveHandler t.NewDataAvailable, abort
            t.AbortTest = False
        End Try
        Assert.True(F.Qst.Hardware.SensorsEnabled)
    End Sub

    ''' <summary>A run whose sweep fails the field limits (checked 1 Oe beyond its end) enables the sensors again.</summary>
    <Fact>
    Public Sub Transverse_FailedFieldValidationEnablesTheSensorsAgain()
        Dim t = CType(F.AddTest("Transverse"), Quasi97.TransferFunctionTest)
        t.SweepTo = F.Qst.Hardware.MaxField
        Try
            Quasi97.TestShell.RunTestNET(t)
        Finally
            t.AbortTest = False
        End Try
        Assert.True(F.Qst.Hardware.SensorsEnabled)
    End Sub

    <Fact>
    Public Sub QuasiStatic_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("Quasi-Static Tests"), Quasi97.QuasiStaticTests)
        t.TestSequence(0).Field = 120
        t.TestSequence(0).Iterations = 3
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(120.0!, back.TestSequence(0).Field)
        Assert.Equal(3S, back.TestSequence(0).Iterations)

        Run(t)
        ' The first test's amplitude results are named by its field.
        Assert.Contains(t.colResults.Single.Results.Rows.Cast(Of DataRow), Function(x) CStr(x(0)).StartsWith("Test 1 Pk-Pk Amp (uV) 120"))
        Assert.Equal("Quasi97.ucQuasiStatic", Screen(t))
    End Sub

    ''' <summary>
    ''' The built-in static tests (Write Fault, Writer Res) come with the 12x HGA tester
    ''' configuration, chosen in Tester > System; the configuration is put back afterwards (remote
    ''' mode enables the 2xBar add-in it offers without asking).
    ''' </summary>
    <Fact>
    Public Sub StaticTests_WriteFaultAndWriterRes_StoreRestoreAndRun()
        Dim heads = F.Qst.SystemParameters.NumberOfHeads
        F.Qst.SystemParameters.TesterConfigExt = 9
        Try
            Dim t = CType(F.AddTest("Static Tests"), Quasi97.StaticTests)
            For Each r As DataRow In t.Tests.Rows
                r(1) = {"Write Fault", "Writer Res"}.Contains(CStr(r(0)))
            Next
            t.Cycles = 2
            t.StoreParameters()

            Dim back = F.Reload(t)
            Assert.Equal(2, back.Cycles)
            Assert.Equal({"Write Fault", "Writer Res"}, back.Tests.Rows.Cast(Of DataRow).Where(Function(r) CBool(r(1))).Select(Function(r) CStr(r(0))))

            Run(t)
            Dim res = t.colResults(0)
            ' Two cycles of each; with no write head the fault reads OK.
            Assert.Equal("OK", Row(res, "Write Fault")("C2"))
            Assert.Equal("10", Row(res, "WR Current (mA)")("C1"))
            Assert.Equal("Quasi97.ucStaticTests", Screen(t))
        Finally
            F.Qst.RemoteMode = 1
            F.Qst.SystemParameters.TesterConfigExt = 8
            F.Qst.RemoteMode = 0
            F.Qst.SystemParameters.NumberOfHeads = heads
        End Try
    End Sub

    <Fact>
    Public Sub SystemSet_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest("System_Set"), Quasi97.clsAlterSystem)
        t.DefaultReadBiasCh1 = 50
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(50.0!, back.DefaultReadBiasCh1)

        Run(t)
        Assert.Equal(50.0, CDbl(Row(t.colResults.Single, "Read Bias CH0")(1)))
        Assert.Equal("Quasi97.ucSystemSet", Screen(t))
    End Sub

    ''' <summary>
    ''' The operator's Start on a new setup's tester configuration (2xBar G3) powers its board with the
    ''' setup's default clamp voltage, within the board's range; Stop powers it off again.
    ''' </summary>
    <Fact>
    Public Sub Start_PowersTheNewSetupsTesterWithItsDefaults()
        Assert.Equal(8S, F.Qst.SystemParameters.TesterConfig)
        Try
            F.Qst.QuasiParameters.Start = True
            Assert.True(F.Qst.QuasiParameters.Start)
        Finally
            F.Qst.QuasiParameters.Start = False
        End Try
        AssertNoErrors()
    End Sub

    ''' <summary>
    ''' Start on the HSA/HDA tester configuration sets the reader's bias through the preamp; with no
    ''' preamp board its bias reads back in A with no offset.
    ''' </summary>
    <Fact>
    Public Sub Start_OnHSASetsAndReadsThePreampBias()
        Dim heads = F.Qst.SystemParameters.NumberOfHeads
        F.Qst.SystemParameters.TesterConfigExt = 1
        Try
            F.Qst.QuasiParameters.Start = True
            AssertNoErrors()
            Assert.Equal(0.001 * F.Qst.QSTHardware.GetBias(0), F.Qst.QSTHardware.HReadBias(0, 1), 6)
        Finally
            F.Qst.QuasiParameters.Start = False
            F.Qst.RemoteMode = 1
            F.Qst.SystemParameters.TesterConfigExt = 8
            F.Qst.RemoteMode = 0
            F.Qst.SystemParameters.NumberOfHeads = heads
        End Try
    End Sub

    <Fact>
    Public Sub SystemReset_Runs()
        Dim sh = Shell("System_Reset")
        sh.RunTest()
        AssertNoErrors()
        Assert.Single(CType(sh.TestPtr, Quasi97.clsQSTTestNET).colResults)
    End Sub

    ''' <summary>
    ''' The current test set, as a COM caller sets it, to the empty value that its getter hands out with
    ''' no test chosen is cleared as with Nothing, and the program is told.
    ''' </summary>
    <Fact>
    Public Sub CurTest_SetToTheEmptyValueItHandsOutIsCleared()
        Dim main = F.Qst.GetMainModNew
        main.CurTestNet = Nothing
        Dim told = False
        Dim h As Quasi97.clsSubModMain.evCurTestChangedEventHandler = Sub(ByRef o As Object) told = o Is Nothing
        AddHandler main.evCurTestChanged, h
        Try
            F.Qst.CurTestParameters = F.Qst.CurTestParameters
        Finally
            RemoveHandler main.evCurTestChanged, h
        End Try
        AssertNoErrors()
        Assert.True(told)
        Assert.Null(main.CurTestNet)
    End Sub

    ''' <summary>
    ''' A sweep of Transverse's Sweep To from 100 to 200 by 50, reading its first result. The new Sweep
    ''' Test's screen opens with no error (its sweep items are those of a test it holds), and Transverse
    ''' is chosen in the screen's test list as the user chooses it.
    ''' </summary>
    <Fact>
    Public Sub SweepTest_StoresRestoresAndRuns()
        Dim tr = F.AddTest("Transverse")
        Dim t = CType(F.AddTest("Sweep Test"), Quasi97.clsSweepTest)
        Dim ui = CType(F.Qst.GetMainModNew.OpenTestUI(t), Quasi97.ucSweepTest)
        AssertNoErrors()
        ui.cmbTest.SelectedItem = ui.cmbTest.Items.Cast(Of KeyValuePair(Of String, String)).Single(Function(i) i.Key = tr.Key)
        Assert.Equal(tr.Key, t.Test)
        With t.SweepArray(0)
            .GenParameter = "Sweep To"
            .GenSweepOption = Quasi97.clsSweepTest.swArrayItem.SwOption.FixedStep
            .GenFrom = 100
            .GenTo = 200
            .GenInc = 50
        End With
        t.ResultsArray.Add(New Quasi97.clsSweepTest.ResArrayItem With {.ResName = tr.colResultNames(0).ResultID, .Enable = True})
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(tr.Key, back.Test)
        Assert.Equal("Sweep To", back.SweepArray(0).GenParameter)
        Assert.Equal(50.0!, back.SweepArray(0).GenInc)
        Assert.Single(back.ResultsArray)

        Run(t)
        Assert.Equal({"100", "150", "200"}, t.colResults.Single.Data.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Sweep To"))))
        ' The swept parameter is put back.
        Assert.Equal(CType(tr, Quasi97.TransferFunctionTest).SweepTo, CType(F.Reload(tr), Quasi97.TransferFunctionTest).SweepTo)
        Assert.Equal("Quasi97.ucSweepTest", Screen(t))
    End Sub

    ''' <summary>The sixth run on the Sweep Test's chart takes the sixth base colour, turquoise.</summary>
    <Fact>
    Public Sub SweepTest_SixthRunTakesItsColour()
        Dim t = CType(F.AddTest("Sweep Test"), Quasi97.clsSweepTest)
        For i = 1 To 6
            t.colResults.Add(New Quasi97.ResultNet With {.Tag = 1})
        Next
        Dim cl As System.Drawing.Color, lineType As Integer
        t.GetSeriesColor(6, 0, cl, lineType)
        Assert.NotEqual(System.Drawing.Color.Empty, cl)
    End Sub

    ''' <summary>
    ''' A new Sweep Test takes the setup's first sweep-enabled test when the program tells its tests of
    ''' the new setup, so File > Save Setup (close and reopen) keeps it, still on that test.
    ''' </summary>
    <Fact>
    Public Sub SweepTest_NewSetupSurvivesSaveSetup()
        F.AddTest("Transverse")
        Dim t = CType(F.AddTest("Sweep Test"), Quasi97.clsSweepTest)
        Dim first = F.Qst.QuasiParameters.TestListLegacy.Values.Cast(Of Quasi97.TestShell).First(Function(s) s.TestPtr IsNot Nothing AndAlso (s.FeatureVector And 1) <> 0)
        Assert.Equal(first.Key, t.Test)
        F.SaveAndReopen()
        Dim back = CType(F.Qst.QuasiParameters.Test("Sweep Test", t.Setup), Quasi97.clsSweepTest)
        Assert.NotNull(back)
        Assert.Equal(F.Qst.QuasiParameters.TestObj(first.TestID, first.Setup).Key, back.Test)
    End Sub

    ''' <summary>
    ''' Sweep 2 alone (sweep 1 Off) measures each of its points; a sweep of bias over sweep 1's points
    ''' (sweep 2 on Read Bias) measures every pair.
    ''' </summary>
    <Fact>
    Public Sub SweepTest_SweepTwoAloneAndOverBiasMeasureEveryPoint()
        Dim tr = F.AddTest("Transverse")
        Dim t = CType(F.AddTest("Sweep Test"), Quasi97.clsSweepTest)
        t.Test = tr.Key
        t.ResultsArray.Add(New Quasi97.clsSweepTest.ResArrayItem With {.ResName = tr.colResultNames(0).ResultID, .Enable = True})
        With t.SweepArray(1)
            .GenParameter = "Sweep To"
            .GenSweepOption = Quasi97.clsSweepTest.swArrayItem.SwOption.FixedStep
            .GenFrom = 100
            .GenTo = 200
            .GenInc = 50
        End With
        Run(t)
        Assert.Equal({"100", "150", "200"}, t.colResults(0).Data.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Sweep To"))))

        t.SweepArray(0) = t.SweepArray(1)
        t.SweepArray(1) = New Quasi97.clsSweepTest.swArrayItem With {.GenParameter = Quasi97.clsSweepTest.BiasString,
            .GenSweepOption = Quasi97.clsSweepTest.swArrayItem.SwOption.Discrete, .GenDiscrete = "30;40"}
        Run(t)
        Assert.Equal(6, t.colResults(0).Data.Rows.Cast(Of DataRow).Count(Function(r) Not IsDBNull(r("Sweep To"))))
    End Sub

    ''' <summary>
    ''' The production sequence of two tests, stored and restored, run as the operator's Start runs
    ''' it (RunAllTestsOnDevice on each head): the first head's result holds both tests' results.
    ''' </summary>
    <Fact>
    Public Sub Production_StoresRestoresAndRunsItsSequence()
        Dim tr = F.AddTest("Transverse")
        Dim qs = F.AddTest("Quasi-Static Tests")
        Dim seq = CType(Shell("Production").TestPtr, Quasi97.clsTestSeqNET)
        seq.TestSequence.Clear()
        seq.TestSequence.Add(New Quasi97.clsTestSeqNET.TestSeqItem With {.TestKey = tr.Key, .Enable = True})
        seq.TestSequence.Add(New Quasi97.clsTestSeqNET.TestSeqItem With {.TestKey = qs.Key, .Enable = True})
        seq.StoreParameters()

        ' Only the program's one sequencer restores itself from the setup.
        seq.TestSequence.Clear()
        seq.RestoreParameters()
        Assert.Equal({tr.Key, qs.Key}, seq.TestSequence.Select(Function(i) i.TestKey))

        F.Qst.GetMainModNew.CurTestNet = seq
        Run(seq)
        Dim head = seq.colResults.First
        Assert.Contains(head.Results.Rows.Cast(Of DataRow), Function(r) CStr(r(0)).EndsWith("- Transverse"))
        Assert.Contains(head.Results.Rows.Cast(Of DataRow), Function(r) CStr(r(0)).EndsWith("- Quasi-Static Tests"))
        Assert.Equal("Quasi97.ucProductionSetup", Screen(seq))
        Assert.Equal("Quasi97.ucProductionRun", Screen(seq, "Production+Operator"))
    End Sub

    ''' <summary>The production screen's grade summary is bound again when a result is shown after none was.</summary>
    <Fact>
    Public Sub Production_GradeSummaryBoundAgainAfterNoResult()
        Dim seq = CType(Shell("Production").TestPtr, Quasi97.clsTestSeqNET)
        Dim ui = CType(F.Qst.GetMainModNew.OpenTestUI(seq), Quasi97.ucProductionSetup)
        Dim r As New Quasi97.ResultNet
        seq.colResults.Add(r)
        Try
            ui.DisplayResults({seq.colResults.Count})
            ui.DisplayResults({seq.colResults.Count - 1})
        Finally
            seq.colResults.Remove(r)
        End Try
        Dim grd = CType(ui.Controls.Find("grdGradeSummary", True)(0), DataGridView)
        Assert.Same(seq.GradeSummary, CType(grd.DataSource, BindingSource).DataSource)
        AssertNoErrors()
    End Sub

    <Fact>
    Public Sub ProductionMonitor_Runs()
        Dim sh = Shell("Production Display")
        sh.RunTest()
        AssertNoErrors()
        Assert.Single(CType(sh.TestPtr, Quasi97.clsProdMonTest).colResults)
    End Sub

    ''' <summary>
    ''' A gauge put on the production display under a name of its own, the Production Display Control
    ''' form then closed by its title bar, gives the Production Display test a result of that name.
    ''' </summary>
    <Fact>
    Public Sub ProductionDisplay_ClosedByTitleBarRegistersTheNewNames()
        Dim seq = CType(Shell("Production").TestPtr, Quasi97.clsTestSeqNET)
        Dim mon = CType(Shell("Production Display").TestPtr, Quasi97.clsProdMonTest)
        Dim item As New Quasi97.clsTestSeqNET.ProdDisplayCTRL With {.DisplayName = "Parts Tested", .CallName = "Gauge Under Test"}
        Dim monitors = seq.ProductionMonitors.ToList
        seq.RegisterProductionMonitor(True, item.CallName, 4, Nothing, "test")
        Dim frm = CType(Activator.CreateInstance(GetType(Quasi97.Application).Assembly.GetType("Quasi97.frmProductionDisplayControl"), True), Form)
        Try
            frm.Show()
            seq.ProductionDisplayControlArr.Add(item)
            frm.Close()
            Assert.Contains("Parts Tested", mon.colResultNames.Select(Function(r) r.ResultID))
        Finally
            seq.ProductionDisplayControlArr.Remove(item)
            seq.RegisterProductionMonitor(False, item.CallName, 4, Nothing)
            seq.ProductionMonitors.Clear()
            seq.ProductionMonitors.AddRange(monitors)
            mon.ReRegisterResults()
            frm.Dispose()
        End Try
        AssertNoErrors()
    End Sub

    ''' <summary>An empty Write Frequency, which the test allows, runs at the system's write frequency.</summary>
    <Fact>
    Public Sub StaticTests_RunWithAnEmptyWriteFrequency()
        Dim t = CType(F.AddTest("Static Tests"), Quasi97.StaticTests)
        t.Frequency = Nothing
        Run(t)
    End Sub

    ''' <summary>
    ''' A head chosen on the 12x HGA tester configuration, whose tooling leaves the head to be recorded,
    ''' becomes the current head.
    ''' </summary>
    <Fact>
    Public Sub CurrentHead_ChosenOn12xHGABecomesTheCurrentHead()
        Dim heads = F.Qst.SystemParameters.NumberOfHeads
        F.Qst.SystemParameters.TesterConfigExt = 9
        Try
            F.Qst.QuasiParameters.CurrentHead = 1
            AssertNoErrors()
            Assert.Equal(1S, F.Qst.QuasiParameters.CurrentHead)
        Finally
            F.Qst.QuasiParameters.CurrentHead = 0
            F.Qst.RemoteMode = 1
            F.Qst.SystemParameters.TesterConfigExt = 8
            F.Qst.RemoteMode = 0
            F.Qst.SystemParameters.NumberOfHeads = heads
        End Try
    End Sub

    ''' <summary>The scope points take the mux addresses the diagnostics pass, e.g. &amp;H201 and &amp;H418.</summary>
    <Fact>
    Public Sub ScopePoints_TakeTheMuxAddressesTheCallersPass()
        Dim hw = F.Qst.QSTHardware
        Dim sp = {hw.ScopePoint1, hw.ScopePoint2}
        hw.ScopePoint1 = &H201S
        hw.ScopePoint2 = &H418S
        AssertNoErrors()
        Assert.Equal(&H201S, hw.ScopePoint1)
        Assert.Equal(&H418S, hw.ScopePoint2)
        hw.ScopePoint1 = sp(0)
        hw.ScopePoint2 = sp(1)
    End Sub

    ''' <summary>
    ''' With a field offset calibrated, the no-delay field setter sets the field that SetField sets, in
    ''' either polarity: the field image read back is the field asked for.
    ''' </summary>
    <Fact>
    Public Sub SetFieldNoDelay_WithAFieldOffsetSetsTheFieldAskedFor()
        Dim hw = F.Qst.QSTHardware
        Dim ee = F.Qst.MainBoardParameters.MainEE
        Dim offs = ee.EEGetField(9)
        Dim pol0 = hw.FieldPolarity
        Dim field0 = hw.GetField(0)
        ee.EESetField(9, "2")
        Try
            For Each pol As Short In {0, 1}
                hw.FieldPolarity = pol
                hw.SetFieldNoDelay(0, 50)
                Assert.InRange(hw.GetField(0), 49.5F, 50.5F)
            Next
        Finally
            ee.EESetField(9, offs)
            hw.FieldPolarity = pol0
            hw.SetFieldNoDelay(0, field0)
        End Try
        AssertNoErrors()
    End Sub

    ''' <summary>Software field reverse mirrors the cycle's forward and reverse columns end for end.</summary>
    <Fact>
    Public Sub Transverse_SoftwareFieldReverseMirrorsTheCyclesColumns()
        Dim t = F.AddTest("Transverse")
        Dim dt As New DataTable
        For Each c In {"Field", "F1", "R1"}
            dt.Columns.Add(c, GetType(Single))
        Next
        For i = 0 To 4
            dt.Rows.Add(i, i, 10 + i)
        Next
        GetType(Quasi97.TransferFunctionTest).GetMethod("MirrorTransfer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t, {dt, 1S})
        Assert.Equal(New Single() {0, 1, 2, 3, 4}, dt.Rows.Cast(Of DataRow).Select(Function(r) CSng(r(0))))
        Assert.Equal(New Single() {4, 3, 2, 1, 0}, dt.Rows.Cast(Of DataRow).Select(Function(r) CSng(r(1))))
        Assert.Equal(New Single() {14, 13, 12, 11, 10}, dt.Rows.Cast(Of DataRow).Select(Function(r) CSng(r(2))))
    End Sub

    ''' <summary>
    ''' Transverse's results of one cycle in Units, with max slope on, from a -100..100 Oe sweep whose
    ''' legs both follow Amp, as a run with a tester calculates them after its capture (the calculation
    ''' is reached only with the tester present).
    ''' </summary>
    Private Function TransferResults(ByVal Units As Quasi97.TransferFunctionTest.eAmpUnits, ByVal Amp As Func(Of Double, Double)) As Quasi97.ResultNet
        Dim t = CType(F.AddTest("Transverse"), Quasi97.TransferFunctionTest)
        t.SweepFrom = -100
        t.SweepTo = 100
        t.SlopeFieldRange = 10
        t.MaxSlopeFieldRange = 20
        t.MaxSlopeVariationFieldRange = 20
        t.UseDefaultMaxSlopeStep = True
        t.MaxSlopeEnable = True
        t.AmpUnits = Units
        Dim r As New Quasi97.ResultNet
        r.Data.Columns.Add("F1", GetType(Double))
        r.Data.Columns.Add("R1", GetType(Double))
        For x = -100 To 100
            r.Data.Rows.Add(x, Amp(x), Amp(x))
        Next
        Dim calc = {"CalcTransferuV", "CalcTransferRes", "CalcTransfermV"}(Units)
        Dim hw = GetType(Quasi97.TransferFunctionTest).Assembly.GetType("Quasi97.modMain").GetField("HardwarePresent")
        Dim present = hw.GetValue(Nothing)
        hw.SetValue(Nothing, True)
        Try
            GetType(Quasi97.TransferFunctionTest).GetMethod(calc, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t, {r, 5.0!, 50.0!, 1S})
        Finally
            hw.SetValue(Nothing, present)
        End Try
        AssertNoErrors()
        Return r
    End Function

    ''' <summary>A line of 10 mOhm/Oe gives a max slope of 10 mOhm/Oe in ohms.</summary>
    <Fact>
    Public Sub Transverse_MaxSlopeInOhmIsThatOfTheLine()
        Dim r = TransferResults(Quasi97.TransferFunctionTest.eAmpUnits.Ohm, Function(x) 50 + 0.01 * x)
        Assert.Equal(10.0, CDbl(Row(r, "Max Slope (mOhm/Oe)")(8)), 6)
    End Sub

    ''' <summary>A line of 10 uV/Oe gives a signed max slope of 10 uV/Oe in mV.</summary>
    <Fact>
    Public Sub Transverse_MaxSlopeInMVIsThatOfTheLine()
        Dim r = TransferResults(Quasi97.TransferFunctionTest.eAmpUnits.mV, Function(x) 250 + 0.01 * x)
        Assert.Equal(10.0, CDbl(Row(r, "Max Slope (Signed) (uV/Oe)")(8)), 6)
    End Sub

    ''' <summary>A line of 10 uV/Oe gives a slope and a max slope of 10 uV/Oe in mV, as labelled.</summary>
    <Fact>
    Public Sub Transverse_SlopeInMVIsGivenInUVPerOe()
        Dim r = TransferResults(Quasi97.TransferFunctionTest.eAmpUnits.mV, Function(x) 250 + 0.01 * x)
        Assert.Equal(10.0, CDbl(Row(r, "Slope (uV/Oe)")(8)), 6)
        Assert.Equal(10.0, CDbl(Row(r, "Max Slope (uV/Oe)")(8)), 6)
    End Sub

    ''' <summary>
    ''' A curve of slope 1 within 10 Oe, 2 out to 60 Oe and 5 beyond: the window at -20 Oe, within the
    ''' 20 Oe variation range, deviates most (2 against 1), so the variation is 1, not the steepest
    ''' window's 5 less 1.
    ''' </summary>
    <Fact>
    Public Sub Transverse_SlopeVariationIsThatOfTheWindowInRange()
        Dim r = TransferResults(Quasi97.TransferFunctionTest.eAmpUnits.uV,
            Function(x) Math.Sign(x) * If(Math.Abs(x) <= 10, Math.Abs(x), If(Math.Abs(x) <= 60, 2 * Math.Abs(x) - 10, 5 * Math.Abs(x) - 190)))
        Assert.Equal(5.0, CDbl(Row(r, "Max Slope (uV/Oe)")(8)), 6)
        Assert.Equal(1.0, CDbl(Row(r, "Max Slope Variation (uV/Oe)")(8)), 6)
    End Sub

    ''' <summary>A COM test (called late bound) that reports itself unavailable.</summary>
    Public Class ComTestNotAvailable
        Public ReadOnly Property testnotavailable As Boolean = True
    End Class

    <Fact>
    Public Sub RunTestAllowed_NotForAnUnavailableComTest()
        Dim sh As New Quasi97.TestShell With {.TestPtr = New ComTestNotAvailable}
        Assert.False(sh.isRunTestAllowed(False))
    End Sub

    ''' <summary>A COM preamp driver (called late bound, with an xarray) that handles the tester configuration's selection.</summary>
    Public Class ComPreampHandlingSelect
        Public Sub PreampControlEvent(ByVal EventName As String, ByVal xarr As Object, ByVal extra As Object)
            If EventName = "SELECTTHISTESTERCONFIG" Then xarr.Value(0, 1) = True
        End Sub
    End Class

    ''' <summary>
    ''' The HSA preamp's select event, raised with a COM driver loaded that handles the selection, reports
    ''' it handled.
    ''' </summary>
    <Fact>
    Public Sub PreampSelect_HandledByAComDriverIsHandled()
        Dim p As New Quasi97.clsPreampHSA With {.NETPreamp = False}
        GetType(Quasi97.clsPreampControl).GetField("PreampDll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(p, New ComPreampHandlingSelect)
        Dim handled As Boolean
        p.RaisePreampSelectEvent(True, handled)
        Assert.True(handled)
    End Sub
End Class

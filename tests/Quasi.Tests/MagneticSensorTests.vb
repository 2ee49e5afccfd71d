Imports System.Data.OleDb
Imports Xunit
Imports MagneticSensor

''' <summary>
''' The magnetic sensor module as the program joins it: the "QPS Splitter" option on the hardware
''' list (its device absent), MagneticSensor.Application enabled under Selected Modules and loaded
''' by clsModules, each of its test types added to a new setup, its parameters stored and restored,
''' run as the Run button runs it with no tester attached and shown on its screen; then the
''' transverse calculations on a curve over the field pattern the transverse tests make.
''' </summary>
<Collection("Quasi")>
Public Class MagneticSensorTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        ' Initialize2 looks the splitter up by its function and asks to add it when it is missing;
        ' here it is on the list first, as Tester > Hardware Configuration puts it there.
        QPSSplitLibTests.AddOption(F)
        F.LoadModule("MagneticSensor.Application")
    End Sub

    Private Shared ReadOnly TestIDs() As String = {"DC Noise VBias", "DC Noise IBias", "Transverse VBias", "Transverse IBias",
        "Angle Transfer VBias", "Angle Transfer IBias", "Perpendicular VBias", "Perpendicular IBias", "ResExtractor"}

    <Fact>
    Public Sub ModuleSyncsItsTablesAndRegistersItsTests()
        Dim m = F.LoadModule("MagneticSensor.Application")
        Assert.True(CBool(m.QuasiAddIn))
        Using c As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & F.Qst.QuasiParameters.SetupTmpFileName)
            c.Open()
            Dim tables = c.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"}).
                Rows.Cast(Of DataRow).Select(Function(r) CStr(r("TABLE_NAME"))).ToList
            For Each t In {"DCNoiseVBias_MagSNSR", "TransverseIBias_MagSNSR", "ATransfVBias_MagSNSR", "PerpTransvIBias_MagSNSR",
                           "magsensor_ResExtractor", "ResultsDefinition_MagSNSR", "multichan_MagSNSR"}
                Assert.Contains(t, tables)
            Next
        End Using
        For Each id In TestIDs
            Assert.True(F.Qst.QuasiParameters.RegisteredTestControls.ContainsKey(id.ToUpper), id)
        Next
    End Sub

    ''' <summary>
    ''' Opens the test's screen as the main window does (it shows the stored parameters), runs the
    ''' test as the Run button does, through the program's test shell, with no tester attached, lets
    ''' the screen take the test's events and returns the results it shows (Nothing: none).
    ''' </summary>
    Private Function RunOnScreen(ByVal t As Quasi97.clsQSTTestNET) As DataView
        Using ui = CType(CType(F.Qst.GetMainMod(), Quasi97.clsSubModMain).OpenTestUI(t), Quasi97.ucGenericTestForm)
            ui.CreateControl()
            F.Qst.QuasiParameters.AbortTest = False
            F.Qst.QuasiParameters.TestListLegacy(t.Key).RunTest()
            ' The screen takes the test's events through BeginInvoke.
            For i = 1 To 50
                System.Windows.Forms.Application.DoEvents()
                If ui.grdStats.DataSource IsNot Nothing Then Exit For
                Threading.Thread.Sleep(20)
            Next
            Return TryCast(ui.grdStats.DataSource, DataView)
        End Using
    End Function

    ''' <summary>
    ''' The messages the program's message pane (frmErrors, Friend in Quasi97) shows under a source.
    ''' </summary>
    Private Shared Function Pane(ByVal source As String) As String()
        Dim m = GetType(Quasi97.Application).Assembly.GetType("Quasi97.modMain")
        Dim frm = CType(m.GetField("oFrmErrors").GetValue(Nothing), System.Windows.Forms.Form)
        Dim node = CType(frm.Controls.Find("tvErrors", True).Single, System.Windows.Forms.TreeView).Nodes(source)
        If node Is Nothing Then Return {}
        Return node.Nodes.Cast(Of System.Windows.Forms.TreeNode).Select(Function(n) CStr(n.Tag)).ToArray
    End Function

    <Fact>
    Public Sub DCNoiseVBiasStoresRestoresAndRuns()
        Dim t = CType(F.AddTest("DC Noise VBias"), clsDCNoiseVBias)
        ' From 256 samples up the count is whole blocks of 256: 300 is kept as 512.
        t.Samples = 300
        t.Field = "50"
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.Equal(512, back.Samples)
        Assert.Equal("50", back.Field)

        Dim shown = RunOnScreen(t)
        Assert.Equal(512, t.colResults(0).Data.Rows.Count)
        Assert.True(shown.Count > 0)
    End Sub

    <Fact>
    Public Sub DCNoiseIBiasStoresRestoresAndRuns()
        Dim t = CType(F.AddTest("DC Noise IBias"), clsDCNoiseIBias)
        t.Samples = 100
        t.StressAfterDeviceSelect = True
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.Equal(100, back.Samples)
        Assert.True(back.StressAfterDeviceSelect)

        Dim shown = RunOnScreen(t)
        Assert.Equal(100, t.colResults(0).Data.Rows.Count)
        Assert.True(shown.Count > 0)
    End Sub

    ''' <summary>
    ''' A DC Noise test saved with Field (Oe) as its X axis, opened with field patterns off (the screens then drop that
    ''' item): each screen loads the rest of its parameters and keeps the saved axis.
    ''' </summary>
    <Fact>
    Public Sub DCNoiseScreensLoadASavedFieldAxisWithFieldPatternsOff()
        For Each id In {"DC Noise VBias", "DC Noise IBias"}
            Dim t As Object = F.AddTest(id)
            t.XAxis = CByte(2)
            t.StoreParameters()
            Using ui = CType(CType(F.Qst.GetMainMod(), Quasi97.clsSubModMain).OpenTestUI(t), Quasi97.ucGenericTestForm)
                ui.CreateControl()
                Assert.NotEqual(-1, CInt(CObj(ui).cmbMeasRange.SelectedIndex))
            End Using
            Assert.Equal(CByte(2), CByte(t.XAxis))
        Next
    End Sub

    ''' <summary>
    ''' Above 256 samples a field point is captured as whole 256-sample blocks: 512 samples less the 12
    ''' discarded keep 500 points of the one field point.
    ''' </summary>
    <Fact>
    Public Sub DCNoiseIBiasKeepsEachPointsSamplesAbove256()
        Dim t = CType(F.AddTest("DC Noise IBias"), clsDCNoiseIBias)
        t.Samples = 512
        t.DiscardSamples = 12
        t.StoreParameters()

        Dim shown = RunOnScreen(t)
        Assert.Equal(500, t.colResults(0).Data.Rows.Count)
        Assert.True(shown.Count > 0)
    End Sub

    ''' <summary>
    ''' The sweep tests share Average and Cycles: a new test of the type with both set, stored and
    ''' read back.
    ''' </summary>
    Private Function AddStored(ByVal id As String) As Quasi97.clsQSTTestNET
        Dim t = F.AddTest(id)
        Dim o As Object = t
        o.Average = CShort(3)
        t.Cycles = 2
        t.StoreParameters()
        Dim back As Object = F.Reload(t)
        Assert.Equal(CShort(3), CShort(back.Average))
        Assert.Equal(2, CInt(back.Cycles))
        Return t
    End Function

    ''' <summary>
    ''' A sweep test stored and read back, then run. The sweep is captured only when the tester is
    ''' present (RunTest calls DoRunTransfer under ".Present OrElse dbgAlwaysRun"), so with none the
    ''' run captures no curve: the result gets its table (the field or angle column, then For and Rev
    ''' per cycle) and no points, the first end of cycle finds no captured buffer, RunTest's Catch
    ''' posts that error to the message pane under the test's source and its Finally puts the tester
    ''' back; the run ends and the screen shows no result.
    ''' </summary>
    Private Sub SweepTestStoresRestoresAndRuns(ByVal id As String, ByVal source As String, ByVal xColumn As String)
        Dim t = AddStored(id)
        Dim channel = F.Qst.QSTHardware.MRChannel
        Assert.Null(RunOnScreen(t))
        Dim r = Assert.Single(t.colResults)
        Assert.Equal({xColumn, "For 1", "Rev 1", "For 2", "Rev 2"}, r.Data.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName.Split("("c)(0)).ToArray)
        Assert.Equal(0, r.Data.Rows.Count)
        Assert.Equal(0, r.Results.Rows.Count)
        Assert.Contains(Pane(source), Function(m) m.StartsWith("[RunTest] "))
        Assert.Equal(channel, F.Qst.QSTHardware.MRChannel)
    End Sub

    <Fact>
    Public Sub TransverseVBiasStoresRestoresAndRuns()
        SweepTestStoresRestoresAndRuns("Transverse VBias", "clsTransverseVBias: ", "Field ")
    End Sub

    <Fact>
    Public Sub TransverseIBiasStoresRestoresAndRuns()
        SweepTestStoresRestoresAndRuns("Transverse IBias", "clsTransverseIBias: ", "Field ")
    End Sub

    <Fact>
    Public Sub AngleTransferVBiasStoresRestoresAndRuns()
        SweepTestStoresRestoresAndRuns("Angle Transfer VBias", "clsAngleTransfer: ", "Angle ")
    End Sub

    <Fact>
    Public Sub AngleTransferIBiasStoresRestoresAndRuns()
        SweepTestStoresRestoresAndRuns("Angle Transfer IBias", "clsAngleIBias: ", "Angle ")
    End Sub

    ''' <summary>
    ''' The perpendicular tests sweep the Z axis: the splitter is asked for it (GetCustom
    ''' "ZAvailable"), and QPSSplitLib's board answers none. Their screen and their run say so in the
    ''' message pane, and the run ends before it makes a result.
    ''' </summary>
    Private Sub PerpTestStoresRestoresAndRuns(ByVal id As String, ByVal screen As String)
        Dim t = AddStored(id)
        Assert.Null(RunOnScreen(t))
        Assert.Empty(t.colResults)
        Const NoZ As String = "The current magnet hardware/configuration does not support the test."
        Assert.Contains(NoZ, Pane(screen))
        Assert.Contains(NoZ, Pane("Magnetic Sensor: " & id))
    End Sub

    <Fact>
    Public Sub PerpendicularVBiasStoresRestoresAndRuns()
        PerpTestStoresRestoresAndRuns("Perpendicular VBias", "frmPerpTransvVBias: ")
    End Sub

    <Fact>
    Public Sub PerpendicularIBiasStoresRestoresAndRuns()
        PerpTestStoresRestoresAndRuns("Perpendicular IBias", "frmPerpTransvIBias: ")
    End Sub

    ''' <summary>
    ''' The Define Results tab: a user result (a slope over +-40 Oe) and a native result switched off
    ''' are stored with the test and read back.
    ''' </summary>
    <Fact>
    Public Sub DefinedResultsAreStoredWithTheTest()
        Dim t = CType(F.AddTest("Transverse IBias"), clsTransverseIBias)
        t.ResultDefs.UserResults.Add(New clsResultsDefinition.UsrResultItem With {.Prefix = "Center", .ResultType = "Slope", .ResultParameters = "40"})
        Dim off = t.ResultDefs.NativeResults(1)
        off.Enable = False
        t.StoreParameters()
        Dim back = F.Reload(t)
        Dim u = Assert.Single(back.ResultDefs.UserResults)
        Assert.Equal({"Center", "Slope", "40"}, {u.Prefix, u.ResultType, u.ResultParameters})
        Assert.False(back.ResultDefs.NativeResults.Find(Function(n) n.Name = off.Name).Enable)
        Assert.True(back.ResultDefs.NativeResults(0).Enable)
    End Sub

    ''' <summary>
    ''' The multi-channel tab's channels of a sweep test are stored with it, and its results carry
    ''' each channel's label; ResExtractor, set on that test and a label, gives that channel's result.
    ''' </summary>
    <Fact>
    Public Sub ResExtractorGivesTheChosenChannelsResult()
        Dim src = CType(F.AddTest("Transverse VBias"), clsTransverseVBias)
        ' A new row of the tab is the test's own mux state: the V-bias tests' dual mux.
        For Each lbl In {"", "ELG A"}
            Dim ch = src.Iterator.InstObj()
            ch.VPos = 1
            ch.VNeg = 2
            ch.userLabel = lbl
            src.Iterator.CHList.Add(ch)
        Next
        src.StoreParameters()
        Dim srcBack = F.Reload(src)
        Assert.Equal({"ELGA+-ELGB-", "ELG A"}, srcBack.Iterator.CHList.Select(Function(c) c.MuxStateLabel).ToArray)
        src.colResults.Clear()
        src.Iterator.InitResultList(Of Object)(src.colResults)
        src.colResults(1).AddResult2("Amp", 1.5, 1)

        Dim t = CType(F.AddTest("ResExtractor"), clsResExtractor)
        ' Set by the key that the screen's test list holds.
        t.SetTestByKey(src.Key)
        t.ChannelLabel = "ELG A"
        t.StoreParameters()
        Dim back = F.Reload(t)
        Assert.Equal(src.TestID, back.subTID)
        Assert.Equal(src.Setup, back.subTSetup)
        Assert.Equal("ELG A", back.ChannelLabel)

        Dim shown = RunOnScreen(t)
        Assert.Single(t.colResults)
        Assert.Same(src.colResults(1), t.colResults(0))
        Assert.Equal(1, shown.Count)
    End Sub

    ''' <summary>
    ''' The field points of a transverse sweep from -Sweep to +Sweep (the test's own pattern, as the
    ''' field DAC can set them), and a reading k * (H - Hc) on the way up and k * (H + Hc) on the
    ''' way down: a linear sensor whose loop is 2 * Hc wide.
    ''' </summary>
    Private Function Curve(ByVal Sweep As Single, ByVal k As Double, ByVal Hc As Double, ByRef vbuf(,) As Double) As Double()
        Dim setup As New TransvPatSetup With {.CoarseSweep = Sweep, .CoarseInc = 2, .FineSweep = Sweep, .FineInc = 2}
        Dim pattern() As Double = Nothing
        Assert.True(GenNProgTCFieldPattern(setup, New TransvFieldSetup, False, pattern, False))
        ' The pattern rises first: its up half is the field axis of both branches.
        Dim n = Array.IndexOf(pattern, pattern.Max) + 1
        Dim fbuf(n - 1) As Double
        ReDim vbuf(n - 1, 1)
        For i = 0 To n - 1
            fbuf(i) = pattern(i)
            vbuf(i, 0) = k * (fbuf(i) - Hc)
            vbuf(i, 1) = k * (fbuf(i) + Hc)
        Next
        Return fbuf
    End Function

    Private Shared Function Result(ByVal r As Quasi97.ResultNet, ByVal name As String) As Double
        Dim row = r.Results.Rows.Find(name)
        Assert.True(row IsNot Nothing, name)
        Return CDbl(row(1))
    End Function

    <Fact>
    Public Sub SlopeIsFittedToTheMeanOfBothBranches()
        Dim vbuf(,) As Double = Nothing
        Dim fbuf = Curve(100, 0.5, 8, vbuf)
        Dim r As New Quasi97.ResultNet
        CalcSlope("Slope", "40", "", fbuf, vbuf, 1, New clsResultsDefinition, 0, 0, r)
        Assert.Equal(0.5, Result(r, "Slope"), 6)
        Assert.Equal(500000.0, Result(r, "uSlope"), 0)
        Assert.Equal(1.0, Result(r, "Linearity"), 2)
        ' Each branch lies k * Hc = 4 from the fitted mean line.
        Assert.Equal(4.0, Result(r, "Slope Dev"), 2)
    End Sub

    <Fact>
    Public Sub HcMaxIsTheLoopWidth()
        Dim vbuf(,) As Double = Nothing
        Dim fbuf = Curve(100, 0.5, 8, vbuf)
        Dim r As New Quasi97.ResultNet
        CalcHCMax("HcMax", "40", "", fbuf, vbuf, 1, New clsResultsDefinition, 0, r)
        Assert.Equal(16.0, Result(r, "HcMax (Oe)"), 3)
    End Sub

    <Fact>
    Public Sub HSatIsTheInverseSlopeOfTheLogitOfASaturatingCurve()
        ' A logistic curve 10 / (1 + exp(-H / 20)) - 5: the logit of its reading is H / 20, a slope
        ' of 1 / 40 against the doubled field axis, so HSat is 40 Oe; normalised by the curve's own
        ' extremes over +-200 Oe rather than its asymptotes the fit gives 38.4.
        Dim vbuf(,) As Double = Nothing
        Dim fbuf = Curve(200, 1, 0, vbuf)
        For i = 0 To fbuf.GetUpperBound(0)
            vbuf(i, 0) = 10 / (1 + Math.Exp(-fbuf(i) / 20)) - 5
            vbuf(i, 1) = vbuf(i, 0)
        Next
        Dim r As New Quasi97.ResultNet
        CalcHSat("HSat", "", "", fbuf, vbuf, 1, New clsResultsDefinition, 0, r, {0.0, 0.0})
        Assert.Equal(38.44, Result(r, "HSat Avg (Oe)"), 1)
        Assert.Equal(Result(r, "HSat Forw (Oe)"), Result(r, "HSat Rev (Oe)"))
    End Sub

    <Fact>
    Public Sub HSatOfAPositiveCurveIsThatOfTheSameCurveAroundZero()
        ' The same saturating curve read on a baseline of 20 (every reading positive): only the
        ' curve's own extremes normalise it, so HSat stays 38.44 Oe.
        Dim vbuf(,) As Double = Nothing
        Dim fbuf = Curve(200, 1, 0, vbuf)
        For i = 0 To fbuf.GetUpperBound(0)
            vbuf(i, 0) = 10 / (1 + Math.Exp(-fbuf(i) / 20)) + 15
            vbuf(i, 1) = vbuf(i, 0)
        Next
        Dim r As New Quasi97.ResultNet
        CalcHSat("HSat", "", "", fbuf, vbuf, 1, New clsResultsDefinition, 0, r, {0.0, 0.0})
        Assert.Equal(38.44, Result(r, "HSat Avg (Oe)"), 1)
    End Sub

    <Fact>
    Public Sub FieldParamsOverAFieldRangeAreThoseOfTheWholeCurve()
        ' A saturating curve on a baseline of 10, its up branch 20 Oe right of its down branch: a
        ' range of +-200 Oe spans the whole sweep, so Hoffs and Hc are those found from the curve's
        ' maximum and minimum.
        Dim vbuf(,) As Double = Nothing
        Dim fbuf = Curve(200, 1, 0, vbuf)
        For i = 0 To fbuf.GetUpperBound(0)
            vbuf(i, 0) = 10 / (1 + Math.Exp(-(fbuf(i) - 10) / 20)) + 10
            vbuf(i, 1) = 10 / (1 + Math.Exp(-(fbuf(i) + 10) / 20)) + 10
        Next
        Dim whole As New Quasi97.ResultNet, range As New Quasi97.ResultNet
        CalcFieldParams("FieldParams", "", "", fbuf, vbuf, 1, New clsResultsDefinition, 0, whole)
        CalcFieldParams("FieldParams", "-200,200", "", fbuf, vbuf, 1, New clsResultsDefinition, 0, range)
        Assert.Equal(Result(whole, "Hoffs (Oe)"), Result(range, "Hoffs (Oe)"))
        Assert.Equal(Result(whole, "Hc (Oe)"), Result(range, "Hc (Oe)"))
        Assert.NotEqual(0.0, Result(range, "Hc (Oe)"))
    End Sub

    <Fact>
    Public Sub AnAnglePatternOfFineStepsSweepsForwardAndBack()
        ' A half turn in 0.02 degree steps: 9001 angles forward, the same angles back.
        Dim setup As New AngPatSetup With {.CoarseSweep = 90, .CoarseInc = 0.02}
        Dim angles() As Double = Nothing, fieldAngles(,) As Double = Nothing
        Assert.True(GenerateAnglePattern(setup, False, False, angles, fieldAngles))
        Assert.Equal(2 * 9001, angles.Length)
        Assert.Equal(angles.Length, fieldAngles.GetLength(1))
        For i = 0 To 9000
            Assert.Equal(angles(i), angles(angles.Length - 1 - i))
        Next
        Assert.Equal(90.0, angles(9000), 1)
    End Sub
    ''' <summary>
    ''' A parameter box cleared and left, as a user clears Fine Sweep on the Transverse VBias
    ''' screen: the screen keeps the stored value and shows it again.
    ''' </summary>
    <Fact>
    Public Sub TransverseVBiasScreenKeepsFineSweepWhenItsBoxIsCleared()
        Dim t = CType(F.AddTest("Transverse VBias"), clsTransverseVBias)
        Dim kept = t.FineSweep
        Using ui = CType(CType(F.Qst.GetMainMod(), Quasi97.clsSubModMain).OpenTestUI(t), ucTransvVB)
            ui.CreateControl()
            ui.txtFineSweep.Text = ""
            GetType(ucTransvVB).GetMethod("txtFineSweep_Leave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ui, {ui.txtFineSweep, EventArgs.Empty})
            Assert.Equal(kept, t.FineSweep)
            Assert.Equal(CStr(kept), ui.txtFineSweep.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The at-test subset of one channel of Angle Transfer IBias with the bias set to zero: Delta R/R
    ''' has no bias to divide by and is reported as 0.
    ''' </summary>
    <Fact>
    Public Sub AngleIBiasSubsetGivesZeroDrrAtZeroBias()
        Dim t = CType(F.AddTest("Angle Transfer IBias"), clsAngleIBias)
        t.IBias = 0
        Dim tv = Activator.CreateInstance(GetType(clsAngleIBias).GetNestedType("clsTempVar", Reflection.BindingFlags.NonPublic))
        Dim vbuf(,) As Double = Nothing
        Dim fbuf = Curve(100, 0.5, 8, vbuf)
        tv.VoltBuf = vbuf
        tv.MRV(0) = 250.0!
        Dim r As New Quasi97.ResultNet
        GetType(clsAngleIBias).GetMethod("CalcSubsetDualChan", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(t, {r, "AtTest", "", "", fbuf, tv, 1S, 0S})
        Assert.Equal(0.0, Result(r, "Delta R/R (%)"))
    End Sub
End Class

Imports System.IO
Imports Xunit

''' <summary>
''' Preamp drivers chosen as the program chooses them: the driver DLL sits in the Preamps.NET folder
''' beside the program, a PreampChips row of preamps2k names it, and setting the chip in System loads
''' its &lt;name&gt;.Preamp. Its system and head tests then appear under Static Tests and run there with
''' no tester attached.
''' </summary>
<Collection("Quasi")>
Public Class PreampDriversTests
    Private ReadOnly Q As QuasiFixture

    Public Sub New(ByVal Fixture As QuasiFixture)
        Q = Fixture
    End Sub

    ''' <summary>
    ''' Installs the driver beside the program as its setup does (the copy built for this test
    ''' project goes to the Preamps.NET folder next to Quasi97's folder), chooses the tester
    ''' configuration (1 is the HSA one, eTConfig.CONFIGHSA, which owns the preamp chip) and the chip.
    ''' </summary>
    Friend Shared Function Choose(ByVal Q As QuasiFixture, ByVal Chip As String, ByVal Dll As String, Optional ByVal TConfig As Short = 1) As List(Of String)
        Dim built = Path.Combine(Path.GetDirectoryName(New Uri(GetType(PreampDriversTests).Assembly.CodeBase).LocalPath), Dll & ".dll")
        Dim folder = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(Quasi97.Application).Assembly.Location), "..", "Preamps.NET"))
        Directory.CreateDirectory(folder)
        File.Copy(built, Path.Combine(folder, Dll & ".dll"), True)
        Q.Qst.QSTHardware.TesterConfigExt = TConfig
        Q.Qst.SystemParameters.PreampChip = Chip
        Assert.True(Q.Qst.CurPreampParameters.NETPreamp)
        ' The tests the chip offers, as Static Tests lists them in a new setup.
        Return CType(Q.AddTest(Quasi97.StaticTests.sharedtestid), Quasi97.StaticTests).Tests.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList
    End Function

    Private Function Choose(ByVal Chip As String, ByVal Dll As String) As List(Of String)
        Return Choose(Q, Chip, Dll)
    End Function

    ''' <summary>
    ''' Adds Static Tests to a new setup with only TestName enabled, runs it on head 0, and returns
    ''' the names of the results it produced.
    ''' </summary>
    Friend Shared Function RunStatic(ByVal Q As QuasiFixture, ByVal TestName As String) As List(Of String)
        Dim st = CType(Q.AddTest(Quasi97.StaticTests.sharedtestid), Quasi97.StaticTests)
        ' A new setup's system write frequency is 0, which Static Tests cannot restore after its run.
        Q.Qst.SystemParameters.DefaultWriteFrequency = 12.5
        ' Head tests run on the selected head; system tests take the headless pass themselves.
        Q.Qst.QuasiParameters.CurrentHead = 0
        st.Tests.Rows.Clear()
        st.Tests.Rows.Add(TestName, True)
        st.RunTest()
        Return st.colResults(0).Results.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList
    End Function

    Private Function RunStatic(ByVal TestName As String) As List(Of String)
        Return RunStatic(Q, TestName)
    End Function

    <Fact>
    Public Sub PRPA5170_ChosenRunsItsFHDTest()
        Assert.Contains("AutoCal Test", Choose("PRPA5170", "PRPA5170"))
        Assert.Contains("FHD Resistance (Ohm)", RunStatic("FHD Test"))
    End Sub

    <Fact>
    Public Sub PRPA5170_WriteCurrentBelowCodeZeroReadsBackCodeZero()
        Choose("PRPA5170", "PRPA5170")
        Dim pc = Q.Qst.CurPreampParameters
        ' 5 mA lies below the 8.3 mA of code 0, which is what the register gets.
        pc.WriteCurrent = 5
        Assert.Equal(pc.WriteCurrentMin, pc.WriteCurrent)
    End Sub

    <Fact>
    Public Sub Prpa5171_ChosenRunsItsFHDTest()
        Assert.Contains("Fault Tests", Choose("PRPA5171", "prpa5171"))
        Assert.Contains("FHD Resistance (Ohm)", RunStatic("FHD Test"))
    End Sub

    <Fact>
    Public Sub Diagnostics_ChosenRunsItsSystemChecks()
        Assert.Contains("Bias Sweep", Choose("Diagnostics", "Diagnostics"))
        Assert.Contains("GND Ref Value Ch 0", RunStatic("SanityCheck"))
        ' The regulators' results go under the names they are registered with.
        Assert.Contains("VR 1:", RunStatic("VR Sweep Tests"))
        ' With no tester a pin driven high reads 0, so the IO check fails it.
        RunStatic("IO Check")
        Assert.Equal("Fail", LastStaticResult("RW"))
        ' Every pin reads as grounded: the floating pass fails, the grounded pass has no failure of its own.
        RunStatic("Pt-Pt Board Tests")
        Assert.Equal("FAIL", LastStaticResult("P/G"))
        Assert.Equal("OK", LastStaticResult("P/G Grounded"))
        ' Every offset reading is 0 too: only the sweep step at about 0 V (-1.9E-14 after the sums of 0.1) reads within its band.
        RunStatic("OffsetDACCheck")
        Dim failedSetPoints = LastStaticResult("DAC 0 Fail (Set,Meas)").Split({"; "}, StringSplitOptions.RemoveEmptyEntries).Select(Function(e) Val(e.Split(","c)(0)))
        Assert.Equal(200, failedSetPoints.Count)
        Assert.DoesNotContain(failedSetPoints, Function(v) Math.Abs(v) < 0.05)
    End Sub

    ''' <summary>The first cycle of a result of the Static Tests run last.</summary>
    Private Function LastStaticResult(ByVal Name As String) As String
        Dim st = Q.Qst.QuasiParameters.TestList.Values.OfType(Of Quasi97.StaticTests).OrderBy(Function(t) t.Setup).Last
        Return CStr(st.colResults(0).Results.Rows.Cast(Of DataRow).Single(Function(r) CStr(r(0)) = Name)(8))
    End Function

    <Fact>
    Public Sub PRTC5275_ChosenAfterItsNoticeRunsFaultTests()
        ' The driver shows its notice modally when chosen; the fixture answers it with OK.
        Assert.Contains("Sensor Tests", Choose("PRTC5275", "PRTC5275"))
        Assert.Contains("Low Supply Fault", RunStatic("Fault Tests"))
    End Sub

    <Fact>
    Public Sub PRTISR5521_ChosenRunsIdentification()
        Assert.Contains("VCC Head Tests", Choose("PRTISR5521", "PRTISR5521"))
        Assert.Contains("Chip ID", RunStatic("Identification Tests"))
    End Sub

    <Fact>
    Public Sub PRTISR7580_ChosenRunsItsFHDTest()
        Assert.Contains("Writer Resistance", Choose("PRTISR7580", "PRTISR7580"))
        Assert.Contains("FHD Read Voltage (V)", RunStatic("FHD Test"))
    End Sub

    ''' <summary>With no tester the sensor reads 0 counts, 0.035 mV; the bias goes under its own name.</summary>
    <Fact>
    Public Sub PRTISR7580_SensorTestsRecordVoltageAsVoltage()
        Choose("PRTISR7580", "PRTISR7580")
        RunStatic("Sensor Tests")
        Assert.Equal(0.035, CDbl(LastStaticResult("Sensor Voltage (mV)")), 3)
    End Sub
End Class

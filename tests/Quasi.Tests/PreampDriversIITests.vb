Imports Xunit

''' <summary>
''' Preamp drivers II chosen as the program chooses them: the driver DLL sits in the Preamps.NET
''' folder beside the program, a PreampChips row of preamps2k names it, and setting the chip in
''' System loads its &lt;name&gt;.Preamp; its tests then appear under Static Tests and run there with
''' no tester attached. RENBETO's extra module is loaded through the driver's ModuleInterfaceClass.
''' </summary>
<Collection("Quasi")>
Public Class PreampDriversIITests
    Private ReadOnly Qst As Quasi97.Application
    Private ReadOnly Q As QuasiFixture

    Public Sub New(ByVal Fixture As QuasiFixture)
        Q = Fixture
        Qst = Fixture.Qst
    End Sub

    Private Function Choose(ByVal Chip As String, ByVal Dll As String, Optional ByVal TConfig As Short = 1) As List(Of String)
        Return PreampDriversTests.Choose(Q, Chip, Dll, TConfig)
    End Function

    Private Function RunStatic(ByVal TestName As String) As List(Of String)
        Return PreampDriversTests.RunStatic(Q, TestName)
    End Function

    <Fact>
    Public Sub RENBETO_ChosenRunsWriteResistance()
        Assert.Contains("Head Detection Tests", Choose("TISR1984", "RENBETO"))
        Assert.Contains("Write Resistance (Ohm)", RunStatic("Write Resistance Test"))
    End Sub

    ''' <summary>
    ''' A new setup's own preamp and tester (TISR1984 on the 2xBar G3, configuration 8): Fault Tests
    ''' read the preamp's fault bit through RENBETO's G3 interface and give their result rows.
    ''' </summary>
    <Fact>
    Public Sub RENBETO_DefaultPreampRunsFaultTests()
        Dim saved = Qst.QSTHardware.TesterConfigExt
        Try
            Assert.Contains("Fault Tests", Choose("TISR1984", "RENBETO", 8))
            Assert.Equal({"Read Fault", "Read Fault Reg", "Write Fault", "Write Fault Reg", "Fault Register"}, RunStatic("Fault Tests"))
        Finally
            Qst.CurPreampParameters.InitExtraModules(False)
            Qst.QSTHardware.TesterConfigExt = saved
        End Try
    End Sub

    <Fact>
    Public Sub PRPA5872_ChosenRunsFaultTests()
        Assert.Contains("DBHV RB Test", Choose("PA5872", "PRPA5872"))
        Assert.Contains("Reader RB Short Fault", RunStatic("Fault Tests"))
    End Sub

    ''' <summary>
    ''' With no tester every point reads as shorted to ground. Channel B's read pins are checked at
    ''' the points of RDAy and RDAx, so they are named in that order.
    ''' </summary>
    <Fact>
    Public Sub PRPA5872_PointToGroundNamesReadBPinsByTheirPoints()
        Choose("PA5872", "PRPA5872")
        RunStatic("Point to Ground Tests")
        Dim st = Qst.QuasiParameters.TestList.Values.OfType(Of Quasi97.StaticTests).OrderBy(Function(t) t.Setup).Last
        Dim fails = CStr(st.colResults(0).Results.Rows.Cast(Of DataRow).First(Function(r) CStr(r(0)) = "P/G FAIL")(1))
        Assert.StartsWith("RDAy;RDAx;", fails)
        Assert.EndsWith(";RDBy;RDBx;", fails)
    End Sub

    <Fact>
    Public Sub Prtisr5580_ChosenRunsVCCTests()
        Assert.Contains("Temp-Humid-SHTC1", Choose("TISR5580A8", "prtisr5580"))
        Assert.Contains("Icc Write DFH (mA)", RunStatic("VCC Tests"))
    End Sub

    ''' <summary>PA5840 on its own: no driver chosen before it has filled PreampBaseNET's host fields.</summary>
    <Fact>
    Public Sub PRPA5840_ChosenRunsWFHDTest()
        Reflection.Assembly.Load("PreampBaseNET").GetType("PreampBaseNET.Main", True).GetMethod("DisposeQST").Invoke(Nothing, Nothing)
        Dim boxes = QuasiFixture.Answered.Count
        Assert.Contains("RFHA Test", Choose("PA5840", "PRPA5840"))
        Assert.Contains("WFHD Resistance (Ohm)", RunStatic("WFHD Test"))
        Assert.Equal(boxes, QuasiFixture.Answered.Count)
    End Sub

    <Fact>
    Public Sub PRVM5640_ChosenRunsDBHVTest()
        Assert.Contains("Head Detection Tests", Choose("VM5640", "PRVM5640"))
        Assert.Contains("Resistance (Ohm)", RunStatic("DBHV Test"))
    End Sub

    ''' <summary>
    ''' On the 2xBar G3 tester RENBETO names its extra module; the program creates it from the
    ''' driver's DLL, which syncs RENBETO.mda into the setup and registers Write Profile. Its rows are
    ''' set, stored and read back.
    ''' </summary>
    <Fact>
    Public Sub RENBETO_G3ExtraModuleStoresWriteProfile()
        Dim saved = Qst.QSTHardware.TesterConfigExt
        Choose("TISR1984", "RENBETO", 8)
        Try
            Qst.CurPreampParameters.InitExtraModules(True)
            ' Write Profile is registered as one test object, which the setup's test list holds.
            Dim wp As Object = Qst.QuasiParameters.TestListLegacy.Values.Cast(Of Object).First(Function(t) t.TestID = "Write Profile").TestPtr
            Dim rows = CType(wp.GetType.Assembly.GetType("RENBETO.Main").GetField("WriteCurrentControl").GetValue(Nothing), IList)
            Dim row = Activator.CreateInstance(wp.GetType.Assembly.GetType("RENBETO.clsWriteProfile+WCC"))
            row.eFrom = 20
            row.eto = 45
            row.eOSCAmp = 3
            rows.Clear()
            rows.Add(row)
            wp.StoreParameters()
            rows.Clear()
            wp.RestoreParameters()
            Assert.Equal(1, rows.Count)
            Assert.Equal(45.0F, CSng(rows(0).eto))
            Assert.Equal(CByte(3), CByte(rows(0).eOSCAmp))
        Finally
            Qst.CurPreampParameters.InitExtraModules(False)
            Qst.QSTHardware.TesterConfigExt = saved
        End Try
    End Sub

    ''' <summary>
    ''' PA5872's sensor (TA) and heater sources allow a level above Max (the limit is not strict):
    ''' it programs Max, the most their register fields hold, and the source reports that.
    ''' </summary>
    <Fact>
    Public Sub PRPA5872_LevelAboveMaxProgramsMax()
        Choose("PA5872", "PRPA5872")
        For Each c In {"Sensor", "FHD"}
            Dim src As Object = CObj(Qst.ChannelManager.BaseChannels.Find(Function(b) b.CHName = c).objPtr).Src
            src.Level(0) = 2 * src.Max
            Assert.Equal(CDbl(src.Max), CDbl(src.Level(0)), 3)
        Next
    End Sub

    ''' <summary>The voltage FHD Precision Test records goes under the name it registers.</summary>
    <Fact>
    Public Sub Prtisr5580_FHDPrecisionTestRegistersItsVoltage()
        Choose("TISR5580A8", "prtisr5580")
        Assert.Contains("FHD Precision Voltage (mV)", RunStatic("FHD Precision Test"))
        Dim st = Qst.QuasiParameters.TestList.Values.OfType(Of Quasi97.StaticTests).OrderBy(Function(t) t.Setup).Last
        st.RegisterResults()
        Assert.Contains("FHD Precision Voltage (mV)", st.colResultNames.Select(Function(r) r.ResultID))
    End Sub
End Class

Imports Xunit

''' <summary>
''' PR2xBarG3 joined as the program joins it: PR2XBARG3.Application (the add-in cls2xBarG3 enables)
''' registers its four tests, each added to a setup by its test ID, stored, restored and run with no
''' tester, opening its screen; and its static tests, listed under Static Tests and run there.
''' </summary>
<Collection("Quasi")>
Public Class PR2XBARG3Tests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
        ' The 2xBar G3 board enables its add-in as its ModsInitialize does; remote mode answers the
        ' "Your hardware can be used in ..." prompt.
        F.Qst.RemoteMode = 1
        F.Qst.Barx2G3Parameters.InitExtraModules(True)
        F.Qst.RemoteMode = 0
        Assert.True(F.Qst.AddIns.colModules.Contains("PR2XBARG3.Application"))
    End Sub

    Private Function Screen(ByVal t As Quasi97.clsQSTTestNET) As String
        Return F.Qst.GetMainModNew.OpenTestUI(t).GetType.FullName
    End Function

    <Fact>
    Public Sub RSampling_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest(PR2XBARG3.clsRSamplingTest.SharedTestID), PR2XBARG3.clsRSamplingTest)
        t.TestType = PR2XBARG3.clsRSamplingTest.eTestTypes.aux
        t.Cycles = 4
        t.Averages = 20
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(PR2XBARG3.clsRSamplingTest.eTestTypes.aux, back.TestType)
        Assert.Equal(4, back.Cycles)
        Assert.Equal(20S, back.Averages)

        back.RunTest()
        Assert.Equal(4, back.colResults(0).Data.Rows.Count)
        Assert.Equal("PR2XBARG3.UCRSampling", Screen(back))
    End Sub

    <Fact>
    Public Sub Contact_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest(PR2XBARG3.clsContactTest.sharedTestID), PR2XBARG3.clsContactTest)
        t.TestEnable(2) = True
        t.TestGains(2) = 3
        t.Cycles = 2
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.True(back.TestEnable(2))
        Assert.Equal(CByte(3), back.TestGains(2))

        back.RunTest()
        ' Cycle, Reader and ELG A columns, one row per cycle.
        Assert.Equal(3, back.colResults(0).Data.Columns.Count)
        Assert.Equal(2, back.colResults(0).Data.Rows.Count)
        Assert.Equal("PR2XBARG3.ucProbeContact", Screen(back))
    End Sub

    <Fact>
    Public Sub Isolation_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest(PR2XBARG3.clsIsolation.sharedtestID), PR2XBARG3.clsIsolation)
        t.Tests.Clear()
        t.Tests.Add(New PR2XBARG3.clsIsolation.clsISOTest(0, 2, True, 100, 1))
        t.Tests.Add(New PR2XBARG3.clsIsolation.clsISOTest(1, 0, True, 50, 2))
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(2, back.Tests.Count)
        Assert.Equal(50.0!, back.Tests(1).Voltage)

        back.RunTest()
        Assert.Single(back.colResults)
        Assert.Equal("PR2XBARG3.ucIsolation", Screen(back))
    End Sub

    ''' <summary>
    ''' The isolation test turns the MR channel's ELG DAC into its voltage source and afterwards puts
    ''' back that pair's pins, mode and levels, here on MR channel 1.
    ''' </summary>
    <Fact>
    Public Sub Isolation_RestoresElgDacOfChannel()
        Dim bar = F.Qst.Barx2G3Parameters
        Dim t = CType(F.AddTest(PR2XBARG3.clsIsolation.sharedtestID), PR2XBARG3.clsIsolation)
        Dim mr = F.Qst.SystemParameters.MRChannel
        F.Qst.SystemParameters.MRChannel = 1
        bar.ELGPins(Quasi97.cls2xBarG3.eDACCHAN.elg1) = Quasi97.cls2xBarG3.eELGPins.ELGB
        bar.AuxBiasMode(Quasi97.cls2xBarG3.eDACCHAN.elg1) = Quasi97.cls2xBarG3.EAuxMode.mode5ma
        Try
            t.RunTest()
            Assert.Equal(Quasi97.cls2xBarG3.eELGPins.ELGB, bar.ELGPins(Quasi97.cls2xBarG3.eDACCHAN.elg1))
            Assert.Equal(Quasi97.cls2xBarG3.EAuxMode.mode5ma, bar.AuxBiasMode(Quasi97.cls2xBarG3.eDACCHAN.elg1))
        Finally
            F.Qst.SystemParameters.MRChannel = mr
        End Try
    End Sub

    <Fact>
    Public Sub AtBias_StoresRestoresAndRuns()
        Dim t = CType(F.AddTest(PR2XBARG3.clsAtBias.SharedTestID), PR2XBARG3.clsAtBias)
        t.Averages = 30
        t.SoakTime = 5
        t.StoreParameters()

        Dim back = F.Reload(t)
        Assert.Equal(30S, back.Averages)
        Assert.Equal(5.0!, back.SoakTime)

        back.RunTest()
        Assert.Single(back.colResults)
        Assert.Equal("PR2XBARG3.ucAtBias", Screen(back))
    End Sub

    ''' <summary>
    ''' Each static test of the add-in is listed under Static Tests of a new setup and, run there alone
    ''' on head 0, gives its result.
    ''' </summary>
    <Theory>
    <InlineData("Probe Contact", "Contact Resistance (Ohm)")>
    <InlineData("Aux Bias Point", "Aux Resistance (Ohm)")>
    <InlineData("Probe Failure", "Pin Failure")>
    <InlineData("Isolation Test", "RD to SHLD (Ohm)")>
    <InlineData("Shield Resistance", "Shield Resistance (Ohm)")>
    <InlineData("Writer Resistance", "WR Resistance (Ohm)")>
    <InlineData("RD Contact Check", "RD Contact (Ohm)")>
    <InlineData("Custom1 Test", "Custom R1 (Ohm)")>
    <InlineData("Custom2 Test", "Custom R1 (Ohm)")>
    Public Sub StaticTest_ListedAndRuns(ByVal TestName As String, ByVal Result As String)
        Dim st = CType(F.AddTest(Quasi97.StaticTests.sharedtestid), Quasi97.StaticTests)
        Assert.Contains(TestName, st.Tests.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        F.Qst.SystemParameters.DefaultWriteFrequency = 12.5
        F.Qst.QuasiParameters.CurrentHead = 0
        st.Tests.Rows.Clear()
        st.Tests.Rows.Add(TestName, True)
        st.RunTest()
        Assert.Contains(Result, st.colResults(0).Results.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

    ''' <summary>
    ''' Probe Contact and At Bias added to a new setup have no stored row yet: restoring them inserts
    ''' the row and stores the test's values, and no error reaches the message pane.
    ''' </summary>
    <Fact>
    Public Sub NewTests_StoreTheirRowWithoutError()
        F.AddTest(PR2XBARG3.clsContactTest.sharedTestID)
        F.AddTest(PR2XBARG3.clsAtBias.SharedTestID)
        Dim frm = CType(GetType(Quasi97.Application).Assembly.GetType("Quasi97.modMain").GetField("oFrmErrors").GetValue(Nothing), System.Windows.Forms.Form)
        Dim node = CType(frm.Controls.Find("tvErrors", True).Single, System.Windows.Forms.TreeView).Nodes("PR2XBARG3")
        If node IsNot Nothing Then Assert.DoesNotContain(node.Nodes.Cast(Of System.Windows.Forms.TreeNode), Function(n) CStr(n.Tag).Contains("connection was not closed"))
    End Sub

    ''' <summary>
    ''' At Bias on the 14-bit reader, whose screen lists one range, with a stored range of 1: the
    ''' screen loads, and a gain picked there is taken by the test.
    ''' </summary>
    <Fact>
    Public Sub AtBias_ScreenLoadsReader14WithStoredRange()
        Dim t = CType(F.AddTest(PR2XBARG3.clsAtBias.SharedTestID), PR2XBARG3.clsAtBias)
        t.TestType = PR2XBARG3.clsAtBias.eTestTypes.reader14
        t.BiasRange = 1
        t.StoreParameters()
        Using ui = CType(F.Qst.GetMainModNew.OpenTestUI(t), PR2XBARG3.ucAtBias)
            ui.CreateControl()
            CType(ui.Controls.Find("cmbMeasureGain", True).Single, System.Windows.Forms.ComboBox).SelectedIndex = 3
            Assert.Equal(CByte(3), t.MeasureGain)
        End Using
    End Sub

    ''' <summary>
    ''' A new At Bias test whose bias steps were never set: its mV and mW bias loops take the one step to
    ''' the target, as with an empty Bias Steps box.
    ''' </summary>
    <Fact>
    Public Sub AtBias_NewTestStepsStraightToTheTarget()
        Dim t As New PR2XBARG3.clsAtBias
        Dim steps = GetType(PR2XBARG3.clsAtBias).GetMethod("ParseBiasSteps", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t, Nothing)
        Assert.Equal({1.0!}, CType(steps, Single()))
    End Sub
End Class

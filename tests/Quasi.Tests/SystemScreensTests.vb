Imports Xunit

''' <summary>
''' The jobs behind Quasi97's system, calibration and diagnostics screens, through the objects the
''' program joins them to: channels found by their UserAPI members, calibration, the system settings
''' and preamp chip, timing, bar-code rules, login fields and the random test results mode.
''' </summary>
<Collection("Quasi")>
Public Class SystemScreensTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>A channel with two user settings, one shown by name (Low/High for 0/1).</summary>
    Public Class ProbeChannel
        Inherits Q97Shared.MeasChannel
        <Q97Shared.UserAPI> Public Property Gain As Double = 2.5
        <Q97Shared.UserAPI(LimitsDisp:={"Low", "High"}, LimitsVals:={0, 1})> Public Property Range As Integer
    End Class

    <Fact>
    Public Sub Channels_DiscoveredStoredRestoredAndApplied()
        Dim cm = F.Qst.ChannelManager
        Dim ch As New ProbeChannel With {.ChannelTag = "Probe"}
        cm.RegisterBaseChannel(ch)
        Try
            Dim bch = cm.BaseChannels.Find(Function(b) b.CHName = "Probe")
            Assert.Equal({"Gain", "Range"}, bch.chanProps.Select(Function(a) a.UserFriendlyName).OrderBy(Function(s) s).ToArray)
            Assert.Equal("2.500", bch.chanProps.Find(Function(a) a.UserFriendlyName = "Gain").DefaultValue)
            Assert.Equal("Low", bch.chanProps.Find(Function(a) a.UserFriendlyName = "Range").DefaultValue)

            cm.CreateDefaultChannelList()
            Dim cc = cm.CustomChannels.Find(Function(c) c.BaseChanStr = "Probe")
            cc.UserName = "My probe"
            cc.chanProps.Find(Function(a) a.UserFriendlyName = "Gain").PropValue = "4"
            cc.chanProps.Find(Function(a) a.UserFriendlyName = "Range").PropValue = "High"
            cm.StoreParameters()
            F.SaveAndReopen()

            cc = cm.CustomChannels.Find(Function(c) c.BaseChanStr = "Probe")
            Assert.Equal("My probe", cc.UserName)
            Assert.Equal("4", cc.chanProps.Find(Function(a) a.UserFriendlyName = "Gain").PropValue)
            cm.CurrentCustomChannel = "My probe"
            Assert.Equal(4.0, ch.Gain)
            Assert.Equal(1, ch.Range)
        Finally
            cm.CurrentCustomChannel = cm.CustomChannels(0).UserName
            cm.UnregisterBaseChannel(ch)
            cm.CustomChannels.RemoveAll(Function(c) c.BaseChanStr = "Probe")
            cm.StoreParameters()
        End Try
    End Sub

    <Fact>
    Public Sub Calibration_StoredAndReadBack()
        Dim cal = F.Qst.CalibrationParams
        cal.AmbientTemp = 23.5
        cal.VCRes = 12.25
        cal.StoreParameters()
        cal.AmbientTemp = 0
        cal.RestoreParameters()
        Assert.Equal(23.5F, cal.AmbientTemp)
        Assert.Equal(12.25F, cal.VCRes)
    End Sub

    <Fact>
    Public Sub SystemSettingsAndPreampChip_StoredAndRestored()
        ' The HSA configuration is chosen as the System screen chooses it; there the preamp chip is
        ' chosen (on the bar ones the board names it);
        ' remote mode answers the add-in prompts of the configurations' boards.
        Dim sys = F.Qst.SystemParameters
        Dim cfg = sys.TesterConfigExt
        F.Qst.RemoteMode = 1
        Try
            sys.TesterConfigExt = 1
            sys.PreampChip = "PRPA5171"
            sys.PartID = "P-17"
            sys.Comments = "system screen"
            sys.StoreParameters()
            sys.PartID = ""
            sys.RestoreParameters()
            Assert.Equal(1S, sys.TesterConfig)
            Assert.Equal("PRPA5171", sys.PreampChip)
            Assert.Equal("P-17", sys.PartID)
            Assert.Equal("system screen", sys.Comments)
        Finally
            sys.TesterConfigExt = cfg
            sys.StoreParameters()
            F.Qst.RemoteMode = 0
        End Try
    End Sub

    ''' <summary>HSA/HDA's amplifier gain menu has 3 entries; its highest stored gain (2) is past the menu, which then shows the first gain.</summary>
    <Fact>
    Public Sub SystemScreen_AmpGainPastTheMenuOnOpeningAndOnSwitchingConfiguration()
        Dim sys = F.Qst.SystemParameters
        Dim cfg = sys.TesterConfigExt
        Dim gain = sys.AmpGain
        F.Qst.RemoteMode = 1
        sys.TesterConfigExt = 1
        sys.AmpGain = 2
        Quasi97TestsTests.Errors(F).Nodes.Clear()
        Dim frm = CType(F.Qst.SpecialForm("FRMSYSTEM"), Windows.Forms.Form)
        Try
            frm.Show()
            Dim cmbCfg = CType(frm.Controls.Find("cmbConfigType", True)(0), Windows.Forms.ComboBox)
            cmbCfg.SelectedIndex = 1
            cmbCfg.SelectedIndex = 0
            Quasi97TestsTests.AssertNoErrors(F)
            Assert.Equal(1, CType(frm.Controls.Find("cmbAmpGain", True)(0), Windows.Forms.ComboBox).SelectedIndex)
        Finally
            frm.Close()
            sys.TesterConfigExt = cfg
            sys.AmpGain = gain
            sys.StoreParameters()
            F.Qst.RemoteMode = 0
        End Try
    End Sub

    <Fact>
    Public Sub Timing_StoredAndRestored()
        Dim t = F.Qst.TimingParameters
        t.DefaultTiming = False
        t.BEWithWriteOn = 15
        t.BEwithWriteOff = -35
        t.StoreParameters()
        t.BEWithWriteOn = 0
        t.RestoreParameters()
        Assert.False(t.DefaultTiming)
        Assert.Equal(15, t.BEWithWriteOn)
        Assert.Equal(-35, t.BEwithWriteOff)
        Assert.Equal(50.0F, t.MinimumWriteTime)
    End Sub

    <Fact>
    Public Sub CustomStress_RowSurvivesSaveSetupAndReopen()
        ' As System! > Stress: tick Stress 01, add a row in its grid (encoded into its stress list),
        ' store on closing; then File > Save Setup and open the setup again.
        Dim cs = F.Qst.CustomStressParameters
        Dim grid As New DataTable
        grid.Columns.Add("Stress", GetType(Short))
        grid.Columns.Add("Value", GetType(String))
        grid.Columns.Add("Enable", GetType(Boolean))
        grid.Rows.Add(CShort(2), "30", True)
        Try
            cs.Item(0) = True
            cs.EncodeStress(grid, cs.GetStress(0).StressList.Table)
            cs.StoreParameters()
            F.SaveAndReopen()

            Assert.True(cs.Item(0))
            Dim rows = cs.GetStress(0).StressList.Table.Rows
            Assert.Equal(1, rows.Count)
            Assert.Equal({CObj(CShort(2)), "30", True}, rows(0).ItemArray)
        Finally
            cs.Item(0) = False
            cs.GetStress(0).StressList.Table.Rows.Clear()
            cs.StoreParameters()
        End Try
    End Sub

    <Fact>
    Public Sub BarCodeDefinitions_StoredAndRestored()
        Dim bc = F.Qst.BarCodeParams
        Dim keep = bc.BarCodeGrid.ToList
        bc.BarCodeGrid.Add(New Quasi97.BarCodeItem With {.SetupName = "bars.mds", .VerificationString = "AB??", .SelectHeads = True, .Heads = "101"})
        bc.StoreParameters()
        Try
            bc.BarCodeGrid.Clear()
            bc.RestoreParameters()
            Dim item = bc.BarCodeGrid.Single(Function(b) b.VerificationString = "AB??")
            Assert.Equal("bars.mds", item.SetupName)
            Assert.True(item.SelectHeads)
            Assert.False(item.SelectSetup)
            Assert.Equal("101", item.Heads)
        Finally
            bc.BarCodeGrid.Clear()
            keep.ForEach(AddressOf bc.BarCodeGrid.Add)
            bc.StoreParameters()
        End Try
    End Sub

    <Fact>
    Public Sub LoginParameters_StoredAndRestored()
        Dim opt = F.Qst.OptionsParameters
        opt.LoginFieldNames(1).LogInField = "Shift"
        opt.LoginFieldNames(1).Required = True
        opt.AutoLogFileName(2) = 3
        opt.StoreParameters()
        opt.LoginFieldNames(1).LogInField = ""
        opt.RestoreParameters()
        Assert.Equal("Shift", opt.LoginFieldNames(1).LogInField)
        Assert.True(opt.LoginFieldNames(1).Required)
        Assert.Equal(CByte(3), opt.AutoLogFileName(2))
        ' The shared setup goes back to no login fields, so a later login asks for the password alone.
        opt.LoginFieldNames(1).LogInField = ""
        opt.LoginFieldNames(1).Required = False
        opt.StoreParameters()
    End Sub

    ''' <summary>The AC Channel panel shows the saved gain correction factor, which it stores again on leaving the box, and the saved Adjust AC Gain option, which it stores when ticked.</summary>
    <Fact>
    Public Sub ACChannel_ShowsTheSavedGainCorrectionFactorAndAdjustGain()
        Dim sys = F.Qst.SystemParameters
        Dim old = sys.AdjustGainCorrfactor
        Dim oldAdjust = sys.AdjustGainForMRRes
        sys.AdjustGainCorrfactor = "0.8"
        sys.AdjustGainForMRRes = True
        Dim frm As New Windows.Forms.Form
        frm.Controls.Add(New Quasi97.ucSysACSetBar With {.paramSource = sys})
        frm.Show()
        Try
            Assert.Equal("0.8", frm.Controls.Find("txtGainCorrectionFCTR", True)(0).Text)
            Dim chk = CType(frm.Controls.Find("chkAdjustGainForMRRes", True)(0), Windows.Forms.CheckBox)
            Assert.True(chk.Checked)
            chk.Checked = False
            Assert.False(sys.AdjustGainForMRRes)
        Finally
            frm.Close()
            sys.AdjustGainCorrfactor = old
            sys.AdjustGainForMRRes = oldAdjust
        End Try
    End Sub

    ''' <summary>12xHGA's Read Head panel: the VBias mode leaves the shield bias mode alone; the 5000 mV range shows the bias in mV.</summary>
    <Fact>
    Public Sub x12ReadHead_VBiasModeLeavesShieldModeAndVoltageRangeShowsMV()
        Dim sys = F.Qst.SystemParameters
        Dim keep = {sys.BiasMode, sys.ShieldBiasMode, CShort(sys.ReadBiasMode)}
        sys.ShieldBiasMode = 0
        Dim frm As New Windows.Forms.Form
        frm.Controls.Add(New Quasi97.ucx12SysRead With {.paramSource = sys})
        frm.Show()
        Try
            CType(frm.Controls.Find("cmbVbias", True)(0), Windows.Forms.ComboBox).SelectedIndex = 1
            Assert.Equal(0S, sys.ShieldBiasMode)
            CType(frm.Controls.Find("cmbBiasRange", True)(0), Windows.Forms.ComboBox).SelectedIndex = 1
            Assert.Equal("Bias (mV)", frm.Controls.Find("lblBiasCap", True)(0).Text)
        Finally
            frm.Close()
            sys.BiasMode = keep(0)
            sys.ShieldBiasMode = keep(1)
            sys.ReadBiasMode = keep(2)
        End Try
    End Sub

    <Fact>
    Public Sub Features_RandomTestResultsModeReadsRandomSMANFileIntoBlockReads()
        ' frmFeatures and modMain are Friend: reached as frmDiag reaches them.
        Dim asm = GetType(Quasi97.Application).Assembly
        Dim m = asm.GetType("Quasi97.modMain")
        Dim userPath = CStr(m.GetField("AppDataUserPath").GetValue(Nothing))
        IO.File.WriteAllLines(IO.Path.Combine(userPath, "randomsman.csv"), {"7", "-3", "12"})
        ' frmFeatures is opened from Diagnostics, which is open meanwhile.
        Dim diag = CType(F.Qst.SpecialForm("FRMDIAG"), Windows.Forms.Form)
        Dim frm = CType(Activator.CreateInstance(asm.GetType("Quasi97.frmFeatures"), True), Windows.Forms.Form)
        Dim chk = CType(CallByName(frm, "chkRandomTestResults", CallType.Get), Windows.Forms.CheckBox)
        Dim buf(0) As Short
        frm.Show()
        Try
            chk.Checked = True
            Assert.True(CBool(m.GetField("gRandomTestResultsMode").GetValue(Nothing)))
            m.GetField("gRunTestInProgress").SetValue(Nothing, True)
            F.Qst.QSTHardware.GetRegBlockSpecial(0, buf, 3, 1, False)
            Assert.Equal(New Short() {7, -3, 12}, buf)
        Finally
            m.GetField("gRunTestInProgress").SetValue(Nothing, False)
            chk.Checked = False
            frm.Close()
            diag.Close()
        End Try
        Assert.False(CBool(m.GetField("gRandomTestResultsMode").GetValue(Nothing)))
    End Sub

    <Fact>
    Public Sub Features_RandomSMANFileWithABadLineKeepsTheValuesReadBeforeIt()
        Dim asm = GetType(Quasi97.Application).Assembly
        Dim m = asm.GetType("Quasi97.modMain")
        IO.File.WriteAllLines(IO.Path.Combine(CStr(m.GetField("AppDataUserPath").GetValue(Nothing)), "randomsman.csv"), {"7", "x", "12"})
        Dim diag = CType(F.Qst.SpecialForm("FRMDIAG"), Windows.Forms.Form)
        Dim frm = CType(Activator.CreateInstance(asm.GetType("Quasi97.frmFeatures"), True), Windows.Forms.Form)
        Dim chk = CType(CallByName(frm, "chkRandomTestResults", CallType.Get), Windows.Forms.CheckBox)
        frm.Show()
        Try
            chk.Checked = True
            Assert.Equal(New Short() {7}, CType(m.GetField("gRandomSMANArray").GetValue(Nothing), Short()))
        Finally
            chk.Checked = False
            frm.Close()
            diag.Close()
            Quasi97TestsTests.Errors(F).Nodes.Clear()
        End Try
    End Sub

    ''' <summary>A test's Stress form closed with a Delay of 1 ms (it takes 5 to 10000) stays open and stores nothing.</summary>
    <Fact>
    Public Sub Stress_ClosedWithAFailingValueStaysOpenAndStoresNothing()
        Dim t = CType(F.AddTest("System_Set"), Quasi97.clsAlterSystem)
        Dim mm = CType(GetType(Quasi97.Application).Assembly.GetType("Quasi97.modMain").GetField("gModMain").GetValue(Nothing), Quasi97.clsSubModMain)
        Dim cur = mm.CurTestNet
        mm.CurTestNet = t
        Dim frm As New Quasi97.frmStress With {.StressCls = t.Stress}
        frm.Show()
        Dim grd = CType(frm.Controls.Find("grdStress", True)(0), Windows.Forms.DataGridView)
        Dim stored = t.Stress.StressList.Table.Rows.Count
        Try
            CType(grd.DataSource, DataTable).Rows.Add(CShort(5), "1", True)
            grd.Focus()
            grd.CurrentCell = grd.Rows(0).Cells(1)
            frm.Close()
            Assert.False(frm.IsDisposed)
            Assert.Equal(stored, t.Stress.StressList.Table.Rows.Count)
            CType(grd.DataSource, DataTable).Rows.Clear()
            frm.Close()
            Assert.True(frm.IsDisposed)
        Finally
            If Not frm.IsDisposed Then frm.Dispose()
            mm.CurTestNet = cur
            Quasi97TestsTests.Errors(F).Nodes.Clear()
        End Try
    End Sub

    ''' <summary>A head past the setup's stored head rows (here the last one) takes the default label on restore.</summary>
    <Fact>
    Public Sub HeadSelect_HeadPastTheStoredRowsRestoresWithDefaults()
        Dim opt = F.Qst.OptionsParameters
        Dim last = CShort(F.Qst.SystemParameters.NumberOfHeads - 1)
        Quasi97TestsTests.Errors(F).Nodes.Clear()
        Using c As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & F.Qst.QuasiParameters.SetupTmpFileName)
            c.Open()
            Using cmd As New System.Data.OleDb.OleDbCommand("DELETE * FROM Heads WHERE Ch=?", c)
                cmd.Parameters.AddWithValue("@Ch", CInt(last))
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Try
            opt.RestoreParameters()
            Quasi97TestsTests.AssertNoErrors(F)
            Assert.Equal("Hd " & last, CStr(opt.hdSelect(last, Quasi97.Options.HDSelEnum.HDLabelNew)))
        Finally
            opt.StoreParameters()
        End Try
    End Sub

    ''' <summary>A part ID verify string with "?" takes any part ID that starts as the string does before it.</summary>
    <Fact>
    Public Sub PartIDVerify_QuestionMarkTakesAnyRest()
        Dim d = F.Qst.DesignatorsParameters
        Assert.True(d.ValidateString("AB1234", "AB?"))
        Assert.True(d.ValidateString("AB1234", "#B?"))
        Assert.False(d.ValidateString("XB1234", "AB?"))
    End Sub

    <Fact>
    Public Sub CustomStress_BuiltInValueAboveShortRangeIsReplaced()
        ' Stress 01 (ID 16) given 40000, above the 1 to 32766 a built-in item takes.
        Dim p As String = "40000"
        Assert.True(F.Qst.CustomStressParameters.ValidateStressParameter(16, p))
        Assert.Equal("1", p)
    End Sub

    <Fact>
    Public Sub Normalization_StoredWithCommaDecimalsAndRestored()
        ' Tester > Normalization: a row with M 1.5 and B 0.25 saved where the decimal sign is a comma.
        Dim n = F.Qst.Normalization
        Dim t = F.AddTest("System_Set")
        n.ResultGrid.Add(New Quasi97.clsNormalization.NormParam With {.test_key = t.Key, .Result = "Read Bias CH0", .MVal = 1.5!, .BVal = 0.25!, .Enable = True})
        Dim keep = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE", False)
            n.StoreParameters()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = keep
        End Try
        n.RestoreParameters()
        Dim back = n.ResultGrid.Find(Function(r) r.test_key = t.Key)
        Assert.NotNull(back)
        Assert.Equal(1.5!, back.MVal)
        Assert.Equal(0.25!, back.BVal)
        n.ResultGrid.Remove(back)
        n.StoreParameters()
    End Sub

    <Fact>
    Public Sub AdaptiveParameter_NamedOneGivesTheCallerItsAdaptedValue()
        ' A dependent parameter Field = 2 * value + 1, asked for by name, as a sweep point asks.
        Dim n = F.Qst.Normalization
        Dim t = F.AddTest("System_Set")
        Dim ap As New Quasi97.clsNormalization.AdaptParam With {.test_key = t.Key, .Param_name = "Field", .MVal = "2", .BVal = "1", .Enable = True}
        n.DependentParams.Add(ap)
        Dim v As Object = 10.0
        Try
            n.GetAdaptParam2(t.TestID, t.Setup, "Field", v)
        Finally
            n.DependentParams.Remove(ap)
        End Try
        Assert.Equal(21.0, CDbl(v))
    End Sub

    <Fact>
    Public Sub ChannelsScreen_ChannelWithoutBaseShowsNoOtherChannelsInterfaces()
        ' System > Channels: the Probe channel, then a channel whose base is not registered.
        Dim cm = F.Qst.ChannelManager
        Dim ch As New ProbeChannel With {.ChannelTag = "Probe"}
        cm.RegisterBaseChannel(ch)
        cm.CreateDefaultChannelList()
        cm.CustomChannels.Add(New Quasi97.clsChannelManager.CustomChannel With {.UserName = "Unplugged", .BaseChanStr = "Unplugged"})
        Dim frm As New Quasi97.frmChannels
        Try
            frm.Show()
            Dim grd = CType(frm.Controls.Find("grdChannels", True).Single, Windows.Forms.DataGridView)
            Dim lst = CType(frm.Controls.Find("lstInterfaces", True).Single, Windows.Forms.ListBox)
            grd.CurrentCell = grd.Rows(cm.CustomChannels.FindIndex(Function(c) c.BaseChanStr = "Probe")).Cells(0)
            Assert.NotEmpty(lst.Items)
            grd.CurrentCell = grd.Rows(cm.CustomChannels.Count - 1).Cells(0)
            Assert.Empty(lst.Items)
        Finally
            frm.Close()
            cm.UnregisterBaseChannel(ch)
            cm.CustomChannels.RemoveAll(Function(c) c.BaseChanStr = "Probe" OrElse c.BaseChanStr = "Unplugged")
            cm.StoreParameters()
        End Try
    End Sub

    ''' <summary>
    ''' 2xBar G3 calibration's fine offset calibration of one ADC row, run with the bias on and the file
    ''' option checked, calibrates the row and adds its reading to BarG3Cal.csv.
    ''' </summary>
    <Fact>
    Public Sub BarG3Calibration_FineOffsetOfOneRowWithTheFileOption()
        Dim asm = GetType(Quasi97.Application).Assembly
        Dim csv = IO.Path.Combine(CStr(asm.GetType("Quasi97.modMain").GetField("AppDataUserPath").GetValue(Nothing)), "BarG3Cal.csv")
        IO.File.Delete(csv)
        Dim bar = F.Qst.Barx2G3Parameters
        Dim offs = bar.LowGainOffs(0, 0, 0)
        Dim frm = CType(Activator.CreateInstance(asm.GetType("Quasi97.frm2xBarCalibration"), True), Windows.Forms.Form)
        Quasi97TestsTests.Errors(F).Nodes.Clear()
        frm.Show()
        Try
            CType(CallByName(frm, "chkUseFile", CallType.Get), Windows.Forms.CheckBox).Checked = True
            CType(frm.Controls.Find("cmbDeviceSelection", True).Single, Windows.Forms.ComboBox).SelectedIndex = 0
            Dim grd = CType(frm.Controls.Find("grdADCCalibration", True).Single, Windows.Forms.DataGridView)
            grd.CurrentCell = grd.Rows(0).Cells(0)
            F.Qst.QuasiParameters.Start = True
            frm.GetType.GetMethod("cmdCalFineOffsADC_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {frm.Controls.Find("cmdCalFineOffsADCOne", True).Single, EventArgs.Empty})
        Finally
            F.Qst.QuasiParameters.Start = False
            frm.Close()
            bar.LowGainOffs(0, 0, 0) = offs
        End Try
        Quasi97TestsTests.AssertNoErrors(F)
        Assert.Equal(2, IO.File.ReadAllLines(csv).Length)
    End Sub

    ''' <summary>2xBar G3 calibration's writer Calc with no points added keeps the stored writer factors.</summary>
    <Fact>
    Public Sub BarG3Calibration_WriterCalcWithoutPointsKeepsTheFactors()
        Dim bar = F.Qst.Barx2G3Parameters
        Dim stored = bar.WriteCalibrationFactor(0, 0)
        bar.WriteCalibrationFactor(0, 0) = 0.125F
        Dim frm = CType(Activator.CreateInstance(GetType(Quasi97.Application).Assembly.GetType("Quasi97.frm2xBarCalibration"), True), Windows.Forms.Form)
        frm.Show()
        Try
            frm.GetType.GetMethod("cmdWrCalCalc_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            Assert.Equal(0.125F, bar.WriteCalibrationFactor(0, 0))
        Finally
            frm.Close()
            bar.WriteCalibrationFactor(0, 0) = stored
        End Try
    End Sub

    <Fact>
    Public Sub DiagnosticsDriveMagnet_ToggleComesBackUpWhenTheDriveStops()
        ' With the bias off the drive stops at once; a toggle left down would start it on the next click.
        Dim frm = CType(F.Qst.SpecialForm("DIAGNOSTICS"), Windows.Forms.Form)
        Dim drive = CType(frm.Controls.Find("cmdDriveMagnet", True).Single, Windows.Forms.CheckBox)
        drive.Checked = True
        Assert.False(drive.Checked)
    End Sub
End Class

Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' The modular instrument rack's library (EvteRen): its hardware option added as Tester > Hardware
''' Configuration does, on the code's own SIMULATION path (no rack is attached: the USB stand-in
''' answers "no device"), its menus, and the jobs whose logic runs without the rack: a board's EEPROM
''' layout encoded to its image and decoded back, a register set stored and restored through the
''' register-set control, the Si570 synthesizer's frequency computation, and the board screens' jobs
''' that need no rack: the sig-gen screen opening on the board's sources, the controller screen's
''' serial bit writes, and the interface screen's field extraction.
''' </summary>
<Collection("Quasi")>
Public Class EvteRenTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>The library's data folder, as the option sets it up when it is created.</summary>
    Private Shared Function LibDataPath() As String
        Dim unused As New EvteRen.clsHOption
        Dim p = CStr(GetType(EvteRen.clsHOption).Assembly.GetType("EvteRen.modMain").GetField("AppDataPath").GetValue(Nothing))
        Return p.Replace("\", Path.DirectorySeparatorChar)
    End Function

    <Fact>
    Public Sub SimulatedRackOptionOpensItsDiagnosticsAndBoardMenus()
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("OBSARIA"), Quasi97.clsHardwareOption)
        If opt Is Nothing Then
            Assert.True(F.Qst.HOptionManager.AddModule("EvteRen.clsHOption", "SIMULATION", "OBSARIA", "0"))
            opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("OBSARIA"), Quasi97.clsHardwareOption)
        End If
        Assert.Equal("EvteRen.clsHOption", opt.ClassName)
        Dim rack = CType(opt.GetHandle().Hardware(), EvteRen.cls2010)
        Assert.Equal("SIMULATION", rack.SerialNumber)
        Assert.False(rack.Present)
        Assert.Equal({"clsBackPlane", "clsSequencer", "clsHSD500", "clsQSTG5", "clsUnivInterf", "cls2xBarG3"},
                     rack.HdwModules.Select(Function(m) m.GetType.Name).ToArray)

        opt.ShowDiagnostics()
        opt.ShowUserMenu()
        rack.ShowControlMenu(rack.HdwModules.FindIndex(Function(m) TypeOf m Is EvteRen.cls2xBarG3) & ",0")
        Windows.Forms.Application.DoEvents()
        Dim open = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
        Assert.Contains(open, Function(w) w.GetType.FullName = "EvteRen.frmMain")
        Assert.Contains(open, Function(w) w.GetType.FullName = "EvteRen.frm2xBar")
        For Each w In open.Where(Function(x) x.GetType.Namespace = "EvteRen")
            w.Close()
        Next
    End Sub

    <Fact>
    Public Sub CalibrationWrittenThroughTheBoardLayoutIsDecodedFromItsEepromImage()
        LibDataPath()
        Dim card As New EvteRen.cls2xBarG3 With {.DisableSenseRescompforCalibration = True}
        card.DCGain(1, 1, 2) = 31.5F
        card.ISOMeasureGain(1) = 20500
        card.AuxBiasDACGain(2, EvteRen.cls2xBarG3.EAuxMode.mode5ma, 1) = 0.75F
        card.WriteCalibrationFactor(1, 0) = 0.125F
        ' Each value lands in the field its layout names.
        Dim g2 = card.G2EEprom.EEImg
        Assert.Equal("BAR 1 ADC Gain 3", g2.Rows(40)(0))
        Assert.Equal(31.5, Val(g2.Rows(40)(1)))
        Assert.Equal("ISO Gain 1", g2.Rows(109)(0))
        Assert.Equal("DAC3 C Gain 2", g2.Rows(87)(0))
        Assert.Equal("WR UP 1 C0", card.Bar2xWriterEE.EEImg.Rows(12)(0))
        For Each ee In card.EEPROMS
            ee.EEReadFromFile = True
            Assert.Equal(1S, ee.EESend())
        Next

        Dim other As New EvteRen.cls2xBarG3 With {.DisableSenseRescompforCalibration = True}
        For Each ee In other.EEPROMS
            ee.EEReadFromFile = True
            ee.EEReceive()
            ee.EEImageCopyReadToWrite()
        Next
        Assert.Equal(31.5F, other.DCGain(1, 1, 2))
        Assert.Equal(20500.0F, other.ISOMeasureGain(1))
        Assert.Equal(0.75F, other.AuxBiasDACGain(2, EvteRen.cls2xBarG3.EAuxMode.mode5ma, 1))
        Assert.Equal(0.125F, other.WriteCalibrationFactor(1, 0))
        ' The stored voltage-range gain sets the largest bias: 5 V over 0.75 V/mA.
        other.AuxBiasMode(2) = EvteRen.cls2xBarG3.EAuxMode.mode5ma
        Assert.Equal(7.0F, other.AuxBiasMaxVal(2))
    End Sub

    <Fact>
    Public Sub RegisterSetStoredFromTheBitGridIsRestoredFromTheRegisterImage()
        Dim data = LibDataPath()
        Directory.CreateDirectory(data)
        Dim db = Path.Combine(data, "velvovo2010.mda")
        ' The library's register database template, from the data the program's setup installed.
        Dim quasiData = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Northwind Test Systems", "Quasi97")
        File.Copy(Path.Combine(quasiData, "velvovo2010.mda"), db, True)
        Using cn As New OleDb.OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & db)
            cn.Open()
            Const BITS As String = "INSERT INTO RegBits (AddrNum, BitNum, BitShortName) VALUES (?, ?, ?)"
            Dim rows = {("INSERT INTO Registers (FabNum, Rev, Addr, AddrEnum, AddrDescription, ReadOnly) VALUES (?, ?, ?, ?, ?, ?)", New Object() {"-", "A", "3A", 1, "ELG control", False}),
                        (BITS, New Object() {1, 0, "ENA"}), (BITS, New Object() {1, 3, "RDINV"})}
            For Each r In rows
                Using cmd As New OleDb.OleDbCommand(r.Item1, cn)
                    For Each v In r.Item2
                        cmd.Parameters.AddWithValue("?", v)
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using

        Dim root As New EvteRen.clsRootCOM
        Dim ctrl As New EvteRen.ctrlRegSet With {.RegSetDevice = New EvteRen.clsUnknownDevice, .Intrf = root}
        ctrl.InitControl()
        Dim T = GetType(EvteRen.ctrlRegSet)
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim grid = CType(T.GetField("FECtlReg", flags).GetValue(ctrl), DataTable)
        Assert.Equal("ENA", grid.Rows(0)(0))
        Assert.Equal("RDINV", grid.Rows(3)(0))

        ' Store: the WR column's bits 0 and 3 are written to the register.
        grid.Rows(0)(1) = True
        grid.Rows(3)(1) = True
        T.GetMethod("cmdRegisterSet_Click", flags).Invoke(ctrl, {Nothing, EventArgs.Empty})
        Assert.Equal(&H9US, root.RegValue(&H3AUS, &HFFFFUS))

        ' Restore: with the register image chosen, refresh fills the RD column back from it.
        grid.Rows(0)(1) = False
        grid.Rows(3)(1) = False
        CType(ctrl.Controls.Find("chkRegImage", True).Single, Windows.Forms.CheckBox).Checked = True
        T.GetMethod("cmdRegisterRefresh_Click", flags).Invoke(ctrl, {Nothing, EventArgs.Empty})
        Assert.Equal("9", ctrl.Controls.Find("lblValRead", True).Single.Text)
        Assert.Equal({True, False, False, True}, Enumerable.Range(0, 4).Select(Function(i) CBool(grid.Rows(i)(2))).ToArray)
        Assert.True(CBool(grid.Rows(3)(1)))
    End Sub

    <Fact>
    Public Sub ClampDacOfAnUpperSelectorIsWrittenWithThatSelector()
        LibDataPath()
        Dim card As New EvteRen.cls2xBarG3
        ' ELG CH 0 (6) in bits 8 to 10, the DAC value in the low byte.
        card.SetClampDACDirect(6, 100S)
        Assert.Equal(&H664US, card.RegValue(&H28US, &HFFFFUS))
    End Sub

    <Fact>
    Public Sub Si570IsTunedToTheNearestFrequencyItsDividersAndFractionGive()
        Dim synth As New EvteRen.clsSynthDT
        synth.Initialize(New EvteRen.clsRootCOM, 0)
        ' 4850 / 10 MHz = 485: the smallest HS x N1 divider product at or above it is 9 x 54 = 486,
        ' so the DCO runs at 4860 MHz and RFREQ = 4860 / 114.285 keeps 28 fraction bits.
        synth.WDFrequency = 10
        Dim rfreq = 486 * 10 / 114.285
        Dim expected = 114.285 * (Fix(rfreq) + CInt((rfreq - Fix(rfreq)) * 2 ^ 28) / 2 ^ 28) / 486
        Assert.Equal(expected, synth.WDFrequency, 12)
        Assert.InRange(Math.Abs(synth.WDFrequency - 10), 0, 0.000001)
    End Sub

    ''' <summary>The rack of the SIMULATION option, added as the first test adds it.</summary>
    Private Function SimulatedRack() As EvteRen.cls2010
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("OBSARIA"), Quasi97.clsHardwareOption)
        If opt Is Nothing Then
            Assert.True(F.Qst.HOptionManager.AddModule("EvteRen.clsHOption", "SIMULATION", "OBSARIA", "0"))
            opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("OBSARIA"), Quasi97.clsHardwareOption)
        End If
        Return CType(opt.GetHandle().Hardware(), EvteRen.cls2010)
    End Function

    Private Shared Function Ctl(Of T As Windows.Forms.Control)(ByVal w As Windows.Forms.Control, ByVal name As String) As T
        Return CType(w.Controls.Find(name, True).Single, T)
    End Function

    <Fact>
    Public Sub SigGenScreenOpensOnTheSourceAndSwitchTheBoardHolds()
        Dim rack = SimulatedRack()
        Dim i = rack.HdwModules.FindIndex(Function(m) TypeOf m Is EvteRen.clsQSTG5)
        Dim sg = CType(rack.HdwModules(i), EvteRen.clsQSTG5)
        ' VA1 switched on (bit 3), source 5.
        sg(EvteRen.clsQSTG5.ADCSources.ADCVA1) = 13
        rack.ShowControlMenu(i & ",0")
        Windows.Forms.Application.DoEvents()
        Dim w = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Single(Function(x) x.GetType.FullName = "EvteRen.frmQSTG5")
        Try
            Assert.Equal(5, Ctl(Of Windows.Forms.ComboBox)(w, "cmbVA1").SelectedIndex)
            Assert.True(Ctl(Of Windows.Forms.CheckBox)(w, "chkVA1ON").Checked)
            Assert.Equal(CByte(13), sg(EvteRen.clsQSTG5.ADCSources.ADCVA1))
        Finally
            w.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SerialBitsWrittenFromTheControllerScreenKeepTheRegisterHighByte()
        Dim rack = SimulatedRack()
        rack.objRoot.SetRegWord(&H40US, &H1234US)
        rack.ShowControlMenu("q")
        Windows.Forms.Application.DoEvents()
        Dim w = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Single(Function(x) x.GetType.FullName = "EvteRen.frmQST2010")
        Try
            Ctl(Of Windows.Forms.TextBox)(w, "txtAddr").Text = "40"
            ' One word a bit: 1 sets bit 0 of the register's value, 0 clears it.
            Ctl(Of Windows.Forms.TextBox)(w, "txtSDIWrite").Text = "10"
            w.GetType.GetMethod("cmdSDIWrite_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w, {Nothing, EventArgs.Empty})
            Assert.Equal(&H1234US, rack.objRoot.RegValue(&H40US, &HFFFFUS))
        Finally
            w.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InterfaceFieldsAreExtractedFromTheStartBitOverEveryHexDigit()
        Dim w = CType(Activator.CreateInstance(GetType(EvteRen.clsHOption).Assembly.GetType("EvteRen.frmIntrf"), True), Windows.Forms.Form)
        Using w
            Ctl(Of Windows.Forms.TextBox)(w, "txtRawData").Text = "123456"
            Ctl(Of Windows.Forms.TextBox)(w, "txtBitFrom").Text = "4"
            Ctl(Of Windows.Forms.TextBox)(w, "txtBitLength").Text = "8"
            w.GetType.GetMethod("cmdExtractData_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w, {Nothing, EventArgs.Empty})
            ' 123456h from bit 4 in 8-bit fields; the last holds the four bits left.
            Assert.Equal({"45", "23", "1"}, Ctl(Of Windows.Forms.ListBox)(w, "lstExtractData").Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub WriterCalibrationWithoutPointsKeepsTheStoredFactors()
        Dim rack = SimulatedRack()
        Dim idx = rack.HdwModules.FindIndex(Function(m) TypeOf m Is EvteRen.cls2xBarG3)
        Dim card = CType(rack.HdwModules(idx), EvteRen.cls2xBarG3)
        card.WriteCalibrationFactor(0, 0) = 0.125F
        rack.ShowControlMenu(idx & ",0")
        Windows.Forms.Application.DoEvents()
        Dim form = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Single(Function(w) w.GetType.FullName = "EvteRen.frm2xBar" AndAlso w.Visible)
        ' Calc with no points added: the fit has nothing to work on, so the stored factors stay.
        form.GetType.GetMethod("cmdWrCalCalc_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
        form.Close()
        Assert.Equal(0.125F, card.WriteCalibrationFactor(0, 0))
    End Sub

    <Fact>
    Public Sub NegativeBiasIsReportedAsSetOnAMotherboardWithABiasOffset()
        LibDataPath()
        Dim mb As New EvteRen.cls2xMB16
        mb.Initialize(New EvteRen.clsRootCOM, 0S)
        mb.EEMBSPI.EESetField(6, "50") ' Bias Offs 0, the current range's offset
        mb.SetBias(-100)
        Assert.InRange(mb.GetBias, -100.05F, -99.95F)
    End Sub

    ''' <summary>The 2xBar screen of the simulated rack, with its bias relays taken as switched on.</summary>
    Private Function BarScreenWithBiasOn(ByVal rack As EvteRen.cls2010, ByVal idx As Integer) As Windows.Forms.Form
        rack.ShowControlMenu(idx & ",0")
        Windows.Forms.Application.DoEvents()
        Dim form = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Single(Function(w) w.GetType.FullName = "EvteRen.frm2xBar" AndAlso w.Visible)
        Dim qst = CType(rack.HdwModules(idx), EvteRen.cls2xBarG3).QSTBrd
        GetType(EvteRen.clsQSTG5).GetField("_RelaysSwitch", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(qst, True)
        Return form
    End Function

    <Fact>
    Public Sub CalibrateAllCancelledAtTheAmmeterPromptKeepsTheCurrentGains()
        Dim rack = SimulatedRack()
        Dim idx = rack.HdwModules.FindIndex(Function(m) TypeOf m Is EvteRen.cls2xBarG3)
        Dim card = CType(rack.HdwModules(idx), EvteRen.cls2xBarG3)
        card.AuxBiasDACGain(0, EvteRen.cls2xBarG3.EAuxMode.mode50ma, 1) = 0.75F
        Dim form = BarScreenWithBiasOn(rack, idx)
        Try
            Ctl(Of Windows.Forms.ComboBox)(form, "cmbManual").SelectedIndex = 0
            Ctl(Of Windows.Forms.ComboBox)(form, "cmbVoltCur").SelectedIndex = 1
            Ctl(Of Windows.Forms.ComboBox)(form, "cmbDacChan").SelectedIndex = 0
            ConvertMDSLibTests.Answering(Sub() form.GetType.GetMethod("cmdCalibrateDACall_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty}), "Cancel")
        Finally
            card.QSTBrd.RelaysSwitch = False
            form.Close()
        End Try
        ' The first range (50 mA) keeps its gain: nothing was measured.
        Assert.Equal(0.75F, card.AuxBiasDACGain(0, EvteRen.cls2xBarG3.EAuxMode.mode50ma, 1))
    End Sub

    <Fact>
    Public Sub CalibrateAllInVoltageModeWithTheAutomatedMeterCalibratesTheVoltageDac()
        Dim rack = SimulatedRack()
        Dim idx = rack.HdwModules.FindIndex(Function(m) TypeOf m Is EvteRen.cls2xBarG3)
        Dim form = BarScreenWithBiasOn(rack, idx)
        Try
            Ctl(Of Windows.Forms.ComboBox)(form, "cmbManual").SelectedIndex = 2
            Ctl(Of Windows.Forms.ComboBox)(form, "cmbVoltCur").SelectedIndex = 0
            Ctl(Of Windows.Forms.ComboBox)(form, "cmbDacChan").SelectedIndex = 0
            ' The "disconnect all resistors" prompt is answered OK; voltage mode needs no meter.
            form.GetType.GetMethod("cmdCalibrateDACall_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
            Assert.Contains(Ctl(Of Windows.Forms.ListBox)(form, "lstFeedBack").Items.Cast(Of Object), Function(x) CStr(x).StartsWith("DAC0 V gain"))
        Finally
            CType(rack.HdwModules(idx), EvteRen.cls2xBarG3).QSTBrd.RelaysSwitch = False
            form.Close()
        End Try
    End Sub

    Private Shared Function ModuleNode(ByVal nodes As Windows.Forms.TreeNodeCollection, ByVal idx As Integer) As Windows.Forms.TreeNode
        For Each n As Windows.Forms.TreeNode In nodes
            If n.Tag.ToString = CStr(idx) Then Return n
            If ModuleNode(n.Nodes, idx) IsNot Nothing Then Return ModuleNode(n.Nodes, idx)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub NodeSelectedAfterAModuleIsReplacedOpensItsOwnMenuNotAStaleTab()
        Dim rack = SimulatedRack()
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("OBSARIA"), Quasi97.clsHardwareOption)
        opt.ShowDiagnostics()
        Windows.Forms.Application.DoEvents()
        Dim diag = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Single(Function(w) w.GetType.FullName = "EvteRen.frmMain")
        Dim tree = Ctl(Of Windows.Forms.TreeView)(diag, "TrBoards")
        Dim seq = rack.HdwModules.FindIndex(Function(m) TypeOf m Is EvteRen.clsSequencer)
        Dim devs As New List(Of EvteRen.clsUnknownDevice)
        rack.InitSupportedDeviceList(devs)
        ' Select Device answered with a new sequencer (the list starts with "None").
        Dim pick As EventHandler = Sub()
                                       For Each d In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Where(Function(w) w.Modal AndAlso w.Text = "Select Device").ToList
                                           d.Controls.OfType(Of Windows.Forms.ListBox).Single.SelectedIndex = 1 + devs.FindIndex(Function(m) TypeOf m Is EvteRen.clsSequencer)
                                           d.Controls.OfType(Of Windows.Forms.Button).Single(Function(b) b.Text = "OK").PerformClick()
                                       Next
                                   End Sub
        Try
            tree.SelectedNode = ModuleNode(tree.Nodes, seq)
            AddHandler Windows.Forms.Application.Idle, pick
            diag.GetType.GetMethod("TrBoards_MouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(diag, {tree, New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Right, 1, 0, 0, 0)})
            RemoveHandler Windows.Forms.Application.Idle, pick
            ' The sequencer went to the end of the list; its index now names the next module.
            Assert.IsType(Of EvteRen.clsSequencer)(rack.HdwModules.Last)
            tree.SelectedNode = ModuleNode(tree.Nodes, seq)
            Dim tabs = Ctl(Of Windows.Forms.TabControl)(diag, "c1Dock")
            Assert.Equal(rack.HdwModules(seq).GetType.Name.Replace("cls", "frm"), tabs.SelectedTab.Controls(0).GetType.Name)
        Finally
            RemoveHandler Windows.Forms.Application.Idle, pick
            Dim moved = rack.HdwModules.Last
            rack.HdwModules.Remove(moved)
            rack.HdwModules.Insert(seq, moved)
            diag.Close()
        End Try
    End Sub
End Class

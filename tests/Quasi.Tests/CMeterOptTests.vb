Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' The capacitance meter option (CMeterOpt.clsHOption) as a HardwareConfiguration row serving
''' "CMeter", its menus, and the rules its meter class rests on: the cable offsets kept per tester
''' config and tooling serial number in CMeterOpt.xml, and the measurement states. No meter board is
''' attached.
''' </summary>
<Collection("Quasi")>
Public Class CMeterOptTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>
    ''' Runs an action, answering its modal message boxes as a user with no tester does: Ignore,
    ''' else OK, else No (to offers of other add-ins).
    ''' </summary>
    Friend Shared Sub Answering(ByVal action As Action)
        ' The boxes may be shown on the program's own thread, so each click is posted to its box.
        Dim answer As New Threading.Timer(Sub()
                                              For Each box In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Where(Function(w) w.Modal AndAlso w.IsHandleCreated).ToList
                                                  For Each want In {"Ignore", "OK", "No"}
                                                      Dim b = box.Controls.OfType(Of Windows.Forms.Button).FirstOrDefault(Function(c) c.Text.Replace("&", "") = want)
                                                      If b IsNot Nothing Then
                                                          box.BeginInvoke(New Action(AddressOf b.PerformClick))
                                                          Exit For
                                                      End If
                                                  Next
                                              Next
                                          End Sub, Nothing, 200, 200)
        Try
            action()
        Finally
            answer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Activates a hardware option as Tester > Hardware Configuration does: a new row is added and
    ''' activated, a row already there (not yet activated) is activated. With no device the
    ''' "initialization failed" notice is answered OK.
    ''' </summary>
    Friend Shared Function Activate(ByVal F As QuasiFixture, ByVal ClassName As String, ByVal Inst As String, ByVal Func As String, ByVal Chan As String) As Quasi97.clsHardwareOption
        Dim mgr = F.Qst.HOptionManager
        Dim idx = mgr.ModuleList.FindIndex(Function(m) m.eClassName = ClassName)
        If idx >= 0 AndAlso mgr.ModuleList(idx).hPtr?.GetHandle() IsNot Nothing Then Return mgr.ModuleList(idx).hPtr
        Answering(Sub()
                      If idx < 0 Then
                          Assert.True(mgr.AddModule(ClassName, Inst, Func, Chan))
                      Else
                          GetType(Quasi97.clsOptionManager).GetMethod("ActivateModules", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mgr, New Object() {CShort(idx), False})
                      End If
                  End Sub)
        Return mgr.ModuleList.Find(Function(m) m.eClassName = ClassName).hPtr
    End Function

    ''' <summary>
    ''' The option listens to the tester's own option (QST2001Plus), so that is activated first as
    ''' the program's start does with no tester (Ignore at the USB check); its start closes the open
    ''' setup, which is opened again.
    ''' </summary>
    Friend Shared Function AddOption(ByVal F As QuasiFixture) As Quasi97.clsHardwareOption
        Activate(F, "Quasi97.QST2001Plus", "Main", "", "0,1")
        If F.Qst.QuasiParameters.SetupFileName <> F.SetupFile Then F.Qst.QuasiParameters.OpenSetupFile(F.SetupFile)
        Return Activate(F, "CMeterOpt.clsHOption", "", "CMeter", "0,1")
    End Function

    Private Shared ReadOnly Property CalFile As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Northwind Test Systems", "Quasi97", "CMeterOpt.xml")
        End Get
    End Property

    <Fact>
    Public Sub OptionFoundByFunctionHasNoMeterAndOpensItsMenus()
        Dim opt = AddOption(F)
        Assert.Equal("CMeterOpt.clsHOption", opt.ClassName)
        Dim hdw = CType(opt.GetHandle().Hardware, CMeterOpt.clsHardware)
        Assert.False(hdw.Present)
        ' Missing, so the program's status shows the option absent.
        Assert.Equal(1S, CShort(opt.GetHandle().Status))

        opt.ShowUserMenu()
        opt.ShowDiagnostics()
        Windows.Forms.Application.DoEvents()
        Dim open = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
        Assert.Contains(open, Function(w) w.GetType.FullName = "CMeterOpt.frmCmeterUser")
        Assert.Contains(open, Function(w) w.GetType.FullName = "CMeterOpt.frmDiagnostics")
        For Each w In open.Where(Function(x) x.GetType.Namespace = "CMeterOpt")
            w.Hide()
        Next
    End Sub

    ''' <summary>A cable offset box of the diagnostics cleared and left: the meter keeps its offset.</summary>
    <Fact>
    Public Sub DiagnosticsKeepTheCableOffsetWhenItsBoxIsCleared()
        Dim opt = AddOption(F)
        Dim hdw = CType(opt.GetHandle().Hardware, CMeterOpt.clsHardware)
        opt.ShowDiagnostics()
        Dim h = opt.GetHandle()
        Dim diag = CType(h.GetType.GetField("objFrmDiag", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(h), Windows.Forms.Form)
        hdw(0) = 1.5!
        Dim box = CType(diag.GetType.GetProperty("_txtCableOffs_0").GetValue(diag, Nothing), Windows.Forms.TextBox)
        box.Text = ""
        diag.GetType.GetMethod("txtCableOffs_Leave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(diag, {box, EventArgs.Empty})
        diag.Hide()
        Assert.Equal(1.5!, hdw(0))
    End Sub

    <Fact>
    Public Sub CableOffsetsComeBackOnlyForTheirToolingSerialNumber()
        Dim hdw = CType(AddOption(F).GetHandle().Hardware, CMeterOpt.clsHardware)
        Dim cfg = F.Qst.QSTHardware.TesterConfig
        File.WriteAllText(CalFile, "<CMeterOffsets />")
        ' The file holds no config yet: zero-out is enabled, nothing is loaded.
        Assert.False(hdw.LoadProgram2(cfg))
        Assert.True(hdw.CableOffsetsEnabled)

        hdw.LastDetectedT_SN = "AB123"
        For ch As Short = 0 To 3
            hdw(ch) = 10 * ch + 1.5!
        Next
        Assert.Equal(1S, hdw.StoreParameters())

        Dim other As New CMeterOpt.clsHardware
        other.LastDetectedT_SN = "AB123"
        Assert.True(other.LoadProgram2(cfg))
        Assert.Equal({1.5!, 11.5!, 21.5!, 31.5!}, Enumerable.Range(0, 4).Select(Function(c) other(CShort(c))).ToArray)
        Assert.Equal(cfg, other.LastProgramLoadT_Config)
        ' Another tooling gets no offsets; only channels 0..3 have any.
        other.LastDetectedT_SN = "XY999"
        Assert.False(other.LoadProgram2(cfg))
        Assert.Equal({0!, 0!, 0!, 0!}, Enumerable.Range(0, 4).Select(Function(c) other(CShort(c))).ToArray)
        Assert.Equal(0!, other(4))

        ' Without the file the zero-out feature is off.
        File.Delete(CalFile)
        Assert.False(other.LoadProgram2(cfg))
        Assert.False(other.CableOffsetsEnabled)
    End Sub

    <Fact>
    Public Sub ResultsAreReadOnlyAfterAStartedMeasurement()
        Dim hdw = CType(AddOption(F).GetHandle().Hardware, CMeterOpt.clsHardware)
        Dim fresh As New CMeterOpt.clsHardware
        Assert.Throws(Of Exception)(Function() fresh.LoadResultsNew())
        ' Started but not loaded (no board answers): no capacitance or resistance yet.
        hdw.StartMeasure(&H11S, 1S, 0S)
        Assert.Equal(-2.0!, hdw.GetCapacitance(0))
        Assert.Equal(-2.0!, hdw.GetResistance(0))
    End Sub

    <Fact>
    Public Sub TimeoutTakesTheTopOfItsRange()
        Dim hdw = CType(AddOption(F).GetHandle().Hardware, CMeterOpt.clsHardware)
        hdw.ResTimeout = hdw.ResTimeoutMax
        Assert.InRange(hdw.ResTimeout, hdw.ResTimeoutMax - (hdw.ResTimeoutMax - hdw.ResTimeoutMin) / hdw.ResTimeoutSteps, hdw.ResTimeoutMax)
    End Sub

    <Fact>
    Public Sub RefusedCalibrationKeepsTheCalibrationFields()
        Dim hdw = CType(AddOption(F).GetHandle().Hardware, CMeterOpt.clsHardware)
        Dim fields = {CMeterOpt.clsHardware.eeFields.eCapGain, CMeterOpt.clsHardware.eeFields.ecapoffset, CMeterOpt.clsHardware.eeFields.ecapoffset1}
        For Each fld In fields
            hdw.EEMain.EEImg.Table.Rows(fld)(1) = "2.5"
        Next
        ' No tester, so the bias is off and the calibration stops before it measures.
        Assert.False(F.Qst.QSTHardware.BiasSwitch)
        hdw.CalibrateCap()
        Assert.Equal({"2.5", "2.5", "2.5"}, fields.Select(Function(fld) hdw.EEMain.EEGetField(fld)).ToArray)
    End Sub
End Class

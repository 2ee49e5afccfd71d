Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The main window's SECS/GEM pane (045's ucGem and ConfigureDialog) on 047's SecsPort, with the SECS
''' server stand-in (stubs/SecsServer) that SecsPort starts from DMH_DOTNET_TCLDIR. The stand-in plays the
''' connected host; a host message is put into the port through it with 026's DmhClient.
''' </summary>
<Collection("Quasi")>
Public Class GemPaneTests
    Private ReadOnly F As QuasiFixture
    Private Shared ReadOnly Starter As Reflection.Assembly = GetType(QuasiStarter.ucGem).Assembly

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>ucGem.LoadGEM(True) as frmMDI's start-up calls it, with 045's qst set as Sub Main sets it.</summary>
    Private Function OpenPane() As QuasiStarter.ucGem
        Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", Path.Combine(Directory.GetCurrentDirectory(), "SecsServer"))
        Starter.GetType("QuasiStarter.modMain").GetField("qst").SetValue(Nothing, F.Qst)
        Dim gem As New QuasiStarter.ucGem
        gem.CreateControl()
        gem.LoadGEM(True)
        Assert.NotNull(Port)
        Return gem
    End Function

    Private ReadOnly Property Port As Brabeto.SECS.SecsPort
        Get
            Return Starter.GetType("QuasiStarter.modGEM").GetField("sp").GetValue(Nothing)
        End Get
    End Property

    Private Sub ClosePane(ByVal gem As QuasiStarter.ucGem)
        Port.Close()
        Starter.GetType("QuasiStarter.modGEM").GetField("sp").SetValue(Nothing, Nothing)
        gem.Dispose()
        Environment.SetEnvironmentVariable("DMH_DOTNET_TCLDIR", Nothing)
    End Sub

    ''' <summary>Runs the message loop (where SecsPort raises its events) until done, at most 20 s.</summary>
    Private Shared Sub PumpUntil(ByVal done As Func(Of Boolean))
        Dim t = Stopwatch.StartNew
        Do Until done() OrElse t.ElapsedMilliseconds > 20000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(done())
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal owner As Control, ByVal name As String) As T
        Return CType(owner.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' The configuration dialog's Defaults, then OK, store the startup data; the next pane restores them:
    ''' communication enabled, seeking ON-LINE, the trace settings, and the pane connects.
    ''' </summary>
    <Fact>
    Public Sub ConfigureDialog_StoredStartup_RestoredByTheNextPane()
        Dim gem = OpenPane()
        Dim dlg As New QuasiStarter.ConfigureDialog(Port, False)
        dlg.Show()
        Find(Of Button)(dlg, "bDefaults").PerformClick()
        Find(Of Button)(dlg, "bOk").PerformClick()
        Assert.True(dlg.IsDisposed)
        ClosePane(gem)

        gem = OpenPane()
        With gem.startupData
            Assert.True(.commEnable)
            Assert.Equal(Brabeto.SECS.SecsPort.ControlStateEnum.OfflineAttemptOnline, .controlStateStartup)
            Assert.Equal(30, .traceMax)
            Assert.Equal("spooldata/logs/Quasi97_SECS", .traceDir)
        End With
        Assert.True(Port.CommIsEnabled)
        PumpUntil(Function() Port.ControlState = "ON-LINE LOCAL")
        Assert.Contains(Find(Of ListBox)(gem, "lbInfo").Items.Cast(Of String), Function(l) l.EndsWith("CommunicationState = COMMUNICATING"))
        ClosePane(gem)
    End Sub

    ''' <summary>
    ''' The host's S2F41 PP-SELECT reaches the pane's remote command handler; a recipe that is not in the
    ''' recipe folder is refused with HCACK 3 and CPACK 2 for PPExecName.
    ''' </summary>
    <Fact>
    Public Sub RemoteCommand_SelectOfMissingRecipe_Refused()
        Dim gem = OpenPane()
        Find(Of CheckBox)(gem, "cbCommEnable").Checked = True
        Find(Of CheckBox)(gem, "cbOnlineIntent").Checked = True
        Find(Of CheckBox)(gem, "cbRemote").Checked = True
        PumpUntil(Function() Port.ControlState = "ON-LINE REMOTE")
        Dim reply As String = Nothing
        Dim host As New Threading.Thread(
            Sub()
                Dim c As New BralaNex.DmhClient With {.RemoteGroup = "TOOLGROUP"}
                c.Init()
                reply = c.DoXact("SERVER_RPC", c.ListJoin({"eq_host_send", Port.Name, "2", "41", "1", "L:2 {A PP-SELECT} {L:1 {L:2 {A PPExecName} {A nosuch.mds}}}"}), 20)
                c.Dispose()
            End Sub)
        host.Start()
        PumpUntil(Function() Not host.IsAlive)
        Assert.Equal("0 {S2F42 {L:2 {B 3} {L:2 {A PPExecName} {B 2}}}}", reply)
        ClosePane(gem)
    End Sub

    ''' <summary>
    ''' The device map list (SV 3003) is a variable the pane supplies on request: its value comes from
    ''' ucGem's VarValueRequest handler. With no prober driver, the list holds one unnamed map.
    ''' </summary>
    <Fact>
    Public Sub VariableRequest_DeviceMapsAnsweredByThePane()
        Dim gem = OpenPane()
        Dim value As String = "none"
        Dim ask As New Threading.Thread(Sub() value = Port.VariableGet(3003)) ' VarID.HandlerDeviceMaps
        ask.Start()
        PumpUntil(Function() Not ask.IsAlive)
        Assert.Equal("A ", value)
        ClosePane(gem)
    End Sub
End Class

Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' The Watlow controller option (Watlow96Lib.clsHOption) as a HardwareConfiguration row serving
''' "TempController", its menus, and the rules its controller class rests on: the Modbus RTU frame
''' with its CRC, and the settle rule. No controller is attached: its port is absent.
''' </summary>
<Collection("Quasi")>
Public Class Watlow96LibTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>
    ''' The option's data folder as it is in the running program: named by My.Application.Info.CompanyName,
    ''' which is the entry assembly's, 045 QuasiStarter's (here the test runner has none and Watlow96Lib's own
    ''' stands in). install-data.sh puts the option's template there.
    ''' </summary>
    Private Shared ReadOnly AppPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
        New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(QuasiStarter.frmMDI).Assembly).CompanyName, "Watlow96Lib")

    ''' <summary>Adds and activates the option as Tester > Hardware Configuration does (once).</summary>
    Friend Shared Function AddOption(ByVal F As QuasiFixture) As Quasi97.clsHardwareOption
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("TempController"), Quasi97.clsHardwareOption)
        If opt IsNot Nothing Then Return opt
        ' With no controller on COM1 the program reports the failed initialization; the operator's OK is
        ' given here.
        Dim ok As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler ok.Tick, Sub()
                                For Each w In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Where(Function(x) x.Modal).ToList
                                    Dim b = w.Controls.OfType(Of Windows.Forms.Button).FirstOrDefault(Function(x) x.Text = "OK")
                                    If b IsNot Nothing Then b.PerformClick()
                                Next
                            End Sub
        ok.Start()
        Assert.True(F.Qst.HOptionManager.AddModule("Watlow96Lib.clsHOption", "COM1", "TempController", "0"))
        ok.Stop()
        Return CType(F.Qst.HOptionManager.GetPointerByFunctionNET("TempController"), Quasi97.clsHardwareOption)
    End Function

    <Fact>
    Public Sub OptionFoundByFunctionHasNoControllerAndOpensItsMenus()
        Dim opt = AddOption(F)
        Assert.Equal("Watlow96Lib.clsHOption", opt.ClassName)
        Dim hdw = CType(opt.GetHandle().Hardware, Q97Shared.iTempController)
        Assert.False(hdw.Present)
        Assert.False(opt.Present)

        opt.ShowUserMenu()
        opt.ShowDiagnostics()
        Windows.Forms.Application.DoEvents()
        Dim open = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
        Dim ui = open.Single(Function(w) w.GetType.Name = "frmMainUI")
        Assert.Equal("Watlow96Lib QHC-000", ui.Text)
        ' The menu opened its setup database, made from the installed template in the program's folder.
        Assert.True(File.Exists(Path.Combine(AppPath, "Watlow.mds")))
        Assert.Contains("Default", CType(ui.Controls.Find("cmbTemplates", True)(0), Windows.Forms.ComboBox).Items.Cast(Of Object).Select(Function(x) CStr(x)))
        Assert.Contains(open, Function(w) w.GetType.Name = "frmDiagnostics")
        For Each w In open.Where(Function(x) x.GetType.Name = "frmMainUI" Or x.GetType.Name = "frmDiagnostics")
            w.Hide()
        Next
    End Sub

    ''' <summary>A PID box of the diagnostics cleared and left: the controller keeps its value.</summary>
    <Fact>
    Public Sub DiagnosticsKeepThePidValueWhenItsBoxIsCleared()
        Dim opt = AddOption(F)
        Dim hdw = CType(opt.GetHandle().Hardware, Watlow96Lib.clsWatlow)
        opt.ShowDiagnostics()
        Windows.Forms.Application.DoEvents()
        Dim diag = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).First(Function(w) w.GetType.FullName = "Watlow96Lib.frmDiagnostics")
        hdw.PropBand1 = 2.5
        Dim box = diag.Controls.Find("txtPIDP1", True)(0)
        box.Text = ""
        Try
            diag.GetType.GetMethod("txtPIDP1_Leave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(diag, {box, EventArgs.Empty})
            Assert.Equal(2.5, hdw.PropBand1)
        Finally
            diag.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub ModbusFrameEndsWithItsCrcLowByteFirst()
        Dim bus As New Watlow96Lib.clsModBus
        Dim crc = GetType(Watlow96Lib.clsModBus).GetMethod("CalculateCRC", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.Equal(&H4B37US, CUShort(crc.Invoke(bus, New Object() {Text.Encoding.ASCII.GetBytes("123456789"), -1})))

        ' Read one holding register at &H0100 from address 1.
        Dim build = GetType(Watlow96Lib.clsModBus).GetMethod("BuildModbusMessage", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim args As Object() = {CByte(3), CByte(1), CUShort(&H100), New UShort() {1}, Nothing}
        Assert.Equal("", build.Invoke(bus, args))
        Dim frame = CType(args(4), Byte())
        Assert.Equal(New Byte() {1, 3, 1, 0, 0, 1}, frame.Take(6).ToArray)
        Dim c = CUShort(crc.Invoke(bus, New Object() {frame, 5}))
        Assert.Equal(New Byte() {CByte(c And &HFF), CByte(c >> 8)}, frame.Skip(6).ToArray)

        ' An address above 247 is refused and no frame is built.
        args = {CByte(3), CByte(248), CUShort(0), New UShort() {1}, Nothing}
        Assert.Equal("Bad ADDRESS entered.", build.Invoke(bus, args))
        Assert.Equal(0, UBound(CType(args(4), Byte())))
    End Sub

    <Fact>
    Public Sub SettledOnlyAfterStayingInTheBandForTheThresholdTime()
        Dim w As New Watlow96Lib.clsWatlow
        Dim settled As New List(Of Boolean)
        AddHandler w.SettleChanged, Sub(s) settled.Add(s)
        Assert.True(w.SetTemperature(50))
        Assert.True(w.NeedsSettling)
        Dim t0 = New Date(2026, 1, 1, 12, 0, 0)
        Dim band = w.ThresholdTemperature, hold = w.ThresholdTime
        Assert.False(w.CheckSettled(50 + 2 * band, t0))
        Assert.False(w.CheckSettled(50 + band / 2, t0.AddSeconds(hold / 2)))
        ' Leaving the band restarts the clock.
        Assert.False(w.CheckSettled(50 - band, t0.AddSeconds(hold)))
        Assert.False(w.CheckSettled(50, t0.AddSeconds(1.5 * hold)))
        Assert.True(w.CheckSettled(50, t0.AddSeconds(2 * hold)))
        Assert.False(w.NeedsSettling)
        Assert.Equal({False, True}, settled.ToArray)
    End Sub
End Class

Imports Xunit

''' <summary>
''' The high field magnet option (HighFieldOpt.clsHOption) as a HardwareConfiguration row: its
''' Add-Ins peripherals, its settings kept in the setup, the magnet settling delay it hands the
''' QST on each field change, and its health check. No interface board is attached.
''' </summary>
<Collection("Quasi")>
Public Class HighFieldOptTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    Friend Shared Function AddOption(ByVal F As QuasiFixture) As Quasi97.clsHardwareOption
        Return CMeterOptTests.Activate(F, "HighFieldOpt.clsHOption", "", "HighField", "0")
    End Function

    ''' <summary>
    ''' Opens an Add-Ins peripheral as frmMDI does: the method named in its row, called on its object.
    ''' </summary>
    Private Sub OpenPeripheral(ByVal label As String)
        Dim procs = F.Qst.PeripheralsProcs
        Dim idx = procs.Rows.IndexOf(procs.Rows.Cast(Of DataRow).Single(Function(r) CStr(r(0)) = label))
        CallByName(F.Qst.Peripherals.Item(idx), CStr(procs.Rows(idx)(1)), CallType.Method, CStr(procs.Rows(idx)(2)))
    End Sub

    <Fact>
    Public Sub PeripheralsOpenTheAngleDialAndTheParameters()
        Dim opt = AddOption(F)
        Dim hdw = CType(opt.GetHandle().Hardware, HighFieldOpt.clsHighFieldParameters)
        Assert.False(hdw.Present)
        OpenPeripheral("HighField Angle Dial")
        OpenPeripheral("HighField Parameters")
        Windows.Forms.Application.DoEvents()
        Dim open = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
        Assert.Contains(open, Function(w) TypeOf w Is HighFieldOpt.frmMagnetPos AndAlso w.Visible)
        Assert.Contains(open, Function(w) TypeOf w Is HighFieldOpt.frmHighFieldParameters AndAlso w.Visible)
        For Each w In open.Where(Function(x) x.GetType.Namespace = "HighFieldOpt")
            w.Hide()
        Next
    End Sub

    <Fact>
    Public Sub SettingsAreKeptInTheSetup()
        Dim opt = AddOption(F)
        Dim hdw = CType(opt.GetHandle().Hardware, HighFieldOpt.clsHighFieldParameters)
        ' As the option manager tells it a setup opens: its table is synchronized into the setup.
        Dim h = opt.GetHandle()
        h.SetupOpenClose(True)
        hdw.DegaussPeakField = 40
        hdw.MagnetAngleAsLotID = True
        hdw.ShowMagnetAngle = True
        ' Closing the setup stores them in it; opening it restores them.
        h.SetupOpenClose(False)
        hdw.DegaussPeakField = 0
        hdw.MagnetAngleAsLotID = False
        hdw.ShowMagnetAngle = False
        h.SetupOpenClose(True)
        Assert.Equal(40.0!, hdw.DegaussPeakField)
        Assert.True(hdw.MagnetAngleAsLotID)
        Assert.True(hdw.ShowMagnetAngle)
    End Sub

    <Fact>
    Public Sub SettlingDelayFollowsTheMagnetsCubicWithinItsLimits()
        Dim hdw = CType(AddOption(F).GetHandle().Hardware, HighFieldOpt.clsHighFieldParameters)
        Dim ee = hdw.Interf.EEImg
        ' Delay (ms) = A*s^3 + B*s^2 + C*s + D for a field step s, at most Max Delay.
        For Each r In {(3, "0"), (4, "0"), (5, "2"), (6, "1"), (7, "100")}
            ee.Rows(r.Item1)(1) = r.Item2
        Next
        Assert.Equal(7000, hdw.CalculateMagnetDelay_uS(-3, 0))
        Assert.Equal(100000, hdw.CalculateMagnetDelay_uS(500, 0))
        ' Never shorter than the magnet's response time, and none without a step.
        Assert.Equal(20000, hdw.CalculateMagnetDelay_uS(3, 20))
        Assert.Equal(0, hdw.CalculateMagnetDelay_uS(0, 20))
    End Sub

    <Fact>
    Public Sub HealthCheckReportsTheMagnetStatusUnlessIgnored()
        Dim opt = AddOption(F)
        Dim hdw = CType(opt.GetHandle().Hardware, HighFieldOpt.clsHighFieldParameters)
        Dim descr As String = ""
        ' The option checks nothing while its board is absent.
        Assert.Equal(0S, CShort(opt.GetHandle().CheckHealth(descr, 1)))
        ' The status register reads 0 with nothing attached: bit 0 clear is an overheated magnet.
        hdw.IgnoreSensorErr = False
        Assert.Equal(1S, hdw.CheckHealth(descr, 1))
        Assert.Equal("High Field Magnet Overheat", descr)
        Assert.True(hdw.MagnetAngleValid)
        hdw.IgnoreSensorErr = True
        Assert.Equal(0S, hdw.CheckHealth(descr, 1))
        Assert.Equal("", descr)
        ' Not active: nothing is read and the angle is no longer valid.
        Assert.Equal(0S, hdw.CheckHealth(descr, 0))
        Assert.False(hdw.MagnetAngleValid)
    End Sub
End Class

Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The light tower (LightPole.clsHOption) as a HardwareConfiguration row: its menu (frmDiag), its flash
''' settings kept in lightpole.xml, and the lamp pattern it sends for the tester's state. No ADU relay
''' box is attached: the AduHid stand-in finds no device.
''' </summary>
<Collection("Quasi")>
Public Class LightPoleTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>
    ''' Returns the LightPole option already on the hardware list, so repeated calls across tests
    ''' don't add it twice; only when it is missing is it added, answering "Yes" to any box that
    ''' appears, and then looked up again by its function.
    ''' </summary>
    Private Function AddOption() As Quasi97.clsHardwareOption
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("LightPole"), Quasi97.clsHardwareOption)
        If opt IsNot Nothing Then Return opt
        ConvertMDSLibTests.Answering(Sub() Assert.True(F.Qst.HOptionManager.AddModule("LightPole.clsHOption", "", "LightPole", "")), "Yes")
        Return CType(F.Qst.HOptionManager.GetPointerByFunctionNET("LightPole"), Quasi97.clsHardwareOption)
    End Function

    ''' <summary>Lets the lamp timers (50 ms, lockout 1 s) run for ms, or until done.</summary>
    Private Shared Sub Pump(ByVal ms As Integer, Optional ByVal done As Func(Of Boolean) = Nothing)
        ' The loop stops at the deadline or as soon as done returns True; with no done it runs the
        ' full ms, and DoEvents is what lets the form's timers fire.
        Dim until = Now.AddMilliseconds(ms)
        Do While Now < until AndAlso Not (done IsNot Nothing AndAlso done())
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    <Fact>
    Public Sub MenuLightsTheCheckedLamps()
        Dim opt = AddOption()
        opt.ShowUserMenu()
        Application.DoEvents()
        ' Single needs exactly one visible diag form, so the Finally below must hide it for the
        ' next test to find just one.
        Dim diag = Application.OpenForms.OfType(Of LightPole.frmDiag).Single(Function(w) w.Visible)
        Try
            diag._chkLEDON_0.Checked = True
            diag._chkLEDON_2.Checked = True
            ' Lamp 0 is bit value 1 and lamp 2 is bit value 4, so the map reads 1 + 4 = 5.
            Pump(3000, Function() LightPole.ModMain.LastLEDMAP = 5)
            ' Lamps 0 and 2: "MK05".
            Assert.Equal(5, LightPole.ModMain.LastLEDMAP)
            diag._chkLEDON_0.Checked = False
            diag._chkLEDON_2.Checked = False
            Pump(3000, Function() LightPole.ModMain.LastLEDMAP = 0)
            Assert.Equal(0, LightPole.ModMain.LastLEDMAP)
        Finally
            diag.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub TestingWithoutAReportFor30SecondsLightsLamp1()
        Dim opt = AddOption()
        opt.GetHandle().StartStop(True)
        Try
            Assert.True(LightPole.ModMain.TestStarted)
            ' Waiting 1.3 s outlasts the 1 s lockout, so a map still at 0 shows that a fresh test
            ' start lights nothing.
            Pump(1300)
            Assert.Equal(0, LightPole.ModMain.LastLEDMAP)
            ' Backdating the last report by 31 s passes the 30 s limit without waiting; lamp 1 is
            ' bit value 2.
            LightPole.ModMain.LastTestReport = Now.AddSeconds(-31)
            Pump(5000, Function() LightPole.ModMain.LastLEDMAP = 2)
            Assert.Equal(2, LightPole.ModMain.LastLEDMAP)
        Finally
            opt.GetHandle().StartStop(False)
            ' Clears lamp 1's entry and gives the timers 200 ms to send that before the next test.
            LightPole.ModMain.LEDONMAP(1) = 0
            Pump(200)
        End Try
    End Sub

    <Fact>
    Public Sub FlashSettingsAreStoredAndRestored()
        AddOption()
        LightPole.ModMain.LED0_1Int(2) = 4
        LightPole.ModMain.LED1_0Int(2) = 6
        LightPole.ModMain.HDWTrigger(3) = 1
        LightPole.ModMain.StoreParameters()
        ' Zeroing the values after storing makes the asserts pass only if RestoreParameters reads
        ' them back.
        LightPole.ModMain.LED0_1Int(2) = 0
        LightPole.ModMain.LED1_0Int(2) = 0
        LightPole.ModMain.HDWTrigger(3) = 0
        LightPole.ModMain.RestoreParameters()
        Assert.Equal(4S, LightPole.ModMain.LED0_1Int(2))
        Assert.Equal(6S, LightPole.ModMain.LED1_0Int(2))
        Assert.Equal(1S, LightPole.ModMain.HDWTrigger(3))
        ' Storing again with the trigger at 0 keeps the stored trigger from reaching later tests.
        LightPole.ModMain.HDWTrigger(3) = 0
        LightPole.ModMain.StoreParameters()
    End Sub
End Class

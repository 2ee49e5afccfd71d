Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The door-interlock monitor (StatusMonitor.clsHOption) as a HardwareConfiguration row: its menus,
''' its health check reading the interlock state, and the status bits it decodes. No interlock board
''' is attached: the FTDI stand-in finds no device.
''' </summary>
<Collection("Quasi")>
Public Class StatusMonitorTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    Private Function AddOption() As Quasi97.clsHardwareOption
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("Interlock"), Quasi97.clsHardwareOption)
        If opt IsNot Nothing Then Return opt
        ConvertMDSLibTests.Answering(Sub() Assert.True(F.Qst.HOptionManager.AddModule("StatusMonitor.clsHOption", "", "Interlock", "")), "Yes")
        Return CType(F.Qst.HOptionManager.GetPointerByFunctionNET("Interlock"), Quasi97.clsHardwareOption)
    End Function

    <Fact>
    Public Sub OptionFoundByFunctionOpensItsMenusWithNoBoard()
        Dim opt = AddOption()
        Assert.Equal("StatusMonitor.clsHOption", opt.ClassName)
        opt.ShowUserMenu()
        opt.ShowDiagnostics()
        Application.DoEvents()
        Dim open = Application.OpenForms.Cast(Of Form).ToList
        Assert.Contains(open, Function(w) TypeOf w Is StatusMonitor.FrmUserMenu AndAlso w.Visible)
        Dim diag = open.OfType(Of StatusMonitor.FrmDiagnostics).Single(Function(w) w.Visible)
        diag.BtnInitialize.PerformClick()
        Assert.Equal("Chip Not Initialized", diag.TxtBxInitialized.Text)
        For Each w In open.Where(Function(x) x.GetType.Namespace = "StatusMonitor")
            w.Hide()
        Next
    End Sub

    ''' <summary>Diagnostics' Write with text that is not a hex byte says so in the list.</summary>
    <Fact>
    Public Sub DiagnosticsWriteOfANonHexValueIsReported()
        AddOption().ShowDiagnostics()
        Dim diag = StatusMonitor.ModMain.gFrmDiag
        diag.TxtBxWrite.Text = "1G"
        diag.BtnWrite.PerformClick()
        diag.Hide()
        Assert.Equal("Write &H1G Invalid", CStr(diag.ListBxRslt.Items(diag.ListBxRslt.Items.Count - 1)))
    End Sub

    <Fact>
    Public Sub HealthCheckReadsTheInterlockAsClosed()
        Dim opt = AddOption()
        Dim descr As String = ""
        ' Nothing is read from the absent board: no interlock, so the door notice stays hidden and the
        ' monitor re-arms the interlock (commands &H22, &H20).
        Assert.Equal(0S, CShort(opt.GetHandle().CheckHealth(descr, 1)))
        Assert.EndsWith(": Nothing Read", CStr(StatusMonitor.ModMain.gFrmDiag.ListBxRslt.Items(0)))
        Assert.False(StatusMonitor.ModMain.gfrmNotify.Visible)
        Assert.Equal(&H20, CInt(StatusMonitor.ModMain.M_lastwritten))
    End Sub

    <Fact>
    Public Sub StatusByteDecodesTheDoorInterlockBits()
        ' S2 (&H10) with its latch S2_L (&H8): the door is open.
        Assert.Equal("S2_L, S2, ", StatusMonitor.ModMain.GetStatusResult(&H18))
        Assert.True(StatusMonitor.ModMain.S_Stat2Active And StatusMonitor.ModMain.S_Stat2LActive)
        Assert.Equal("S4, S3_L, S1, ", StatusMonitor.ModMain.GetStatusResult(&H43))
        Assert.False(StatusMonitor.ModMain.S_Stat2Active Or StatusMonitor.ModMain.S_Stat2LActive)
        Assert.Equal("", StatusMonitor.ModMain.GetStatusResult(0))
    End Sub
End Class

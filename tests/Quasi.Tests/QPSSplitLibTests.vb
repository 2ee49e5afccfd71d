Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The first field splitter (QPSSplitLib.clsHOption) as a HardwareConfiguration row serving "QPS
''' Splitter", its menus and Add-Ins entry, and the register rules its hardware class rests on. No
''' splitter is attached: the USB stand-in answers "no device", and the start-up prompt "Could not
''' locate QPSSplitter" is answered Cancel, the hardware-absent path.
''' </summary>
<Collection("Quasi")>
Public Class QPSSplitLibTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    ''' <summary>
    ''' Runs an action that shows a modal message box and answers it with the named button (or the
    ''' only button a box has) from inside the box's own message loop.
    ''' </summary>
    Friend Shared Sub Answering(ByVal button As String, ByVal action As Action)
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each box In Application.OpenForms.Cast(Of Form).Where(Function(w) w.Visible AndAlso w.Modal)
                                        Dim bs = box.Controls.OfType(Of Button).ToList
                                        Dim b = bs.FirstOrDefault(Function(c) c.Text.Replace("&", "") = button)
                                        If b Is Nothing AndAlso bs.Count = 1 Then b = bs(0)
                                        If b IsNot Nothing Then b.PerformClick()
                                    Next
                                End Sub
        answer.Start()
        Try
            action()
        Finally
            answer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Adds and activates the option as Tester > Hardware Configuration does (once).
    ''' </summary>
    Friend Shared Function AddOption(ByVal F As QuasiFixture) As Quasi97.clsHardwareOption
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("QPS Splitter"), Quasi97.clsHardwareOption)
        If opt IsNot Nothing Then Return opt
        Answering("Cancel", Sub() Assert.True(F.Qst.HOptionManager.AddModule("QPSSplitLib.clsHOption", "", "QPS Splitter", "")))
        Return CType(F.Qst.HOptionManager.GetPointerByFunctionNET("QPS Splitter"), Quasi97.clsHardwareOption)
    End Function

    <Fact>
    Public Sub OptionFoundByFunctionHasNoSplitterAndOpensItsMenus()
        Dim opt = AddOption(F)
        Assert.Equal("QPSSplitLib.clsHOption", opt.ClassName)
        Dim hdw = CType(opt.GetHandle().Hardware, QPSSplitLib.clsHardware)
        Assert.False(hdw.Present)
        ' Missing, so the program's status shows the option absent.
        Assert.Equal(1S, CShort(opt.CurrentStatus()) And 1S)
        ' The setup opening registers the field control under Add-Ins.
        F.SaveAndReopen()
        Assert.Contains(F.Qst.PeripheralsProcs.Rows.Cast(Of DataRow), Function(r) CStr(r(0)) = "QPS Splitter Option N/A")

        opt.ShowUserMenu()
        opt.ShowDiagnostics()
        Application.DoEvents()
        Dim open = Application.OpenForms.Cast(Of Form).ToList
        Assert.Contains(open, Function(w) w.GetType.FullName = "QPSSplitLib.frmFieldCtrl")
        Assert.Contains(open, Function(w) w.GetType.FullName = "QPSSplitLib.frmDiag")
        For Each w In open.Where(Function(x) x.GetType.Namespace = "QPSSplitLib")
            w.Hide()
        Next
    End Sub

    <Fact>
    Public Sub DiagnosticsReopenedShowsTheMonitorChannelAndQstMasterChosenBefore()
        Dim opt = AddOption(F)
        Dim hdw = CType(opt.GetHandle().Hardware, QPSSplitLib.clsHardware)
        Dim combo = Function(w As Form, name As String) CType(w.Controls.Find(name, True)(0), ComboBox)
        Dim openDiag = Function()
                           opt.ShowDiagnostics()
                           Application.DoEvents()
                           Return Application.OpenForms.Cast(Of Form).First(Function(w) w.GetType.FullName = "QPSSplitLib.frmDiag")
                       End Function
        ' A form left open by an earlier open is closed, so each open below loads a new one.
        For Each w In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.FullName = "QPSSplitLib.frmDiag").ToList
            w.Close()
        Next
        Dim diag = openDiag()
        combo(diag, "cmbADC").SelectedIndex = 2
        combo(diag, "cmbQSTMaster").SelectedIndex = 1
        diag.Close()
        diag = openDiag()
        Try
            Assert.Equal(2S, hdw.USBVMONChannel)
            Assert.Equal(2, combo(diag, "cmbADC").SelectedIndex)
            Assert.Equal(1, combo(diag, "cmbQSTMaster").SelectedIndex)
        Finally
            combo(diag, "cmbADC").SelectedIndex = 0
            combo(diag, "cmbQSTMaster").SelectedIndex = 0
            diag.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Backup All of the diagnostics while the backup file is empty, so that the backup fails: the
    ''' failure is reported (OK) and no EEPROM is left reading from file. Also used for the second
    ''' splitter's diagnostics, whose backup file is named by its library.
    ''' </summary>
    Friend Shared Sub BackupAllFails(ByVal diag As Form, ByVal libName As String, ByVal eeproms As IEnumerable)
        Dim backup = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Northwind Test Systems", "Quasi97", "EEPROMS", libName & " - EEPROMS.xml")
        Dim folder = IO.Path.GetDirectoryName(backup)
        IO.Directory.CreateDirectory(folder)
        ' The machine-wide EEPROM folder is put back as it was: the backup and the EEPROM files it writes.
        Dim had = IO.Directory.GetFiles(folder).ToDictionary(Function(path) path, Function(path) IO.File.ReadAllBytes(path))
        IO.File.WriteAllText(backup, "")
        Try
            CMeterOptTests.Answering(Sub() diag.GetType.GetMethod("cmdBackupAll_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(diag, {diag, EventArgs.Empty}))
            Assert.All(eeproms.Cast(Of Object), Sub(ee) Assert.False(CBool(ee.EEReadFromFile)))
        Finally
            For Each path In IO.Directory.GetFiles(folder)
                If Not had.ContainsKey(path) Then IO.File.Delete(path)
            Next
            For Each path In had.Keys
                IO.File.WriteAllBytes(path, had(path))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub BackupAllThatFailsLeavesNoEepromReadingFromFile()
        Dim opt = AddOption(F)
        opt.ShowDiagnostics()
        Application.DoEvents()
        Dim diag = Application.OpenForms.Cast(Of Form).First(Function(w) w.GetType.FullName = "QPSSplitLib.frmDiag")
        BackupAllFails(diag, "QPSSPlitLib", CType(opt.GetHandle().Hardware, QPSSplitLib.clsHardware).EEPROMS)
        diag.Hide()
    End Sub

    <Fact>
    Public Sub ChannelSelectOnTheMasterChannelWritesTheDummyMaster()
        Dim intrf As New QPSSplitLib.clsInterface
        intrf.QSTMaster = 1
        intrf.USBQPSChannel = 1
        ' Register 16: channel in bits 6-7, master in bits 0-1; the same channel as the master
        ' puts the dummy master 3 there.
        Assert.Equal(&H40 Or 3, CInt(intrf.GetImage(16)))
        intrf.USBQPSChannel = 2
        Assert.Equal(&H80 Or 1, CInt(intrf.GetImage(16)))
    End Sub

    <Fact>
    Public Sub FieldPercentIsTheDacWordOfFullScale()
        Dim hdw As New QPSSplitLib.clsHardware
        hdw.InitEEPROM()
        Assert.Equal(1.0!, hdw.FieldZoom)
        hdw.FieldPercent(1) = 50
        ' 50 % of 65535 is the DAC word 32768 of channel 1's register, read back as a percent.
        Assert.Equal(100 * 32768 / 65535, hdw.FieldPercent(1), 4)
        ' The sign is dropped and the percent clamped to 100, the full-scale word.
        hdw.FieldPercent(1) = -150
        Assert.Equal(100.0!, hdw.FieldPercent(1))
    End Sub

    <Fact>
    Public Sub DetectionListsTheSplitterOnTheUsbBus()
        Dim opt = AddOption(F)
        Dim found As Object = Nothing
        ' The USB stand-in's plain board under the splitter's ids; its EEPROM gives the SN.
        Environment.SetEnvironmentVariable("ISIUCOM_BOARD", "Ezusb-0,0547,100D")
        Try
            opt.DetectAll(found)
        Finally
            Environment.SetEnvironmentVariable("ISIUCOM_BOARD", Nothing)
        End Try
        Assert.Equal(1, CType(found, Collection).Count)
        Assert.StartsWith("SN", CStr(CType(found, Collection)(1)))
    End Sub
End Class

Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The wafer auto-set option (WaferAutoSet.clsHOption) as a HardwareConfiguration row: it finds the
''' field splitter by its function "QPS Splitter" and, from its diagnostics, sets the splitter's
''' field-angle offset; its user menu stores its settings in WaferAutoSet.ini (installed by
''' install-data.sh). No prober driver is configured (its prompt is answered No).
''' </summary>
<Collection("Quasi")>
Public Class WaferAutoSetTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    Private Function AddOption() As Quasi97.clsHardwareOption
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("WaferAutoSet"), Quasi97.clsHardwareOption)
        If opt Is Nothing Then
            QPSSplitLibTests.Answering("No", Sub() Assert.True(F.Qst.HOptionManager.AddModule("WaferAutoSet.clsHOption", "", "WaferAutoSet", "")))
            opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("WaferAutoSet"), Quasi97.clsHardwareOption)
        End If
        Assert.Equal("WaferAutoSet.clsHOption", opt.ClassName)
        Return opt
    End Function

    <Fact>
    Public Sub DiagnosticsSetTheSplittersFieldAngleOffset()
        Dim splitter = CType(QPSSplitLibTests.AddOption(F).GetHandle().Hardware, QPSSplitLib.clsHardware)
        Dim opt = AddOption()

        opt.ShowDiagnostics()
        Application.DoEvents()
        Dim diag = Application.OpenForms.Cast(Of Form).Single(Function(w) w.GetType.FullName = "WaferAutoSet.FrmDiagnostics")
        diag.Controls.Find("TxtBxFieldAngleOffset", True)(0).Text = "12.5"
        CType(diag.Controls.Find("BtnSetFieldAngleOffset", True)(0), Button).PerformClick()
        ' The offset is stored negated, as for a wafer part angle, and shown back as entered.
        Assert.Equal(-12.5!, splitter.OffsetXYAngle)
        Assert.Equal("12.50", diag.Controls.Find("TxtBxFieldAngleOffset2", True)(0).Text)
        diag.Hide()
    End Sub

    ''' <summary>User menu: Field Angle Offset ticked and saved is written, read back and shown when the menu reopens.</summary>
    <Fact>
    Public Sub UserMenuSaveWritesAndReadsBackItsSettings()
        QPSSplitLibTests.AddOption(F)
        Dim opt = AddOption()
        Dim ini = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Fabrikam Devices", "EGWafer", "WaferAutoSet.ini")
        Dim menu As Func(Of Form) = Function()
                                        opt.ShowUserMenu()
                                        Application.DoEvents()
                                        Return Application.OpenForms.Cast(Of Form).Single(Function(w) w.GetType.FullName = "WaferAutoSet.FrmUserMenu")
                                    End Function
        Dim save = Sub(ticked As Boolean)
                       Dim m = menu()
                       CType(m.Controls.Find("ChkBxFieldAngle", True)(0), CheckBox).Checked = ticked
                       CType(m.Controls.Find("BtnSave", True)(0), Button).PerformClick()
                       m.Close()
                   End Sub
        Try
            save(True)
            Assert.Contains("SetAngleOffset=-1", IO.File.ReadAllText(ini))
            Assert.True(CType(menu().Controls.Find("ChkBxFieldAngle", True)(0), CheckBox).Checked)
        Finally
            save(False)
        End Try
        Assert.Contains("SetAngleOffset=0", IO.File.ReadAllText(ini))
    End Sub
End Class

Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The wafer auto-set option (WaferAutoSet.clsHOption) as a HardwareConfiguration row: it finds the
''' field splitter by its function "QPS Splitter" and, from its diagnostics, sets the splitter's
''' field-angle offset. No prober driver is configured (its prompt is answered No) and no settings
''' file exists yet (its warning is acknowledged).
''' </summary>
<Collection("Quasi")>
Public Class WaferAutoSetTests
    Private ReadOnly F As QuasiFixture

    Public Sub New(ByVal fixture As QuasiFixture)
        F = fixture
    End Sub

    <Fact>
    Public Sub DiagnosticsSetTheSplittersFieldAngleOffset()
        Dim splitter = CType(QPSSplitLibTests.AddOption(F).GetHandle().Hardware, QPSSplitLib.clsHardware)
        Dim opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("WaferAutoSet"), Quasi97.clsHardwareOption)
        If opt Is Nothing Then
            QPSSplitLibTests.Answering("No", Sub() Assert.True(F.Qst.HOptionManager.AddModule("WaferAutoSet.clsHOption", "", "WaferAutoSet", "")))
            opt = CType(F.Qst.HOptionManager.GetPointerByFunctionNET("WaferAutoSet"), Quasi97.clsHardwareOption)
        End If
        Assert.Equal("WaferAutoSet.clsHOption", opt.ClassName)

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
End Class

' Diagnostic form for an RIA device that measures inductance, resistance and VCO, plots the
' inductance samples, and starts PLL resets and calibrations. The host must assign Dev before the
' form loads, because Load wires the register and EEPROM controls to DeviceObj. Each button
' handler calls one DeviceObj method and reports the result through UpdateStatus. All measurements
' take their sample count from cmbSamples.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmRIADiag
	Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    Public Property ee As New ctrlEEPROM Implements frmMain.subForm.ee
    Public Property reg As New ctrlRegSet
    Public Event UpdateProgress As frmMain.subForm.UpdateProgressEventHandler Implements frmMain.subForm.UpdateProgress
    Public Event UpdateStatus As frmMain.subForm.UpdateStatusEventHandler Implements frmMain.subForm.UpdateStatus

    Private _RootObj As cls2010
    Public DeviceObj As clsRIA

    ''' <summary>
    ''' Prefix passed to ExceptionHandler so errors from this form can be told apart.
    ''' </summary>
    Const ErrModID As String = "frmRIADiag: "

    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj
        Get
            Return _RootObj
        End Get
        Set(ByVal Value As cls2010)
            _RootObj = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores a clsUnknownDevice in the clsRIA field, and with Option Strict Off the
    ''' conversion is checked only at run time.
    ''' </summary>
    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return DeviceObj
        End Get
        Set(ByVal Value As clsUnknownDevice)
            DeviceObj = Value
        End Set
    End Property

    Private Sub btnReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnReset.Click
        DeviceObj.ResetPLL()
    End Sub

    Private Sub cmdCalibrate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrate.Click
        RaiseEvent UpdateStatus(DeviceObj.CalibrateInductance)
    End Sub

    Private Sub cmdMeasureInductance_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMeasureInductance.Click
        Dim n As Short
        Dim reset As Boolean
        Dim m As Double
        Dim v() As Single = Nothing
        Dim maxval, minval As Double

        reset = chkResetbeforeMeas.Checked
        ' CShort throws if the combo text is not a number.
        n = CShort(cmbSamples.Text)

        If reset = True Then DeviceObj.ResetPLL()

        'wait to allow some cooling if need be.
        Call GTimer.Wait(CSng(txtDelay.Text))

        ' Returns the average and fills v with one value per sample, and UBound(v) then sets the
        ' number of plotted points.
        m = DeviceObj.Inductance(n, v)

        grfData.PeData.Subsets = 1
        grfData.PeData.Points = UBound(v) + 1

        grfData.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
        grfData.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None

        grfData.PePlot.SubsetLineTypes(0) = Gigasoft.ProEssentials.Enums.LineType.ThinSolid
        grfData.PeColor.SubsetColors(0) = Color.Green

        grfData.PeString.SubTitle = ""
        grfData.PeString.YAxisLabel = "Inductance (nH)"
        grfData.PeString.XAxisLabel = "Sample #"

        ' The loop reuses n, so afterwards n equals the sample count shown in the status lines.
        ' For example, with 8 samples v runs 0 to 7 and n ends at 8. X values are numbered from 1.
        For n = 0 To UBound(v)
            grfData.PeData.X(0, n) = n + 1
            grfData.PeData.Y(0, n) = v(n)
            ' At n = 0 the first sample seeds both max and min. Or evaluates both sides, but both
            ' are safe.
            If n = 0 Or v(n) > maxval Then maxval = v(n)
            If n = 0 Or v(n) < minval Then minval = v(n)
        Next n

        grfData.PeData.AutoScaleData = False
        grfData.PeFunction.ReinitializeResetImage()
        grfData.Invalidate()
        lblInductance.Text = Math.Round(m, 3)
        ' The second figure comes from the device's two indexed values. For example, m = 12 with
        ' values 10 and 0.5 gives (12 - 10) / 0.5 = 4.
        RaiseEvent UpdateStatus("Inductance [avg " & n & "]: " & lblInductance.Text & " | " & Math.Round((m - DeviceObj(0)) / DeviceObj(1), 3))
        ' Max, min and range are reported only when a reset was requested before the measurement.
        If reset = True Then
            RaiseEvent UpdateStatus("Inductance [Max " & n & "]: " & Math.Round(maxval, 3))
            RaiseEvent UpdateStatus("Inductance [Min " & n & "]: " & Math.Round(minval, 3))
            RaiseEvent UpdateStatus("Inductance [Rng " & n & "]: " & Math.Round(maxval - minval, 3))
        End If
    End Sub

    Private Sub cmdResistance_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResistance.Click
        RaiseEvent UpdateStatus(DeviceObj.CalibrateResistance)
    End Sub

    Private Sub frmRIADiag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            grfData.PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert

            ' Sample counts offered are the powers of two from 1 to 128.
            cmbSamples.Items.Add("1")
            cmbSamples.Items.Add("2")
            cmbSamples.Items.Add("4")
            cmbSamples.Items.Add("8")
            cmbSamples.Items.Add("16")
            cmbSamples.Items.Add("32")
            cmbSamples.Items.Add("64")
            cmbSamples.Items.Add("128")

            ' The register control gets the device and its parent's interface before InitControl
            ' is called, and base addresses are not suppressed.
            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj.ParentDev.objIF
            reg.DoNotAddBaseAddr = False
            reg.InitControl()

            ee.ColEEPROMS = DeviceObj.EEPROMS
            ee.RefreshEEPROM()

            Me.Text = DeviceObj.DeviceName(0) & "   <" & DeviceObj.ParentDev.objIF.TAG & ">"

            grfData.PePlot.SubsetLineTypes(0) = Gigasoft.ProEssentials.Enums.LineType.ThinSolid

        Catch ex As Exception
            ' Any setup failure is passed to ExceptionHandler instead of stopping the form from
            ' opening.
            ExceptionHandler(ex, ErrModID, "form_load")
        End Try

    End Sub

    Private Sub btnRes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRes.Click
        Dim Value As Double
        Dim bias_state As Boolean
        Dim n As Short

        ' A bias whose magnitude is below 0.001 counts as zero, so the resistance measurement is
        ' skipped.
        If Math.Abs(DeviceObj.MotherBoard.GetBias) < 0.001 Then
            lblRes.Text = "Bias=0"
            RaiseEvent UpdateStatus("Bias is set to 0 mA.")
            Exit Sub
        End If

        ' The caller's bias-enable state is saved and bias is forced on. The Finally block
        ' restores it even if parsing or MeasRes throws.
        bias_state = DeviceObj.BiasEna 'added 1/24/09
        DeviceObj.BiasEna = True 'added 1/24/09
        Try
            n = Short.Parse(cmbSamples.Text)
            Value = DeviceObj.MeasRes(n)
            lblRes.Text = Value.ToString("F2")
            RaiseEvent UpdateStatus("Resistance [avg " & n & "]: " & lblRes.Text)
        Finally
            DeviceObj.BiasEna = bias_state 'added 1/24/09
        End Try
    End Sub

    Private Sub btnVCO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnVCO.Click
        ' With 8 samples the label reads, for example, "1.234 [of 8]", and the status line repeats
        ' this label.
        Dim tn As Short = Short.Parse(cmbSamples.Text)
        Dim tval As Double = DeviceObj.MeasVCO(tn)
        lblVCO.Text = tval.ToString("F3") & " [of " & tn.ToString & "]"
        RaiseEvent UpdateStatus("VCO [avg " & tn & "]: " & lblVCO.Text)
    End Sub

    ''' <summary>
    ''' The delay is read from the text only when an inductance measurement runs.
    ''' </summary>
    Private Sub txtDelay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDelay.TextChanged

    End Sub

    Private Sub chkResetbeforeMeas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResetbeforeMeas.CheckedChanged

    End Sub
End Class

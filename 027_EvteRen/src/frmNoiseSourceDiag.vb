' Provides a diagnostics window for the noise source of a spectrum device. It can switch the
' source on or off, set its two DAC values, run a noise calibration sweep, and read the voltage at
' a single frequency. Each DAC control writes to the external NSource object when the device has
' one, otherwise to the device's onboard NoiseDAC, and then displays the value read back. The host
' must set Dev before the form loads, because every handler uses DeviceObj.
Option Strict On
Option Explicit On 
Friend Class frmNoiseSourceDiag
    Inherits System.Windows.Forms.Form
    Implements frmMain.subForm

    Public DeviceObj As clsSpectrum
    Private Const ErrModID As String = "frmNoiseSourceDiag: "
    ''' <summary>
    ''' ee and reg each start as a new control instance; reg is bound to the noise source when the
    ''' form loads.
    ''' </summary>
    Property ee() As ctrlEEPROM = New ctrlEEPROM Implements frmMain.subForm.ee

    Property reg As ctrlRegSet = New ctrlRegSet

    Public Event UpdateProgress As frmMain.subForm.UpdateProgressEventHandler Implements frmMain.subForm.UpdateProgress
    Public Event UpdateStatus As frmMain.subForm.UpdateStatusEventHandler Implements frmMain.subForm.UpdateStatus

    Private _RootObj As cls2010
    Private Sub chkNSON_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNSon.CheckStateChanged
        DeviceObj.NoiseSourceON = chkNSon.Checked
    End Sub

    Private Sub cmdCalibrateNoise_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateNoise.Click
        ' Single.Parse and Short.Parse throw FormatException on non-numeric text, and nothing here
        ' catches it.
        DeviceObj.CalibrateNoise_NSource(Single.Parse(txtFreqFrom.Text), _
                                            Single.Parse(txtFreqTo.Text), _
                                            Single.Parse(txtInc.Text), _
                                            Short.Parse(txtBiasFrom.Text), _
                                            Short.Parse(txtBiasTo.Text), _
                                            0)
    End Sub

    Private Sub cmdMeasureAtFreq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMeasureAtFreq.Click
        Dim power() As Double = Nothing
        Dim volt(,) As Double = Nothing
        Dim freq As Single
        Dim OrigScaleUnit As clsSpectrum.ScaleUnits
        freq = Single.Parse(txtFreq.Text)
        OrigScaleUnit = Me.DeviceObj.AmpUnits
        Dim changed As Boolean = False
        ' Hardware capture is turned off only for this one-point trace, and the Finally block
        ' turns it back on only if this method turned it off.
        If Me.DeviceObj.UseHardwareCapture Then
            Me.DeviceObj.UseHardwareCapture = False
            changed = True
        End If
        Try
            ' Start and stop frequency are the same value, so the trace covers one frequency;
            ' element (1, 0) of the returned voltage array is shown to three decimals.
            Me.DeviceObj.GetTrace(freq, freq, 0, 32, power, volt, Me.DeviceObj.MRResistance)
            txtVoltage.Text = volt(1, 0).ToString("F3")
        Finally
            ' Restores the scale unit saved before the trace, even if GetTrace throws, in case the
            ' trace changed it.
            Me.DeviceObj.AmpUnits = OrigScaleUnit
            If changed Then
                Me.DeviceObj.UseHardwareCapture = True
            End If
        End Try
    End Sub

    Private Sub frmNoiseSourceDiag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            ' The register control is bound before the Nothing check, so it is initialised even
            ' when NSource is Nothing.
            Me.reg.RegSetDevice = Me.DeviceObj.NSource
            Me.reg.Intrf = Me.DeviceObj.NSource
            Me.reg.InitControl()

            If Me.DeviceObj.NSource IsNot Nothing Then
                ' With an external source the checkbox is not synced; only the onboard branch
                ' copies the current noise source state into it.
                Me.Text = DeviceObj.NSource(0) & "   <" & Me.DeviceObj.NSource.objIF.TAG & ">"
            Else
                Me.Text = "Onboard noise source diagnostics"
                chkNSon.Checked = Me.DeviceObj.NoiseSourceON
            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "form_load")
        End Try
    End Sub
    ''' <summary>
    ''' Convert.ToInt16 throws OverflowException for spinner values outside the Short range.
    ''' </summary>
    Private Sub spBE_DownClick() Handles spBE.ValueChanged
        Dim fromValue As Short
        fromValue = Convert.ToInt16(spBE.Value)
        If Me.DeviceObj.NSource IsNot Nothing Then
            Me.DeviceObj.NSource.DAC(1) = fromValue
            lblBE.Text = CStr(Me.DeviceObj.NSource.DAC(1))
        Else
            Me.DeviceObj.NoiseDAC(1) = fromValue
            lblBE.Text = CStr(Me.DeviceObj.NoiseDAC(1))
        End If
    End Sub
    Private Sub spnBE_DownClick() Handles spnBE.ValueChanged
        Dim fromValue As Short
        fromValue = Convert.ToInt16(spnBE.Value)
        If Me.DeviceObj.NSource IsNot Nothing Then
            Me.DeviceObj.NSource.DAC(0) = fromValue
            lblnotBE.Text = CStr(Me.DeviceObj.NSource.DAC(0))
        Else
            Me.DeviceObj.NoiseDAC(0) = fromValue
            lblnotBE.Text = CStr(Me.DeviceObj.NoiseDAC(0))
        End If
    End Sub
    ''' <summary>
    ''' CShort rounds fractional text to the nearest even whole number, so "12.5" is stored as 12,
    ''' and it throws on non-numeric text.
    ''' </summary>
    Private Sub txtDACnBE_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDACnBE.Leave
        If Me.DeviceObj.NSource IsNot Nothing Then
            Me.DeviceObj.NSource.DAC(0) = CShort(txtDACnBE.Text)
            lblnotBE.Text = CStr(Me.DeviceObj.NSource.DAC(0))
        Else
            Me.DeviceObj.NoiseDAC(0) = CShort(txtDACnBE.Text)
            lblnotBE.Text = CStr(Me.DeviceObj.NoiseDAC(0))
        End If
    End Sub

    Private Sub txtDACBE_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDACBE.Leave
        If Me.DeviceObj.NSource IsNot Nothing Then
            Me.DeviceObj.NSource.DAC(1) = CShort(txtDACBE.Text)
            lblBE.Text = CStr(Me.DeviceObj.NSource.DAC(1))
        Else
            Me.DeviceObj.NoiseDAC(1) = CShort(txtDACBE.Text)
            lblBE.Text = CStr(Me.DeviceObj.NoiseDAC(1))
        End If
    End Sub
    ''' <summary>
    ''' The setter throws InvalidCastException unless the device is a clsSpectrum.
    ''' </summary>
    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return Me.DeviceObj
        End Get
        Set(ByVal value As clsUnknownDevice)
            Me.DeviceObj = CType(value, clsSpectrum)
        End Set
    End Property

    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj
        Get
            Return _RootObj
        End Get
        Set(ByVal value As cls2010)
            _RootObj = value
        End Set
    End Property

End Class

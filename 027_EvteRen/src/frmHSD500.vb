' Diagnostic panel for a clsHSD500 device, hosted by the main window as a subForm. Event handlers
' copy control values into device properties, run DC offset calibrations, read and write registers
' on the si570 I2C part, and capture waveforms or statistics onto the grfdata chart. The
' rate-qualifier calibration calls ThrSweep repeatedly; each sweep plots itself through PlotArray
' and returns an interpolated threshold. The chart is shared: every PlotArray call adds one
' subset, and cmdClear or the calibration start collapses it back to a single placeholder subset.
' Every handler dereferences DeviceObj, so it must be assigned through Dev before the form loads.
Option Strict Off
Option Explicit On
Imports STTPulserLib2
Imports Quasi97
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Api
Imports Gigasoft.ProEssentials.Enums

Friend Class frmHSD500
    Implements frmMain.subForm

    ''' <summary>
    ''' Set as the chart's NullDataValue at the start of calibration, so points holding this value
    ''' are treated as empty.
    ''' </summary>
    Public Const ChartNullY As Single = 10000000.0!
    Const ErrModID As String = "frmHSD500: "
    ''' <summary>
    ''' Eight colours indexed 0 to 7. PlotArray picks one by subset index Mod 8, so the ninth subset
    ''' reuses the first colour.
    ''' </summary>
    Private VividColors(7) As System.Drawing.Color
    ''' <summary>
    ''' Register and EEPROM editor controls. Form Load points them at DeviceObj and its EEPROM
    ''' collection.
    ''' </summary>
    Public Property reg As New ctrlRegSet
    Public Property ee As New ctrlEEPROM Implements frmMain.subForm.ee
    Public Event UpdateProgress(ByVal Prg As Single) Implements frmMain.subForm.UpdateProgress
    Public Event UpdateStatus(ByVal St As String) Implements frmMain.subForm.UpdateStatus

    ''' <summary>
    ''' Dev's setter stores a clsUnknownDevice here. Because Option Strict is Off, this is a runtime
    ''' narrowing cast, and it throws InvalidCastException if the object is not a clsHSD500.
    ''' </summary>
    Public DeviceObj As clsHSD500
    Private _RootObj As cls2010

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Property RootObj As cls2010 Implements frmMain.subForm.RootObj
        Get
            Return _RootObj
        End Get
        Set(ByVal value As cls2010)
            _RootObj = value
        End Set
    End Property

    Public Property Dev As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Return DeviceObj
        End Get
        Set(ByVal value As clsUnknownDevice)
            DeviceObj = value
        End Set
    End Property

    Private Sub cmbGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbGain.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and that value must not reach the device.
        If cmbGain.SelectedIndex <> -1 Then
            DeviceObj.GainSelect = cmbGain.SelectedIndex
        End If
    End Sub

    Private Sub btnLoadAltera_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLoadAltera.Click
        DeviceObj.AlteraLoad()
    End Sub

    Sub NotifyComm(ByVal eventStr As String, ByVal Addr As UInt16, ByVal V As UInt16)
        ' Formats one bus event as four-digit hex. For example, Addr 18 and V 63 produce "evt
        ' 0012=003F".
        lstComMonitor.Items.Add(eventStr & "  " & Addr.ToString("X4") & "=" & V.ToString("X4"))
    End Sub

    Private Sub chkMonitorSCom_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMonitorSCom.CheckedChanged
        ' With Option Strict Off, CheckState converts to Boolean, so both Checked and
        ' Indeterminate install the monitor delegate.
        If chkMonitorSCom.CheckState Then
            DeviceObj.NotifyCOMM = AddressOf NotifyComm
        Else
            DeviceObj.NotifyCOMM = Nothing
        End If
    End Sub

    Private Sub cmbDACNum_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDACNum.SelectedIndexChanged
        ' Shows the selected DAC's current value in hex. Other handlers call this directly to
        ' refresh the text after the device changes a DAC.
        txtSetDAC.Text = Hex(DeviceObj.Dac(cmbDACNum.SelectedIndex))
    End Sub

    Private Sub cmbLFCutOFF_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbLFCutoff.SelectedIndexChanged
        DeviceObj.LFCutoff = cmbLFCutoff.SelectedIndex
    End Sub

    Private Sub cmbStatCalc_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbStatCalc.SelectedIndexChanged

        DeviceObj.StatCalcOverride = cmbStatCalc.SelectedIndex

    End Sub

    Private Sub cmdAddStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddStress.Click

    End Sub

    Private Sub cmdAdjustOffset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdjustOffset.Click
        ' After the adjustment, reads the new correction back and refreshes the DAC text, because
        ' the adjustment may have changed DAC values.
        DeviceObj.AdjustOffset(10)
        txtAdjOffsetGain.Text = DeviceObj.DCOffsetCorrection
        cmbDACNum_SelectedIndexChanged(cmbDACNum, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Finds the ratio between the rate and amplitude thresholds that give the same pulse count.
    ''' The EEPROM gain factor is first reset to "1" and gain 1 is selected so the sweeps measure
    ''' unscaled thresholds. The test then runs 50 cycles with no write pulse and several events
    ''' allowed per cycle. ThrSweep returns 0 when no pulses were seen, which aborts the procedure
    ''' at any stage.
    ''' </summary>
    Private Sub cmdCalibrateRateQual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateRateQual.Click
        Dim popt As New clsPopTest
        Dim rateth As Single
        Dim ampth As Single
        Dim rt As Single, ver As Single

        Try

            If gUserMsgBox("Please connect pulsewave generator and click ok", MsgBoxStyle.OkCancel, "EvteRen") = MsgBoxResult.Cancel Then Exit Sub

            DeviceObj.EE.EESetField(clsHSD500.eeFields.RateThrAmpThrGainFctr, "1")
            DeviceObj.GainSelect = 1

            popt.AcquireDuringDelay = True
            popt.AmpQualify = True
            popt.RateQualify = False
            popt.CycleDelayDuration = 0
            popt.Cycles = 50
            popt.DelayDuration = 10
            popt.ReadDuration = 10
            popt.WriteDuration = 10
            popt.DigitizePulse = False
            popt.MultiEventsPerCycle = True
            popt.NoWrite = True

            ' Collapses the chart to one placeholder subset, then sets 300 points per subset.
            ' PlotArray only ever grows the point count, so each sweep subset gets room for up to
            ' 300 points.
            grfdata.PeData.Subsets = 1
            grfdata.PeData.Points = 1
            grfdata.PeData.Y(0, 0) = 0
            grfdata.PeData.NullDataValue = ChartNullY
            grfdata.PeFunction.ReinitializeResetImage()
            grfdata.PeData.Points = 300
            ' Thresholds are swept in device units divided by v2, where v2 is PreampRdxRdyGain /
            ' 1e6. ThrSweep converts back by multiplying.
            Dim v2 = DeviceObj.PreampRdxRdyGain / 1000000

            QST.SynthBoardParameters.GenerateRunSeqNew(popt)
            grfdata.PeData.X(0, 0) = 0
            grfdata.PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            grfdata.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            ' Coarse sweep from 0 to the maximum in steps of max/50, giving 51 points.
            ampth = ThrSweep(0, DeviceObj.AmpThresholdMax / v2, DeviceObj.AmpThresholdMax / v2 / 50, True, "Amp Coarse Sweep")
            If ampth = 0 Then Exit Sub
            ' Passing -1 makes the fine sweep derive its target count from its own first reading
            ' and return that count through ByRef. The rate fine sweep then receives this positive
            ' mc and matches the same count.
            Dim mc As Integer = -1
            ' The fine window spans 200 resolution steps below the coarse result and 100 above it.
            ampth = ThrSweep(ampth - 200 * DeviceObj.GetAmpThresholdResolution, _
                ampth + 100 * DeviceObj.GetAmpThresholdResolution, _
                DeviceObj.GetAmpThresholdResolution, True, "Amp Fine Sweep", mc)
            If ampth = 0 Then Exit Sub
            lstComMonitor.Items.Insert(0, "Matching Counts " & mc)
            popt.AmpQualify = False
            popt.RateQualify = True
            QST.SynthBoardParameters.GenerateRunSeqNew(popt)

            rateth = ThrSweep(0, DeviceObj.RateThresholdMax / v2, DeviceObj.RateThresholdMax / v2 / 50, False, "Rate Coarse Sweep")
            If rateth = 0 Then Exit Sub

            rateth = ThrSweep(rateth - 200 * DeviceObj.GetRateThresholdResolution, _
                rateth + 100 * DeviceObj.GetRateThresholdResolution, _
                DeviceObj.GetRateThresholdResolution, False, "Rate Fine Sweep", mc)
            If rateth = 0 Then Exit Sub
            ' Stores rateth/ampth to 8 places as the gain factor and writes it to the EEPROM. For
            ' example, 120/100 stores 1.2.
            DeviceObj.EE.EESetField(clsHSD500.eeFields.RateThrAmpThrGainFctr, FormatEENum((rateth / ampth), 8))
            DeviceObj.EE.EESend()
            ' The verification rate sweep gets a fresh target. The amp verification that follows
            ' reuses the count it produces, because mc is not reset again.
            mc = -1
            ' Verification sweeps the rate threshold over the window around ampth, now with the
            ' stored gain factor active.
            rt = ThrSweep(ampth - 100 * DeviceObj.GetAmpThresholdResolution, _
                ampth + 100 * DeviceObj.GetAmpThresholdResolution, _
                DeviceObj.GetRateThresholdResolution, False, "Verify Rate Fine Sweep", mc)
            lstComMonitor.Items.Insert(0, "Matching Counts Verify " & mc)
            popt.AmpQualify = True
            popt.RateQualify = False
            QST.SynthBoardParameters.GenerateRunSeqNew(popt)
            ver = ThrSweep(ampth - 100 * DeviceObj.GetAmpThresholdResolution, _
                ampth + 100 * DeviceObj.GetAmpThresholdResolution, _
                DeviceObj.GetAmpThresholdResolution, True, "Verify Amp Fine Sweep", mc)

            lstComMonitor.Items.Insert(0, "")
            lstComMonitor.Items.Insert(0, "Rate/Amp gain factor = " & DeviceObj.EE.EEGetField(clsHSD500.eeFields.RateThrAmpThrGainFctr))
            ' Percentage difference between the verified rate and amp results. For example, rt 98
            ' and ver 100 give 2.
            lstComMonitor.Items.Insert(0, "Delta (%) = " & Math.Round(100 * (1 - rt / ver), 2))

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdCalibrateRateQual")
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' Steps the amp or rate threshold from ThrFrom to ThrTo, counts popcorn events at each step,
    ''' and plots the counts. It returns the threshold where the count crosses ExactCount, found by
    ''' linear interpolation between neighbouring points. The ByRef ExactCount hands the computed
    ''' target back to the caller.
    ''' </summary>
    Private Function ThrSweep(ByRef ThrFrom As Single, ByRef ThrTo As Single, ByRef ThrInc As Single, ByRef DoAmp As Boolean, ByRef lbl As String, Optional ByRef ExactCount As Integer = -1) As Single
        Dim yvals() As Single
        Dim xvals() As Single
        Dim irni As Short
        Dim slope As Single
        Dim v2 As Single

        ThrSweep = 0
        ' The text is a percentage. For example, "50" gives 0.5.
        Dim PcMatchPercent As Single = (Val(txtMatchCountPercent.Text) * 0.01)
        v2 = DeviceObj.PreampRdxRdyGain / 1000000
        ' Point count is CInt(span/step)+1. For example, 0 to 1000 in steps of 20 gives indices 0
        ' to 50.
        ReDim yvals(CInt((ThrTo - ThrFrom) / ThrInc))
        ReDim xvals(UBound(yvals))

        For irni = 0 To UBound(yvals)
            If DoAmp Then
                DeviceObj.AmpThreshold = (ThrFrom + irni * ThrInc) * v2
                ' Records the threshold read back from the device rather than the requested one,
                ' so x reflects what the device actually applied.
                xvals(irni) = DeviceObj.AmpThreshold / v2
            Else
                DeviceObj.RateThreshold = (ThrFrom + irni * ThrInc) * v2
                xvals(irni) = DeviceObj.RateThreshold / v2
            End If
            QST.SynthBoardParameters.RunSequence(50)
            ' Waits for the sequence to finish, converting microseconds to whole milliseconds plus
            ' one. For example, 2500 µs gives CInt(3.5), which is 4 ms.
            Threading.Thread.Sleep(CInt(QST.SynthBoardParameters.SequenceTime_uS / 1000 + 1))
            yvals(irni) = DeviceObj.GetPopcornCount()
            ' Stops at the first zero count. Later entries stay 0, so the plotted curve drops to
            ' zero there.
            If yvals(irni) = 0 Then Exit For
            DeviceObj.objIF.UpdateUserProgress(irni / (UBound(yvals) + 1))
        Next irni

        PlotArray(lbl, xvals, yvals)

        If yvals(0) = 0 Then
            gUserMsgBox(lbl & " failed to detect any pulses. Check your setup and try again.", MsgBoxStyle.OkOnly, "EvteRen")
            ThrSweep = 0
            Exit Function
        End If

        ' A zero or negative ExactCount means the target is a percentage of the count at the
        ' lowest threshold. For example, 400 counts at 50% gives a target of 200.
        If ExactCount <= 0 Then ExactCount = PcMatchPercent * yvals(0)

        ' Finds the first point after index 0 whose count is below the target. If none is found,
        ' the For variable ends at UBound, so the last segment is used.
        For irni = 1 To UBound(yvals) - 1
            If yvals(irni) < ExactCount Then Exit For
        Next irni

        ' Interpolates along the segment that straddles the target. For example, x = 10 and 20
        ' with counts 100 and 40 give a slope of -1/6, so a target of 70 yields (70-100)*(-1/6)+10
        ' = 15.
        slope = (xvals(irni) - xvals(irni - 1)) / (yvals(irni) - yvals(irni - 1))
        ThrSweep = (ExactCount - yvals(irni - 1)) * slope + xvals(irni - 1)

        lstComMonitor.Items.Insert(0, lbl & " Result = " & ThrSweep)
        System.Windows.Forms.Application.DoEvents()

    End Function

    Private Sub cmdCheckAddr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheckAddr.Click
        Dim s As Short
        Dim b(0) As Byte

        b(0) = 0
        ' Probes the 7-bit I2C addresses in order and stops at the first that answers. If none
        ' answers, s ends at 128 and the box shows 80.
        For s = 0 To 127
            DeviceObj.si570.I2CDevAddr = Val(CStr(s))
            If DeviceObj.si570.PingI2C Then Exit For
        Next
        txtSlaveAddr.Text = Hex(s)

    End Sub

    Private Sub cmdDCCalCoarse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDCCalCoarse.Click
        Dim Err As String
        Dim sw As New Quasi97.CStopWatchMM
        Try
            sw.Reset()
            If chkCaptureRawData.CheckState Then
                ' Passing grfdata makes the calibration plot raw data. Passing Nothing skips
                ' plotting. An empty return string means success.
                Err = DeviceObj.CalibrateDCOffsetCoarse(CSng(txtDCCalReadTime.Text), grfdata)
            Else
                Err = DeviceObj.CalibrateDCOffsetCoarse(CSng(txtDCCalReadTime.Text), Nothing)
            End If
            If Err <> "" Then
                lstComMonitor.Items.Insert(0, Err)
            Else
                lstComMonitor.Items.Insert(0, "Coarse DC Offset Calibration OK (" & Hex(DeviceObj.Dac(clsHSD500.DACSelEnum.offs)) & ") - " & Math.Round(sw.ElapsedTimems, 3))
            End If
            ' Refreshes the DAC text only while index 2 is the selected DAC.
            If cmbDACNum.SelectedIndex = 2 Then cmbDACNum_SelectedIndexChanged(cmbDACNum, New System.EventArgs)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdCalibrateDCOffs")
        End Try
    End Sub

    Private Sub cmdDCCalFine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDCCalFine.Click
        Dim Err As String
        Dim sw As New Quasi97.CStopWatchMM
        Try
            sw.Reset()
            If chkCaptureRawData.CheckState Then
                ' Val returns 0 for blank or non-numeric text, so empty boxes send zeros to the
                ' calibration.
                Err = DeviceObj.CalibrateDCOffsetFine(Val(txtDCCalReadTime.Text), CShort(Val(txtStepMult.Text)), CShort(Val(txtCalNumPoints.Text)), grfdata)
            Else
                Err = DeviceObj.CalibrateDCOffsetFine(Val(txtDCCalReadTime.Text), CShort(Val(txtStepMult.Text)), CShort(Val(txtCalNumPoints.Text)), Nothing)
            End If
            If Err <> "" Then
                lstComMonitor.Items.Insert(0, Err)
            Else
                lstComMonitor.Items.Insert(0, "Fine DC Offset Calibration OK (" & Hex(DeviceObj.Dac(clsHSD500.DACSelEnum.offs)) & ") - " & Math.Round(sw.ElapsedTimems, 3))
            End If
            If cmbDACNum.SelectedIndex = 2 Then cmbDACNum_SelectedIndexChanged(cmbDACNum, New System.EventArgs)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdCalibrateDCOffs")
        End Try
    End Sub
    ''' <summary>
    ''' Appends xvals and yvals to the chart as a new subset with its own label and colour. The
    ''' offset sub1 * Points places the subset's block after the blocks of the earlier subsets.
    ''' Points is raised when the new array is longer than the current count.
    ''' </summary>
    Friend Sub PlotArray(ByVal label As String, ByRef xvals() As Single, ByRef yvals() As Single)
        If grfdata Is Nothing Then Exit Sub
        grfdata.PeData.Subsets += 1
        Dim sub1 As Short = CShort(grfdata.PeData.Subsets - 1)
        If grfdata.PeData.Points < UBound(xvals) + 1 Then grfdata.PeData.Points = UBound(xvals) + 1
        PEvsetEx(grfdata.PeSpecial.HObject, 2135, sub1 * grfdata.PeData.Points, UBound(xvals) + 1, xvals, 0)
        PEvsetEx(grfdata.PeSpecial.HObject, 2140, sub1 * grfdata.PeData.Points, UBound(xvals) + 1, yvals, 0)
        grfdata.PeString.SubsetLabels(sub1) = label
        grfdata.PePlot.SubsetColors(sub1) = VividColors(sub1 Mod VividColors.Length)
        grfdata.PePlot.SubsetLineTypes(sub1) = LineType.ThinSolid
        grfdata.PeData.AutoScaleData = False
        grfdata.PeLegend.SubsetsToLegend(-1) = 0
        grfdata.PeData.RandomSubsetsToGraph(-1) = 0
        grfdata.PeFunction.ReinitializeResetImage()
        ' Lets the chart repaint between sweeps while the calibration loop keeps control.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub cmdI2CCom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdI2CCom.Click
        Dim bufx(0) As Byte

        Try
            ' Reads the register whose hex address is in the text box. The indicator turns green
            ' on success and yellow on failure. Invalid hex throws, and the empty Catch swallows
            ' it, leaving the indicator unchanged.
            shpi2cSuccess.ForeColor = IIf(DeviceObj.si570.GetI2CWord(CByte("&h" & txtI2CRAddr.Text), bufx), System.Drawing.Color.Green, System.Drawing.Color.Yellow)
            txtI2CRVal.Text = Hex(bufx(0))
        Catch
        End Try
    End Sub

    Private Sub cmdI2cWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdI2cWrite.Click
        Dim bufx(0) As Byte

        Try
            bufx(0) = CByte("&h" & txtI2CWVal.Text)
            shpi2cSuccess.ForeColor = IIf(DeviceObj.si570.SetI2CWord(CByte("&h" & txtI2CWAddr.Text), bufx), System.Drawing.Color.Green, System.Drawing.Color.Yellow)
        Catch
        End Try
    End Sub

    Private Sub cmdReadDefFreq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadDefFreq.Click
        Dim v As Double
        ' The user types the frequency measured on the DCO output, with 150 offered as the
        ' default. A result of 0, from blank, non-numeric or cancelled input, abandons the update.
        v = Val(InputBox("Please enter the actual frequency MHz output from the DCO", "", 150))
        If v = 0 Then Exit Sub
        txtFxTal.Text = DeviceObj.si570.DCODetermineFXtal(v)
        DeviceObj.si570.DCOFxtal = CDbl(txtFxTal.Text)
    End Sub

    Private Sub cmdSelfTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelfTest.Click
        If DeviceObj.SelfTest Then
            lstComMonitor.Items.Insert(0, "Self-Test PASSED | " & Format(Now, "hh:mm:ss"))
        Else
            lstComMonitor.Items.Insert(0, "Self-Test FAILED | " & Format(Now, "hh:mm:ss"))
        End If

    End Sub

    Private Sub cmdSetCLKDelay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCLKDelay.Click
        DeviceObj.CLKDelay = Val(txtsetclockdelay.Text)
    End Sub

    Private Sub cmdSetDAC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetDAC.Click
        ' With HexNumber, Short.Parse reads values from 8000 to FFFF as negative two's-complement
        ' numbers. Longer input throws OverflowException, which this handler does not catch.
        DeviceObj.Dac(cmbDACNum.SelectedIndex) = Short.Parse(txtSetDAC.Text, Globalization.NumberStyles.HexNumber)
    End Sub

    Private Sub cmdSetFreq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetFreq.Click

        DeviceObj.si570.Frequency = Val(txtSetF.Text)
        ' Displays the frequency read back from the part after setting, rounded to 3 decimals.
        txtSetF.Text = Math.Round(DeviceObj.si570.Frequency, 3)

    End Sub

    Private Sub cmdSetSampleRate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetSampleRate.Click
        DeviceObj.SamplingRate = Val(txtSetSamplingRate.Text)
    End Sub
    Private Sub frmPopcorn2Diag_FormClosing(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Removes the delegate so the device stops writing into this form's list after it closes.
        DeviceObj.NotifyCOMM = Nothing
    End Sub

    ''' <summary>
    ''' Builds the title from the device name, slot number and interface tag, and resets the chart
    ''' to one zero point. It then wires the register and EEPROM controls and loads the device's
    ''' current settings into the controls.
    ''' </summary>
    Private Sub frmPopcorn2Diag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            Me.Text = DeviceObj.DeviceName(0) & "[" & DeviceObj.SlotNumber.ToString & "]" & "   <" & DeviceObj.objIF.TAG & ">"
            grfdata.PeString.SubTitle = ""
            grfdata.PeString.YAxisLabel = ""
            grfdata.PeString.XAxisLabel = ""
            grfdata.PeString.MainTitle = ""
            grfdata.PeUserInterface.Allow.Customization = True
            grfdata.PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            grfdata.PeData.Points = 1
            grfdata.PeData.Subsets = 1
            grfdata.PeData.Y(0, 0) = 0
            grfdata.PeData.X(0, 0) = 0

            grfdata.PePlot.Method = SGraphPlottingMethod.PointsPlusLine
            grfdata.PePlot.PointSize = PointSize.Micro

            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj
            reg.DoNotAddBaseAddr = True

            reg.InitControl()

            ee.ColEEPROMS = DeviceObj.EEPROMS
            ee.RefreshEEPROM()

            ' Setting SelectedIndex raises the combo's change handler, which writes the same value
            ' straight back to the device.
            cmbStatCalc.SelectedIndex = DeviceObj.StatCalcOverride
            txtsetclockdelay.Text = DeviceObj.CLKDelay
            ' Selecting DAC 0 raises cmbDACNum_SelectedIndexChanged, which fills txtSetDAC with
            ' that DAC's value.
            cmbDACNum.SelectedIndex = 0
            txtFxTal.Text = DeviceObj.si570.DCOFxtal
            txtSetSamplingRate.Text = DeviceObj.SamplingRate
            txtFPGARev.Text = Hex(DeviceObj.GetFPGARev)
            txtAdjOffsetGain.Text = DeviceObj.DCOffsetCorrection
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Form_Load")
        End Try
    End Sub


    Private Sub lstComMonitor_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstComMonitor.DoubleClick
        If gUserMsgBox("Are you sure you want to clear this log?", MsgBoxStyle.YesNo, "EvteRen") = MsgBoxResult.Yes Then
            lstComMonitor.Items.Clear()
        End If
    End Sub

    Private Sub txtAdjOffsetGain_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdjOffsetGain.Validated
        ' Committed on Validated. Val turns non-numeric text into 0.
        DeviceObj.DCOffsetCorrection = Val(txtAdjOffsetGain.Text)

    End Sub

    Private Sub txtFxTal_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtFxTal.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        ' Enter commits the crystal frequency immediately. CDbl throws on non-numeric text, and
        ' nothing here catches it.
        If (eventArgs.KeyCode = System.Windows.Forms.Keys.Return) Then
            DeviceObj.si570.DCOFxtal = CDbl(txtFxTal.Text)
        End If
    End Sub

    Private Sub txtFxTal_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFxTal.Validated
        DeviceObj.si570.DCOFxtal = CDbl(txtFxTal.Text)
    End Sub

    Private Sub txtSlaveAddr_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSlaveAddr.KeyUp
        Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
        If (eventArgs.KeyCode = System.Windows.Forms.Keys.Return) Then
            ' Enter reuses the lost-focus handler so both commit paths parse the address the same
            ' way.
            txtSlaveAddr_lostFocus(txtSlaveAddr, eventArgs)
        End If
    End Sub

    Private Sub txtSlaveAddr_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSlaveAddr.LostFocus
        Dim a As UShort
        ' Invalid hex leaves the current device address unchanged, without any message.
        If UShort.TryParse(txtSlaveAddr.Text, Globalization.NumberStyles.HexNumber, Nothing, a) Then DeviceObj.si570.I2CDevAddr = a
    End Sub

    Private Sub btnCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapture.Click
        Try
            Dim wvfmy() As Single = Nothing
            Dim wvfmx() As Single = Nothing
            Dim datidx(,) As Integer = Nothing
            Dim ptsperev As Integer
            DeviceObj.PocketPopTest.DelayDuration = 0
            DeviceObj.PocketPopTest.ReadDuration = 10
            DeviceObj.PocketPopTest.AcquireDuringDelay = True
            ' Captures one read window with no delay period on the device's own PocketPopTest
            ' settings. The waveform arrays come back flattened, with ptsperev points per event.
            DeviceObj.CaptureWaveformNewTSafe(wvfmx, wvfmy, datidx, ptsperev, 0, DeviceObj.PocketPopTest)
            Dim g As Integer = 0
            ' Each index of datidx's second dimension is one event. Its points are taken
            ' consecutively from the flat arrays using the running index g.
            For r As Integer = 0 To UBound(datidx, 2)
                Dim yvals(ptsperev - 1) As Single
                Dim xvals(ptsperev - 1) As Single
                Dim c As Integer
                For c = 0 To ptsperev - 1
                    yvals(c) = wvfmx(g)
                    xvals(c) = wvfmy(g)
                    g += 1
                Next
                ' The wvfmx values are passed as PlotResult's first array and the wvfmy values as
                ' its second.
                DeviceObj.PlotResult(grfdata, "Capture", yvals, xvals)
            Next
            grfdata.Invalidate()
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnCapture")
        End Try
    End Sub

    Private Sub btnCaptureStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCaptureStats.Click
        Try
            Dim sts(,) As Double = Nothing
            DeviceObj.CaptureStats(sts, False)
            ' One chart point per row of sts. Rows are numbered from 1 on x, and column 4 of each
            ' row is plotted on y.
            Dim xvals(UBound(sts, 1)) As Single
            Dim yvals(UBound(xvals)) As Single
            Dim r As Integer
            For r = 0 To UBound(sts, 1)
                xvals(r) = r + 1
                yvals(r) = sts(r, 4)
            Next
            DeviceObj.PlotResult(grfdata, "Capture", xvals, yvals)
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "btnCapture")
        End Try
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ' Resets the chart to one subset with one zero point, so the next PlotArray call adds its
        ' data as subset 1.
        grfdata.PeData.Points = 1
        grfdata.PeData.Subsets = 1
        grfdata.PeData.X(0, 0) = 0
        grfdata.PeData.Y(0, 0) = 0
        grfdata.PeFunction.ReinitializeResetImage()
        grfdata.Invalidate()
    End Sub
End Class

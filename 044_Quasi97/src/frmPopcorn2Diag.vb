' Provides a diagnostic window for the Popcorn2 hardware. Most controls pass a typed or selected
' value straight to the shared Popcrn2 or Popcrn objects and show the value read back. Results go
' into lstComMonitor, newest entry first. The rate-qualify calibration runs several threshold
' sweeps through ThrSweep, which plots each sweep as a new chart series through PlotArray. When
' the user closes the window it is hidden instead of closed, so its state is kept for the next
' time it is shown.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Public Class frmPopcorn2Diag
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed as the module prefix to every ExceptionHandler call in this form.
    ''' </summary>
    Private Const ErrModID As String = "frmPopcorn2Diag: "
    Public UserName As String = ""
    Public Setup As Short = 1
    Public TestID As String
    Public RefreshLogHeader As Boolean
    ''' <summary>
    ''' Eight plot colors; PlotArray picks one by series index modulo the array length, so series 8
    ''' gets the same color as series 0.
    ''' </summary>
    Private VividColors(7) As System.Drawing.Color
    Public FeatureVector As Long

    ''' <summary>
    ''' Holds the value of the TestNotAvailable property.
    ''' </summary>
    Private _TestNotAvailable As Boolean

    ''' <summary>
    ''' Always returns False, whatever key is given.
    ''' </summary>
    Public Overridable Function TestActionPending(ByRef TestUniqueKey As String) As Boolean
        Return False
    End Function

    Public ReadOnly Property TestForm() As Object
        Get
            Return Me
        End Get
    End Property

    Public Property TestNotAvailable() As Boolean
        Get
            Return _TestNotAvailable
        End Get
        Set(ByVal Value As Boolean)
            _TestNotAvailable = Value
        End Set
    End Property

    Public Sub QuasiTestsUpdated(ByRef TestUniqueKey As String, ByRef Substitute As String)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set after InitializeComponent, so the designer code cannot overwrite it.
        TestID = "Popcorn Diag"

        ' In the rate calibration the chart is reset to one series, so the first sweep becomes
        ' series 1 and is drawn in color 1, not color 0.
        VividColors(0) = System.Drawing.Color.Blue
        VividColors(1) = System.Drawing.Color.FromArgb(&H0, &H88, &H0)
        VividColors(2) = System.Drawing.Color.FromArgb(&HCC, &H0, &H0)
        VividColors(3) = System.Drawing.Color.FromArgb(&HEE, &H88, &H0)
        VividColors(4) = System.Drawing.Color.FromArgb(&H0, &H88, &H88)
        VividColors(5) = System.Drawing.Color.FromArgb(&HCC, &H0, &H88)
        VividColors(6) = System.Drawing.Color.FromArgb(&HF, &HFF, 0) 'GREEN
        VividColors(7) = System.Drawing.Color.Black

    End Sub

    Private Sub cmbGain_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbGain.SelectedIndexChanged
        ' An index of -1 means nothing is selected; skipping it keeps -1 out of GainSelect.
        If cmbGain.SelectedIndex = -1 Then Exit Sub
        Popcrn.GainSelect = cmbGain.SelectedIndex
    End Sub

    Private Sub btnLoadAltera_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLoadAltera.Click
        ' An empty path is ignored; any other text is passed to Altera.Load unchecked.
        If txtAlteraFilePath.Text <> "" Then Altera.Load(txtAlteraFilePath.Text)
    End Sub

    Private Sub chkMonitorSCom_checkedchanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMonitorSCom.CheckedChanged
        ' Gives the form's log list to Popcrn2 while the box is checked. FormClosing also sets it
        ' to Nothing when the form really closes.
        If chkMonitorSCom.Checked Then
            Popcrn2.lstMonitor = lstComMonitor
        Else
            Popcrn2.lstMonitor = Nothing
        End If
    End Sub


    Private Sub cmbDACNum_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDACNum.SelectedIndexChanged
        ' Shows the selected DAC channel's current value in hex. Other handlers call this directly
        ' to refresh the box after a DAC changes.
        txtSetDAC.Text = Popcrn2.DAC(cmbDACNum.SelectedIndex).ToString("X")
    End Sub

    Private Sub cmbLFCutOFF_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbLFCutoff.SelectedIndexChanged
        ' The combo index is used as the setting itself, so the item order must match the value
        ' order Popcrn2 expects.
        Popcrn2.LFCutoff = cmbLFCutoff.SelectedIndex
    End Sub

    Private Sub cmbStatCalc_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbStatCalc.SelectedIndexChanged
        Popcrn2.StatCalcOverride = cmbStatCalc.SelectedIndex
    End Sub

    Private Sub cmdAddStress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddStress.Click
        Popcrn2.AddCLKDelayStress()
    End Sub

    Private Sub cmdAdjustOffset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdjustOffset.Click
        Popcrn2.AdjustOffset(10.0F)
        txtAdjOffsetGain.Text = Popcrn2.DCOffsetCorrection
        ' Refreshes txtSetDAC so it shows the selected DAC channel's value after the adjustment.
        cmbDACNum_SelectedIndexChanged(cmbDACNum, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Runs the calibration in order: coarse and fine amp sweeps, coarse and fine rate sweeps, then
    ''' stores the rate/amp ratio. A verify rate sweep and a verify amp sweep follow. A sweep that
    ''' returns 0 ends the calibration at once.
    ''' </summary>
    Private Sub cmdCalibrateRateQual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateRateQual.Click
        Dim tempThreshInfo As New clsPopTest
        Try
            ' If the user cancels, the sub exits before anything changes in the device settings.
            If RootMsgBox("Please connect pulsewave generator and click ok", VB.MsgBoxStyle.OkCancel Or VB.MsgBoxStyle.DefaultButton1, "Quasi97") = Windows.Forms.DialogResult.Cancel Then Exit Sub
            With Popcrn.popEE
                ' Sets field 16 to 1 before any sweep; the measured rate/amp ratio replaces it
                ' after the fine rate sweep.
                .EESetField(16, "1")
            End With
            Popcrn.GainSelect = 1
            tempThreshInfo.AcquireDuringDelay = True
            tempThreshInfo.AmpQualify = True
            tempThreshInfo.RateQualify = False
            tempThreshInfo.CycleDelayDuration = 0 ' samples
            tempThreshInfo.Cycles = 50
            tempThreshInfo.DelayDuration = 10
            tempThreshInfo.ReadDuration = 10 'pwidth
            tempThreshInfo.WriteDuration = 10 'pwidth
            tempThreshInfo.DigitizePulse = False
            tempThreshInfo.MultiEventsPerCycle = True
            tempThreshInfo.NoWrite = True
            ' Resets the chart to one single-point series, so each later PlotArray call adds its
            ' sweep as a new series after it.
            With grfdata
                .PeData.Subsets = 1
                .PeData.Points = 1
                .PeData.Y(0, 0) = 0
                .PeData.NullDataValue = 10000000.0
                .PeFunction.ReinitializeResetImage()
                .PeData.Points = 300
            End With
            Dim ampCounts, rateCounts As Single
            Dim ampVoltsRange As Single
            Dim templong As Integer
            ' Turns the sweep's x units into threshold values. For example, a gain of 250 gives
            ' 0.00025, so x = 4000 sets a threshold of 1.
            ampVoltsRange = (Popcrn.PreampRdxRdyGain / 10 ^ 6)
            Synth.GenerateRunSeqNew(tempThreshInfo)
            grfdata.PeData.X(0, 0) = 0
            grfdata.PeGrid.Configure.ManualScaleControlX = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            grfdata.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.None
            ' The coarse range is split into 50 steps, so ThrSweep takes 51 samples from 0 to the
            ' maximum.
            ampCounts = ThrSweep(0, Popcrn.AmpThresholdMax / (ampVoltsRange), Popcrn.AmpThresholdMax / ampVoltsRange / 50, True, "Amp Coarse Sweep")
            If ampCounts = 0 Then Exit Sub
            ' A value of -1 makes ThrSweep compute the target count from the match percentage and
            ' write it back here through the ByRef argument.
            templong = -1
            ' Fine window from 200 resolution steps below the coarse result to 100 steps above it,
            ' giving 301 samples. It fills templong with the target count used by the later rate
            ' sweep.
            ampCounts = ThrSweep(ampCounts - 200 * Popcrn.GetAmpThresholdResolution, ampCounts + 100 * Popcrn.GetAmpThresholdResolution, Popcrn.GetAmpThresholdResolution, True, "Amp Fine Sweep", templong)
            If ampCounts = 0 Then Exit Sub
            lstComMonitor.Items.Insert(0, "Matching Counts " & CStr(templong))
            tempThreshInfo.AmpQualify = False
            tempThreshInfo.RateQualify = True
            Synth.GenerateRunSeqNew(tempThreshInfo)
            'Do Rate Coarse Sweep
            rateCounts = ThrSweep(0, Popcrn.RateThresholdMax / (ampVoltsRange), Popcrn.RateThresholdMax / ampVoltsRange / 50, False, "Rate Coarse Sweep")
            If rateCounts = 0 Then Exit Sub
            ' Do Rate fine Sweep

            rateCounts = ThrSweep(rateCounts - 200 * Popcrn.GetRateThresholdResolution, rateCounts + 100 * Popcrn.GetRateThresholdResolution, Popcrn.GetRateThresholdResolution, False, "Rate Fine Sweep", templong)
            If rateCounts = 0 Then Exit Sub

            With Popcrn.popEE
                ' Stores rate/amp as an 8-digit value in field 16 and sends it to the device.
                .EESetField(16, FormatEENum((rateCounts / ampCounts), 8))
            End With
            Popcrn.popEE.EESend(False)

            ' Reset so the verify sweep works out a fresh target count.
            templong = -1
            ' Centred on the amp result but stepped by the rate resolution. Its result is compared
            ' with ampCounts below to give Delta.
            rateCounts = ThrSweep(ampCounts - 100 * Popcrn.GetAmpThresholdResolution, ampCounts + 100 * Popcrn.GetAmpThresholdResolution, Popcrn.GetRateThresholdResolution, False, "Verify Rate Fine Sweep", templong)
            lstComMonitor.Items.Insert(0, "Matching Counts Verify " & CStr(templong))
            tempThreshInfo.AmpQualify = True
            tempThreshInfo.RateQualify = False
            Synth.GenerateRunSeqNew(tempThreshInfo)
            ' Reuses the target count from the verify rate sweep, so both verify results refer to
            ' the same count.
            ampCounts = ThrSweep(ampCounts - 100 * Popcrn.GetAmpThresholdResolution, ampCounts + 100 * Popcrn.GetAmpThresholdResolution, Popcrn.GetAmpThresholdResolution, True, "Verify Amp Fine Sweep", templong)
            lstComMonitor.Items.Insert(0, "")

            lstComMonitor.Items.Insert(0, "Rate/Amp gain factor = " & Popcrn.popEE.EEGetField(16))
            ' For example, rateCounts 980 and ampCounts 1000 give 100 * (1 - 0.98) = 2.
            lstComMonitor.Items.Insert(0, "Delta (%) = " & CStr(System.Math.Round(100 * (1 - rateCounts / ampCounts), 2)))
            Exit Sub
        Catch ex As Exception
            ExceptionHandler("cmdCalibrateRateQual", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Steps a threshold across a range and records the event count at each step. It finds where
    ''' the count falls below a target, then interpolates linearly between the two samples around
    ''' that point. It returns 0 when the first step counts nothing. Only ExactCount among the ByRef
    ''' arguments is written.
    ''' </summary>
    Private Function ThrSweep(ByRef ThrFrom As Single, ByRef ThrTo As Single, ByRef ThrInc As Single, ByRef DoAmp As Boolean, ByRef lbl As String, Optional ByRef ExactCount As Integer = -1) As Single
        Dim frac As Single
        Dim xvals(), yvals() As Single
        Dim i As Short
        Dim ampVoltsRange As Single
        Dim targetCountPerCent As Single

        ' The match percentage is taken as a fraction; 50 in the box gives 0.5.
        targetCountPerCent = 0.01 * myCDbl(txtMatchCountPercent.Text)
        ampVoltsRange = (Popcrn.PreampRdxRdyGain / 10 ^ 6)
        ' Sample count is CInt(range / step) + 1; for example, 0 to 100 in steps of 2 gives upper
        ' bound 50, which is 51 samples.
        ReDim yvals(CInt((ThrTo - ThrFrom) / ThrInc))
        ReDim xvals(UBound(yvals))
        For i = 0 To UBound(yvals)
            If DoAmp Then
                Popcrn.AmpThreshold = (ThrFrom + i * ThrInc) * ampVoltsRange
                ' x stores the threshold read back from the property, not the requested value.
                xvals(i) = Popcrn.AmpThreshold / ampVoltsRange
            Else
                Popcrn.RateThreshold = (ThrFrom + i * ThrInc) * ampVoltsRange
                xvals(i) = Popcrn.RateThreshold / ampVoltsRange
            End If
            ' Runs the sequence, waits the sequence time plus 1000 more units, then reads the
            ' count collected.
            Synth.RunSequence(50)
            CurHdw.Hdelay(CInt(Synth.SequenceTime_uS + 1000))
            yvals(i) = Popcrn.GetPopcornCount
            ' A zero count ends the sweep early; the remaining samples stay 0 and are plotted as
            ' they are.
            If yvals(i) = 0 Then Exit For
            gStatus.Progress = i / (UBound(yvals) + 1)
        Next
        PlotArray(lbl, xvals, yvals)

        ' No events at the first threshold means the setup is not producing pulses, so 0 signals
        ' failure to the caller.
        If yvals(0) = 0 Then
            RootMsgBox(lbl & " failed to detect any pulses. Check your setup and try again.", VB.MsgBoxStyle.OkOnly, "Quasi97")
            ThrSweep = 0
            Exit Function
        End If
        ' For example, a first count of 2000 at 50 percent gives a target of 1000, which the
        ' caller can reuse.
        If ExactCount <= 0 Then ExactCount = CInt(targetCountPerCent * yvals(0))

        ' Finds the first sample below the target. If none is below, i ends one past the loop
        ' bound and the last two samples are used.
        For i = 1 To UBound(yvals) - 1
            If yvals(i) < ExactCount Then Exit For
        Next

        ' Example: x from 10 to 12 with counts 1200 to 800 and target 1000 gives frac = 2 / -400 =
        ' -0.005 and a result of (1000 - 1200) * -0.005 + 10 = 11.
        frac = (xvals(i) - xvals(i - 1)) / (yvals(i) - yvals(i - 1))
        ThrSweep = (ExactCount - yvals(i - 1)) * frac + xvals(i - 1)
        lstComMonitor.Items.Insert(0, lbl & " Result = " & ThrSweep)
        ' Lets the log entry and chart redraw between sweeps of the long calibration.
        System.Windows.Forms.Application.DoEvents()
    End Function

    Private Sub cmdCheckAddr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCheckAddr.Click
        Dim ReadByte() As Byte = {CByte(0)}
        Dim j As Short
        ' Tries each 7-bit address and stops at the first that answers. If none answers, j ends at
        ' 128, the box shows 80, and Popcrn2 keeps address 127.
        For j = 0 To 127
            Popcrn2.I2CDevAddr = myCDbl(CStr(j))
            If Popcrn2.PingI2C Then Exit For
        Next
        txtSlaveAddr.Text = j.ToString("X")
    End Sub
    Private Sub cmdDCCalCoarse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDCCalCoarse.Click
        Dim S As String
        Dim SW As New CStopWatchMM
        Try
            SW.Reset()
            ' Raw data is drawn on the chart only when the capture box is checked. An empty return
            ' string means success; any other text is logged as is.
            If chkCaptureRawData.CheckState <> CheckState.Unchecked Then
                S = Popcrn2.CalibrateDCOffsetCoarse(CSng(txtDCCalReadTime.Text), grfdata)
            Else
                S = Popcrn2.CalibrateDCOffsetCoarse(CSng(txtDCCalReadTime.Text), Nothing)
            End If

            If S <> "" Then
                lstComMonitor.Items.Insert(0, S)
            Else
                lstComMonitor.Items.Insert(0, "Coarse DC Offset Calibration OK (" & Popcrn2.DAC(clsPopcorn2.DACSelEnum.offs).ToString("X") & ") - " & CStr(System.Math.Round(SW.ElapsedTimems, 3)))
            End If

            ' Refreshes the DAC box only when the offset DAC is the one shown.
            If cmbDACNum.SelectedIndex = clsPopcorn2.DACSelEnum.offs Then cmbDACNum_SelectedIndexChanged(cmbDACNum, New System.EventArgs)
            Exit Sub
        Catch ex As Exception
            ExceptionHandler("cmdCalibrateDCOffs", ex, ErrModID)
        End Try
    End Sub
    Private Sub cmdDCCalFine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDCCalFine.Click
        Dim S As String
        Dim SW As New CStopWatchMM
        Try
            SW.Reset()
            If chkCaptureRawData.CheckState <> CheckState.Unchecked Then
                ' Uses the read time, step multiplier and point count from the form, with the same
                ' chart and success rules as the coarse calibration.
                S = Popcrn2.CalibrateDCOffsetFine(myCDbl(txtDCCalReadTime.Text), myCDbl(txtStepMult.Text), myCDbl(txtCalNumPoints.Text), grfdata)
            Else
                S = Popcrn2.CalibrateDCOffsetFine(myCDbl(txtDCCalReadTime.Text), myCDbl(txtStepMult.Text), myCDbl(txtCalNumPoints.Text), Nothing)
            End If

            If S <> "" Then
                lstComMonitor.Items.Insert(0, S)
            Else
                lstComMonitor.Items.Insert(0, "Fine DC Offset Calibration OK (" & Popcrn2.DAC(clsPopcorn2.DACSelEnum.offs).ToString("X") & ") - " & CStr(System.Math.Round(SW.ElapsedTimems, 3)))
            End If

            If cmbDACNum.SelectedIndex = clsPopcorn2.DACSelEnum.offs Then cmbDACNum_SelectedIndexChanged(cmbDACNum, New System.EventArgs)
            Exit Sub
        Catch ex As Exception
            ExceptionHandler("cmdCalibrateDCOffs", ex, ErrModID)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a series to the chart and grows the point count to fit the longest array. It copies x
    ''' and y into the block starting at series index times the point count, then sets the series
    ''' label, color and thin line. It does nothing when the chart is absent.
    ''' </summary>
    Friend Sub PlotArray(ByVal label As String, ByRef xvals() As Single, ByRef yvals() As Single)
        Dim subs As Short
        If Not grfdata Is Nothing Then
            With grfdata
                .PeData.Subsets = .PeData.Subsets + 1
                subs = .PeData.Subsets - 1
                If .PeData.Points < UBound(xvals) + 1 Then .PeData.Points = UBound(xvals) + 1
                Gigasoft.ProEssentials.Api.PEvsetEx(.PeSpecial.HObject, 2135, subs * grfdata.PeData.Points, UBound(xvals) + 1, xvals, 0)
                Gigasoft.ProEssentials.Api.PEvsetEx(.PeSpecial.HObject, 2140, subs * grfdata.PeData.Points, UBound(xvals) + 1, yvals, 0)
                .PeString.SubsetLabels(subs) = label
                .PePlot.SubsetColors(subs) = VividColors(subs Mod VividColors.Length)
                .PePlot.SubsetLineTypes(subs) = Gigasoft.ProEssentials.Enums.LineType.ThinSolid
                ' Turns autoscaling off so later series do not rescale the sweeps already drawn.
                .PeData.AutoScaleData = False
                .PeLegend.SubsetsToLegend(-1) = 0
                .PeData.RandomSubsetsToGraph(-1) = 0
                .PeFunction.ReinitializeResetImage()
                System.Windows.Forms.Application.DoEvents()
            End With
        End If
    End Sub

    Private Sub cmdI2CCom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdI2CCom.Click
        Dim ReadByte(0) As Byte
        Try
            ' Reads one byte from the hex register address. The indicator turns green when the
            ' read reports success and yellow otherwise. Any exception, such as bad hex, leaves
            ' the display unchanged.
            shpi2cSuccess.ForeColor = VB.IIf(Popcrn2.GetI2CWord(Byte.Parse(txtI2CRAddr.Text, Globalization.NumberStyles.HexNumber), ReadByte), System.Drawing.Color.Green, System.Drawing.Color.Yellow)
            txtI2CRVal.Text = ReadByte(0).ToString("X")
        Catch
            'IGNORE PARSE ERRORS
        End Try
    End Sub
    Private Sub cmdI2cWrite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdI2cWrite.Click
        Dim ReadByte(0) As Byte
        Try
            ' Both the value and the address must parse as hex bytes (00-FF) before the write is
            ' attempted.
            ReadByte(0) = Byte.Parse(txtI2CWVal.Text, Globalization.NumberStyles.HexNumber)

            shpi2cSuccess.ForeColor = VB.IIf(Popcrn2.SetI2CWord(Byte.Parse(txtI2CWAddr.Text, Globalization.NumberStyles.HexNumber), ReadByte), System.Drawing.Color.Green, System.Drawing.Color.Yellow)
        Catch
            'Ignore parse errors
        End Try
    End Sub
    Private Sub cmdReadDefFreq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReadDefFreq.Click
        Dim ExpF As Double
        ' Asks for the measured output frequency, with 150 as the default. The crystal frequency
        ' worked out from it is shown and then sent back to Popcrn2.
        ExpF = myCDbl(InputBox("Please enter the actual frequency MHz output from the DCO", , 150))
        txtFxTal.Text = (Popcrn2.DCODetermineFXtal(ExpF))
        Popcrn2.DCOFxtal = txtFxTal.Text
    End Sub

    Private Sub cmdSelfTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelfTest.Click
        If Popcrn2.SelfTest() Then
            ' Each result is logged with the time, so runs can be told apart.
            lstComMonitor.Items.Insert(0, "Self-Test PASSED | " & VB.Format(VB.Now, "HH:mm:ss"))
        Else
            lstComMonitor.Items.Insert(0, "Self-Test FAILED | " & VB.Format(VB.Now, "HH:mm:ss"))
        End If
    End Sub
    Private Sub cmdSetCLKDelay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetCLKDelay.Click
        Popcrn2.CLKDelay = CShort(myCDbl(txtsetclockdelay.Text))
    End Sub
    Private Sub cmdSetDAC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetDAC.Click
        Dim dacVal As Short
        ' Text that is not hex is ignored and leaves the DAC unchanged.
        If Short.TryParse(txtSetDAC.Text, Globalization.NumberStyles.HexNumber, Nothing, dacVal) Then Popcrn2.DAC(cmbDACNum.SelectedIndex) = dacVal
    End Sub
    Private Sub cmdSetFreq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetFreq.Click
        Popcrn2.DCOFreq = myCDbl(txtSetF.Text)
        ' Shows the frequency read back, rounded to 3 decimals, instead of the value typed.
        txtSetF.Text = System.Math.Round(Popcrn2.DCOFreq, 3)
    End Sub
    Private Sub cmdSetSampleRate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetSampleRate.Click
        Popcrn2.SamplingRate = CSng(myCDbl(txtSetSamplingRate.Text))
    End Sub
    Private Sub frmPopcorn2Diag_FormClosing(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stops the repeat timer and unregisters the form as the current test form before the
        ' close is handled.
        tmrRerunSelftest.Enabled = False

        If gModMain.CurTestNet Is Me Then
            gModMain.CurTestNet = Nothing
        End If

        ' A user close only hides the form and cancels the close. Only other close reasons reach
        ' the line that detaches the log list.
        If e.CloseReason = Windows.Forms.CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
            Exit Sub
        End If
        Popcrn2.lstMonitor = Nothing
    End Sub
    Private Sub frmPopcorn2Diag_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            ' Fills the client area, then clears the chart titles.
            Left = 0 : Top = 0
            Width = gModMain.ClientWidth
            Height = gModMain.ClientHeight
            'Setup Chart
            grfdata.PeString.SubTitle = ""
            grfdata.PeString.YAxisLabel = ""
            grfdata.PeString.XAxisLabel = ""
            grfdata.PeString.MainTitle = ""
            grfdata.PeUserInterface.Allow.Customization = True
            'Setup Combos

            cmbStatCalc.SelectedIndex = Popcrn2.StatCalcOverride
            txtsetclockdelay.Text = CStr(Popcrn2.CLKDelay)
            cmbDACNum.SelectedIndex = 0
            txtFxTal.Text = Popcrn2.DCOFxtal
            txtSetSamplingRate.Text = Popcrn2.SamplingRate
            txtFPGARev.Text = Popcrn2.GetFPGARev.ToString("X")
            txtAdjOffsetGain.Text = Popcrn2.DCOffsetCorrection
        Catch ex As Exception
            ExceptionHandler("Form_Load", ex, ErrModID)
        End Try
    End Sub
    Private Sub lstComMonitor_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstComMonitor.DoubleClick
        ' Clearing the log needs a confirmation here; the menu item below clears it without
        ' asking.
        If RootMsgBox("Are you sure you want to clear this log?", VB.MsgBoxStyle.YesNo Or VB.MsgBoxStyle.DefaultButton1, "Quasi97") = Windows.Forms.DialogResult.Yes Then
            lstComMonitor.Items.Clear()
        End If
    End Sub
    Private Sub txtAdjOffsetGain_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAdjOffsetGain.Validated
        ' Saved when the box is validated, so the value is applied when focus leaves it.
        Popcrn2.DCOffsetCorrection = CSng(myCDbl(txtAdjOffsetGain.Text))
    End Sub
    Private Sub txtFxTal_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtFxTal.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Enter saves the value at once; the Validated handler below also saves it when focus
        ' leaves.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            Popcrn2.DCOFxtal = txtFxTal.Text
        End If
    End Sub
    Private Sub txtFxTal_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFxTal.Validated
        Popcrn2.DCOFxtal = txtFxTal.Text
    End Sub
    Private Sub txtSlaveAddr_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSlaveAddr.KeyUp
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' Short.Parse throws on text that is not hex, while the LostFocus handler below skips
            ' such text.
            Popcrn2.I2CDevAddr = Short.Parse(txtSlaveAddr.Text, Globalization.NumberStyles.HexNumber)
        End If
    End Sub
    Private Sub txtSlaveAddr_lostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSlaveAddr.LostFocus
        Dim addrVal As Short
        If Short.TryParse(txtSlaveAddr.Text, Globalization.NumberStyles.HexNumber, Nothing, addrVal) Then Popcrn2.I2CDevAddr = addrVal
    End Sub


    Private Sub chkRepeatSelfDiag_CheckedChanged(sender As Object, e As EventArgs) Handles chkRepeatSelfDiag.CheckedChanged
        ' The checkbox alone starts and stops repeated self-tests.
        tmrRerunSelftest.Enabled = chkRepeatSelfDiag.Checked
    End Sub

    Private Sub tmrRerunSelftest_Tick(sender As Object, e As EventArgs) Handles tmrRerunSelftest.Tick
        ' The timer is off during the test so ticks cannot overlap. It is turned back on only
        ' after a pass.
        tmrRerunSelftest.Enabled = False
        ' The log is cleared each run, so only the latest result is shown.
        lstComMonitor.Items.Clear()
        If Popcrn2.SelfTest() Then
            lstComMonitor.Items.Insert(0, "Self-Test PASSED | " & VB.Format(VB.Now, "HH:mm:ss"))
            tmrRerunSelftest.Enabled = True
        Else
            lstComMonitor.Items.Insert(0, "Self-Test FAILED | " & VB.Format(VB.Now, "HH:mm:ss"))
            ' A failure unchecks the box, which keeps the timer off through its change handler, so
            ' repeats stop at the first failure.
            chkRepeatSelfDiag.Checked = False
        End If
    End Sub

    Private Sub lstComMonitor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstComMonitor.SelectedIndexChanged

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim finalstring As New Text.StringBuilder()
        ' The log stores the newest entry first, so reading backwards copies it oldest first.
        For i As Integer = lstComMonitor.Items.Count - 1 To 0 Step -1
            finalstring.Append(lstComMonitor.Items(i).ToString() & vbNewLine)
        Next
        ' The clipboard is cleared even when the log is empty, leaving it empty.
        Clipboard.Clear()
        If finalstring.Length > 0 Then Clipboard.SetText(finalstring.ToString())
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        lstComMonitor.Items.Clear()
    End Sub
End Class

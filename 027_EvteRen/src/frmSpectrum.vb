' Drives a spectrum-measuring device from one form and plots its traces on two ProEssentials
' graphs. The check boxes and combo boxes write the device's settings, and the DAC buttons program
' its channels. Frequency calibration and the Start loop fill the shared
' XVals/YVals/YValsBON/YValsBOFF arrays, which PlotResult, AddSubset and the EQNBW step then read.
' SubsOffs picks which subset slot the next plot fills. mvarAbort and formclosed_Renamed let the
' Abort button and form closing end a running Start loop. DeviceObj must be set before Load,
' because Load and most handlers use it without checking it.
Option Strict Off
Option Explicit On
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports System.IO

Partial Friend Class frmSpectrum
    Implements frmMain.subForm


    ''' <summary>
    ''' Device behind every control. It is also exposed as Dev through the subForm interface. Only
    ''' chkUseFreqCal checks it for Nothing.
    ''' </summary>
    Public DeviceObj As clsSpectrum
    Const ErrModID As String = "frmSpectrum: "

    ''' <summary>
    ''' Frequencies of the last trace. AddSubset and EQNBW divide them by 1000. All four arrays are
    ''' always resized together to the same upper bound.
    ''' </summary>
    Dim XVals() As Single
    ''' <summary>
    ''' Values plotted on the delta graph.
    ''' </summary>
    Dim YVals() As Single
    ''' <summary>
    ''' BiasON values: the solid line of each pair on the main graph, and also the data used by
    ''' AddSubset and EQNBW.
    ''' </summary>
    Dim YValsBON() As Single
    ''' <summary>
    ''' BiasOFF values: the dashed line of each pair on the main graph.
    ''' </summary>
    Dim YValsBOFF() As Single


    ''' <summary>
    ''' Set by Abort, by form closing, by a failed trace or by reaching the averaging count. The
    ''' Start loop and its wait loop poll it.
    ''' </summary>
    Private mvarAbort As Boolean
    ''' <summary>
    ''' Set when the form closes, so the end of cmdStart leaves the device's freeze range and the
    ''' controls alone once the form is gone.
    ''' </summary>
    Private formclosed_Renamed As Boolean


    ''' <summary>
    ''' Number of subset slots kept so far. PlotResult draws into slot SubsOffs+1, AddSubset moves
    ''' it on by one so the next trace gets a new slot, and Reset sets it back to 0.
    ''' </summary>
    Private SubsOffs As Short

    ''' <summary>
    ''' Five colours, filled in Load. Subset slots cycle through them, so slot 6 reuses the first
    ''' colour.
    ''' </summary>
    Dim Colors() As System.Drawing.Color

    ''' <summary>
    ''' One noise-source dialog, reused on every click. It is given the current DeviceObj each time
    ''' before it is shown.
    ''' </summary>
    Private ChildNoiseCal As New frmNoiseSourceDiag
#Region "Events to MDI"
    Public Event UpdateProgress As frmMain.subForm.UpdateProgressEventHandler Implements frmMain.subForm.UpdateProgress
    Public Event UpdateStatus As frmMain.subForm.UpdateStatusEventHandler Implements frmMain.subForm.UpdateStatus
#End Region
#Region "RegControl"
    'sub forms implement these to do property get and let that shares a common controlRegSet
    Dim _Reg As New ctrlRegSet
    ''' <summary>
    ''' Register control for this form. Load points it at DeviceObj and initialises it.
    ''' </summary>
    Public Property reg() As ctrlRegSet
        Get

            reg = _Reg
        End Get
        Set(ByVal Value As ctrlRegSet)
            _Reg = Value
        End Set
    End Property
#End Region
#Region "EEPROMControl"
    Dim _ee As New ctrlEEPROM
    ''' <summary>
    ''' EEPROM control. Load gives it the device's EEPROM collection and refreshes it.
    ''' </summary>
    Public Property ee() As ctrlEEPROM Implements frmMain.subForm.ee
        Get

            ee = _ee
        End Get
        Set(ByVal value As ctrlEEPROM)
            _ee = value
        End Set
    End Property
#End Region
#Region "RootObj"

    Dim _RootObj As cls2010
    Public Property RootObj() As cls2010 Implements frmMain.subForm.RootObj
        Get
            RootObj = _RootObj
        End Get
        Set(ByVal Value As cls2010)
            _RootObj = Value
        End Set
    End Property
#End Region
#Region "DevObj"

    ''' <summary>
    ''' Under Option Strict Off, the setter converts the clsUnknownDevice to clsSpectrum at run
    ''' time. It throws if the object is not a clsSpectrum.
    ''' </summary>
    Public Property Dev() As clsUnknownDevice Implements frmMain.subForm.Dev
        Get
            Dev = DeviceObj
        End Get
        Set(ByVal value As clsUnknownDevice)
            DeviceObj = value
        End Set
    End Property
#End Region

#Region "ChildControlEventHandlers"

    Private Sub chkApplyFreq_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkApplyFreq.CheckStateChanged
        DeviceObj.SetApplyFrequency(chkApplyFreq.Checked)
    End Sub

    Private Sub chkApplyFreqCor_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkApplyFreqCor.CheckStateChanged
        DeviceObj.ScaleFreq = chkApplyFreqCor.Checked
    End Sub
    ''' <summary>
    ''' When unchecked, the Y axis uses the fixed limits that grfScaleDataY sets. When checked, the
    ''' graphs choose their own range. The labels and limits are then reapplied and both images
    ''' rebuilt.
    ''' </summary>
    Private Sub chkAutoScale_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAutoScale.CheckStateChanged
        If chkAutoScale.CheckState = CheckState.Unchecked Then
            'all others Fixed
            grfData.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
            grfDataDelta.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax
        Else
            grfData.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            grfDataDelta.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
        End If
        grfScaleDataY()
        grfData.PeFunction.ReinitializeResetImage()
        grfDataDelta.PeFunction.ReinitializeResetImage()

    End Sub
    Private Sub chkBOnCorrection_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBOnCorrection.CheckStateChanged
        DeviceObj.BOnCorrection = chkBOnCorrection.Checked
    End Sub

    ''' <summary>
    ''' Reruns the DAC-channel handler so the current channel value is shown again in the newly
    ''' chosen format (hex or decimal).
    ''' </summary>
    Private Sub chkDirectHex_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDirectHex.CheckStateChanged
        cmbDacAddr_SelectedIndexChanged(cmbDacAddr, New System.EventArgs())
    End Sub
    Private Sub chkFreqResp_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFreqResp.CheckStateChanged
        DeviceObj.ApplyFrequencyResponse = chkFreqResp.CheckState
    End Sub

    Private Sub chkHardwareCapture_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHardwareCapture.CheckStateChanged
        DeviceObj.UseHardwareCapture = chkHardwareCapture.Checked
    End Sub

    ''' <summary>
    ''' Converts the From/To/Inc boxes between hex DAC codes and MHz, using code = MHz*FreqSlope +
    ''' FreqOffs. Example with slope 2 and offset 100: hex 0190 (400) becomes (400-100)/2 =
    ''' "150.00", and 150 maps back to 400 = "0190". Inc is a difference, so it uses only the slope.
    ''' Integer.Parse throws on text that is not hex, while Val turns non-numeric text into 0.
    ''' </summary>
    Private Sub chkUseFreqCal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseFreqCal.CheckStateChanged

        ' Without a device there is no slope or offset, so the boxes are left as they are.
        If DeviceObj Is Nothing Then Exit Sub
        If chkUseFreqCal.CheckState = CheckState.Checked Then
            lblCapFrom.Text = "From (MHz)"
            lblCapTo.Text = "To (MHz)"
            lblCapInc.Text = "Inc (MHz)"

            ' The value is rounded to one decimal and then shown with two, so the last digit is
            ' always 0.
            txtFrom.Text = (Math.Round((Integer.Parse(txtFrom.Text, Globalization.NumberStyles.HexNumber) - DeviceObj.FreqOffs) / DeviceObj.FreqSlope, 1)).ToString("F2")
            txtTo.Text = (Math.Round((Integer.Parse(txtTo.Text, Globalization.NumberStyles.HexNumber) - DeviceObj.FreqOffs) / DeviceObj.FreqSlope, 1)).ToString("F2")
            txtInc.Text = (Math.Round(Integer.Parse(txtInc.Text, Globalization.NumberStyles.HexNumber) / DeviceObj.FreqSlope, 1)).ToString("F2")
        Else
            lblCapFrom.Text = "From (Hex)"
            lblCapTo.Text = "To (Hex)"
            lblCapInc.Text = "Inc (Hex)"

            txtFrom.Text = CInt(Val(txtFrom.Text) * DeviceObj.FreqSlope + DeviceObj.FreqOffs).ToString("X4")
            txtTo.Text = CInt(Val(txtTo.Text) * DeviceObj.FreqSlope + DeviceObj.FreqOffs).ToString("X4")
            txtInc.Text = CInt(Val(txtInc.Text) * DeviceObj.FreqSlope).ToString("X4")
        End If
    End Sub

    Private Sub cmbBiasOption_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbBiasOption.SelectedIndexChanged
        DeviceObj.AlternateBiasDuringSweep = cmbBiasOption.SelectedIndex
    End Sub

    ''' <summary>
    ''' Shows the selected channel's current DAC value. Hex mode shows the raw code. Otherwise
    ''' channel 0 is converted back to frequency with the calibration slope and offset, and every
    ''' other channel is shown as a raw decimal.
    ''' </summary>
    Private Sub cmbDacAddr_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDacAddr.SelectedIndexChanged
        If chkDirectHex.CheckState Then
            txtSetDAC.Text = DeviceObj.ProgramDAC(cmbDacAddr.SelectedIndex).ToString("X4")
        Else
            If cmbDacAddr.SelectedIndex = 0 Then
                txtSetDAC.Text = ((DeviceObj.ProgramDAC(0) - DeviceObj.FreqOffs) / DeviceObj.FreqSlope)
            Else
                txtSetDAC.Text = (DeviceObj.ProgramDAC(cmbDacAddr.SelectedIndex))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The scale index is used directly as the AmpUnits value, then the axis labels and limits are
    ''' updated to match.
    ''' </summary>
    Private Sub cmbScale_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbScale.SelectedIndexChanged
        DeviceObj.AmpUnits = cmbScale.SelectedIndex
        grfScaleDataY()
    End Sub

    Private Sub cmdAbort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbort.Click
        ' Only raises the flag. The Start loop notices it between traces, or during its wait
        ' through DoEvents.
        mvarAbort = True
    End Sub

    ''' <summary>
    ''' Appends two CSV rows to spectDump.csv: "F," followed by every XVals/1000, then "V," followed
    ''' by every BiasON value, each value ending with a comma. Example: XVals {1500,2000} and BON
    ''' {0.1,0.2} give "F,1.5,2," and "V,0.1,0.2,". The numbers are formatted with the current
    ''' culture.
    ''' </summary>
    Private Sub cmdAddSubset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddSubset.Click
        Try


            Dim i As Integer, line As String
            Dim line2 As String
            line = "F,"
            line2 = "V,"
            ' If no trace has been taken yet, XVals is Nothing, so UBound throws and the catch
            ' reports it.
            For i = 0 To UBound(XVals)
                line = line & (XVals(i) / 1000.0) & ","
                line2 = line2 & YValsBON(i) & ","
            Next i
            ' The append flag means earlier dumps are kept, and the file is created if it is
            ' missing.
            Using fileWrite As New StreamWriter(AppDataPath & "\spectDump.csv", True)
                fileWrite.WriteLine(line)
                fileWrite.WriteLine(line2)
            End Using
            ' Keeps the plotted slot, so the next PlotResult adds a new pair of subsets instead of
            ' overwriting this one.
            SubsOffs = SubsOffs + 1
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "AddSubset")
        End Try
    End Sub

    Private Sub cmdCalibrateAmplitude_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateAmplitude.Click
        ChildNoiseCal.DeviceObj = DeviceObj
        gShowForm(ChildNoiseCal)
    End Sub
    ''' <summary>
    ''' The getter always returns "". The setter raises UpdateStatus, which lets device code report
    ''' progress through the MDI status line.
    ''' </summary>
    Property Status() As String
        Get
            Status = ""
        End Get
        Set(ByVal value As String)
            RaiseEvent UpdateStatus(value)
        End Set
    End Property

    Private Sub cmdCalibrateFrequency_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalibrateFrequency.Click
        Dim cals(,) As Double = Nothing
        Dim Freq() As Double = Nothing
        Dim i As Integer
        Try


            RaiseEvent UpdateStatus("Frequency Calibration is in progress")

            ' Passing the Status property ByRef makes VB copy it in and write the final value back
            ' through the setter. That raises UpdateStatus once, with whatever text the call
            ' leaves. Row 0 of cals fills YVals and row 1 fills the bias arrays.
            DeviceObj.CalibrateFrequency(Freq, cals, Short.Parse(txtCalWindow.Text), Status)
            ReDim XVals(UBound(Freq))
            ReDim YVals(UBound(cals, 2))
            ReDim YValsBOFF(UBound(cals, 2))
            ReDim YValsBON(UBound(cals, 2))

            For i = 0 To UBound(Freq)
                XVals(i) = Freq(i)
                YVals(i) = cals(0, i)
                YValsBON(i) = cals(1, i)
                YValsBOFF(i) = cals(1, i)
            Next i
            ' PlotResult recomputes its point count from XVals, so the argument passed here has no
            ' effect on the plot.
            PlotResult(UBound(XVals))
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdCalibrateFrequency")
        End Try
        ' This line is outside the Try, so the completion message is raised even after an
        ' exception.
        RaiseEvent UpdateStatus("Frequency Calibration is complete")

    End Sub

    ''' <summary>
    ''' Steps the selected DAC down. In hex mode it subtracts one raw code, where UInt16 arithmetic
    ''' throws below 0. In frequency mode channel 0 steps 50 MHz and is converted back to a code.
    ''' Every other channel steps one raw unit.
    ''' </summary>
    Private Sub cmdDACless_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDACless.Click
        If chkDirectHex.CheckState Then
            txtSetDAC.Text = (UInt16.Parse(txtSetDAC.Text, Globalization.NumberStyles.HexNumber) - 1US).ToString("X3")
            DeviceObj.ProgramDAC(cmbDacAddr.SelectedIndex) = Int16.Parse(txtSetDAC.Text, Globalization.NumberStyles.HexNumber)
        ElseIf cmbDacAddr.SelectedIndex <= 0 Then
            txtSetDAC.Text = (Val(txtSetDAC.Text) - 50)
            DeviceObj.ProgramDAC(0) = DeviceObj.FreqSlope * Val(txtSetDAC.Text) + DeviceObj.FreqOffs
        Else
            txtSetDAC.Text = (Val(txtSetDAC.Text) - 1)
            DeviceObj.ProgramDAC(cmbDacAddr.SelectedIndex) = txtSetDAC.Text
        End If
    End Sub

    ''' <summary>
    ''' Mirror of cmdDACless: up one code in hex mode, up 50 MHz on channel 0, and up one unit on
    ''' the other channels.
    ''' </summary>
    Private Sub cmdDacMore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDacMore.Click
        If chkDirectHex.CheckState Then
            txtSetDAC.Text = (UInt16.Parse(txtSetDAC.Text, Globalization.NumberStyles.HexNumber) + 1US).ToString("X3")
            DeviceObj.ProgramDAC(cmbDacAddr.SelectedIndex) = Int16.Parse(txtSetDAC.Text, Globalization.NumberStyles.HexNumber)
        ElseIf cmbDacAddr.SelectedIndex <= 0 Then
            txtSetDAC.Text = (Val(txtSetDAC.Text) + 50)
            DeviceObj.ProgramDAC(0) = DeviceObj.FreqSlope * Val(txtSetDAC.Text) + DeviceObj.FreqOffs
        Else
            txtSetDAC.Text = (Val(txtSetDAC.Text) + 1)
            DeviceObj.ProgramDAC(cmbDacAddr.SelectedIndex) = txtSetDAC.Text
        End If
    End Sub

    ''' <summary>
    ''' Builds a new equivalent-noise-bandwidth reference from the last BiasON trace and the
    ''' noise-source file. It needs dB units and absolute-frequency scaling, and asks for
    ''' confirmation when amplifier frequency response is applied.
    ''' </summary>
    Private Sub cmdEQNBW_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEQNBW.Click
        Try
            If Not (DeviceObj.AmpUnits = clsSpectrum.ScaleUnits.db) Then
                MsgBox("You need to get spectrum in dB units first")
                Exit Sub
            End If
            If DeviceObj.ApplyFrequencyResponse Then
                If (MsgBox("Are you sure you want to take into account the frequency response of amplifier", MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.No) Then Exit Sub
            End If
            If DeviceObj.ScaleFreq = False Then
                MsgBox("You need to get spectrum in absolute frequency units")
                Exit Sub
            End If
            Dim line As String
            Dim noisesource(,) As Double
            Dim numpoints As Int16

            'find out the numpoints
            Using objReader As New StreamReader((AppDataPath & "\OBSARIACal\NoiseSourceRef.csv"))
                ' Starting at -1 makes the header line cancel out. A header plus three data lines
                ' gives 3. Counting stops at end of file or at the first empty line, and that
                ' empty line is counted.
                numpoints = -1
                Do
                    line = objReader.ReadLine()

                    numpoints = numpoints + 1
                Loop Until objReader.EndOfStream = True Or line = ""

            End Using

            'we can now knoow the array size
            Using objReader As New StreamReader((AppDataPath & "\OBSARIACal\NoiseSourceRef.csv"))
                ' Row 0 takes each line's first field and row 1 its second. Under Option Strict
                ' Off the strings are converted to Double using the current culture.
                ReDim noisesource(1, numpoints - 1)
                Dim i As Integer
                'skip the first line
                line = objReader.ReadLine()
                Dim avals() As String
                For i = 0 To numpoints - 1
                    line = objReader.ReadLine()
                    avals = line.Split(",")
                    noisesource(0, i) = avals(0)
                    noisesource(1, i) = avals(1)
                Next
            End Using


            'now get the bon and their frequencies

            Dim cals(,) As Double
            ' Row 0 holds frequency/1000 (the same scaling as the CSV dump), and row 1 holds the
            ' BiasON values.
            ReDim cals(1, UBound(XVals))
            Dim i1 As Integer
            For i1 = 0 To UBound(XVals)
                cals(0, i1) = XVals(i1) / 1000.0
                cals(1, i1) = YValsBON(i1)
            Next


            'and add to the reference
            DeviceObj.GenerateNewEQNBW(cals, noisesource)
            ' Reloads the calibration so the device and the controls pick up the new reference.
            cmdRereadCalibration_Click(cmdRereadCalibration, New System.EventArgs())

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdEqNBW_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Both relay buttons pass fixed arguments and differ only in the first one.
    ''' </summary>
    Private Sub CmdRelay1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRelay1.Click
        DeviceObj.SetSpectrumRelays(5, 100)
    End Sub

    Private Sub CmdRelay2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdrelay2.Click
        DeviceObj.SetSpectrumRelays(6, 100)
    End Sub

    ''' <summary>
    ''' Reloads the calibration, amplitude coefficient and frequency-response data, then copies the
    ''' device settings into the controls. Their change handlers write the same values back to
    ''' DeviceObj.
    ''' </summary>
    Private Sub cmdRereadCalibration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRereadCalibration.Click
        DeviceObj.ReadCalibrationFile("")
        DeviceObj.ReadAmpCoef("")
        DeviceObj.ReadAmpFreqResponse()
        cmbBiasOption.SelectedIndex = DeviceObj.AlternateBiasDuringSweep
        chkFreqResp.Checked = DeviceObj.ApplyFrequencyResponse
        chkBOnCorrection.Checked = DeviceObj.BOnCorrection
        cmbScale.SelectedIndex = DeviceObj.AmpUnits
        chkApplyFreqCor.Checked = DeviceObj.ScaleFreq
        chkHardwareCapture.Checked = DeviceObj.UseHardwareCapture
    End Sub

    ''' <summary>
    ''' Back to a single subset on each graph. With SubsOffs at 0, the next PlotResult redraws slot
    ''' 1 and resets the point count.
    ''' </summary>
    Private Sub cmdResetSubset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdResetSubset.Click
        grfData.PeData.Subsets = 1
        grfDataDelta.PeData.Subsets = 1
        grfData.PeData.RandomSubsetsToGraph(-1) = 0
        grfDataDelta.PeData.RandomSubsetsToGraph(-1) = 0
        SubsOffs = 0
    End Sub

    ''' <summary>
    ''' Writes the text box to the selected DAC. In hex mode the text is a raw code. Channel 0 in
    ''' frequency mode is converted with slope and offset. Every other channel is parsed as a
    ''' decimal Int16.
    ''' </summary>
    Private Sub cmdSetDAC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSetDAC.Click
        If chkDirectHex.CheckState Then
            DeviceObj.ProgramDAC(cmbDacAddr.SelectedIndex) = Int16.Parse(txtSetDAC.Text, Globalization.NumberStyles.HexNumber)
        Else
            If cmbDacAddr.SelectedIndex <= 0 Then
                DeviceObj.ProgramDAC(0) = DeviceObj.FreqSlope * Val(txtSetDAC.Text) + DeviceObj.FreqOffs
            Else
                DeviceObj.ProgramDAC(cmbDacAddr.SelectedIndex) = Int16.Parse(txtSetDAC.Text)
            End If
        End If
    End Sub

    ' ----------------------------------------------------------------
    ' Start acquisition.
    ' ----------------------------------------------------------------
    Private Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
        Dim i As Integer, From As Single, Inc As Single, nmrptAVE As Short
        Dim To2 As Single
        Dim RepeatIN As Single

        Dim mvarBOn As Short
        Dim mvarStopWatch As New Quasi97.CStopWatchMM
        Dim Freqs() As Double = Nothing
        Dim cals(,) As Double = Nothing
        Dim mvarElapsedTime As Single
        Dim mvarlSamples As Short
        Dim TempVals() As Single = Nothing
        Dim SumY() As Single = Nothing
        Dim SumYB() As Single = Nothing
        Dim SumYC() As Single = Nothing
        Try
            mvarAbort = False
            cmdStart.Enabled = False
            ' A positive value repeats traces until Abort, with a wait between them. Zero takes
            ' one trace. A negative value averages |value| passes: -4 sets mvarlSamples to 4 and
            ' RepeatIN to 15, so the loop keeps going until the fourth pass.
            RepeatIN = Single.Parse(txtRepeatIN.Text)
            If RepeatIN < 0 Then
                mvarlSamples = Math.Abs(RepeatIN)
                RepeatIN = 15
                'of no timming we take 15 ms (slightly faster than what is displayed)
            End If

            ' When checked, the boxes already hold MHz. Otherwise the hex codes are converted with
            ' the same formula as chkUseFreqCal.
            If chkUseFreqCal.Checked Then
                From = Single.Parse(txtFrom.Text)
                To2 = Single.Parse(txtTo.Text)
                Inc = Single.Parse(txtInc.Text)
            Else
                From = (Integer.Parse(txtFrom.Text, Globalization.NumberStyles.HexNumber) - DeviceObj.FreqOffs) / DeviceObj.FreqSlope
                To2 = (Integer.Parse(txtTo.Text, Globalization.NumberStyles.HexNumber) - DeviceObj.FreqOffs) / DeviceObj.FreqSlope
                Inc = Integer.Parse(txtInc.Text, Globalization.NumberStyles.HexNumber) / DeviceObj.FreqSlope
            End If

            ' Any other index, such as -1, leaves FreezeFreqRange unchanged. It is put back to 0
            ' after the loop if the form is still open.
            Select Case cmbFreqRange.SelectedIndex
                Case 0
                    DeviceObj.FreezeFreqRange = 0
                Case 1
                    DeviceObj.FreezeFreqRange = 1
                Case 2
                    DeviceObj.FreezeFreqRange = 2
            End Select

            Do
                mvarStopWatch.Reset()

                ' A failed trace sets the abort flag. This pass still goes on to plot whatever
                ' Freqs and cals hold.
                If Not DeviceObj.GetTrace(From, To2, Inc, Short.Parse(cmbSamples.Text), Freqs, cals, DeviceObj.MRResistance) Then
                    mvarAbort = True
                End If
                mvarElapsedTime = mvarStopWatch.ElapsedMilliseconds
                lblTimeMs.Text = Math.Round(mvarElapsedTime, 0) & " mS"

                ' Flips between 0 and 1 on each pass, so the status shape blinks green and gray
                ' while traces arrive.
                mvarBOn = (mvarBOn + 1) Mod 2
                mvarStopWatch.Reset()
                shpStatus.ForeColor = IIf(mvarBOn = 0, Drawing.Color.Green, Drawing.Color.Gray)
                ' While the graph is hidden, traces are taken but neither stored nor plotted.
                If grfData.Visible = True Then


                    ' The averaging count is still 0 on the first averaging pass, and stays 0 on
                    ' every pass when not averaging. Either way the arrays are resized from the
                    ' current trace and the running sums are cleared.
                    If nmrptAVE = 0 Then
                        ReDim TempVals(UBound(Freqs))
                        ReDim SumY(UBound(Freqs))
                        ReDim SumYB(UBound(Freqs))
                        ReDim SumYC(UBound(Freqs))
                        ReDim XVals(UBound(Freqs))
                        ReDim YVals(UBound(Freqs))
                        ReDim YValsBOFF(UBound(Freqs))
                        ReDim YValsBON(UBound(Freqs))
                        'before 4.0.9.5  the points was set at the first
                        ', but this causes the af puls of the scanner to affect
                        ' the results..
                        For i = 0 To UBound(Freqs)
                            TempVals(i) = Freqs(i)
                            XVals(i) = Freqs(i)
                        Next i
                    End If


                    ' Without averaging, each pass replaces the arrays with rows 0, 1 and 2 of
                    ' cals. These become delta, BiasON and BiasOFF.
                    If mvarlSamples = 0 Then
                        ReDim XVals(UBound(Freqs))
                        ReDim YVals(UBound(cals, 2))
                        ReDim YValsBOFF(UBound(cals, 2))
                        ReDim YValsBON(UBound(cals, 2))
                        For i = 0 To UBound(Freqs)
                            XVals(i) = Freqs(i)
                            YVals(i) = cals(0, i)
                            YValsBON(i) = cals(1, i)
                            YValsBOFF(i) = cals(2, i)
                        Next i
                    Else
                        ' Running mean over the passes so far. Passes giving 1, 2 and 3 yield SumY
                        ' 6 and YVals 2. The X and Y arrays are sized from the first trace of this
                        ' Start.
                        nmrptAVE = nmrptAVE + 1
                        For i = 0 To UBound(TempVals)
                            SumY(i) = SumY(i) + cals(0, i)
                            SumYB(i) = SumYB(i) + cals(1, i)
                            SumYC(i) = SumYC(i) + cals(2, i)
                            YVals(i) = SumY(i) / (nmrptAVE)
                            YValsBON(i) = SumYB(i) / (nmrptAVE)
                            YValsBOFF(i) = SumYC(i) / (nmrptAVE)
                        Next i
                        ' Shows the pass count as a negative number. After the run the box holds
                        ' -mvarlSamples, so pressing Start again repeats the same averaging.
                        txtRepeatIN.Text = -1 * nmrptAVE

                        If nmrptAVE >= mvarlSamples Then
                            mvarAbort = True
                        End If
                    End If
                    PlotResult(UBound(XVals))

                End If
                ' The wait between passes is a tenth of the trace time, with a floor of 10 ms. A
                ' 450 ms trace waits 45 ms, and a 30 ms trace waits 10 ms.
                If mvarElapsedTime < 100 Then
                    mvarElapsedTime = 100
                End If
                If RepeatIN > 0 Then
                    ' DoEvents keeps the form responsive, so Abort or closing can set mvarAbort
                    ' during the wait.
                    Do While mvarStopWatch.ElapsedMilliseconds < mvarElapsedTime / 10 And Not mvarAbort
                        Application.DoEvents()
                    Loop
                End If

            Loop Until mvarAbort Or RepeatIN <= 0
            ' Once the form has closed, the device and the controls are no longer touched.
            If formclosed_Renamed = False Then
                DeviceObj.FreezeFreqRange = 0
            End If
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "cmdStart_click")
        End Try

        If formclosed_Renamed = False Then
            cmdStart.Enabled = True
        End If
        If formclosed_Renamed = False Then
            shpStatus.ForeColor = Drawing.Color.Gray
        End If
    End Sub


    ''' <summary>
    ''' Graph styling and colours come first, then the register and EEPROM controls are wired to
    ''' DeviceObj. Setting each control raises its change handler, which writes the same value back
    ''' to the device.
    ''' </summary>
    Private Sub frmSpectrum_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ReDim Colors(4)
        Try

            grfData.PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            grfData.PeColor.QuickStyle = QuickStyle.DarkNoBorder

            grfDataDelta.PeUserInterface.Allow.Zooming = AllowZooming.HorzAndVert
            grfDataDelta.PeColor.QuickStyle = QuickStyle.DarkNoBorder

            cmbFreqRange.SelectedIndex = 0
            Colors(0) = Drawing.Color.Lime
            Colors(1) = Drawing.Color.Blue
            Colors(2) = Drawing.Color.Yellow
            Colors(3) = Drawing.Color.Magenta
            Colors(4) = Drawing.Color.White
            formclosed_Renamed = False
            SubsOffs = 0
            reg.RegSetDevice = DeviceObj
            reg.Intrf = DeviceObj
            reg.DoNotAddBaseAddr = True

            reg.InitControl()
            ee.ColEEPROMS = DeviceObj.EEPROMS
            ee.RefreshEEPROM()

            Me.Text = DeviceObj.DeviceName(0) & "   <" & DeviceObj.objIF.TAG & ">"
            InitializePlot()
            cmbSamples.Items.Clear()
            cmbSamples.Items.Add(CStr(1))
            cmbSamples.Items.Add(CStr(2))
            cmbSamples.Items.Add(CStr(4))
            cmbSamples.Items.Add(CStr(8))
            cmbSamples.Items.Add(CStr(16))
            cmbSamples.Items.Add(CStr(32))
            cmbSamples.Items.Add(CStr(64))
            cmbSamples.Items.Add(CStr(128))
            ' Index 3 selects 8 samples from the power-of-two list.
            cmbSamples.SelectedIndex = 3
            cmbBiasOption.SelectedIndex = DeviceObj.AlternateBiasDuringSweep
            chkFreqResp.Checked = DeviceObj.ApplyFrequencyResponse
            ' Toggling on and then off makes the auto-scale handler run whatever the designer
            ' state was. The form starts with the fixed per-unit Y limits.
            chkAutoScale.Checked = True
            chkAutoScale.Checked = False

            ' Forced on, which calls SetApplyFrequency(True) if the box was not already checked.
            chkApplyFreq.Checked = True
            chkBOnCorrection.Checked = DeviceObj.BOnCorrection
            cmbScale.SelectedIndex = CByte(DeviceObj.AmpUnits)
            chkApplyFreqCor.Checked = DeviceObj.ScaleFreq
            chkHardwareCapture.Checked = DeviceObj.UseHardwareCapture
            ' Selecting channel 0 fills the DAC box through its change handler.
            cmbDacAddr.SelectedIndex = 0
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "form_load")
        End Try
    End Sub

    ''' <summary>
    ''' Closing is never cancelled. The flags make a running Start loop stop at its next check and
    ''' skip its control updates.
    ''' </summary>
    Private Sub frmSpectrum_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        mvarAbort = True
        formclosed_Renamed = True

        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Both graphs become line plots with manual data scaling and an automatic Y range. The delta
    ''' graph is given no main title.
    ''' </summary>
    Private Sub InitializePlot()
        Try


            With grfData
                .PeString.MainTitle = "-"
                .PeString.SubTitle = ""
                .PeString.YAxisLabel = "Amplitude (V)"
                .PeString.XAxisLabel = "Frequency (GHz)"

                .PeData.AutoScaleData = False
                .PeUserInterface.Scrollbar.ScrollingHorzZoom = True
                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
                .PePlot.Method = SGraphPlottingMethod.Line
            End With


            With grfDataDelta
                .PeString.MainTitle = ""
                .PeString.SubTitle = ""
                .PeString.YAxisLabel = "Delta (V)"
                .PeString.XAxisLabel = "Frequency (GHz)"

                .PeData.AutoScaleData = False
                .PeUserInterface.Scrollbar.ScrollingHorzZoom = True

                .PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
                .PePlot.Method = SGraphPlottingMethod.Line
            End With
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "InitializePlot")
        End Try
    End Sub

    ''' <summary>
    ''' The main graph stores two subsets per slot, BiasOFF at index 2k-2 and BiasON at 2k-1, while
    ''' the delta graph stores one per slot. Example with SubsOffs = 1, so slot 2: main subsets
    ''' become 2 and then 4, with BON at 3, BOFF at 2 and colour Blue; delta subsets become 1 and
    ''' then 2, with YVals at index 1. The numpoints argument is ignored and recomputed from XVals.
    ''' </summary>
    Friend Sub PlotResult(ByRef numpoints As Integer)
        Try

            Dim i As Short, lastSubs As Short
            lastSubs = SubsOffs + 1

            With (grfData)

                .PeData.AutoScaleData = False

                .PeConfigure.PrepareImages = True

                .PeString.MainTitle = Now
                numpoints = UBound(XVals) + 1
                ' Cutting back to the earlier slots and reinitialising drops the old data of this
                ' slot before it is added again.
                .PeData.Subsets = 2 * (lastSubs - 1)
                .PeFunction.ReinitializeResetImage()
                .PeData.Subsets = 2 * (lastSubs)
                ' The point count only grows, except on slot 1 where it always follows the current
                ' trace.
                If (.PeData.Points < numpoints) Or (lastSubs = 1) Then .PeData.Points = numpoints
                .PeColor.SubsetColors(2 * lastSubs - 1) = Colors((lastSubs - 1) Mod (UBound(Colors) + 1))
                .PeColor.SubsetColors(2 * lastSubs - 2) = Colors((lastSubs - 1) Mod (UBound(Colors) + 1))
                .PePlot.SubsetLineTypes(2 * lastSubs - 1) = LineType.ThinSolid
                .PePlot.SubsetLineTypes(2 * lastSubs - 2) = LineType.Dash
                .PeString.SubsetLabels(2 * lastSubs - 1) = "BiasON"
                .PeString.SubsetLabels(2 * lastSubs - 2) = "BiasOFF"
                'VSET
                'by specifing the number of total y points, we program don't need to 
                'specify them in AxVset. This enables to add more
                'points at the end.
                Api.PEvsetEx(grfData.PeSpecial.HObject, 2135, .PeData.Points * (2 * lastSubs - 1), numpoints, XVals, 0)
                Api.PEvsetEx(grfData.PeSpecial.HObject, 2140, .PeData.Points * (2 * lastSubs - 1), numpoints, YValsBON, 0)
                Api.PEvsetEx(grfData.PeSpecial.HObject, 2135, .PeData.Points * (2 * lastSubs - 2), numpoints, XVals, 0)
                Api.PEvsetEx(grfData.PeSpecial.HObject, 2140, .PeData.Points * (2 * lastSubs - 2), numpoints, YValsBOFF, 0)
                .PeData.ScaleForXData = 0
                .PeData.ScaleForYData = 0
                ' Every subset up to this slot is listed for graphing, so earlier kept slots stay
                ' visible.
                For i = 0 To 2 * lastSubs - 1 Step 1
                    .PeData.RandomSubsetsToGraph(i) = i
                Next i

                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With


            With grfDataDelta

                .PeData.AutoScaleData = False
                .PeConfigure.PrepareImages = True
                numpoints = UBound(XVals) + 1
                .PeData.Subsets = lastSubs - 1
                .PeFunction.ReinitializeResetImage()
                .PeData.Subsets = lastSubs
                If (.PeData.Points < numpoints) Or (lastSubs = 1) Then .PeData.Points = numpoints
                .PeColor.SubsetColors(lastSubs - 1) = Colors((lastSubs - 1) Mod (UBound(Colors) + 1))
                .PePlot.SubsetLineTypes(lastSubs - 1) = LineType.ThinSolid
                .PeString.SubsetLabels(lastSubs - 1) = ""
                Api.PEvsetEx(.PeSpecial.HObject, 2135, .PeData.Points * (lastSubs - 1), numpoints, XVals, 0)
                Api.PEvsetEx(.PeSpecial.HObject, 2140, .PeData.Points * (lastSubs - 1), numpoints, YVals, 0)
                .PeData.ScaleForXData = 0
                .PeData.ScaleForYData = 0

                For i = 0 To lastSubs - 1 Step 1
                    .PeData.RandomSubsetsToGraph(i) = i
                Next i
                .PeFunction.ReinitializeResetImage()
                .Invalidate()
            End With
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "PlotResult")
        End Try

    End Sub

    ''' <summary>
    ''' Sets the axis labels and fixed Y limits for the current amplitude units. The limits only
    ''' show when auto-scale is unchecked. Units not listed leave both graphs unchanged.
    ''' </summary>
    Private Sub grfScaleDataY()
        Select Case DeviceObj.AmpUnits
            Case clsSpectrum.ScaleUnits.volt
                grfData.PeString.YAxisLabel = "Raw Amplitude (V)"
                grfDataDelta.PeString.YAxisLabel = "Delta (V)"

                grfData.PeGrid.Configure.ManualMinY = -3.5
                grfData.PeGrid.Configure.ManualMaxY = 3.5

                grfDataDelta.PeGrid.Configure.ManualMinY = -0.05
                grfDataDelta.PeGrid.Configure.ManualMaxY = 7
            Case clsSpectrum.ScaleUnits.db, clsSpectrum.ScaleUnits.db_eqnbw
                grfData.PeString.YAxisLabel = "Raw dBm / Hz"
                grfDataDelta.PeString.YAxisLabel = "Delta dBm / Hz"

                grfData.PeGrid.Configure.ManualMinY = -170
                grfData.PeGrid.Configure.ManualMaxY = -120

                grfDataDelta.PeGrid.Configure.ManualMinY = 0
                grfDataDelta.PeGrid.Configure.ManualMaxY = 50
            Case clsSpectrum.ScaleUnits.nV, clsSpectrum.ScaleUnits.nV_eqnbw
                grfData.PeString.YAxisLabel = "Raw (nV/sqrt(Hz))"
                grfDataDelta.PeString.YAxisLabel = "Delta (nV/sqrt(Hz))"

                grfData.PeGrid.Configure.ManualMinY = 0
                grfData.PeGrid.Configure.ManualMaxY = 60
                grfDataDelta.PeGrid.Configure.ManualMinY = 0
                grfDataDelta.PeGrid.Configure.ManualMaxY = 60
        End Select

    End Sub

    ''' <summary>
    ''' Sends the typed text to the device, then shows the value the device holds, as converted at
    ''' run time under Option Strict Off.
    ''' </summary>
    Private Sub txtClampVoltage_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtClampVoltage.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        DeviceObj.ClampVoltage = txtClampVoltage.Text
        txtClampVoltage.Text = DeviceObj.ClampVoltage
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtSetDAC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetDAC.TextChanged

    End Sub
#End Region
End Class

' Calibrates a bar test board: the zero offsets of its bias-current DACs, the gain of its ADC
' channels, a tuned voltage bias and the write-resistance measurement. The bias-offset routine
' steps the DAC one code at a time until the ADC reading changes sign. It then sweeps points on
' both sides of that code and fits a line to the readings. The intercept of that fit becomes the
' stored offset. All the routines share board state: MuxAddr, ResistanceGainSelect, UseQSTADC and
' the aux DAC settings. They change that state in a fixed order around each reading, and some of
' them restore it when they finish.
Option Explicit On

Imports System
Imports System.IO
Imports Microsoft.VisualBasic.FileSystem

Partial Public Class cls2xBarG3

    ' performs a self calibration of the multiplexed bias channels offsets
    ' bmode is the EAuxmode that should be calibrated
    ' if bmode is negative then all bias modes are calibrated

    Public Sub SelfCalibrateIOffsets(ByVal FileOption As Boolean, ByVal channel As Short,
                                     ByVal bmode As Short,
                                     Optional ByRef lstFeedBack As ListBox = Nothing,
                                     Optional ByVal percentallocated As Single = 100)

        ' The x values 0 and 1 used when the trend of two back-to-back ADC readings is fitted.
        Dim iscale(1) As Double
        Dim Meas(1) As Double
        Dim Res() As Double
        Dim RDiff As Double
        Dim intercept As Double

        Dim i, ifirst, ilast As Short
        Dim tf As StreamWriter = Nothing
        Dim found As Boolean
        Dim count As Short
        Dim isign, jj As Short

        ' Timestamps each line written to the CSV log, and is reset at each sweep point to time
        ' the settling wait.
        Dim gwatch As New CStopWatchMM
        Dim startProgress As Single
        Dim SpanProgress As Single
        Dim OrigDCGain As Single
        Dim iMeas As Double
        Dim iVotm As Double

        Dim oi As Short
        Dim oid() As EAuxMode
        Dim Ohm() As Short

        Dim XData() As Double
        Dim xn As Short
        Dim AuxBiasSav As Single
        Dim ReadAddr As Short
        Dim LowGainSelect As Short
        Dim RangeEnd, RangeStart As Single
        Dim StepSize As Single
        Dim DacStep(), DacStart() As Double
        Dim VDAC As Single

        Try
            ' Progress is spread over the part of the bar this call owns. For example, a start of
            ' 20 with percentallocated 50 gives a span of (100-20)*0.5 = 40.
            startProgress = modMain.gStatus.Progress
            SpanProgress = (100.0! - startProgress) * percentallocated / 100.0!

            ' A reference of 200 ohm or less uses 2 points per side of the sweep; a larger one
            ' uses 10. XData and Res hold both sides, so they have 4 or 20 slots.
            If ReferenceResistor <= 200 Then
                DacOffsNumPoints = 2
            Else
                DacOffsNumPoints = 10
            End If

            ReDim XData(2 * DacOffsNumPoints - 1)
            ReDim Res(2 * DacOffsNumPoints - 1)
            iscale(0) = 0.0#
            iscale(1) = 1.0#
            AuxBiasSav = 0.0#
            ' The log is opened in append mode, and a blank line separates this run from earlier
            ' ones.
            If FileOption = True Then
                tf = New StreamWriter(AppDataUserPath & "\BarG3Cal.csv", True)
                tf.WriteLine("")
            End If
            LowGainSelect = 16
            ' oid and Ohm are parallel arrays indexed by oi. A non-negative bmode must therefore
            ' be 0 to 3 and selects one entry, while a negative bmode walks all four.
            oid = New EAuxMode() {EAuxMode.mode50ma, EAuxMode.mode20ma, EAuxMode.mode5ma, EAuxMode.mode2ma}
            Ohm = New Short() {0, 1, 2, 3}
            If bmode < 0 Then
                ifirst = 0
                ilast = 3
            Else
                ifirst = bmode
                ilast = bmode
            End If
            modMain.gStatus.Progress = startProgress + SpanProgress * 0.1
            ' Channels 0 and 1 share one mux and read address. Other channels follow their ELG
            ' pin; a pin that is neither ELGA nor ELGB is forced to ELGA before its addresses are
            ' used.
            If channel <= 1 Then
                MuxAddr = 252
                ReadAddr = 57
            ElseIf _ELGPins(channel) = eELGPins.ELGA Then
                MuxAddr = 253
                ReadAddr = 58
            ElseIf _ELGPins(channel) = eELGPins.ELGB Then
                MuxAddr = 254
                ReadAddr = 58
            Else
                Me(channel) = eELGPins.ELGA
                MuxAddr = 253
                ReadAddr = 58
            End If
            ' All four aux bias outputs are zeroed, and the on-board ADC path is selected, before
            ' any mode is calibrated.
            AuxBias(eDACCHAN.dfh0) = 0.0#
            AuxBias(eDACCHAN.dfh1) = 0.0#
            AuxBias(eDACCHAN.elg0) = 0.0#
            AuxBias(eDACCHAN.elg1) = 0.0#
            UseQSTADC = False
            For oi = ifirst To ilast
                ' Each mode advances progress by 0.2 of the span, so modes 0 to 3 cover 0.1 to 0.7
                ' of it.
                modMain.gStatus.Progress = startProgress + SpanProgress * 0.1 + oi * SpanProgress * 0.2
                AuxBiasMode(channel) = oid(oi)
                ResistanceGainSelect = Ohm(oi)
                ' The stored offset is kept at 1000 times the DAC voltage, the same scale as the
                ' intercept written back later. Dividing by 1000 starts the search from the
                ' previous calibration.
                OrigDCGain = AuxBiasDACOffs(channel, AuxBiasMode(channel), 1)
                AuxBiasEnable(channel) = -1
                AuxBiasOnInReadMode(channel) = -1
                found = False
                count = 0
                ' Bit 64 at ReadAddr is cleared before every DAC change. For low-value references
                ' it is set again afterwards, and each register write is followed by a delay.
                Call SetRegBits(ReadAddr, 64, 0)
                modMain.HPDelay(AuxBiasSav)
                AuxDAC(channel) = OrigDCGain / 1000.0!
                If ReferenceResistor <= 200 Then
                    Call SetRegBits(ReadAddr, 64, 64)
                    modMain.HPDelay(AuxBiasSav)
                End If
                XData(1) = AuxDAC(channel)
                ' start purely qualitative search for internal offset
                ' essentially trying to obtain a reversal of sign vs decrementing offset
                For i = 0 To 1
                    ' Two readings are taken at the same DAC setting. Each reading is scaled by
                    ' 1000 and logged with the elapsed time.
                    iMeas = 1000.0! * ReadADC(channel Mod 2, LowGainSelect, False)
                    Meas(i) = iMeas
                    If FileOption = True Then tf.WriteLine(gwatch.ElapsedTime.ToString & "," & iMeas.ToString)
                Next
                ' When the readings differ, they are passed to RegressionLin2 against iscale
                ' together with iMeas. When they are equal, their sign alone sets iMeas to +1 or
                ' -1. Two exact zeros give no direction, so the mode is abandoned.
                If Meas(0) <> Meas(1) Then
                    regress.RegressionLin2(iscale, Meas, 1, 0, iMeas, 0)
                ElseIf Meas(0) > 0.0# Then
                    iMeas = 1.0#
                ElseIf Meas(0) < 0.0# Then
                    iMeas = -1.0#
                Else
                    If lstFeedBack IsNot Nothing Then AddToLstStatus(lstFeedBack, "C" & CStr(channel) & "M" & CStr(oi) & " offset failed (meas 0)")
                    Exit Sub
                End If

                If FileOption = True Then tf.WriteLine("")
                Meas(0) = Math.Round(Meas(0), 0)
                ' The DAC voltage is shown as a 16-bit code over a 10 V span centred on 32768. For
                ' example, 0 V displays as 8000.
                If lstFeedBack IsNot Nothing Then AddToLstStatus(lstFeedBack, "C" & CStr(channel) & "M" & CStr(oi) & " S @" & CLng(32768.0# + XData(1) * 65536.0# / 10.0#).ToString("X") & " is " & FormatEENum(iMeas, 8) & " [" & Meas(0) & "]")
                i = 1
                ' The sign of the starting reading sets the search direction: a positive reading
                ' raises the DAC and a negative one lowers it.
                If (iMeas > 0.0#) Then
                    isign = 1
                ElseIf (iMeas < 0.0#) Then
                    isign = -1
                End If
                i = 1
                ' Each pass moves the DAC by one code (10/65536 V) in the isign direction. The
                ' loop stops at the first reading whose sign no longer matches isign, or after 301
                ' passes.
                Do
                    Call SetRegBits(ReadAddr, 64, 0)
                    modMain.HPDelay(AuxBiasSav)
                    AuxDAC(channel) = AuxDAC(channel) + isign * 10 / 65536.0#
                    If ReferenceResistor <= 200 Then
                        Call SetRegBits(ReadAddr, 64, 64)
                        modMain.HPDelay(AuxBiasSav)
                    End If
                    XData(1) = AuxDAC(channel)
                    For i = 0 To 1
                        iMeas = 1000.0! * ReadADC(channel Mod 2, LowGainSelect, False)
                        Meas(i) = iMeas
                        If FileOption = True Then tf.WriteLine(gwatch.ElapsedTime.ToString & "," & iMeas.ToString)
                    Next
                    If Meas(0) <> Meas(1) Then
                        regress.RegressionLin2(iscale, Meas, 1, 0, iMeas, 0)
                    ElseIf (Meas(0) > 0.0#) Then
                        iMeas = 1.0#
                    ElseIf (Meas(0) < 0.0#) Then
                        iMeas = -1.0#
                    Else
                        If lstFeedBack IsNot Nothing Then AddToLstStatus(lstFeedBack, "C" & CStr(channel) & "M" & CStr(oi) & " offset failed (meas 0)")
                        Exit Sub
                    End If
                    If FileOption = True Then tf.WriteLine("")
                    Meas(0) = Math.Round(Meas(0), 0)
                    If lstFeedBack IsNot Nothing Then AddToLstStatus(lstFeedBack, "C" & CStr(channel) & "M" & CStr(oi) & " S @" & CLng(32768.0# + XData(1) * 65536.0# / 10.0#).ToString("X") & " is " & FormatEENum(iMeas, 8) & " [" & Meas(0) & "]")

                    ' A reading with the same sign as isign means the zero crossing lies further
                    ' on. Any other result, including zero, counts as found, and the crossing DAC
                    ' value is kept in XData(1).
                    If (isign > 0 And iMeas > 0.0#) Then
                        Res(0) = iMeas
                        found = False
                    ElseIf (isign < 0 And iMeas < 0.0#) Then
                        Res(0) = iMeas
                        found = False
                    Else
                        found = True
                        If lstFeedBack IsNot Nothing Then AddToLstStatus(lstFeedBack, "C" & CStr(channel) & "M" & CStr(oi) & " Offset Found")
                        XData(1) = AuxDAC(channel)
                        Res(1) = iMeas
                        i = CShort(i + 1)
                    End If
                    count = CShort(count + 1)
                Loop Until found Or count > 300
                ' If no crossing is found, the whole calibration stops; modes later in the list
                ' are not attempted.
                If (found = False And count > 300) Then
                    If lstFeedBack IsNot Nothing Then AddToLstStatus(lstFeedBack, "Could not calibrate DAC offset")
                    Exit Sub
                End If

                ' The sweep runs at resistance gain 4. Start and step, in DAC codes, are worked
                ' out per bias mode from the current range chosen for this reference.
                ResistanceGainSelect = 4
                If ReferenceResistor <= 200 Then
                    DacoffsWaitTime = 1
                    RangeEnd = 0.009
                    RangeStart = 0.002
                    ' For example, with 2 points and mode index 0: step =
                    ' (0.009-0.002)/0.001526/2, about 2.29, and start = 0.002/0.001526, about
                    ' 1.31. After Fix these give codes 1 and 3 on each side of the crossing.
                    DacStep = New Double() {(RangeEnd - RangeStart) / 0.001526 / DacOffsNumPoints, (RangeEnd - RangeStart) / 0.00061 / DacOffsNumPoints, (RangeEnd - RangeStart) / 0.0001526 / DacOffsNumPoints, (RangeEnd - RangeStart) / 0.000061 / DacOffsNumPoints}
                    DacStart = New Double() {RangeStart / 0.001526, RangeStart / 0.00061, RangeStart / 0.0001526, RangeStart / 0.000061}
                Else
                    DacoffsWaitTime = 0.1
                    RangeEnd = 4500 / ReferenceResistor
                    RangeStart = 1000 / ReferenceResistor
                    ' For a 1000 ohm reference: RangeStart = 1, RangeEnd = 4.5, and StepSize =
                    ' 3.5/10/10*65536, about 2293.8. Each mode then scales this by its DAC gain.
                    StepSize = (RangeEnd - RangeStart) / DacOffsNumPoints / 10 * 65536
                    DacStep = New Double() {StepSize * AuxBiasDACGain(channel, 2, 1), StepSize * AuxBiasDACGain(channel, 0, 1), StepSize * AuxBiasDACGain(channel, 3, 1), StepSize * AuxBiasDACGain(channel, 4, 1)}
                    DacStart = New Double() {RangeStart / (AuxBiasMaxVal(channel, EAuxMode.mode50ma) / 32768), RangeStart / (AuxBiasMaxVal(channel, EAuxMode.mode20ma) / 32768), RangeStart / (AuxBiasMaxVal(channel, EAuxMode.mode5ma) / 32768), RangeStart / (AuxBiasMaxVal(channel, EAuxMode.mode2ma) / 32768)}
                End If

                Call SetRegBits(ReadAddr, 64, 0)
                modMain.HPDelay(AuxBiasSav)
                ' VDAC is the crossing found above. The sweep is symmetric about it: the first
                ' DacOffsNumPoints points lie on the isign side and the rest mirror them on the
                ' other side.
                VDAC = AuxDAC(channel)
                xn = 0
                For jj = 0 To 2 * DacOffsNumPoints - 1
                    Call SetRegBits(ReadAddr, 64, 0)
                    modMain.HPDelay(AuxBiasSav)
                    If jj < DacOffsNumPoints Then
                        AuxDAC(channel) = VDAC + (Fix(DacStart(oi)) + (jj Mod DacOffsNumPoints) * Fix(DacStep(oi))) * isign * 10.0# / 65536.0#
                    Else
                        AuxDAC(channel) = VDAC - (Fix(DacStart(oi)) + (jj Mod DacOffsNumPoints) * Fix(DacStep(oi))) * isign * 10.0# / 65536.0#
                    End If

                    If ReferenceResistor <= 200 Then
                        Call SetRegBits(ReadAddr, 64, 64)
                        modMain.HPDelay(AuxBiasSav)
                    End If
                    ' The loop polls in 25 ms sleeps until DacoffsWaitTime seconds have passed, so
                    ' that the bias settles before the ADC is read.
                    gwatch.Reset()
                    Do While gwatch.ElapsedTime < DacoffsWaitTime * 1000
                        CStopWatchMM.ControlledSleep(25, False)
                    Loop
                    iVotm = 1000.0# * MeasureV((channel Mod 2), LowGainSelect)

                    iMeas = 1000.0! * ReadADC(channel Mod 2, LowGainSelect, True)
                    ' Readings of 5000 or more in magnitude are dropped from the fit. xn counts
                    ' only the points that are kept, so the regression below uses xn points.
                    If Math.Abs(iMeas) < 5000.0# Then
                        If FileOption = True Then tf.WriteLine(gwatch.ElapsedTime.ToString & "," & iMeas.ToString & "," & iVotm.ToString & "," & AuxDAC(channel).ToString)
                        XData(xn) = AuxDAC(channel)
                        Res(xn) = iMeas
                        xn = CShort(xn + 1)
                    End If
                    If lstFeedBack IsNot Nothing Then
                        AddToLstStatus(lstFeedBack, "C" & CStr(channel) & "M" & CStr(oi) & " Value @" & CLng(32768 + AuxDAC(channel) * 65536 / 10).ToString("X") & " is " & FormatEENum(iMeas, 8))
                    End If
                Next
                If FileOption = True Then tf.WriteLine("")
                ' The kept readings and their DAC voltages are fitted with RegressionLin2 into
                ' intercept and RDiff. The intercept is taken as the new offset.
                regress.RegressionLin2(Res, XData, xn - 1, intercept, RDiff, 0)

                ' The intercept is scaled by 1000 to the stored-offset scale, then passed through
                ' FormatEENum text and converted back to Double.
                intercept = CDbl(FormatEENum(1000.0# * intercept, 8))
                If lstFeedBack IsNot Nothing Then
                    AddToLstStatus(lstFeedBack, "C" & CStr(channel) & "M" & CStr(oi) & " prev offset " & CStr(OrigDCGain))
                    AddToLstStatus(lstFeedBack, "C" & CStr(channel) & "M" & CStr(oi) & " new offset  " & CStr(intercept))
                End If

                ' An offset larger than 50 in magnitude is only reported to the user, and the
                ' previous stored offset is kept.
                If Math.Abs(intercept) > 50.0# Then
                    Call modMain.gUserMsgBox("Offset calibration is out of range for bias source " & CStr(oi) & ". Please retry and contact Northwind if the problem persists.", vbCritical, "Quasi 97", 0)
                Else
                    AuxBiasDACOffs(channel, AuxBiasMode(channel), 1) = CSng(intercept)
                End If
                If FileOption = True Then tf.WriteLine(vbTab & ",C" & channel.ToString & "M" & oi.ToString & "," & intercept.ToString)
            Next

            Exit Sub
        Catch ex As Exception
            Call modMain.ExceptionHandler("SelfCalibrateIOffsets", ex, ErrModID)
        Finally
            Call SetRegBits(60, 1536, 0)
            modMain.gStatus.Progress = startProgress + SpanProgress * 0.9
            Call PowerOn2(False)
            SliderType = SliderType
            If FileOption = True AndAlso tf IsNot Nothing Then tf.Close()
            ' Progress is reset to zero only when this call owned the whole bar, that is, it
            ' started at 0 with 100 percent allocated.
            If startProgress = 0 And percentallocated = 100 Then modMain.gStatus.Progress = 0
        End Try

    End Sub

    ''' <summary>
    ''' Thresholds scale with percentamp. At 100, an expected 500 mV exceeds 300 and gives gain 1.
    ''' At 200 the thresholds double to 6600, 2000, 600 and 200, so the same 500 mV gives gain 2.
    ''' </summary>
    Private Function ProperGain(ByRef expectedmV As Single, ByRef percentamp As Single) As Short

        If expectedmV > 3300.0! * percentamp / 100.0! Then
            ProperGain = 4
        ElseIf expectedmV > 1000.0! * percentamp / 100.0! Then
            ProperGain = 0
        ElseIf expectedmV > 300.0! * percentamp / 100.0! Then
            ProperGain = 1
        ElseIf expectedmV > 100.0! * percentamp / 100.0! Then
            ProperGain = 2
        Else
            ProperGain = 3
        End If

    End Function

    Public Function SelfCalibrateVOffsets(ByRef FileOption As Boolean, ByRef channel As Short,
                                          Optional ByRef lstFeedBack As ListBox = Nothing,
                                          Optional ByRef ReferenceCurrent As Single = 0.25!,
                                          Optional ByRef percentallocated As Single = 100.0!) As Single
        Return 0
    End Function

    ''' <summary>
    ''' Pairs two reference voltages from refVoltage with the channel readings, in mV, taken at mux
    ''' addresses 241 and 240. The slope of the fit through those two pairs is returned as the
    ''' channel gain.
    ''' </summary>
    Public Function ADCGainCalibration(ByRef channel As Short, ByRef devicenum As Short, ByRef refidx As Short) As Single
        Dim intercept As Double
        Dim Meas1(1) As Double
        Dim Meas(1) As Double
        Dim iChanGain As Double
        Dim iVotm As Single
        Dim waitdelay As Single = 0.05
        Dim SavedADCUseQSTADC As Short
        Dim SavedMRChan As Short
        SavedADCUseQSTADC = CShort(UseQSTADC)
        SavedMRChan = CurHdw.MRChannel
        ' The low-gain offset for this channel, device and gain select is cleared before
        ' measuring. It is then replaced by the reading taken at the end.
        LowGainOffs(channel, devicenum, ResistanceGainSelect) = 0
        ' Device 0 reads through the QST ADC on the given MR channel, and device 1 reads through
        ' the other ADC path. Any other devicenum takes no reference readings.
        Select Case devicenum
            Case 0
                UseQSTADC = True
                CurHdw.MRChannel = channel
                MuxAddr = 241
                Meas(0) = refVoltage(refidx, True)
                modMain.HPDelay(waitdelay)
                iVotm = CSng(MeasureV(channel, VCLAMPDACSTEPS))
                Meas1(0) = 1000.0! * iVotm
                MuxAddr = 240
                modMain.HPDelay(waitdelay)
                Meas(1) = refVoltage(refidx, False)
                iVotm = CSng(MeasureV(channel, VCLAMPDACSTEPS))
                Meas1(1) = 1000.0! * iVotm
                MuxAddr = 241
            Case 1
                UseQSTADC = False
                Meas(0) = refVoltage(refidx, True)
                MuxAddr = 241
                modMain.HPDelay(waitdelay)
                iVotm = CSng(MeasureV(channel, VCLAMPDACSTEPS))
                Meas1(0) = 1000.0! * iVotm
                Meas(1) = refVoltage(refidx, False)
                MuxAddr = 240
                modMain.HPDelay(waitdelay)
                iVotm = CSng(MeasureV(channel, VCLAMPDACSTEPS))
                Meas1(1) = 1000.0! * iVotm
                MuxAddr = 241
        End Select


        ' With the mux at VCLAMPDACSTEPS, the reading taken here is stored as the low-gain offset.
        MuxAddr = VCLAMPDACSTEPS
        modMain.HPDelay(waitdelay)
        iVotm = CSng(1000.0# * MeasureV(channel, VCLAMPDACSTEPS))
        Call regress.RegressionLin2(Meas, Meas1, 1, intercept, iChanGain, 0)
        LowGainOffs(channel, devicenum, ResistanceGainSelect) = CSng(FormatEENum(iVotm, 8))
        ADCGainCalibration = CSng(FormatEENum(iChanGain, 8))
        ' The ADC selection and the MR channel are restored from the values saved on entry.
        UseQSTADC = CBool(SavedADCUseQSTADC)
        CurHdw.MRChannel = SavedMRChan

    End Function

    ''' <summary>
    ''' Reloads the gain register unless DoNotResetDCGAin is set. High gain uses _AmpGainSelect only
    ''' when it is non-negative; otherwise the resistance gain select is used.
    ''' </summary>
    <Obsolete>
    Public Overrides Sub ResetDCGain(ByRef forHighGain As Boolean)

        If Me.DoNotResetDCGAin = False Then
            If forHighGain And _AmpGainSelect >= 0 Then
                GainSetRegister(_AmpGainSelect)
            Else
                GainSetRegister(_ResGainSelect)
            End If
        End If

    End Sub
    Private Function DetermineGainSelect(ByRef chan As Short) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Drives an aux bias until its measured voltage, scaled to mV, lies within TargetAccuracy of
    ''' TargetBias. The return value says whether the last reading landed in that window.
    ''' </summary>
    Public Function SetAuxVBiasTuned(ByVal chan As eDACCHAN, ByRef TargetBias As Single, Optional ByRef TargetAccuracy As Single = 0.5!,
                                      Optional ByRef checkatzero As Short = 0) As Short
        Dim i As Short
        Dim AddrSave As Short
        Dim GainSave As Short
        Dim ddm As Double
        Dim intercept As Double
        Dim g0 As Short
        Dim bias(1) As Double
        Dim meas(1) As Double
        Try
            AddrSave = Me.MuxAddr
            GainSave = Me.ResistanceGainSelect
            ResistanceGainSelect = 4
            ' The mux address is chosen from the DAC channel and, for ELG channels, from the pin
            ' assignment. For any other channel it comes from the slider direction, with 247 when
            ' the slider is neither up nor down.
            If chan <= eDACCHAN.dfh1 Then
                MuxAddr = 153
            ElseIf chan <= eDACCHAN.elg1 Then
                If _ELGPins(chan) = eELGPins.ELGA Then
                    MuxAddr = 186
                ElseIf _ELGPins(chan) = eELGPins.ELGB Then
                    MuxAddr = 219
                ElseIf _ELGPins(chan) = eELGPins.ELGC Then
                    MuxAddr = 102
                Else
                    ' An ELG channel with none of the known pins shifts the DAC index by 4 for
                    ' every AuxBias write below.
                    g0 = 4
                    If SliderType = SliderMode.UP Then
                        MuxAddr = 50
                    Else
                        MuxAddr = 84
                    End If
                End If
            ElseIf SliderType = SliderMode.UP Then
                MuxAddr = 50
            ElseIf _SliderType = SliderMode.DOWN Then
                MuxAddr = 84
            Else
                MuxAddr = 247
            End If
            ' With checkatzero set, the first fit point is a real reading at zero bias, and i
            ' starts at 1, so one fewer pass is allowed. Otherwise zero bias is assumed to read 0
            ' mV.
            If (checkatzero <> 0) Then
                AuxBias(g0 + chan) = 0.0#
                meas(0) = 1000 * MeasureV(chan Mod 2, 10)
                i = 1
            Else
                bias(0) = 0.0#
                meas(0) = 0.0#
                i = 0
            End If
            bias(1) = TargetBias
            Dim vmeas As Double
            ' Point 0 stays fixed while point 1 is replaced each pass. The fit maps measured mV to
            ' bias, and the next bias is predicted for the target. For example, a target of 100
            ' that reads 90 gives a slope near 1.11 and a next bias near 111.
            Do
                AuxBias(g0 + chan) = bias(1)
                vmeas = 1000 * MeasureV(chan Mod 2, 10)
                meas(1) = vmeas
                Call regress.RegressionLin2(meas, bias, 1, intercept, ddm, 0)
                bias(1) = ddm * TargetBias + intercept
                i = CShort(i + 1)
            Loop While (i <= 5) And (ddm > 0.5) And ((vmeas > TargetBias + TargetAccuracy) Or (vmeas < TargetBias - TargetAccuracy))
            SetAuxVBiasTuned = CLogic((vmeas <= TargetBias + TargetAccuracy) And (vmeas >= TargetBias - TargetAccuracy))
        Catch ex As Exception
            Call ExceptionHandler("clsBarg3:SetAuxVBiasTuned", ex, ErrModID)
            SetAuxVBiasTuned = 0
        Finally
            ' The mux address and the gain select are restored even after an exception.
            Me.MuxAddr = AddrSave
            Me.ResistanceGainSelect = GainSave
        End Try

    End Function
    ''' <summary>
    ''' Builds a write-resistance calibration from known resistors. Each resistor is measured in
    ''' write mode, and a quadratic regression of known against measured values gives the slope,
    ''' intercept and stdev. These are stored in WriteCalibrationFactor for the channel after the
    ''' user confirms.
    ''' </summary>
    Public Sub CalibrateWriteResistance(ByRef CurChan As Short)
        Dim iMeas As Short
        Dim retval As String = ""
        Dim msg As String = ""

        Dim knownR() As Double
        Dim measedR() As Double

        Dim sr As StreamReader = Nothing
        Dim tw As StreamWriter = Nothing
        Dim CalResistor As Double
        Dim CalibSlope As Double
        Dim CalibIntercept As Double

        Dim stdev As Double
        Dim num As Short

        ' Measurements need the bias running, so the routine refuses to start until Start has been
        ' pressed.
        If modMain.Quasi.ReadBias = False Then
            Call modMain.gUserMsgBox("Start must be pressed before running calibration.", vbOKOnly, My.Application.Info.Title, 0)
            Exit Sub
        End If
        CalibIntercept = 1.0#
        CurHdw.OscSwitch = False
        ' The write source is set from the factor in WriteCalibrationFactor(2, 0). The same factor
        ' later divides each reading, which turns the voltage into a resistance.
        ChanMan.WRSrc.Level(2) = Me.WriteCalibrationFactor(2, 0)

        ' The mux address is 84 for an UP slider and 50 for any other slider type.
        If SliderType = SliderMode.UP Then
            MuxAddr = 84
        Else
            MuxAddr = 50
        End If
        Me.ResistanceGainSelect = 1
        iMeas = 1
        ' Readings are stored from index 1 up. The loop stops when iMeas reaches 25, so at most 24
        ' resistors are recorded.
        ReDim knownR(25)
        ReDim measedR(25)
        Try
            ' The output log is overwritten on each run. If WriteCal.csv exists, resistor values
            ' are taken from it one line at a time; otherwise the user types each one.
            tw = New StreamWriter(AppDataUserPath & "\WriterCalOut.csv", False)
            If System.IO.File.Exists(AppDataUserPath & "\WriteCal.csv") Then
                sr = New StreamReader(AppDataUserPath & "\WriteCal.csv")
            End If
            ' A blank value ends the loop: cancel, the end of the file, or a cancelled prompt. A
            ' non-numeric entry is skipped and the user is asked again.
            Do
                If Not sr Is Nothing Then
                    If sr.EndOfStream = False Then
                        retval = sr.ReadLine
                        If gUserMsgBox("Connect " & retval & " ohm and click OK" & vbCr & msg, vbOKCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then
                            retval = ""
                        End If
                    Else
                        retval = ""
                    End If
                Else
                    retval = InputBox("Connect resistor and enter its value. Click cancel to stop." & vbCr & msg, "Write Resistance Calibration", CStr(0), -1, -1)
                End If

                If IsNumeric(retval) Then
                    knownR(iMeas) = myCDbl(retval)
                    Me.PrWrRdMode = PrWrModes.prmWrite
                    ' The channel is switched to write mode only for this reading and then
                    ' returned to read mode. The measured value is the absolute voltage in mV
                    ' divided by the write calibration factor.
                    measedR(iMeas) = Math.Abs(MeasureV(CurChan, VCLAMPDACSTEPS) * 1000.0# / Me.WriteCalibrationFactor(2, 0))
                    Me.PrWrRdMode = PrWrModes.prmRead
                    msg = msg & measedR(iMeas).ToString("F3") & " -> " & CStr(knownR(iMeas)) & vbCr
                    tw.WriteLine(knownR(iMeas).ToString & "," & measedR(iMeas).ToString)
                    iMeas = CShort(iMeas + 1)
                End If
            Loop Until (retval = "") Or (iMeas = 25)
            ' Fewer than two recorded resistors gives no calibration. The Finally block still
            ' closes the files and resets the write current.
            If iMeas < 3 Then Exit Sub
            ReDim Preserve knownR(iMeas - 1)
            ReDim Preserve measedR(iMeas - 1)
            ' The arrays are trimmed to the recorded length, so index 0 is kept along with the
            ' readings.
            Call regress.RegressionQ(measedR, knownR, iMeas - 1, CalibSlope, CalibIntercept, stdev, CalResistor, num)

            ' The fitted resistance is shown scaled by 100. Cancelling here leaves the stored
            ' write calibration unchanged.
            If gUserMsgBox("The calibration showed R = " & FormatEENum(100 * CalResistor, 8) & vbCr & "Ok to continue?", vbOKCancel, "Quasi 97", 0) = MsgBoxResult.Cancel Then
                Return
            End If
            Bar2xWriterEE.EESetField(EEBARWRITERFLDS.brdeerev, FormatEENum(IntermediateBoardMarker, 8))

            ' Slope, intercept and stdev go into factor slots 2, 1 and 0 for the current channel.
            ' Each value is passed through FormatEENum before it is stored.
            Me.WriteCalibrationFactor(CurChan, 2) = CSng(FormatEENum(CalibSlope, 8))
            Me.WriteCalibrationFactor(CurChan, 1) = CSng(FormatEENum(CalibIntercept, 8))
            Me.WriteCalibrationFactor(CurChan, 0) = CSng(FormatEENum(stdev, 8))


        Catch ex As Exception
            Call modMain.ExceptionHandler("CalibrateWriteResistance", ex, ErrModID)
        Finally
            ' Read mode and the default write current are restored on every exit, including after
            ' errors.
            If Not sr Is Nothing Then sr.Close()
            If Not tw Is Nothing Then tw.Close()
            Me.PrWrRdMode = PrWrModes.prmRead
            ChanMan.WRSrc.Level(2) = SysParams.DefaultWriteCurrent
        End Try
    End Sub
End Class

' Calibrates and operates the bar interface board in this partial class, and adds the probe-card
' cycle bookkeeping and the overrides the tester framework calls. SelfCalibrate drives the
' sequence: it calibrates ADC gains per gain selection and register-60 range, then runs per-DAC
' offset and CalVSingleRow fits, restoring channel, power and relay state in Finally. MeasureV
' first calls AutoLoGainCal to zero the low-gain offset, and AutoLoGainCal sets
' CurHdw.SkipAutoLoGainCal so its own MeasureV calls do not recurse. IncrementCycleCount changes
' the cycle count in the EEPROM image, and StoreProbeCount sends it at most once every 1200
' seconds.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Q97Shared
Imports Q97Shared.CalibEEPROM

Partial Public Class cls2xBarG3

    ''' <summary>
    ''' Runs only when BiasSwitch, UseQSTADC and mvarPresent are all True. ChanNum + 1 is used as a
    ''' bit mask: 0 gives 1 (channel 0 only), 1 gives 2 (channel 1 only), and the default 2 gives 3
    ''' (both). Because devicenum is ByRef, a negative value passed in a variable is replaced by the
    ''' computed device index.
    ''' </summary>
    Public Sub AutoLoGainCal(Optional ChanNum As Short = 2, Optional ByRef devicenum As Short = -1)
        Dim oldMux As Short
        Dim offs As Single
        Dim oldSkip As Boolean = CurHdw.SkipAutoLoGainCal
        If Not (Not BiasSwitch Or Not UseQSTADC Or Not mvarPresent) Then
            ' Suppresses the auto calibration that MeasureV would otherwise start, so the
            ' measurements below do not call back into this method.
            CurHdw.SkipAutoLoGainCal = True
            If devicenum < 0 Then
                devicenum = UTILS.CLogic(Not UseQSTADC)
            End If
            oldMux = MuxAddr
            ' The mux is moved for the measurement and restored to oldMux afterwards.
            MuxAddr = VCLAMPDACSTEPS
            If ((ChanNum + 1) And 1) <> 0 Then
                ' The offset is cleared first so MeasureV returns an uncorrected reading. The new
                ' offset is 1000 times the 10-sample average times the gain, e.g. 0.002 V at gain
                ' 1 gives 2.
                LowGainOffs(0, devicenum, -1) = 0
                offs = CSng(1000 * MeasureV(0, 10) * DCGain(0, devicenum, -1))
                LowGainOffs(0, devicenum, -1) = offs
            End If
            If ((ChanNum + 1) And 2) <> 0 Then
                LowGainOffs(1, devicenum, -1) = 0
                offs = CSng(1000 * MeasureV(1, 10) * DCGain(1, devicenum, -1))
                LowGainOffs(1, devicenum, -1) = offs
            End If
            MuxAddr = oldMux
            CurHdw.SkipAutoLoGainCal = oldSkip
        End If
    End Sub

    ''' <summary>
    ''' Returns the EEPROM reference value for range index 0, 1 or 2, using the positive or negative
    ''' field. Any other index returns 0.
    ''' </summary>
    Private Function refVoltage(ByRef idx As Short, ByRef pos As Boolean) As Single
        Dim refV As Single = 0
        Select Case idx
            Case 0
                If pos Then
                    refV = CSng(BarInterfEE.EEGetField(EEBarG3FLDS.BRDTST2KP))
                Else
                    refV = CSng(BarInterfEE.EEGetField(EEBarG3FLDS.BRDTST2Kn))
                End If
            Case 1
                If pos Then
                    refV = CSng(BarInterfEE.EEGetField(EEBarG3FLDS.BRDTST200P))
                Else
                    refV = CSng(BarInterfEE.EEGetField(EEBarG3FLDS.BRDTST200n))
                End If
            Case 2
                If pos Then
                    refV = CSng(BarInterfEE.EEGetField(EEBarG3FLDS.BRDTST20P))
                Else
                    refV = CSng(BarInterfEE.EEGetField(EEBarG3FLDS.BRDTST20n))
                End If
        End Select
        Return refV
    End Function

    ''' <summary>
    ''' Returns 1 when no exception occurs, including when Quasi.AbortTest stops the sequence early.
    ''' Returns 0 after an exception. Either way, Finally restores the saved channel enables and
    ''' turns off power, ReadBias, compensation and relays.
    ''' </summary>
    Public Function SelfCalibrate(ByRef lstFeedBack As System.Windows.Forms.ListBox) As Short
        Dim i As Short
        Dim chEnabled(1) As Short
        Try
            SelfCalibrate = 0
            ' Saves the channel enables as Shorts (True becomes -1) so Finally can restore them
            ' with <> 0.
            chEnabled(0) = CShort(ChannelEnabled(0))
            chEnabled(1) = CShort(ChannelEnabled(1))
            Quasi.Start = False
            Dim rangeMask As Short = &H7000
            ChannelEnabled(0) = True
            ChannelEnabled(1) = True
            CurHdw.RelaysSwitch = True
            PowerOn2(False)
            Quasi.ReadBias = True
            DisableSenseRescompforCalibration = True
            ' Sets only the bits inside rangeMask in register 60. The sequence selects &H1000,
            ' &H2000 and then &H4000, each followed by a 1-unit HPDelay before measuring.
            SetRegBits(60, rangeMask, &H1000)
            HPDelay(1)
            ResistanceGainSelect = 4
            ' Index i covers every channel/device pair: channel i >> 1 and device i And 1, so
            ' 0→(0,0), 1→(0,1), 2→(1,0), 3→(1,1). The gain is set to 1 first so the calibration
            ' measures the raw response.
            For i = 0 To 3
                DCGain(i >> 1, i And 1, ResistanceGainSelect) = 1
                DCGain(i >> 1, i And 1, ResistanceGainSelect) = ADCGainCalibration(i >> 1, i And 1, 0)
                If Quasi.AbortTest Then Exit For
            Next
            If Not Quasi.AbortTest Then
                System.Windows.Forms.Application.DoEvents()
                ' Gain selections 4 and 0 both use range &H1000 and ADCGainCalibration argument 0.
                ' Selections 1 and 2 use &H2000 with argument 1, and selection 3 uses &H4000 with
                ' argument 2.
                ResistanceGainSelect = 0
                For i = 0 To 3
                    DCGain(i >> 1, i And 1, ResistanceGainSelect) = 1
                    DCGain(i >> 1, i And 1, ResistanceGainSelect) = ADCGainCalibration(i >> 1, i And 1, 0)
                    If Quasi.AbortTest Then Exit For
                Next
            End If
            If Not Quasi.AbortTest Then
                System.Windows.Forms.Application.DoEvents()
                SetRegBits(60, rangeMask, &H2000)
                HPDelay(1)
                ResistanceGainSelect = 1
                For i = 0 To 3
                    DCGain(i >> 1, i And 1, ResistanceGainSelect) = 1
                    DCGain(i >> 1, i And 1, ResistanceGainSelect) = ADCGainCalibration(i >> 1, i And 1, 1)
                    If Quasi.AbortTest Then Exit For
                Next
            End If
            If Not Quasi.AbortTest Then
                System.Windows.Forms.Application.DoEvents()
                ResistanceGainSelect = 2
                For i = 0 To 3
                    DCGain(i >> 1, i And 1, ResistanceGainSelect) = 1
                    DCGain(i >> 1, i And 1, ResistanceGainSelect) = ADCGainCalibration(i >> 1, i And 1, 1)
                    If Quasi.AbortTest Then Exit For
                Next
            End If
            If Not Quasi.AbortTest Then
                System.Windows.Forms.Application.DoEvents()
                SetRegBits(60, rangeMask, &H4000)
                HPDelay(1)
                ResistanceGainSelect = 3
                For i = 0 To 3
                    DCGain(i >> 1, i And 1, ResistanceGainSelect) = 1
                    DCGain(i >> 1, i And 1, ResistanceGainSelect) = ADCGainCalibration(i >> 1, i And 1, 2)
                    If Quasi.AbortTest Then Exit For
                Next
            End If
            If Not Quasi.AbortTest Then
                System.Windows.Forms.Application.DoEvents()
                ' Sense compensation is turned back on before the offset and DAC fits, which run
                ' for DAC channels 0 to 3. The zero literals passed to CalVSingleRow mean its
                ' offset and gain outputs are not kept here.
                DisableSenseRescompforCalibration = False
                For i = 0 To 3
                    SelfCalibrateIOffsets(False, i, -1, lstFeedBack, 20)
                    CalVSingleRow(i, 0, 0, False, lstFeedBack)
                    System.Windows.Forms.Application.DoEvents()
                    If Quasi.AbortTest Then Exit For
                Next
            End If
            SelfCalibrate = 1
        Catch ex As Exception
            ExceptionHandler("SelfCalibrate", ex, ErrModID)
            SelfCalibrate = 0
        Finally
            ChannelEnabled(0) = chEnabled(0) <> 0
            ChannelEnabled(1) = chEnabled(1) <> 0
            Quasi.ReadBias = False
            DisableSenseRescompforCalibration = False
            PowerOff()
            CurHdw.RelaysSwitch = False
        End Try
    End Function

    Friend Sub DisableObject()
        QuasiEvents = Nothing
        CustomStressEvts = Nothing
    End Sub

    ''' <summary>
    ''' Counting happens only when the probe card is present and its serial-number field still
    ''' matches the value read from the board. A negative stored count turns counting off.
    ''' </summary>
    Public Sub IncrementCycleCount()
        If Present Then
            Dim cycles, maxCycles As Integer
            If PREEprom1.EEGetField(EEPROBECARDFLDS.BRDSN) = PREEprom1.EEGetReadField(EEPROBECARDFLDS.BRDSN) Then
                cycles = CInt(myCDbl(PREEprom1.EEGetField(EEPROBECARDFLDS.BRDCYCLECNT)))
                If cycles >= 0 Then
                    cycles += 1
                    maxCycles = CInt(PREEprom1.EEGetField(EEPROBECARDFLDS.brdLifetime))
                    ' Limit example: count 99 with lifetime 100 becomes 100, and 100 >= 100
                    ' aborts. A negative lifetime means no limit. At the limit the count is sent
                    ' to the EEPROM at once. Otherwise it is only set in the image, and
                    ' StoreProbeCount sends it later.
                    If cycles >= maxCycles And maxCycles >= 0 Then
                        Quasi.AbortTest = True
                        gUserMsgBox("Maximum number of re-probes reached. Please replace the probe card board.", MsgBoxStyle.Information, "Quasi 97", 0)
                        PREEprom1.EESetField(EEPROBECARDFLDS.BRDCYCLECNT, CStr(cycles))
                        PREEprom1.EESend(False)
                        Exit Sub
                    End If
                    PREEprom1.EESetField(EEPROBECARDFLDS.BRDCYCLECNT, CStr(cycles))
                End If
            End If
        End If
    End Sub

    Public Function StoreProbeCount() As Boolean
        ' lastStoreTime keeps its value between calls and starts at the default Date, so the first
        ' qualifying call always sends.
        Static lastStoreTime As Date
        Try
            ' Returns False unless this object is the active tester config, hardware is present
            ' and the relays are switched.
            If TConfig IsNot Me Or Not HardwarePresent Or Not CurHdw.RelaysSwitch Then
                Return False
            End If
            If Not SkipProbeCardRead And CDbl(PREEprom1.EEGetField(EEPROBECARDFLDS.BRDCYCLECNT)) >= 0 Then
                If PREEprom1.EEGetReadField(EEPROBECARDFLDS.BRDID) = "ProbePCB" Then
                    If PREEprom1.EEGetField(EEPROBECARDFLDS.BRDSN) = PREEprom1.EEGetReadField(EEPROBECARDFLDS.BRDSN) Then
                        ' Throttles writes: returns False if less than 1200 s (20 min) has passed
                        ' since the last successful send.
                        If DateDiff(DateInterval.Second, lastStoreTime, Now) < 1200 Then
                            Return False
                        End If
                        PREEprom1.EESend(False)
                        lastStoreTime = Now
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            ExceptionHandler("StoreProbeCount", ex, ErrModID)
            Return False
        End Try
    End Function

    Public ReadOnly Property BoardSN As String
        Get
            Return BarInterfEE.EEGetField(EEBarG3FLDS.BRDSN).Trim
        End Get
    End Property

    Public Overrides ReadOnly Property Present As Boolean
        Get
            Return MyBase.Present And mvarPresent
        End Get
    End Property

    ''' <summary>
    ''' Factors A, B and C map to WriteCalibrationFactor indexes 2, 1 and 0 of the selected channel.
    ''' Set narrows the Double to Single.
    ''' </summary>
    Public Property WriteCurrentCalFactorA As Double
        Get
            Return WriteCalibrationFactor(SelectChannel, 2)
        End Get
        Set(value As Double)
            WriteCalibrationFactor(SelectChannel, 2) = CSng(value)
        End Set
    End Property

    Public Property WriteCurrentCalFactorB As Double
        Get
            Return WriteCalibrationFactor(SelectChannel, 1)
        End Get
        Set(value As Double)
            WriteCalibrationFactor(SelectChannel, 1) = CSng(value)
        End Set
    End Property

    Public Property WriteCurrentCalFactorC As Double
        Get
            Return WriteCalibrationFactor(SelectChannel, 0)
        End Get
        Set(value As Double)
            WriteCalibrationFactor(SelectChannel, 0) = CSng(value)
        End Set
    End Property

    Public Overrides ReadOnly Property DCVGain(ch As Short) As Double
        Get
            Return DCGain(ch, 0, -1) * OptionalVToIgain
        End Get
    End Property

    ''' <summary>
    ''' The setter ignores its value. Reads come from the bias of the DC channel registered in
    ''' ChanMan.
    ''' </summary>
    Public Overrides Property BiasDualUnit(chan As Short) As Single
        Get
            Return CSng(ChanMan.DCChannel.Bias(chan))
        End Get
        Set(value As Single)
        End Set
    End Property

    <Obsolete>
    Public Overrides Function MeasureBias(chan As Short, Avg As Short) As Single
        Try
            ' Scales by 0.001 and rounds to 8 decimals, e.g. 250 becomes 0.25.
            Return CSng(Math.Round(ChanMan.DCChannel.Bias(chan) * 0.001, 8))
        Catch ex As Exception
            ExceptionHandler("HReadBias ", ex, ErrModID)
            Return 0
        End Try
    End Function

    Public Overrides WriteOnly Property QuickCurrentHead As Short
        Set(value As Short)
            Try
                ' When bit value 16 of TesterConfigExt is set, the head is switched through GMux6x
                ' and always recorded. Otherwise it is recorded only if HeadSelect succeeds.
                ' Polarity and the head label are then refreshed from whatever head is current.
                If (CurHdw.TesterConfigExt And 16) <> 0 Then
                    GMux6x.SelectHead(value)
                    Quasi.mvarCurrentHead = value
                Else
                    If HeadSelect(value, False) Then
                        Quasi.mvarCurrentHead = value
                    End If
                End If
                CurHdw.FieldPolarity = GetFieldPolarity(Quasi.mvarCurrentHead)
                Quasi.CurInfo.Head = CStr(OptParams.hdSelect(Quasi.mvarCurrentHead, Options.HDSelEnum.HDLabelNew))
            Catch ex As Exception
                ExceptionHandler("QuickCurrentHead ", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Overrides Function GetFieldPolarity(curhead As Short) As Short
        Try
            ' Heads past the upper bound of hdSelect dimension 1 return 0. Non-HGA boards pick odd
            ' or even polarity by the head's channel number (0 gives even). HGA boards pick it
            ' from cartridge entry (0, 2).
            If curhead > OptParams.hdSelect.Upperbound(1) Then
                Return 0
            End If
            If Not HGAVersion Then
                If OptParams.hdSelect(curhead, Options.HDSelEnum.HDChanNum) = 0 Then
                    Return SysParams.FieldPolarityEven
                End If
                Return SysParams.FieldPolarityOdd
            End If
            If CBool(OptParams.Cartridges(0, 2)) Then
                Return SysParams.FieldPolarityOdd
            End If
            Return SysParams.FieldPolarityEven
        Catch ex As Exception
            ExceptionHandler("GetFieldPolarity ", ex, ErrModID)
            Return 0
        End Try
    End Function

    Public Overrides Sub ConnectDevice(connecting As Short)
        ' Connecting sets ReadBiasNew(2) True and adds one probe cycle. Disconnecting clears it.
        ReadBiasNew(2, Nothing) = CBool(connecting)
        If connecting <> 0 Then
            IncrementCycleCount()
        End If
    End Sub

    Public Overrides Property EnableCheckContact As Boolean
        Get
            Return _EnableCheckContact
        End Get
        Set(value As Boolean)
            _EnableCheckContact = value
        End Set
    End Property

    Public Function isBadContact(chan As Short) As Boolean
        ' chan And 1 folds any channel number onto sense 0 or 1. The threshold is 80% of
        ' 1000·MINCLAMPVOLTAGE, e.g. 400 if MINCLAMPVOLTAGE were 0.5.
        Return EnableCheckContact And VoltageSensedatContact(chan And 1) > 1000 * MINCLAMPVOLTAGE * 0.8
    End Function

    Public Overrides Function isCalibrationOK() As Boolean
        ' Calibration counts as valid only when the tester serial number stored on the board
        ' equals the current one. setCalQSTSN writes that field.
        Return myCDbl(BarInterfEE.EEGetField(EEBarG3FLDS.BRDQSTSN)) = CDbl(CurHdw.QSTSerNumber)
    End Function

    ''' <summary>
    ''' Fits the output of one aux DAC against its readback. It sets 11 setpoints, reads each back,
    ''' and regresses setpoint on measurement to get offs and Gain, which are returned through
    ''' ByRef.
    ''' </summary>
    Friend Sub CalVSingleRow(dacchan As Short, ByRef offs As Double, ByRef Gain As Double, Optional writeToFile As Boolean = False, Optional lstFeedback As System.Windows.Forms.ListBox = Nothing)
        Dim i As Short
        Dim rdValue As String
        Dim sw As System.IO.StreamWriter = Nothing
        Dim nPts As Short = 10
        Dim measV(nPts) As Double
        Dim setV(nPts) As Double
        Dim gainSel(nPts) As Short
        ' Setpoints run from -4.5 to 4.5. Gain selection 4 is used for ±4.5 and ±3, selection 0
        ' for ±2 and ±1, and selection 1 for -0.5, 0 and 0.5.
        setV(0) = -4.5
        gainSel(0) = 4
        setV(1) = -3
        gainSel(1) = 4
        setV(2) = -2
        gainSel(2) = 0
        setV(3) = -1
        gainSel(3) = 0
        setV(4) = -0.5
        gainSel(4) = 1
        setV(5) = 0
        gainSel(5) = 1
        setV(6) = 0.5
        gainSel(6) = 1
        setV(7) = 1
        gainSel(7) = 0
        setV(8) = 2
        gainSel(8) = 0
        setV(9) = 3
        gainSel(9) = 4
        setV(10) = 4.5
        gainSel(10) = 4
        ' Routes the DAC to the ELGA pin, zeroes all four aux biases and enables this DAC in 5 V
        ' mode, including in read mode, before sweeping.
        Me(CType(dacchan, eDACCHAN)) = eELGPins.ELGA
        AuxBias(eDACCHAN.dfh0) = 0
        AuxBias(eDACCHAN.dfh1) = 0
        AuxBias(eDACCHAN.elg0) = 0
        AuxBias(eDACCHAN.elg1) = 0
        AuxBiasMode(CType(dacchan, eDACCHAN)) = EAuxMode.mode5V
        AuxBiasEnable(CType(dacchan, eDACCHAN)) = -1
        AuxBiasOnInReadMode(CType(dacchan, eDACCHAN)) = -1
        If writeToFile Then
            ' Opens the CSV in append mode and writes a blank separator line. Each point then adds
            ' "measured,set".
            sw = New System.IO.StreamWriter(AppDataUserPath & "\BarG3Cal.csv", True)
            sw.WriteLine("")
        End If
        ' DACs 0 and 1 use Gen3Regstr2 and mux 252. DACs 2 and 3 use Gen3Regstr3 and mux 253.
        If dacchan < 2 Then
            SetRegBits(REGS.Gen3Regstr2, 64, 64)
            MuxAddr = 252
        Else
            SetRegBits(REGS.Gen3Regstr3, 64, 64)
            MuxAddr = 253
        End If
        ' Gain 1 and offset 0 make the requested value go to the DAC uncorrected during the sweep.
        AuxBiasDACGain(CType(dacchan, eDACCHAN), 1, 0) = 1
        AuxBiasDACOffs(CType(dacchan, eDACCHAN), 1, 0) = 0
        For i = 0 To UBound(setV)
            ResistanceGainSelect = gainSel(i)
            ' The setpoint is scaled by 1000, e.g. -4.5 is sent as -4500. A 200 ms wait lets it
            ' settle before the readback on sense dacchan Mod 2.
            AuxBias(CType(dacchan, eDACCHAN)) = CSng(setV(i) * 1000)
            CStopWatchMM.ControlledSleep(200, False)
            If Not UseQSTADC Then
                rdValue = CStr(ReadADC(dacchan Mod 2, VCLAMPDACSTEPS, True))
            Else
                rdValue = CStr(CurHdw.HReadLoGain(dacchan Mod 2, VCLAMPDACSTEPS, 0))
            End If
            measV(i) += myCDbl(rdValue)
            gStatus.Progress = CSng(i / nPts * 100)
            If writeToFile Then
                sw.WriteLine(measV(i).ToString & "," & setV(i).ToString)
            End If
        Next
        regress.RegressionLin2(measV, setV, nPts, offs, Gain, 0)
        ' Only gains from 0 to 25 are stored. Out of range, the uncorrected gain 1 and offset 0
        ' set above stay in place. The stored offset is scaled by 1000, like the setpoints.
        If Gain < 0 Or Gain > 25 Then
            If lstFeedback IsNot Nothing Then
                UTILS.AddToLstStatus(lstFeedback, "Gain (" & FormatEENum(Gain, 8) & ") is OUT OF SPEC")
            End If
        Else
            If lstFeedback IsNot Nothing Then
                UTILS.AddToLstStatus(lstFeedback, "Gain (" & FormatEENum(Gain, 8) & ") is SET")
            End If
            AuxBiasDACGain(CType(dacchan, eDACCHAN), 1, 0) = CSng(FormatEENum(Gain, 8))
            AuxBiasDACOffs(CType(dacchan, eDACCHAN), 1, 0) = CSng(offs * 1000)
        End If
        If writeToFile Then
            sw.Close()
        End If
        gStatus.Progress = 0
    End Sub

    Public Overrides Property CurrentChannel As String
        Get
            Return _SelectChannel.ToString
        End Get
        Set(value As String)
            ' Only "1" selects channel 1. Every other string, including "0", selects channel 0.
            Dim ch As Integer = 0
            Select Case value
                Case "0"
                    ch = 0
                Case "1"
                    ch = 1
            End Select
            SelectChannel = CShort(ch)
        End Set
    End Property

    Public Property ISOAmpOffset(chan As Short) As Single
        Get
            ' The EEPROM field index is 110 + chan, e.g. channel 1 uses field 111.
            Return CSng(G2EEprom.EEGetField(CShort(110 + chan)))
        End Get
        Set(Value As Single)
            G2EEprom.EESetField(CShort(110 + chan), FormatEENum(Value, 8))
        End Set
    End Property

    ''' <summary>
    ''' Polls the status-register bit masked by -32768 (&amp;H8000 as 16 bits) every 25 ms for up to
    ''' 500 ms, unless settings are already programmed. Returns whether it had to wait, not whether
    ''' the bit ever set.
    ''' </summary>
    Public Function EnsureResetMonDone() As Boolean
        Dim sw As New CStopWatchMM
        Dim waited As Boolean = False
        Dim resetDone As Integer = GetRegBits(REGS.STATUSREG, -32768)
        Do While Not mvarSettingsProgrammed And resetDone = 0 And sw.ElapsedTime < 500
            CStopWatchMM.ControlledSleep(25, False)
            waited = True
            resetDone = GetRegBits(REGS.STATUSREG, -32768)
        Loop
        Return waited
    End Function

    <ComVisible(False)>
    Public ReadOnly Property RDSenseResistor As Single
        Get
            Return CSng(PREEprom1.EEGetField(EEPROBECARDFLDS.brdReaderSenseRes))
        End Get
    End Property

    Public Overrides Function MeasureV(ch As Short, Optional avg As Short = 1) As Double
        Dim result As Double = 0
        ' ch is passed as ChanNum to AutoLoGainCal, so channel 0 refreshes only offset 0 and
        ' channel 1 only offset 1.
        If Present And Not CurHdw.SkipAutoLoGainCal Then
            AutoLoGainCal(ch, -1)
        End If
        If Not UseQSTADC Then
            result = ReadADC(ch, avg, True)
        Else
            result = MyBase.MeasureV(ch, avg)
        End If
        Return result
    End Function

    ''' <summary>
    ''' elgBS is shared as the bias source of all four ELG channels and as BiasSource16 of the read
    ''' channel. Each ELG channel gets its own OutMux bit pattern and mux address.
    ''' </summary>
    Private Sub initBaseChannels()
        auxBS = New clsAuxBias(Me) With {.dacCH = eDACCHAN.dfh0}
        elgBS = New clsAuxBias(Me) With {.dacCH = eDACCHAN.elg0}
        RDChan = New clsRDChannel With {.ChannelTag = clsChannelManager.commonCHTags.RA, .BiasSource = MainBrd.BiasSource, .BiasSource16 = elgBS, .Bar = Me}
        WRChan = New clsWRChannel With {.ChannelTag = clsChannelManager.commonCHTags.WR, .biasSource = New clsPrWriter, .bar = Me}
        AuxChan = New clsAuxChannel With {.ChannelTag = clsChannelManager.commonCHTags.AUX, .BiasSource = auxBS, .Bar = Me, .OutMux = 1, .MuxAddress = 153}
        ELGAChan = New clsELGChannel With {.ChannelTag = clsChannelManager.commonCHTags.EA, .BiasSource = elgBS, .Bar = Me, .OutMux = 1, .MuxAddress = 186}
        ELGbChan = New clsELGChannel With {.ChannelTag = clsChannelManager.commonCHTags.EB, .BiasSource = elgBS, .Bar = Me, .OutMux = 1 << 1, .MuxAddress = 219}
        ELGcChan = New clsELGChannel With {.ChannelTag = clsChannelManager.commonCHTags.EC, .BiasSource = elgBS, .Bar = Me, .OutMux = 1 << 2, .MuxAddress = 102}
        ELGdChan = New clsELGChannel With {.ChannelTag = clsChannelManager.commonCHTags.ED, .BiasSource = elgBS, .Bar = Me, .OutMux = 5,  'Due to a wiring error in the switch matrix.
                                           .MuxAddress = 152}
    End Sub
    <ComVisible(False)>
    Public Overrides Sub SelectThisTesterConfig(doSelect As Boolean)
        ' Selecting registers every base channel and makes RDChan the DC and AC channel and
        ' WRChan's source the write source. Deselecting unregisters them and clears those
        ' references.
        For Each ch As Q97Shared.MeasChannel In {RDChan, WRChan, AuxChan, ELGAChan, ELGbChan, ELGcChan, ELGdChan}
            If doSelect Then
                ' With bit value 16 of TesterConfigExt set, the head count becomes 12, matching
                ' the GMux6x head path in QuickCurrentHead.
                If CurHdw.TesterConfigExt And 16 Then
                    SysParams.NumberOfHeads = 12
                End If
                AddHandler SysParams.PropertyChanged, AddressOf propertychangedhandler
                ChanMan.RegisterBaseChannel(ch)
                ChanMan.DCChannel = RDChan
                ChanMan.ACchannel = RDChan
                ChanMan.WRSrc = WRChan.Src
            Else
                RemoveHandler SysParams.PropertyChanged, AddressOf propertychangedhandler
                ChanMan.UnregisterBaseChannel(ch)
                ChanMan.DCChannel = Nothing
                ChanMan.ACchannel = Nothing
                ChanMan.WRSrc = Nothing
            End If
        Next
    End Sub

    Private Sub propertychangedhandler(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' Forwards a SysParams change to the matching action in mySysParamList, only for known
        ' property names and only while read bias is on.
        If mySysParamList.ContainsKey(e.PropertyName) And Quasi.ReadBias Then
            mySysParamList(e.PropertyName).Invoke(SysParams)
        End If
    End Sub
    Public Overrides ReadOnly Property DCVMax As Double
        Get
            ' The limit is the base limit divided by the DC voltage gain of the current MR
            ' channel, e.g. 5 with gain 2 gives 2.5.
            Return MyBase.DCVMax / Me.DCVGain(CurHdw.MRChannel)
        End Get
    End Property
    Public Overrides Function SelectDefaultChannel() As Q97Shared.MeasChannel
        CType(RDChan, Q97Shared.MeasChannel).SelectMe()
        Quasi.ReadBias = Quasi.ReadBias
        Return RDChan
    End Function
    <ComVisible(False)>
    Public Function DumpRegImage(regAddr() As Short) As String
        Dim tmp As New Text.StringBuilder
        For i As Integer = 0 To regAddr.Length - 1
            ' Output pairs are "address:value;" in hex, e.g. address 60 holding &H1000 gives
            ' "3C:1000;".
            tmp.Append(regAddr(i).ToString("X") & ":" & GetRegister(regAddr(i), True).ToString("X") & ";")
        Next
        Return tmp.ToString
    End Function
    Public Overrides Sub CalSetDCVOffset(ch As Integer, voffs As Double)
        ' Writes the low-gain offset for device 0 of the channel, the same slot AutoLoGainCal
        ' fills.
        LowGainOffs(CShort(ch), 0, -1) = CSng(voffs)
    End Sub

    Friend Overrides Sub setCalQSTSN(qSTSerNumber As String)
        BarInterfEE.EESetField(EEBarG3FLDS.BRDQSTSN, qSTSerNumber)
    End Sub

    Friend Overrides Sub SynthDetermineBiasState(biasInWrite As Short, biasInRead As Short)
        biasInWrite = 256
        biasInRead = 256
    End Sub

    Friend Overrides ReadOnly Property FieldPolByCartridge As Boolean
        Get
            ' True for the HGA version, the same case where GetFieldPolarity takes polarity from
            ' cartridge data.
            Return HGAVersion
        End Get
    End Property
    Friend Overrides Sub SaveCalFactorsToEEPROM()
        Dim msg As String
        ' Refuses with a message when the board is absent. Otherwise it sends the three EEPROM
        ' images with verification.
        If Not Present Then
            msg = "Can not save calibration factors to " & BarInterfEE.iD & ", because the board was not detected. " + vbCr +
            "Restart the software and try again. If the problem persists, contact Contoso."
            gUserMsgBox(msg, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Quasi 97", 0)
            Exit Sub
        End If
        BarInterfEE.EESendWithVerify()
        G2EEprom.EESendWithVerify()
        Bar2xWriterEE.EESendWithVerify()
    End Sub
    Public Overrides Function MaxReadBias() As Double
        ' Read bias limits are fixed at ±1000 in the same units as Bias.
        Return 1000
    End Function
    Public Overrides Function MinReadBias() As Double
        Return -1000
    End Function
    Friend Overrides Function ACBiasControlsCapable() As Boolean
        Return False
    End Function
    Friend Overrides Sub QuasiclsStartPartial(ByRef dostart As Boolean)
        If dostart Then
            Call PowerOn2(True)

            ' On start, powers on and replaces dostart with the cartridge detection result, then
            ' tries the throttled probe-count store.
            dostart = DetectCartridge(False)
            Call StoreProbeCount()
        Else
            Call PowerOff()
        End If
    End Sub
    Friend Overrides Sub SystemSetTesterConfig(value As Short, deselect As Boolean)
        If deselect Then
            SysParams.PreampChip = PreampChip
            ' A clamp voltage of 0 becomes 1. Any other value is kept.
            ClampVoltage = IIf(ClampVoltage = 0, 1, ClampVoltage)
            EnableAuxPointStress(True)
            InitExtraModules(True)
            RegisterMonitors(True)
        Else
            EnableAuxPointStress(False)
            InitExtraModules(False)
            RegisterMonitors(False)
        End If
    End Sub
End Class

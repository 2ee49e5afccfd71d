Option Strict Off
Option Explicit On
Imports VELVOVO.Quasi97QDrivers
Imports Q97Shared

Partial Public Class QST2001Plus

#Region "Declarations"

    'Offset Adjustment Channel Switching and Scope Points Settings

    'Offset Adjustment Function Variables

    'Offset DAC Function Variables

#End Region

#Region "ADC and Relay Functions and Properites"

    'Sets the correct IO modes for the Hydra Chan as well other control lines if needed
    Public Sub SetIOMode(ByVal mode As Short) Implements iQST2001Plus.SetIOMode
        Try
            Select Case mode
                Case 0 'IOMode.NoneMode 'AC or pulse
                    ' Mode 0 clears both bit 0x10 and bit 0x20. Modes 32 and 16 each set their own
                    ' bit and clear the other, so the two bits are never set together.
                    SetImg(-1, GetImg(-1) And &HFFEFS And &HFFDFS)
                Case 32 'IOMode.IOSigIO 'Power Sweep or use Bias connection to decive
                    SetImg(-1, CShort((GetImg(-1) And &HFFEFS) Or 32))
                Case 16 'IOMode.IOSigRF 'S-Parm or other RF loopback
                    SetImg(-1, CShort((GetImg(-1) And &HFFDFS) Or 16))
            End Select

            ' The register is rewritten from the image even for an unlisted mode, which leaves the
            ' hardware matching the image.
            SetRegWord(-1, GetImg(-1))
        Catch ex As Exception
            ExceptionHandler("SetIOMode", ex, ErrModID)
        End Try
    End Sub

    Public Sub ExtCtlIO(ByVal val_Renamed As Short) Implements iQST2001Plus.ExtCtlIO
        Dim ExtCtlEnable As Short

        Try
            If HardwarePresent = False Then Exit Sub

            If Dut.Present = True Then
                Dut.ExtCtlIO(val_Renamed)
            Else
                ' Bit 0 of the argument maps to 0x400 and bit 1 maps to 0x1000. For example, 3
                ' gives 0x1400. The 0x1400 mask leaves the other bits of register A0 unchanged.
                If (CInt(val_Renamed) And CInt(&H1S)) <> 0 Then ExtCtlEnable = CInt(&H400S)
                If (CInt(val_Renamed) And CInt(&H2S)) <> 0 Then ExtCtlEnable = CInt(ExtCtlEnable) Or CInt(&H1000S)

                SetRegBits(CInt(&HA0S), CInt(&H1400S), ExtCtlEnable)
            End If

        Catch ex As Exception
            ExceptionHandler("ExtCtlIO", ex, ErrModID)
        End Try

    End Sub


    'Sets the data paths to DUT
    Public Property RelaysSwitch() As Boolean Implements iQST2001Plus.RelaysSwitch
        Get
            Return _RelaysSwitch
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Voltage-biased channels are driven to zero before any relay changes state.
                If (ChanMan.DCChannel.isVoltageBias(SysParams.DefaultReadBiasCh1, False)) Then
                    MainBrd.SetLowLevelBias(0, 0)
                End If

                If (ChanMan.DCChannel.isVoltageBias(SysParams.DefaultReadBiasCh2, False)) Then
                    MainBrd.SetLowLevelBias(1, 0)
                End If

                _RelaysSwitch = Value

                If Value = True Then
                    If Dut.Present = True Then
                        Dut.DutInterface = 3
                    Else
                        ' Bit 0x2000 of register A0 is pulsed high then low and left cleared.
                        SetRegBits(CInt(&HA0S), CInt(&H2000S), CInt(&H2000S))
                        SetRegBits(CInt(&HA0S), CInt(&H2000S), 0)

                        RelaysHSA = Value
                        RelaysMR1 = Value
                        RelaysMR2 = Value

                    End If
                    If HardwarePresent Then
                        ' Gives the relays time to settle before VerifyVoltReg reads back.
                        CStopWatchMM.ControlledSleep(100, True)
                    End If
                    ' The stored state comes from verification, not from the request. A failed
                    ' check turns Value False, and the off path below then runs.
                    _RelaysSwitch = Dut.VerifyVoltReg()
                    Value = _RelaysSwitch

                    LastPortSelect = -1

                End If

                Hardware.RelaysSwitchChange(Value)

                'this second assignment is deliberate. hardware relays may have different rules for opening.
                BiasSwitch = Value
                'NOTE: we do not need to reset to open, because we never do it on purpose. The need to open relays is just to remove an error condition.
                'IF we don't know what we are doing, then ... turn it ALL off
                If Value = False Then
                    'we need to not just set a register bit here. Instead we need to change the DUT Interface routine.
                    If Not (Dut Is Nothing) AndAlso Dut.Present Then
                        Dut.DutInterface = 2 'tell the DUT to turn off the HSA as well. This is still probably an expedient hack until HSA becomes embedded. Ultimately, getting this info into the DUT is safer.
                    Else
                        RelaysMR1 = Value
                        RelaysMR2 = Value
                        RelaysHSA = Value
                    End If
                End If
            Catch ex As Exception
                ExceptionHandler("RelaysSwitch", ex, ErrModID)
            End Try
        End Set
    End Property
    Public Property ADCSource() As Short Implements iQST2001Plus.ADCSource
        Get
            Return _ADCSource
        End Get
        Set(Value As Short)
            Try

                Select Case Value
                    ' PassThrough and PulseModeVg clear bit 0x8000 of register 6, and IG and ID
                    ' set it. Other values change no register but are still stored.
                    Case Quasi97.iSwitch.PassThrough, Quasi97.iSwitch.PulseModeVg : SetRegBits(&H6S, &H8000S, 0)
                    Case Quasi97.iSwitch.IG, Quasi97.iSwitch.ID : SetRegBits(&H6S, &H8000S, &H8000S)
                End Select
                _ADCSource = Value

            Catch ex As Exception
                ExceptionHandler("ADCSource", ex, ErrModID)
            End Try
        End Set
    End Property


    Public Property ScopePoint2() As Short Implements iQST2001Plus.ScopePoint2
        Get
            Return _ScopePoint(1)
        End Get
        Set(Value As Short)
            Try
                'Select Scope Point for scope hooked up to DBBA
                SetRegBits(&H6S, &H8000S, 0)
                ' Callers pass the mux address itself (e.g. &H418), so every value reaches the mux.
                If Value >= 0 Or Value <= 15 Then
                    MainBrd.SelectADCMux2(Value)
                    _ScopePoint(1) = Value
                Else
                    Throw New Exception("Invalid Scope Point Selection: " & CStr(Value))
                End If
            Catch ex As Exception
                ExceptionHandler("ScopePoint2 ", ex, ErrModID)
            End Try

        End Set
    End Property

    Public Property ScopePoint1() As Short Implements iQST2001Plus.ScopePoint1
        Get
            ScopePoint1 = _ScopePoint(0)
        End Get
        Set(Value As Short)
            Try
                'Select Scope Point for scope hooked up to DBBA
                SetRegBits(&H6S, &H8000S, 0)
                ' Callers pass the mux address itself (e.g. &H418), so every value reaches the mux.
                If Value >= 0 Or Value <= 15 Then
                    MainBrd.SelectADCMux1(Value)
                    _ScopePoint(0) = Value
                Else
                    Throw New Exception("Invalid Scope Point Selection: " & CStr(Value))
                End If
            Catch ex As Exception
                ExceptionHandler("ScopePoint1", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Property VoltSenseMux() As Short Implements iQST2001Plus.VoltSenseMux
        Get
            Return _VoltSenseMux
        End Get
        Set(Value As Short)
            Try

                'Selects the Meas3 Switch to voltage sense
                SetRegBits(&H6S, &H8000S, &H8000S)

                'Selects Bias to measure line
                If Value >= 0 AndAlso Value <= 7 Then
                    ' Value fills bits 4–6 of register C0. For example, 5 writes 0x50, and bit
                    ' 0x80 is set after it.
                    SetRegBits(&HC0S, &H70S, Value << 4)
                    SetRegBits(&HC0S, &H80S, &H80S)
                    _VoltSenseMux = Value
                Else
                    Throw New Exception("Invalid Volt Sense Selection: " & CStr(Value))
                End If

            Catch ex As Exception
                ExceptionHandler("VoltSenseMux ", ex, ErrModID)
            End Try
        End Set
    End Property
    Public Property CurrentSenseMux() As Short Implements iQST2001Plus.CurrentSenseMux
        Get
            Return _CurrentSenseMux
        End Get
        Set(Value As Short)
            Try

                'Selects the Meas3 Switch to current sense and auto overrides measure ADC
                SetRegBits(&H6S, &H8000S, &H8000S)
                ' Bit 0x400 of register C0 is cleared before the latch is selected.
                SetRegBits(&HC0S, &H400S, 0)

                'Selects latch to measure line
                If Value >= 0 AndAlso Value <= 7 Then
                    SetRegBits(&HC0S, &H7S, Value)
                    SetRegBits(&HC0S, &H400S, &H400S)

                    _CurrentSenseMux = Value
                Else
                    Throw New Exception("Invalid Current Sense Selection: " & CStr(Value))
                End If
            Catch ex As Exception
                ExceptionHandler("CurrentSenseMux ", ex, ErrModID)
            End Try

        End Set
    End Property

    ' The Bias must be turned ON for this to work properly.
    Public Sub SelectMBGain(ByVal selHighgain As Short) Implements iQST2001Plus.SelectMBGain
        ' Only 0 selects low gain, and any other value selects high gain. Bit 0 of
        ' DiagnosticVector picks the unshifted Opb1 output.
        If selHighgain = 0 Then
            ' Opb1out = MMW_Opb1Out - to be amplified
            MainBrd.SelectADCMux1(&H205S)
            ' Opb1out = Opb2out>>8 to be amplified by the scope adapter - low Gain case
            MainBrd.SelectADCMux2(&H428S)
        Else
            If (DiagnosticVector And CInt(&H1S)) <> 0 Then
                ' Opb1out = MMW_Opb1Out 
                MainBrd.SelectADCMux1(&H204S)
            Else
                ' Opb1out = MMW_Opb1Out>>2 - working case
                MainBrd.SelectADCMux1(&H202S)
            End If
            ' Opb1out = Opb2out 
            MainBrd.SelectADCMux2(&H410S)
        End If
    End Sub

    'FUnction reads the ADC value of the lowgain amp
    'PARAM:SampleCnt is the number of samples that will be averaged
    Public Sub HReadADCRet(ByVal SampleCnt As Short, ByVal DelayCnt As Short, ByRef Ret1 As Single, ByRef Ret2 As Single) Implements iQST2001Plus.HReadADCRet
        '	  Ret1 is first value recorded DBAA
        '	  Ret2 is 2nd value recorded DBBA

        Try

            Dim sampleCounter As Short
            Dim delayCntr As Short
            Dim ScanFactor As Short
            Dim ScanStart As Short

            If HardwarePresent = False Then Exit Sub

            ' SampleCnt is clamped to 10..256 and DelayCnt is raised to at least 100. The 1 and 0
            ' delays passed from AdjustOffset therefore become 100.
            If SampleCnt < 10 Then SampleCnt = 10
            If SampleCnt > 256 Then SampleCnt = 256
            If DelayCnt < 100 Then DelayCnt = 100

            Dim usbBufs() As Short
            ' Setup, capture and restore of the capture bits all happen under the usb lock.
            ' Another thread therefore cannot change registers between starting the capture and
            ' reading the block.
            SyncLock usb
                ' Two words per sample, one per mux, are stored alternately. For example, 256
                ' samples give 512 words at indices 0..511.
                ReDim usbBufs(SampleCnt * 2 - 1)
                ScanStart = 0
                ScanFactor = 2

                ' Setting bit 0x2000 of register 6 makes each sample capture both muxes. HReadADC
                ' clears it for a single-mux read.
                SetRegBits(&H6S, &H2000S, &H2000S)

                ' The pattern-generator counters are written only when they differ from the
                ' requested values.
                If PatGen.SampleCounter <> SampleCnt - 1 Then
                    PatGen.SampleCounter = SampleCnt - 1
                End If
                If PatGen.DelayCounterNew <> DelayCnt Then
                    PatGen.DelayCounterNew = DelayCnt
                End If
                SetRegBits(&H30S, &H26S, &H6S)

                ' On new motherboards, bit 0x1 of the image register is held low during the block
                ' read and set again afterwards.
                If NewMotherBoardDetected Then
                    SetRegBits(-1, &H1S, 0)
                End If

                GetRegBlock(&H5S, usbBufs, 0.5)

                ' Clears the capture bits set before the read. This keeps the board out of capture
                ' mode after GetRegBlock returns.
                SetRegBits(&H30S, &H6S, 0)

                If NewMotherBoardDetected Then
                    SetRegBits(-1, &H1S, &H1S)
                End If

            End SyncLock
            Dim adc As New clsADCtwosComplement(MeasADCSteps, MeasADCRes)

            sampleCounter = 0
            Ret1 = 0
            Ret2 = 0

            'Convert the data 
            For delayCntr = ScanStart To usbBufs.GetUpperBound(0) Step ScanFactor
                Ret1 = Ret1 + adc.toVolt(usbBufs(delayCntr))
                Ret2 = Ret2 + adc.toVolt(usbBufs(delayCntr + 1))
                sampleCounter += 1S
            Next

            ' sampleCounter equals SampleCnt here. When hardware is absent, Ret1 and Ret2 are left
            ' unchanged.
            Ret1 = Ret1 / sampleCounter
            Ret2 = Ret2 / sampleCounter

        Catch ex As Exception
            ExceptionHandler("HReadADCRet", ex, ErrModID)
            ' A failed read sets AbortTest so the running test stops instead of using a partial
            ' average.
            Quasi.AbortTest = True
        End Try

    End Sub

    ' FUnction reads the ADC value of the lowgain amp
    ' PARAM:RdOnce is 0 for continous read =1 for read once =-1 default to read twice
    ' PARAM:SampleCnt is the number of samples that will be averaged
    ' PARAM:DelayCnt is the delay in clock cycles between samples
    Public Function HReadADC(ByVal RdOnce As Short, ByVal SampleCnt As Short, ByVal DelayCnt As Short) As Single _
Implements iQST2001Plus.HReadADC

        HReadADC = 0
        If HardwarePresent = False Then
            HReadADC = 0
            Exit Function
        End If

        Try

            Dim delayCntr As Short
            Dim sampleCounter As Short
            Dim scanFactor As Short
            Dim scanStart As Short

            If SampleCnt < 10 Then SampleCnt = 10
            If SampleCnt > 256 Then SampleCnt = 256
            If DelayCnt < 100 Then DelayCnt = 100

            Dim usbBufs() As Short
            Dim dataAdcioRegSet As Short

            SyncLock usb

                ' Any nonzero RdOnce, including the -1 passed by HReadAmp and AdjustOffset, takes
                ' this single-pass path. Only 0 takes the interleaved two-mux path.
                If RdOnce Then
                    ReDim usbBufs(SampleCnt - 1)
                    scanStart = 0
                    scanFactor = 1 'Scan every line one at a time

                    SetRegBits(&H6S, &H2000S, 0) 'clear bit 13 to read Mux 1 only once 10/19/07
                    dataAdcioRegSet = &H20S 'Common for AdcGainReading and AdcFunctID
                Else
                    ReDim usbBufs(SampleCnt * 2 - 1)
                    ' In interleaved mode each sample is two words, and only the odd indices are
                    ' averaged. For example, SampleCnt 10 gives 20 words and indices 1, 3 … 19 are
                    ' read, which is 10 samples.
                    scanStart = 1
                    scanFactor = 2 'Skip every other line

                    SetRegBits(&H6S, &H2000S, &H2000S)
                    dataAdcioRegSet = 0

                End If

                If PatGen.SampleCounter <> SampleCnt - 1 Then
                    PatGen.SampleCounter = SampleCnt - 1
                End If
                If PatGen.DelayCounterNew <> DelayCnt Then
                    PatGen.DelayCounterNew = DelayCnt
                End If

                ' The 0x20 bit is set only for a single-pass read. The mask 0x26 covers it, so an
                ' interleaved read clears it.
                SetRegBits(&H30S, &H26S, &H6S Or dataAdcioRegSet)

                'enable register on mother board.
                If NewMotherBoardDetected Then
                    SetRegBits(-1, &H1S, 0)
                End If

                GetRegBlock(&H5S, usbBufs, 0.5)

                SetRegBits(&H30S, &H6S, 0)
                'enable register on mother board.
                If NewMotherBoardDetected Then
                    SetRegBits(-1, &H1S, &H1S)
                End If

            End SyncLock

            sampleCounter = 0

            Dim adc As New clsADCtwosComplement(MeasADCSteps, MeasADCRes)
            HReadADC = 0
            ReDim _LastADCSamples((usbBufs.GetUpperBound(0) - scanStart) \ scanFactor)
            'Convert the data 
            For delayCntr = scanStart To usbBufs.GetUpperBound(0) Step scanFactor
                _LastADCSamples(sampleCounter) = adc.toVolt(usbBufs(delayCntr))
                HReadADC = HReadADC + adc.toVolt(usbBufs(delayCntr))
                sampleCounter += 1S
            Next

            HReadADC = HReadADC / sampleCounter

        Catch ex As Exception
            ExceptionHandler("HReadADC ", ex, ErrModID)
        End Try

    End Function

#End Region

    'Offset Adjustment Properities and functions

#Region "Offset Adjustment Routines"
    Public Property SkipFieldinAdjustoffset() As Boolean Implements iQST2001Plus.SkipFieldinAdjustoffset
        Get
            Return _SkipFieldinAdjustoffset
        End Get
        Set(Value As Boolean)
            _SkipFieldinAdjustoffset = Value
        End Set
    End Property

    'Sets the DAC value given the channel Num
    Public Sub SetOffset(ByVal chan As Short, ByVal offset As Single) Implements iQST2001Plus.SetOffset
        If HardwarePresent = False Then Exit Sub

        Try
            ' The image keeps the value clipped to -5..5. GetOffset and AdjustOffset read this
            ' image, not the hardware.
            imgOffsetDACV(chan) = MathTrim(offset, -5, 5)
            MainBrd.SetOffsDac(chan, offset)
        Catch ex As Exception
            ExceptionHandler("SetOffset ", ex, ErrModID)
        End Try
    End Sub

    'Gets the OffsetValue at given chan
    Public Function GetOffset(ByVal chan As Short) As Single Implements iQST2001Plus.GetOffset
        GetOffset = imgOffsetDACV(chan)
    End Function

    <Obsolete("does not seem to be used anywhere")>
    Public Function GetOffsDacErr(ByVal chan As Short) As Single Implements iQST2001Plus.GetOffsDacErr
        GetOffsDacErr = 0
    End Function

    Public Function GetOffsDacOffs(ByVal chan As Short) As Single Implements iQST2001Plus.GetOffsDacOffs
        ' Only channels 0 and 1 have a stored offset. Any other channel returns 0.
        Select Case chan
            Case 0 : GetOffsDacOffs = _OffsDacOffs(0)
            Case 1 : GetOffsDacOffs = _OffsDacOffs(1)
            Case Else : GetOffsDacOffs = 0
        End Select
    End Function

    Public Function GetOffsDacGain(ByVal chan As Short) As Single Implements iQST2001Plus.GetOffsDacGain
        GetOffsDacGain = MainBrd.GetOffsetDacGain(chan)
    End Function

    ReadOnly Property AmpGainNew(ByVal ChanNum As Short) As Single Implements iQST2001Plus.AmpGainNew
        Get
            ' This is the board amplifier gain times the DC voltage gain, the same divisor
            ' HReadAmp uses.
            Return CSng(MainBrd.AmpGain(ChanNum) * TConfig.DCVGain(ChanNum))
        End Get
    End Property

    'Adjust Offsets and in resistance mode updates the resistance value
    Public Function AdjustOffsetSmart(Optional ByVal locchan As Short = -1, Optional ByVal ForceAdjustOffset As Boolean = False) As Boolean Implements iQST2001Plus.AdjustOffsetSmart

        Dim OriginalChan As Short
        Dim TempLocChan As Short

        ' Adding 1 turns a channel number into a mask: 0→1 is channel 0, 1→2 is channel 1, 2→3 is
        ' both.
        If locchan = -1 Then
            TempLocChan = _MRChannel + 1S
        Else
            TempLocChan = locchan + 1S
        End If


        If ForceAdjustOffset Then
            If (TempLocChan And 1) = 1 Then
                ' -10000 marks the stored adjust bias and resistance as not valid. The forced path
                ' then re-measures resistance without nulling and returns False.
                ImgAdjustOffset(0) = -10000.0#
                imgLastMeasuredR(0) = -10000.0#
            End If
            If (TempLocChan And 2) = 2 Then
                ImgAdjustOffset(1) = -10000.0#
                imgLastMeasuredR(1) = -10000.0#
            End If
            UpdateIMGRes(TempLocChan)

            AdjustOffsetSmart = False
            Exit Function
        End If


        AdjustOffsetSmart = True

        If 1 Then
            'update necessary values for both channels
            OriginalChan = _MRChannel
            ' MRChannel is switched only for the duration of AdjustOffset, which selects its
            ' branch from it, and is then put back.
            MRChannel = TempLocChan - 1
            AdjustOffset()
            MRChannel = OriginalChan
            If CurrentSenseMode Then UpdateIMGRes(TempLocChan)
        Else
            'update just the active channel channel control and then adjust offset
            If CurrentSenseMode Then UpdateIMGRes(TempLocChan)
        End If

    End Function

    'Nulls the offset DAC of the active channel(s) at low and then high gain
    Public Sub AdjustOffset() Implements iQST2001Plus.AdjustOffset
        Dim zeroRead0 As Single, ampRead0 As Single, zeroRead1 As Single, ampRead1 As Single, savedField As Single
        Dim gain0 As Double, gain1 As Double
        Dim savedChannel As Short
        Dim savedInfinity As Boolean = gInfinityResults

        ' The field is zeroed during nulling unless skipped. The Finally block restores it only
        ' when it was nonzero.
        If Not SkipFieldinAdjustoffset Then
            savedField = GetField(FieldChannel)
            If savedField <> 0 Then
                SetField(FieldChannel, 0)
            End If
        End If

        Dim forHighGain As Boolean
        Try
            ' gInfinityResults is cleared for the duration of the nulling and restored in Finally.
            gInfinityResults = False
            savedChannel = _MRChannel
            forHighGain = True
            ' Gain is read at high gain. Both channels use channel 0's gain, because gain1 is
            ' copied from gain0.
            ResetDCGain(forHighGain)
            MRChannel = 0
            gain0 = MainBrd.AmpGain(0)
            gain1 = gain0
            MRChannel = savedChannel
            SetRegBits(&H6S, &H8000S, 0)

            Select Case MRChannel
                Case 0
                    MainBrd.SelectADCMux1(&H201S)
                    ' Nulling runs in two stages. First the DAC is zeroed and the unamplified
                    ' point 0x201 is read, then the DAC is set to the negative of that reading.
                    ' Next the amplified point 0x202 is read, and the residual divided by gain is
                    ' also subtracted. For example, zeroRead0 0.02 V and an amplified read of 0.5
                    ' V at gain 100 give a DAC of -0.02 - 0.005 = -0.025 V.
                    SetOffset(0, 0)
                    zeroRead0 = HReadADC(-1, 10, 1)
                    SetOffset(0, -zeroRead0)
                    MainBrd.SelectADCMux1(&H202S)
                    ' Schematic revision B needs a settling delay 100 times longer after the mux
                    ' switch.
                    If SchRev = "B" Then
                        Hdelay(100000)
                    Else
                        Hdelay(1000)
                    End If
                    ampRead0 = CSng(HReadADC(-1, 10, 1) / gain0)
                    SetOffset(0, -zeroRead0 - ampRead0)
                    ' Indices 0 and 1 record each channel's bias at adjust time, and indices 2 and
                    ' 3 record its amplifier gain.
                    ImgAdjustOffset(0) = CSng(ChanMan.DCChannel.Bias(0))
                    ImgAdjustOffset(2) = CSng(MainBrd.AmpGain(0))
                Case 1
                    MainBrd.SelectADCMux2(&H408S)
                    SetOffset(1, 0)
                    ' Channel 1 is on mux 2, so it uses RdOnce 0, the interleaved path that
                    ' averages the mux 2 samples.
                    zeroRead1 = HReadADC(0, 10, 1)
                    SetOffset(1, -zeroRead1)
                    MainBrd.SelectADCMux2(&H410S)
                    If SchRev = "B" Then
                        Hdelay(100000)
                    Else
                        Hdelay(1000)
                    End If
                    ampRead1 = CSng(HReadADC(0, 10, 1) / gain1)
                    SetOffset(1, -zeroRead1 - ampRead1)
                    ImgAdjustOffset(1) = CSng(ChanMan.DCChannel.Bias(1))
                    ImgAdjustOffset(3) = CSng(MainBrd.AmpGain(1))
                Case 2
                    MainBrd.SelectADCMux1(&H201S)
                    MainBrd.SelectADCMux2(&H408S)
                    SetOffset(0, 0)
                    SetOffset(1, 0)
                    ' Both channels are read in one capture. With hardware present, imgOffsetDACV
                    ' was just set to 0, so the next lines set each DAC to minus its zero reading.
                    HReadADCRet(10, 0, zeroRead0, zeroRead1)
                    SetOffset(0, imgOffsetDACV(0) - zeroRead0)
                    SetOffset(1, imgOffsetDACV(1) - zeroRead1)
                    MainBrd.SelectADCMux1(&H202S)
                    MainBrd.SelectADCMux2(&H410S)
                    If SchRev = "B" Then
                        Hdelay(100000)
                    Else
                        Hdelay(1000)
                    End If
                    HReadADCRet(10, 0, ampRead0, ampRead1)
                    SetOffset(0, CSng(imgOffsetDACV(0) - ampRead0 / gain0))
                    SetOffset(1, CSng(imgOffsetDACV(1) - ampRead1 / gain1))
                    ImgAdjustOffset(0) = CSng(ChanMan.DCChannel.Bias(0))
                    ImgAdjustOffset(1) = CSng(ChanMan.DCChannel.Bias(1))
                    ImgAdjustOffset(2) = CSng(MainBrd.AmpGain(0))
                    ImgAdjustOffset(3) = CSng(MainBrd.AmpGain(1))
            End Select

        Catch ex As Exception
            ExceptionHandler("AdjustOffset", ex, ErrModID)
        Finally
            ' Nulling always ends at low gain, whatever the gain was on entry.
            forHighGain = False
            ResetDCGain(forHighGain)
            gInfinityResults = savedInfinity
            If Not SkipFieldinAdjustoffset And savedField <> 0 Then
                SetField(FieldChannel, savedField)
            End If
            MRChannel = savedChannel
        End Try
    End Sub

    'Readjusts the offset once after an ADC saturation and reports whether the offset changed
    Public Function AdjustOffsetandRestart(ByVal chan As Short, ByRef OffsetReadjusted As Boolean) As Boolean Implements iQST2001Plus.AdjustOffsetandRestart
        Dim oldOffsets(1) As Single
        AdjustOffsetandRestart = False
        Dim savedChannel As Short = MRChannel
        MRChannel = chan

        ' The offset is readjusted only once until the caller clears OffsetReadjusted, and only
        ' after a saturation was flagged.
        If ADCSaturatedFlag And Not OffsetReadjusted Then
            ' Offsets are compared at 2 decimals, so changes under 0.005 V do not count as
            ' readjusted.
            oldOffsets(0) = CSng(Math.Round(GetOffset(0), 2))
            oldOffsets(1) = CSng(Math.Round(GetOffset(1), 2))
            AdjustOffset()
            OffsetReadjusted = True
            ' chan becomes a channel mask, the same way as in AdjustOffsetSmart.
            chan += 1S
            If (chan And 1) <> 0 Then
                AdjustOffsetandRestart = oldOffsets(0) <> Math.Round(GetOffset(0), 2)
            End If
            If (chan And 2) <> 0 Then
                AdjustOffsetandRestart = AdjustOffsetandRestart Or (oldOffsets(1) <> Math.Round(GetOffset(1), 2))
            End If
        Else
            AdjustOffsetandRestart = False
        End If

        MRChannel = savedChannel
    End Function

    Private Sub UpdateIMGRes(ByVal locchan_1 As Short)
        ' Resistance is measured only while the bias switch is on. Otherwise the previous values
        ' are kept.
        If BiasSwitch Then
            If (locchan_1 And 1) <> 0 Then imgLastMeasuredR(0) = ChanMan.DCChannel.MeasureR(0, 1, 0)
            If (locchan_1 And 2) <> 0 Then imgLastMeasuredR(1) = ChanMan.DCChannel.MeasureR(1, 1, 0)
        End If
    End Sub
    'Function averages two readings to get the IG and ID reading for DBAA and DBBA
    Public Sub HReadAmpDual(ByVal Avg As Short, ByRef ch0Ret As Double, ByRef ch1Ret As Double,
                   Optional ByVal UseHighGain As Boolean = True) Implements iQST2001Plus.HReadAmpDual
        If HardwarePresent = False Then Exit Sub

        Dim RawVolt(1) As Single
        Dim i As Short

        'Update Relay Line Switches
        TCSplitSelectInput(UseHighGain)

        HReadADCRet(Avg, 100, RawVolt(0), RawVolt(1))

        For i = 0 To 1S

            If UseHighGain Then
                If MainBrd.AmpGain(i) <> 0 Then
                    ' At high gain the reading is divided by the board gain times the DC gain.
                    ' When the board gain is 0 the reading is left undivided, and at low gain only
                    ' the DC gain is removed.
                    RawVolt(i) /= (MainBrd.AmpGain(i) * TConfig.DCVGain(i))
                End If
            Else
                RawVolt(i) /= TConfig.DCVGain(i)
            End If

            ' A negative bias flips the sign, so the result follows bias polarity.
            If GetBias(i) < 0.0# Then RawVolt(i) *= -1.0#


            If CurrentSenseMode Then
                ' In current-sense mode the voltage is multiplied by the last stored resistance,
                ' so stale or -10000 values propagate.
                RawVolt(i) = RawVolt(i) * imgLastMeasuredR(i)
            End If
        Next

        ch0Ret = RawVolt(0)
        ch1Ret = RawVolt(1)

        Dim bias_Renamed As Boolean
        bias_Renamed = False
        ' The flag is passed ByRef, so a local is used to return to low gain.
        ResetDCGain(bias_Renamed)

        'Restore Scope Points
        MainBrd.RestoreScopePoints(_ScopePoint(0), _ScopePoint(1))
    End Sub

    'Function reads ADC for the oepn error conditions
    Public Function HReadAmp(ByVal chan As Short, ByVal Avg As Short) As Double Implements iQST2001Plus.HReadAmp


        ' Check if hardware present
        HReadAmp = 0
        If HardwarePresent = False Then
            HReadAmp = 0
            Exit Function
        End If

        ' Init parameters
        Try
            RaiseEvent HReadAmpInitiate()

            Dim bias As Boolean = True
            ResetDCGain(bias)

            ' Set the Scope Point
            SetRegBits(&H6S, &H8000S, 0)
            Dim locChan As Short
            Select Case chan
                Case 0
                    ' Improve scope pt from 203 opb1outQ/4
                    If (DiagnosticVector And CInt(&H1S)) <> 0 Then
                        ' Opb1out = MMW_Opb1Out 
                        MainBrd.SelectADCMux1(&H204S)
                    Else
                        ' Opb1out = MMW_Opb1Out>>6 
                        MainBrd.SelectADCMux1(&H202S)
                    End If
                    ' For a channel other than 0 or 1 no read happens and HReadAmp stays 0.
                    HReadAmp = HReadADC(RdOnce:=-1S, SampleCnt:=Avg, DelayCnt:=50S)
                Case 1
                    MainBrd.SelectADCMux2(&H410S)
                    HReadAmp = HReadADC(RdOnce:=0, SampleCnt:=Avg, DelayCnt:=50S)
            End Select

            ' Saturation is tested on the raw ADC volts, before gain scaling.
            ' AdjustOffsetandRestart reads this flag.
            If Math.Abs(HReadAmp) > 9.9# Then ADCSaturatedFlag = True

            ' locChan here is a polarity factor of ±1, not a channel number.
            If GetBias(chan) < 0.0# Then locChan = -1S Else locChan = 1S

            ' A zero gain returns 0 instead of dividing by it. The Finally block still restores
            ' gain, scope points and the terminate event.
            If MainBrd.AmpGain(chan) = 0 Then
                HReadAmp = 0
                Exit Function
            End If

            HReadAmp = HReadAmp / (MainBrd.AmpGain(chan) * TConfig.DCVGain(chan) * locChan)

            If CurrentSenseMode Then HReadAmp = HReadAmp * imgLastMeasuredR(chan)

            ' The result is rounded to 8 decimal places.
            HReadAmp = Math.Round(HReadAmp, 8)

        Catch ex As Exception
            ExceptionHandler("HReadAmp", ex, ErrModID)
            Quasi.AbortTest = True
        Finally
            Dim bias As Boolean = False
            ResetDCGain(bias)
            MainBrd.RestoreScopePoints(_ScopePoint(0), _ScopePoint(1))
            RaiseEvent HReadAmpTerminate()
        End Try

    End Function

    'Function reads the ADC value of the lowgain amp for open error conditon
    Public Function HReadOffset(ByVal chan As Short, ByVal Avg As Short) As Double Implements iQST2001Plus.HReadOffset


        ' Check if hardware present
        If HardwarePresent = False Then
            HReadOffset = 0
            Exit Function
        End If

        Dim Ret As Double
        Dim SavGainf As Boolean = gInfinityResults

        'Inoder to measure the resistance value has to go open process
        gInfinityResults = False
        Try

            'Set the Scope Point

            SetRegBits(&H6S, &H8000S, 0)

            Select Case chan
                Case 0
                    ' Offsets are read from mux 2 points 0x418 and 0x420 in raw ADC volts, with no
                    ' gain scaling.
                    MainBrd.SelectADCMux2(&H418S)
                Case 1
                    MainBrd.SelectADCMux2(&H420S)
            End Select

            Ret = HReadADC(0, Avg, 100)

            HReadOffset = Ret

        Catch ex As Exception
            ExceptionHandler("HreadOffset ", ex, ErrModID)
            Exit Function
        Finally

            gInfinityResults = SavGainf


            'Restore Scope Points
            MainBrd.RestoreScopePoints(_ScopePoint(0), _ScopePoint(1))
        End Try


    End Function

    <Obsolete("event is no longer in use")>
    Public Event GetResOffsetTerminate As OnGetResOffset


#End Region

#Region "Auto GainOffset Calibration Function"


    Public Function ReadImgResMR(ByVal chan As Short) As Single Implements iQST2001Plus.ReadImgResMR
        Return imgLastMeasuredR(chan)
    End Function


#End Region

#Region "Properities and functions for Exclusive Use of Headboard"

    Public ReadOnly Property Input1() As Short Implements iQST2001Plus.Input1
        Get
            ' GetRegBits is nonzero only when bit 0x2 of register B0 is set. CInt(True) is -1 in
            ' VB, so multiplying by -1 gives 1 for set and 0 for clear.
            Input1 = CShort(CInt(GetRegBits(&HB0, &H2) <> 0) * -1)
        End Get
    End Property

    Public ReadOnly Property Input2() As Short Implements iQST2001Plus.Input2
        Get
            ' Same conversion as Input1, but for bit 0x20 of register B0. The result is 1 when the
            ' bit is set and 0 otherwise.
            Input2 = CShort(CInt(GetRegBits(&HB0, &H20) <> 0) * -1)
        End Get
    End Property


    Public Property SkipAutoLoGainCal() As Boolean Implements iQST2001Plus.SkipAutoLoGainCal
        Get
            Return _SkipAutoLoGainCal
        End Get
        Set(Value As Boolean)
            _SkipAutoLoGainCal = Value
        End Set
    End Property


    'Sets the current mode
    Public Property CurrentSenseMode() As Boolean Implements iQST2001Plus.CurrentSenseMode
        Get
            Return _CurrentSenseMode
        End Get
        Set(Value As Boolean)
            _CurrentSenseMode = Value
        End Set
    End Property


    Public Sub ResetDCGain(ByRef forHighGain As Boolean) Implements iQST2001Plus.ResetDCGain
        TConfig.ResetDCGain(forHighGain)
    End Sub

    ReadOnly Property DCVGain(ByVal chan As Short) As Double Implements iQST2001Plus.DCVGain
        Get
            Return TConfig.DCVGain(chan)
        End Get
    End Property

    ReadOnly Property ResistanceGainNew(Optional ByVal chan As Short = -1) As Single Implements iQST2001Plus.ResistanceGainNew
        Get
            ' Half the DC voltage gain. For example, a DCVGain of 4 gives 2. The default -1 is
            ' passed on to TConfig unchanged.
            Return CSng(TConfig.DCVGain(chan) / 2)
        End Get
    End Property

    'Auto Gain Calibration Function
    Public Function HReadLoGain(ByVal chan As Short, ByVal Avg As Short, Optional ByVal Bias As Single = 0) As Single Implements iQST2001Plus.HReadLoGain
        Return TConfig.MeasureV(chan, Avg)
    End Function

    <Obsolete("Use qst.ChannelManager.DCChannel.MeasureR")>
    Public Function HReadRes(
            ByVal chan As Short,
            ByVal Avg As Short,
            Optional ByRef Bias As Single = 0,
            Optional ByRef R41 As Single = 0,
            Optional ByRef R34 As Single = 0,
            Optional ByRef R23 As Single = 0,
            Optional ByRef R12 As Single = 0) As Single Implements iQST2001Plus.HReadRes
        Return ChanMan.DCChannel.MeasureR(chan, Avg, Bias)
    End Function

    'Resistance without the channel's resistance offset subtracted
    Public Function HReadRawRes(ByVal chan As Short, ByVal Avg As Short, Optional ByRef R41 As Single = 0, Optional ByRef R34 As Single = 0, Optional ByRef R23 As Single = 0, Optional ByRef R12 As Single = 0) As Single Implements iQST2001Plus.HReadRawRes
        Return ChanMan.DCChannel.MeasureR(chan, Avg) + ChanMan.DCChannel.ResOffset(chan)
    End Function

    'Offset of the low gain amp, read as HReadOffset does
    Public Function HReadLowGainOffs(ByVal chan As Short, ByVal Avg As Short) As Single Implements iQST2001Plus.HReadLowGainOffs
        Return HReadOffset(chan, Avg)
    End Function

    'Same read as HReadADC; ValBuf gets each averaged sample in volts
    Public Function HReadADCRaw(ByVal RdOnce As Short, ByRef ValBuf() As Double, ByVal SampleCnt As Short, ByVal DelayCnt As Short) As Single Implements iQST2001Plus.HReadADCRaw
        HReadADCRaw = HReadADC(RdOnce, SampleCnt, DelayCnt)
        ValBuf = _LastADCSamples
    End Function
    Private _LastADCSamples() As Double = New Double() {}
#End Region

End Class

'ADCSource inputs (frmDiag2001 list order): the scope points, or the DUT and PtPt inputs (register 6 bit &H8000)
Public Enum iSwitch As Short
    PassThrough = 0
    PulseModeVg = 1
    IG = 2
    ID = 3
End Enum

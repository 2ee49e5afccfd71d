Imports System.Runtime.InteropServices
Imports QMTMgr
Partial Public Class cls2xBarG3
    'this is for the legacy probes, like the first three titans

    'G3B stress Params


    'ADC cal the voltage level (mV) at which the bit-reversal for
    ' SAR DAC voltage source technique is performed. 
    'these registers are programmed always
    'E190 AuxBiasConnec

    Public Sub EnableAuxPointStress(Optional ByRef DoRegister As Boolean = True)
        Try
            If DoRegister Then
                ConnectEventHandlers()
                Dim DataChoices(1) As String
                DataChoices(0) = CStr(0)
                DataChoices(1) = CStr(1)
                AuxBiasON_sid = CustomStress.RegisterStressParameter("2xBar", "Aux Bias Enable", DataChoices, True, True)
                ELGBiasON_SID = CustomStress.RegisterStressParameter("2xBar", "ELG Bias Enable", DataChoices, True, True)
                ' The aux and ELG bias ranges are symmetric, e.g. a maximum of 5 gives -5..5.
                DataChoices(1) = CStr(AuxBiasMaxVal(eDACCHAN.dfh0, EAuxMode.Unset))
                DataChoices(0) = CStr(-CDbl(DataChoices(1)))
                AuxBiasBoth_sid = CustomStress.RegisterStressParameter("2xBar", "Aux Bias All (mA)", DataChoices, True, False)
                DataChoices(1) = CStr(AuxBiasMaxVal(eDACCHAN.elg0, EAuxMode.Unset))
                DataChoices(0) = CStr(-CDbl(DataChoices(1)))
                ELGBiasBoth_SID = CustomStress.RegisterStressParameter("2xBar", "ELG Bias All (mA)", DataChoices, True, False)
                ReDim DataChoices(4)
                DataChoices(0) = "+/-6.5V"
                DataChoices(1) = "+/-3V"
                DataChoices(2) = "+/-1V"
                DataChoices(3) = "+/-300mV"
                DataChoices(4) = "+/-100mV"
                ResistanceGainSelect_SID = CustomStress.RegisterStressParameter("2xBar", "Select Resistance Range", DataChoices, True, True)

                ReDim DataChoices(4)
                DataChoices(0) = "+/-65mV"
                DataChoices(1) = "+/-30mV"
                DataChoices(2) = "+/-10mV"
                DataChoices(3) = "+/-3mV"
                DataChoices(4) = "+/-1mV"
                AmplitudeGainSelect_SID = CustomStress.RegisterStressParameter("2xBar", "Select Amplitude Range", DataChoices, True, True)
                ' The index order of these choices is the value the stress parameter carries.
                ReDim DataChoices(6)
                DataChoices(0) = "Reader"
                DataChoices(1) = "Writer"
                DataChoices(2) = "Aux"
                DataChoices(3) = "ELGA"
                DataChoices(4) = "ELGB"
                DataChoices(5) = "ELGC"
                DataChoices(6) = "Reader-Invert"
                MuxSelect_SID = CustomStress.RegisterStressParameter("2xBar", "DC Measure", DataChoices, True, True)
                'G3B stress Params
                If Gen3B Then
                    ' Pulse parameters exist only on Gen3B. Unregistering uses the same names
                    ' under the same condition.
                    ReDim DataChoices(1)
                    DataChoices(0) = "5"
                    DataChoices(1) = "64000"
                    PulseBiasON_SID = CustomStress.RegisterStressParameter("2xBar", "Config RD Pulse Width (us)", DataChoices, True, False)
                    PulseBiasOFF_SID = CustomStress.RegisterStressParameter("2xBar", "Config RD Pulse Delay (us)", DataChoices, True, False)
                    DataChoices(0) = "1"
                    DataChoices(1) = "10000"
                    PulseBiasPercent_SID = CustomStress.RegisterStressParameter("2xBar", "Config RD Pulse Amplitude (%)", DataChoices, True, False)
                    DataChoices(0) = "1"
                    DataChoices(1) = "65000"
                    PulseBias_SID = CustomStress.RegisterStressParameter("2xBar", "Pulse RD Bias (Cycles)", DataChoices, True, False)
                End If

            Else
                'unregister parameters
                CustomStress.UnregisterStressParameter("2xBar", "Aux Bias Enable")
                CustomStress.UnregisterStressParameter("2xBar", "ELG Bias Enable")
                CustomStress.UnregisterStressParameter("2xBar", "Aux Bias All (mA)")
                CustomStress.UnregisterStressParameter("2xBar", "ELG Bias All (mA)")

                CustomStress.UnregisterStressParameter("2xBar", "Select Resistance Range")
                CustomStress.UnregisterStressParameter("2xBar", "Select Amplitude Range")
                CustomStress.UnregisterStressParameter("2xBar", "DC Measure")
                'G3B stress Params
                If Gen3B Then
                    CustomStress.UnregisterStressParameter("2xBar", "Pulse RD Bias (Cycles)")
                    CustomStress.UnregisterStressParameter("2xBar", "Config RD Pulse Width (us)")
                    CustomStress.UnregisterStressParameter("2xBar", "Config RD Pulse Delay (us)")
                    CustomStress.UnregisterStressParameter("2xBar", "Config RD Pulse Amplitude (%)")
                End If
                ' IDs are reset to -1 so they no longer refer to removed parameters.
                AuxBiasON_sid = -1
                ELGBiasON_SID = -1
                AuxBiasBoth_sid = -1
                ELGBiasBoth_SID = -1
                ResistanceGainSelect_SID = -1
                AmplitudeGainSelect_SID = -1
                MuxSelect_SID = -1
                PulseBias_SID = -1
                PulseBiasOFF_SID = -1
                PulseBiasON_SID = -1
                PulseBiasPercent_SID = -1
                ConnectEventHandlers(False)
            End If
        Catch ex As Exception
            ExceptionHandler("EnableAuxPointStress", ex, ErrModID)
        End Try
    End Sub

    Public Sub ConnectEventHandlers(Optional ByRef doConnect As Boolean = True)
        ' Assigning the WithEvents field attaches or detaches every Handles CustomStressEvts
        ' handler.
        If doConnect Then
            CustomStressEvts = CustomStress
        Else
            CustomStressEvts = Nothing
        End If
    End Sub
    Public Sub SafeSwitch(chan As cls2xBarG3.eDACCHAN, Pin As cls2xBarG3.eELGPins, mode As EAuxMode, BIAS1 As Single, BIAS2 As Single, Enable As Short)
        Dim RTEST As Short
        Dim GEN3BFLAG As Short
        Dim M2DAC As eDACCHAN
        ' Clearing bit 0 gives the even DAC of the pair, e.g. chan 3 gives 2; that DAC and the
        ' next one carry BIAS1 and BIAS2.
        M2DAC = chan And Not &H1S
        Try
            ' A nested call returns without doing anything. Only the outer call clears the flag
            ' below, which also runs after a caught exception.
            If SafeSwitchrunning Then
                Exit Sub
            End If
            SafeSwitchrunning = True
            If Gen3B Then
                GEN3BFLAG = &H1000 'is bit 12
            End If
            'turn good pulses off before changing the relays. Then check if there Is a good Mode change
            If _AuxBiasMode(chan) <> mode Or _ELGPins(chan) <> Pin Or AuxBiasModeReg(chan) <> mode Then
                'shall trun the pulses off
                RTEST = CShort(eBias.eBiasOff Or GEN3BFLAG Or &HC000S) 'MUX1 oFF
                ' Both DACs are zeroed and the gain, output and bias bits are cleared before mode
                ' and pin change, so the relays switch with no bias applied. This full path also
                ' runs when AuxBiasModeReg returns -1.
                AuxDAC(M2DAC) = 0D
                AuxDAC(CType(M2DAC + 1, eDACCHAN)) = 0D


                ' Channels 2 and 3 use the aux23 register and also clear ELG output bits in the
                ' aniso register.
                If chan >= 2 Then
                    SetRegBits(CShort(eSet.eaux23), CInt(eBias.eGain1 Or eBias.eOutput Or eBias.aBias4 Or &HC000S), 0) 'aux1/ elg bias off and under test
                    SetRegBits(CShort(eSet.eaniso), CInt(eBias.eELGOUT Or &H2000) Or &HC000S, 0) 'aux1/ elg bias off and under test
                Else
                    SetRegBits(CShort(eSet.eaux01), CInt(eBias.eGain1 Or eBias.eOutput Or eBias.aBias4 Or &HC000S), 0) 'aux0/ elg bias off and under test
                End If


                ' Mode and pin are set first, then both bias values, and the enable last.
                AuxBiasMode(chan) = mode
                Me(chan) = Pin 'setting the pin connection of the aux channel
                AuxBias(M2DAC) = BIAS1
                AuxBias(CType(M2DAC + 1, eDACCHAN)) = BIAS2
                AuxBiasEnable(chan) = Enable
            Else 'the mode is correct

                ' When enabling, the new values are loaded before the output turns on. When
                ' disabling, the output turns off before the values change.
                If Enable Then
                    AuxBias(M2DAC) = BIAS1
                    AuxBias(CType(M2DAC + 1, eDACCHAN)) = BIAS2
                    AuxBiasEnable(chan) = Enable
                Else
                    AuxBiasEnable(chan) = Enable
                    AuxBias(M2DAC) = BIAS1
                    AuxBias(CType(M2DAC + 1, eDACCHAN)) = BIAS2
                End If
            End If

        Catch ex As Exception
            ExceptionHandler("SafeSwitch", ex, ErrModID)
        End Try
        SafeSwitchrunning = False
    End Sub
    Private Function AuxBiasModeReg(ByVal chan As eDACCHAN) As Short
        Dim Addr As Short
        Dim dum As Boolean
        Dim mask As Integer
        If (chan And 3) >= 2 Then
            Addr = eSet.eaux23
        Else
            Addr = eSet.eaux01 '.. aux for channel 0
        End If
        ' Returns -1 when the masked register bits match none of the known patterns.
        AuxBiasModeReg = -1
        Dim GEN3BFLAG As Short
        If Gen3B = False Then
            GEN3BFLAG = &H1000 'is bit 12
        End If
        ' 53 is &H35 (bits 0, 2, 4 and 5). Bit 12 joins the mask and the expected values only when
        ' Gen3B is False.
        mask = 53 Or GEN3BFLAG
        dum = True
        If dum = ((RegImage(Addr) And mask) = (eBias.eBiasOn Or GEN3BFLAG)) Then
            AuxBiasModeReg = EAuxMode.zround
        ElseIf dum = ((RegImage(Addr) And mask) = GEN3BFLAG) Then
            AuxBiasModeReg = EAuxMode.Off
        ElseIf dum = ((RegImage(Addr) And mask) = (eBias.eBiasOn Or eBias.eGain1 Or eBias.aBias4)) Then
            AuxBiasModeReg = EAuxMode.Writer
        ElseIf dum = ((RegImage(Addr) And mask) = (eBias.eGain1 Or eBias.aBias4)) Then
            AuxBiasModeReg = EAuxMode.ELGalways
        ElseIf dum = ((RegImage(Addr) And mask) = 37) Then
            AuxBiasModeReg = EAuxMode.ReadInvert
        End If

    End Function
    Public Sub SetRegister(Addr As Short, data As Short, msb As Short)
        Dim OutBuf() As Short = Nothing
        Dim ITemp0, ITemp1, ITemp2 As Short
        'EEPROM write setup sequence
        Dim CurrSerialCommand(23) As Short
        ' Only the QuadHistoG3 interface is written. On any other interface nothing is sent, and
        ' neither RegImage nor RegisterChanged changes.
        If Dut.DutInterface = eInterface.QuadHistoG3 Then
            ' The cache check is bypassed when ReprogramRegisters is set, when the address is in
            ' regsAlwaysReProgram, or when address bits &H50 are both set. Those writes always go
            ' out.
            If ReprogramRegisters = False AndAlso Not (regsAlwaysReProgram.Contains(Addr)) And Not ((Addr And &H50) = &H50) Then
                ' The cache keeps 15 data bits plus msb in bit 15, e.g. data &H1234 with msb 1
                ' compares against &H9234. A match skips the serial write and clears
                ' RegisterChanged.
                If RegImage(Addr) = (data And &H7FFF) + msb * &H8000 Then
                    RegisterChanged = False
                    Exit Sub
                End If
            End If
            With CurHdw
                ITemp0 = CShort(CurHdw.GetImg(eGPIB.ePortImage))
                .SerialAddWord(ITemp0, ITemp0 Or eBias.cSerial, OutBuf, True)
                .SerialAddPortSelBlock(0, ITemp0, OutBuf, True)

                ' Address bits 4-7 select the page and bits 0-2 go into preamble(5..7), e.g. &H53
                ' gives page 5 and sub-address bits 0,1,1.
                ITemp1 = CShort((Addr And &HF0) \ &H10)
                SerialAddPageSelBlock(ITemp1, ITemp0, OutBuf)

                .SerialAddWord(ITemp0, ITemp0 Or eBias.cReady, OutBuf, False)

                ' The preamble is filled after SerialAddPageSelBlock because that routine
                ' overwrites preamble(0) and (5..7) for its own frame.
                preamble(0) = 0
                preamble(5) = CShort((Addr And 4) \ 4)
                preamble(6) = CShort((Addr And 2) \ 2)
                preamble(7) = CShort((Addr And 1) \ 1)
                For ITemp1 = 0 To 7
                    CurrSerialCommand(ITemp1) = preamble(ITemp1)
                Next ITemp1

                ' Frame layout is 8 preamble bits, then msb at position 8, then data bits 14..0 at
                ' positions 9..23, most significant first. Data bit 15 is never sent from here.
                ITemp2 = data
                For ITemp1 = 15 To 1 Step -1
                    CurrSerialCommand(8 + ITemp1) = CShort(ITemp2 And &H1)
                    ITemp2 >>= 1
                Next ITemp1
                CurrSerialCommand(8) = msb

                .SerialAddBlock(ITemp0, CurrSerialCommand, OutBuf)

                '***Clock lo, data set to idle
                .SerialAddWord(ITemp0, ITemp0 And Not eBias.cReady, OutBuf, False)

                CurHdw.SetRegBlock(CShort(eGPIB.ePortImage), OutBuf, 0.1F)


            End With
            RegisterChanged = True
            ' The cache is updated only after the block has been handed to the hardware, so it
            ' reflects the last value sent.
            RegImage(Addr) = (data And &H7FFF) + msb * &H8000
        End If
    End Sub
    Friend Sub ResetregImg()
        Dim addr As Integer
        ' After zeroing, a SetRegister of 0 to any cached address is skipped as unchanged unless
        ' reprogramming is forced.
        For addr = 0 To UBound(RegImage)
            RegImage(addr) = 0
        Next
    End Sub
    ''' <param name="GetRegImage">"True: get register's cash image"</param>
    Public Function GetRegister(Addr As Short, Optional ByVal GetRegImage As Boolean = False) As Integer
        Dim InBuf(15) As Short, OutBuf() As Short = Nothing
        ' Returns the cache with no hardware access. The hardware read path below does not update
        ' the cache.
        If GetRegImage Then
            GetRegister = RegImage(Addr)
        Else
            With CurHdw
                Dim ITemp0, ITemp1 As Short
                Dim currWord As Integer


                ITemp0 = CShort(CurHdw.GetImg(eGPIB.ePortImage))
                .SerialAddWord(ITemp0, (ITemp0 Or eBias.cSerial) And Not eBias.cReady, OutBuf, True)
                .SerialAddPortSelBlock(0, ITemp0, OutBuf, True)

                ITemp1 = CShort((Addr And &HF0) \ &H10)
                SerialAddPageSelBlock(ITemp1, ITemp0, OutBuf)


                .SerialAddWord(ITemp0, ITemp0 Or eBias.cReady, OutBuf, False)

                ' preamble(0) is 1 for a read and 0 for a write.
                preamble(0) = 1
                preamble(5) = CShort((Addr And 4) \ 4)
                preamble(6) = CShort((Addr And 2) \ 2)
                preamble(7) = CShort((Addr And 1) \ 1)
                .SerialAddBlock(ITemp0, preamble, OutBuf)
                CurHdw.SetRegBlock(CShort(eGPIB.ePortImage), OutBuf, 0.1F)

                .SerialRead(InBuf)
                CurHdw.SetRegWord(CShort(eGPIB.ePortImage), CShort(ITemp0 And Not eBias.cReady))
                currWord = 0
                ' The 16 bits read back are assembled most significant first, e.g. only the last
                ' two bits set gives 3.
                For ITemp1 = 0 To UBound(InBuf)
                    currWord = (2 * currWord) + CInt(InBuf(ITemp1))
                Next ITemp1
                GetRegister = currWord
            End With
        End If
    End Function
    Private Sub SerialAddPageSelBlock(ByRef PageNum As Short, ByRef Image As Short, ByRef OutBuf() As Short)
        Dim CurrSerialCommand(23) As Short

        ' The page select is a write to sub-address 7 carrying the page number in positions
        ' 20..23, most significant first, e.g. page 5 gives 0,1,0,1.
        preamble(0) = 0
        preamble(5) = 1
        preamble(6) = 1
        preamble(7) = 1
        For X As Integer = 0 To 7
            CurrSerialCommand(X) = preamble(X)
        Next X
        CurrSerialCommand(20) = CShort((PageNum And 8) \ 8)
        CurrSerialCommand(21) = CShort((PageNum And 4) \ 4)
        CurrSerialCommand(22) = CShort((PageNum And 2) \ 2)
        CurrSerialCommand(23) = CShort(PageNum And 1)

        '/**Clock Hi, Data Set */
        CurHdw.SerialAddWord(Image, Image Or eBias.cReady, OutBuf, False)
        CurHdw.SerialAddBlock(Image, CurrSerialCommand, OutBuf)
        '/**Clock LO, Data Set */
        CurHdw.SerialAddWord(Image, Image And Not eBias.cReady, OutBuf, False)

    End Sub
    ''' <summary>
    ''' Always reads the hardware, not the cache.
    ''' </summary>
    Public Function GetRegBits(Addr As Short, mask As Short) As Integer
        GetRegBits = (GetRegister(Addr, False) And mask)
    End Function
    Public Sub SetRegBits(Addr As Short, mask As Integer, data As Integer)
        Dim pram As Integer, msb As Short
        Try
            ' Bits outside the mask come from the cached image, not from a hardware read, and the
            ' result is limited to 16 bits. Example: image &H00F0, mask &H0030, data &H0010 gives
            ' &H00D0.
            pram = RegImage(Addr) And Not mask And DFHISODACSTEPS
            pram = pram Or (mask And data And DFHISODACSTEPS)
            msb = 0
            ' Bit 15 is split off because SetRegister takes 15 data bits and a separate msb.
            If (pram And &H8000) Then
                msb = 1
            End If
            SetRegister(Addr, CShort(pram And &H7FFF), msb)
        Catch ex As Exception
            ExceptionHandler("SetRegBits ", ex, ErrModID)
        End Try

    End Sub
    ''' <summary>
    ''' DetectCartridge
    ''' </summary>
    ''' <returns>Bool</returns>
    Public Overrides Function DetectCartridge(Quiet As Boolean) As Boolean
        Dim ans As Integer
        'now need to read the slider type.
        Try
            ' Returns True without detecting anything when hardware, relays or the interface are
            ' absent.
            DetectCartridge = True
            If Not HardwarePresent Or Not CurHdw.RelaysSwitch Or Not Present Then Exit Function
            Dim RelayPlacement As Integer
            'SERVICE READ THE NUMBER & transfer to the others
            Const PBCOMMENT As Short = 7
            'this probe is connected but the eeprom is not read.
            If ProbeCardEEPROMRead = False Then
                Do
                    ' The comment field is taken from the write image before EEReceive. It is put
                    ' back only when field 2 matches, i.e. the same card is read again.
                    RelayPlacement = CInt(PREEprom1.EEGetField(PBCOMMENT))
                    PREEprom1.EEReceive()
                    If (PREEprom1.EEGetReadField(EEPROBECARDFLDS.BRDID) = "ProbePCB") And PREEprom1.Initialized = EEPROM.EEPROMINIT.SUCCESS Then
                        gStatus.Message = "2xBar G3 Probe Card #1 - FOUND"
                        Dim SameCard As Boolean = (PREEprom1.EEGetField(EEPROBECARDFLDS.BRDSN) = PREEprom1.EEGetReadField(EEPROBECARDFLDS.BRDSN))
                        PREEprom1.EEImageCopyReadToWrite()
                        If SameCard Then
                            PREEprom1.EESetField(PBCOMMENT, CStr(RelayPlacement)) 'this var is not written to the EEPROM, so it needs to set along as eeprom stuff
                        End If

                        ' A successful read is treated as Ignore so the retry loop ends.
                        ans = CInt(MsgBoxResult.Ignore)
                    ElseIf Not Quiet And Not SkipProbeCardRead Then
                        ' At security level NONE the user gets only Retry or Cancel, not Ignore.
                        If Quasi.SecurityLevel = Security.NONE Then
                            ans = gUserMsgBox("Can not read probe card eeprom.", MsgBoxStyle.RetryCancel, "Quasi 97", 0)
                        Else
                            ans = gUserMsgBox("Can not read probe card eeprom.", MsgBoxStyle.AbortRetryIgnore, "Quasi 97", 0)
                        End If
                    Else
                        ans = CInt(MsgBoxResult.Ignore)
                    End If
                Loop While (ans = MsgBoxResult.Retry) And Not SkipProbeCardRead
                ' Cancel or Abort leaves ProbeCardEEPROMRead False, so the next call reads the
                ' EEPROM again.
                If (ans = MsgBoxResult.Cancel) Or (ans = MsgBoxResult.Abort) Then
                    DetectCartridge = False
                    Exit Function
                End If
                ' Set after success, Ignore, or a quiet failure, so the EEPROM is not read again.
                ProbeCardEEPROMRead = True
            End If
            'now get the card pin selection
            If (Not SkipProbeCardRead) Then
                IndexBT = CType(GetRegBits(eSet.eIDstatus, eID.eCartUD), Short)

                ans = CInt(MsgBoxResult.Retry)
                ' Prompts only when neither Up nor Down is set and not Quiet. In quiet mode with
                ' neither bit set, SliderType is left unchanged and the result stays True.
                Do While ((IndexBT And eID.eCartUp) = 0) And ((IndexBT And eID.eCartDown) = 0) And ans = MsgBoxResult.Retry And Not Quiet
                    ans = gUserMsgBox("Can not detect UP/DOWN selection. Please check the cables and restart.", MsgBoxStyle.AbortRetryIgnore, "Quasi 97", 0)
                    IndexBT = CType(GetRegBits(eSet.eIDstatus, eID.eCartUD), Short)
                Loop

                ' Abort or Ignore sets SliderType 2, and only Ignore returns True.
                If (ans <> MsgBoxResult.Retry) Then
                    SliderType = CType(2, Short)
                    DetectCartridge = ans = MsgBoxResult.Ignore
                ElseIf ((IndexBT And eID.eCartUp) <> 0) Then
                    SliderType = CType(0, Short)
                    DetectCartridge = True
                ElseIf (IndexBT And eID.eCartDown) <> 0 Then
                    SliderType = CType(1, Short)
                    DetectCartridge = True
                End If

            Else
                IndexBT = CType(GetRegBits(eSet.eIDstatus, eID.eCartUD), Short)
                SliderType = SliderType
            End If


            If (PREEprom1.EEGetField(EEPROBECARDFLDS.BRDPARTID) = "HALL") Then
                If (Not Quiet) Then
                    gUserMsgBox("Hall-Effect probe card detected. Writer functionality is disabled.", MsgBoxStyle.SystemModal Or MsgBoxStyle.Information, "Quasi 97", 0)

                End If

                'disables the writer tab since it will cause over-current shutdown
                DisableTheWriter = True
                PreampIC.RaisePreampEvent("IdleHeadSelectOFF")
            Else
                DisableTheWriter = False
                PreampIC.RaisePreampEvent("IdleHeadSelectON")
            End If

            ' The cartridge flags come from the raw status bits even when the user chose Ignore.
            ' The cable check that follows needs SliderType set.
            OptParams.Cartridges(0, 2) = (IndexBT And eID.eCartUp) <> 0
            OptParams.Cartridges(1, 2) = (IndexBT And eID.eCartDown) <> 0

            'added 4/25/2018 to handle cable swaps
            CheckCableSwap()

        Catch ex As Exception
            ExceptionHandler("DetectCartridge", ex, ErrModID)
            DetectCartridge = False
        End Try
    End Function
    Private Sub CheckCableSwap()
        'It only applies to the titan slider and hrf (both arms)
        'now checking cable swapping
        Dim MuxCh As Integer
        Dim V0 As Single
        ' Only the two Titan slider types are checked.
        If SliderType = CType(eDefaultCart.TitanBGA, Short) Or SliderType = CType(eDefaultCart.TitanHRFMV, Short) Then
            MuxCh = -1
            ' Channel 0 is preferred whenever it is enabled.
            If ChannelEnabled(0) Then
                MuxCh = 0 'use 0 whenever is connected
            ElseIf ChannelEnabled(1) Then
                MuxCh = 1
            End If
            If MuxCh >= 0 Then
                SetRegBits(eSet.eRelCntrl, RdGNDBit(MuxCh), 0)
                ' Measured in mV with the RdGND bit cleared.
                V0 = CSng(Math.Abs(1000 * MeasureV(CType(MuxCh, Short), 1)))
                ' The RdGND bit is left set after the check.
                SetRegBits(eSet.eRelCntrl, RdGNDBit(MuxCh), RdGNDBit(MuxCh))
                ' A swap is reported only when both readings, with and without RdGND, exceed
                ' cCableSwapCheck.
                If (CSng(Math.Abs(1000 * MeasureV(CType(MuxCh, Short), 1))) > cCableSwapCheck) And (V0 > cCableSwapCheck) Then
                    gUserMsgBox("CH0 and CH1 cables are possibly swapped. Check your probe card connection.", MsgBoxStyle.Information, "Quasi 97", 0)
                End If
            End If
        End If
    End Sub
    ' Serial com presets: LC5528 = Digi-pot   
    Public Sub SerialComPreset(ByRef Addr As Short, ByRef Start As Boolean)
        Dim OutBuf() As Short = Nothing

        If Start Then
            Dim InBuf(15) As Short

            With CurHdw
                Dim ITemp0, ITemp1 As Short
                ITemp0 = CurHdw.GetImg(eGPIB.ePortImage)
                'SAVE Current SDA IMAGE and parse shift register to be read back from pot. One clock cycle is required before data is valid
                .SerialAddWord(ITemp0, (ITemp0 Or eBias.cSerial) And Not eBias.cReady, OutBuf, True)
                'clock is set low so it is safe to change port select.
                'No signal is sent to the power control board (C160 bit will turn off)
                ITemp1 = 1  'portSelect
                ' Page 1 is selected directly, without a port select block.
                SerialAddPageSelBlock(ITemp1, ITemp0, OutBuf)
                .SerialAddWord(ITemp0, ITemp0 Or eBias.cReady, OutBuf, False)
                preamble(0) = 0
                preamble(5) = CShort(CInt(Addr And 4) >> 2)
                preamble(6) = CShort(CInt(Addr And 2) >> 1)
                preamble(7) = Addr And 1
                ' Only the 8 preamble bits are sent, with no data bits.
                .SerialAddBlock(ITemp0, preamble, OutBuf)
                CurHdw.SetRegBlock(CInt(eGPIB.ePortImage), OutBuf, 0.1F)

            End With
        Else
            ' Start False only returns clock and data to idle.
            CurHdw.SerialEnable(1, 0)                        'clock/data are set to idle. ePortSelect arg is dummy
        End If
    End Sub

    Public Function ReadADC(chan As Short, ByRef Avg As Short, Optional ByRef ApplyCalibration As Boolean = True) As Single
        'This simplifies a lot kelvin and vsrc reading and also simplify the klyp server by speeding up ADC reading.
        'chan  = the hdw chan 0,1,2,...

        Dim Addr As Short
        Dim Inbuf(24) As Short
        Dim I As Short, X0 As Short
        Dim ADCVal As Double
        Dim i1, data As Integer
        Dim ReadTries As Short
        Addr = eSet.eADCread
        ADCVal = 2.0# * Gvoltage.fULPC2Cal / DFHISODACSTEPS 'assume no averaging and ok to use when getting called in sub
        'by a client through the interface (for the titan). Update ULPC2 if averaging is requested, otherwise
        'keep the last ULPC2Cal value to avoid recalculation
        X0 = Avg - 1
        ' X0 is Avg-1 clamped to 0..255, so Avg 0 or 1 means a single sample and Avg 300 is capped
        ' at 256 samples.
        If X0 < 0 Then X0 = 0
        If X0 > VCLAMPDACSTEPS Then X0 = VCLAMPDACSTEPS

        ' Channels 2 and 3 map to 0 and 1. The calibration below also uses the reduced channel.
        chan = CShort(chan Mod 2) 'convert to hw channel address for the quad board

        ' Bit 15 of the ADC read register selects the channel: 0 for channel 0, &H8000 for channel
        ' 1.
        SetRegBits(eSet.eADCread, &H8000S, CShort(chan * &H8000S)) 'select the ADC channel
        'IMAGE write here
        'X0 value written here
        RegImage(eSet.evclamp) = (RegImage(eSet.evclamp) And Not 255) Or (VCLAMPDACSTEPS - X0)
        SetRegBits(eSet.evclamp, VCLAMPDACSTEPS, X0)
        ' The settle delay scales with X0, so a single sample waits nothing.
        HPDelay(CSng(X0 * VClampSettlingDelay)) 'same as tiwait in XM

        Dim CurrSerialCommand(15) As Short
        Dim OutBuf() As Short = Nothing, ITemp0, ITemp1 As Short
        With CurHdw
            'SAVE Current SDA IMAGE and parse shift register to be read back from pot. One clock cycle is required before data is valid
            ITemp0 = CurHdw.GetImg(eGPIB.ePortImage)
            .SerialAddWord(ITemp0, (ITemp0 Or eBias.cSerial) And Not eBias.cReady, OutBuf, True)
            .SerialAddPortSelBlock(0, ITemp0, OutBuf, True)
            'clock is set low so it is safe to change port select.
            'No signal is sent to the power control board (C160 bit will turn off)
            ITemp1 = CShort((Addr And &HF0) / &H10)  'portSelect
            SerialAddPageSelBlock(ITemp1, ITemp0, OutBuf)
            .SerialAddWord(ITemp0, ITemp0 Or eBias.cReady, OutBuf, False)
            preamble(0) = 1
            preamble(5) = CShort((Addr And 4) \ 4)
            preamble(6) = CShort((Addr And 2) \ 2)
            preamble(7) = CShort((Addr And 1) \ 1)
            .SerialAddBlock(ITemp0, preamble, OutBuf)
            CurHdw.SetRegBits(6, &H4000, &H4000)
            ' The frame is read at most twice. A second read happens only when the first bit comes
            ' back as 1.
            Do
                CurHdw.SetRegBlock(CInt(eGPIB.ePortImage), OutBuf, 0.1F)
                .SerialRead(Inbuf)
                CurHdw.SetRegWord(CShort(eGPIB.ePortImage), CShort(ITemp0 And Not eBias.cReady))
                ReadTries += 1
            Loop While (Inbuf(0) = 1 And ReadTries < 2)

        End With  'clear the ADCREAD flag, this shall be done at serial enable
        ' Inbuf(0) is not data. Inbuf(1..24) carry weights 2^23 down to 2^0, e.g. only Inbuf(24)
        ' set gives 1.
        i1 = 0
        'this will finds out the bit pattern of data to generate two voltage. left channel and right channel.
        data = CInt(2 ^ (UBound(Inbuf) - 1)) 'This is the ADC data read from Pot. bit 23
        For I = 1 To CType(UBound(Inbuf), Short)
            If Inbuf(I) Then i1 += data 'bit 23 is maker
            data \= 2 'bit 21
        Next I

        'the analog output voltage from the digipot has the range of 0 to 12.6816V
        'fULPC2Cal = voltage/ADCsteps is for 12.6816.
        'so for precision 0 to -10V range the scale factor is o.1/VClampSteps for 255 steps.

        'avoids cache
        If gInfinityResults And i1 = 0 Then
            ReadADC = Single.NegativeInfinity            'means infinity
        ElseIf gInfinityResults And i1 = (X0 + 1) * DFHISODACSTEPS Then
            ReadADC = Single.PositiveInfinity
        Else
            ' Scale is 2*fULPC2Cal/65535 V per step averaged over X0+1 samples, e.g. X0 = 3, i1 =
            ' 131070, cal 10 gives -10 + 32767.5*20/65535 = 0 V.
            ReadADC = CSng(-10 + (i1 / (X0 + 1)) * ADCVal) '-10 is the minimum subtraction
            ' The offset is in mV (hence /1000), and the gain includes OptionalVToIgain.
            If ApplyCalibration Then
                '1915 and on (Apr 23, 2012) only for KSlider/ScanHrf platform
                'kelvin always off in active channel. This code has to be fixed, conditions checked, etc.
                ReadADC = (ReadADC - CSng(Me.LowGainOffs(chan, 1, -1) / 1000)) / (Me.DCGain(chan, 1, -1) * OptionalVToIgain)
            End If
        End If

    End Function

    Public Function ReadRes(ByRef chan As Short, ByRef Avg As Short, ByRef Bias As Single) As Single
        Try
            ' Bias is ByRef, so a zero bias is replaced in the caller's variable, first by the
            ' measured source value and then by 1 mA.
            If Bias = 0 Then Bias = CSng(ChanMan.DCChannel.SRC.Measure(chan, Avg))
            If Bias = 0 Then Bias = 1 / 1000 'this will avoid divide by 0.
            Dim vcur As Double
            If CurHdw.CurrentSenseMode Then
                vcur = MeasureV(chan, Avg)
                ' The divisor is floored at 1e-8 in magnitude to avoid dividing by zero.
                If Math.Abs(vcur) > 0.00000001 Then
                    ReadRes = Bias / vcur
                Else
                    ReadRes = Bias / 0.00000001
                End If
            Else
                vcur = MeasureV(chan, Avg)
                If (DeviceType = 0) AndAlso (RDSenseResistor > 0) Then
                    ' Example: RDSenseResistor 100 and SenseResistor 50 scale vcur by 1100/1050.
                    vcur *= (RDSenseResistor + 1000.0) / (SenseResistor + 1000.0) 'correction for Isense resistor difference between RD and IY
                End If
                Dim rd As Double
                If CheckFeatureBit(eTConfigTesterFeatures.eDirectForceBias) Then
                    rd = vcur / Bias
                Else
                    ' Bias is reduced by vcur/1e6, e.g. 1 mA and 0.5 V gives 0.5/0.0009995 =
                    ' 500.25 ohm. Any exception returns 0.
                    rd = vcur / (Bias - vcur / 1000000)
                End If
                ReadRes = rd
            End If
        Catch ex As Exception
            ExceptionHandler("clsBarInterface2X:ReadRes", ex, ErrModID)
            ReadRes = 0
        End Try
    End Function
    <Obsolete("configure MuxAddress and run resistance manually")>
    Public Function ReadPinPinRes(ByRef chan As Short, ByRef Avg As Short, ByRef Bias As Single, ByRef pin1 As Short, ByRef pin2 As Short)
        Dim SavedAddress As Short
        Try
            If Bias = 0 Then Bias = 1 / 1000    '1 mA
            SavedAddress = MuxAddr
            ' Pin pairs not listed keep the current MuxAddr. The saved address is restored after
            ' the reading.
            Select Case True
                Case pin1 = 1 And pin2 = 3  'TCR - Aux
                    MuxAddr = 247
                Case (pin1 = 2 And pin2 = 4 And SliderType = SliderMode.UP) Or (pin1 = 6 And pin2 = 8 And SliderType = SliderMode.DOWN)
                    MuxAddr = 50  'P4-P7
                Case (pin1 = 2 And pin2 = 4 And SliderType = SliderMode.DOWN) Or (pin1 = 6 And pin2 = 8 And SliderType = SliderMode.UP)
                    MuxAddr = 84  'P6-P8-P
            End Select
            ReadPinPinRes = ReadRes(chan, Avg, Bias)
            MuxAddr = SavedAddress

        Catch ex As Exception
            ExceptionHandler("ReadRes", ex, ErrModID)
            ReadPinPinRes = 0
        End Try
    End Function

    Private Sub QuasiEvents_ModsInitialize() Handles QuasiEvents.ModsInitialize
        'moved from FullG3C
        ConfigPulseBiasON = 100
        ConfigPulseBiasOFF = 100
        ConfigPulseBiasPercent = 100

        ' Extra modules are enabled only when this instance is the active TConfig. Terminate
        ' always calls InitExtraModules, which does nothing for False.
        If TConfig Is Me Then
            InitExtraModules(True)
        End If
    End Sub
    Private Sub QuasiEvents_ModsTerminate() Handles QuasiEvents.ModsTerminate
        InitExtraModules(False)

    End Sub
    Public Sub InitExtraModules(ByRef InitnotDestroy As Boolean)
        Try
            If InitnotDestroy Then
                ' With an empty legacy test list nothing is enabled.
                If Quasi.TestListLegacy.Count = 0 Then
                    Exit Sub
                End If
                Mods.EnableHDWDepTests("PR2XBARG3.Application")

            End If

        Catch ex As Exception
            ExceptionHandler("InitExtraModules", ex, ErrModID)
        End Try
    End Sub

End Class

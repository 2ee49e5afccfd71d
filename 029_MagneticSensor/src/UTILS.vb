''' <summary>
''' Shared helpers for a bar-interface measuring rig. It holds register addresses and bit masks, mux
''' code tables, and routines that reroute the mux, isolation and bias hardware to measure one
''' device. Alongside those are gain-range selection, array search, text parsing, range validation
''' and message display. All hardware access goes through the global qst object's Barx2G3Parameters
''' and QSTHardware. The routing and range routines return the previous state through ByRef
''' arguments (ELGSaveT, savedMux/savedISO, RestoreVal), and the caller must pass those back later
''' to restore the hardware. Messages go to qst.UserMsgBox when qst exists and to a plain MessageBox
''' otherwise.
''' </summary>
Module UTILS
    Private Const ErrModID As String = "Utils: "

    Public Const LowRangeThreshold As Single = 100
    ''' <summary>
    ''' Computed once, when the module's shared fields are first initialised, so qst and its EEPROM
    ''' must already be available at that point. The value is the mean of EEPROM fields 107 and 109,
    ''' scaled by 1/1000; for example, fields 1000 and 3000 give (1000+3000)/2/1000 = 2.
    ''' VBiasSelectMeasRange multiplies every range by it.
    ''' </summary>
    Public ISOGainForThresh As Single = (CSng(qst.Barx2G3Parameters.G2EEprom.EEGetField(107)) + CSng(qst.Barx2G3Parameters.G2EEprom.EEGetField(109))) / 2 / 1000
    ''' <summary>
    ''' VBiasSelectMeasRange compares the requested range against this value to choose lgain: at or
    ''' above it gives 1, below it gives 0.
    ''' </summary>
    Public ISOLowRangeThreshold As Single = 1

    ''' <summary>
    ''' Each code packs two 4-bit mux selections into one byte. GetMuxCombo keeps the low nibble for
    ''' the positive probe and the high nibble for the negative one, so rddown &amp;H54 gives 4 as
    ''' positive and &amp;H50 as negative.
    ''' </summary>
    Public Enum MUXCOMBO As Short
        TSTREF = &H1
        TSTREFpGND = &HF1
        TSTREFnGND = &HF0
        rd2pt = 247
        rdup = &H32
        rddown = &H54
        DFH2PT = &HFC
        DFH4PT = &H99
        ELGA2PT = &HFD
        ELGA4PT = &HBA
        ELGB2PT = &HFE
        ELGb4PT = &HDB
        iso = &HF8
        GND = &HFF
        ELGC4PT = &H66
        ELGC2PT = &H7F
    End Enum

    Public Enum SLIDERMODE As Short
        [UP] = 1
        DOWN = 0
    End Enum

    ''' <summary>
    ''' Holds the state that VBiasSelectDeviceUnderTest captures before rerouting and writes back
    ''' when called with Restoreparams True.
    ''' </summary>
    Public Structure ELGSaveT
        Public SavedELGPins As cls2xBarG3.eELGPins
        Public SavedAuxBiasON As Short
        Public SavedELGBias() As Single
        Public SavedMuxAddr As Short
        Public SavedIsoMux As Short
        Public SavedBiasMode As cls2xBarG3.EAuxMode
        Public SavedRBias As Single
        ''' <summary>
        ''' SavedELGBias starts as Nothing in a new structure, so Initialize must run before the
        ''' save path writes indexes 0 and 1.
        ''' </summary>
        Public Sub Initialize()
            ReDim SavedELGBias(1)
        End Sub
    End Structure

    ''' <summary>
    ''' Feature flags tested through CheckFeatureBit; f1Gohm switches bleed-off correction off in
    ''' BleedOffRemovalFunction.
    ''' </summary>
    Public Enum BarIntrfFeatures As Integer
        fGen3B = &H1
        fHGAVer = &H2
        f1Gohm = &H4
        fBENBackwardComp = &H8
    End Enum

    'bit masks to read/write the bar interface registers.
    Public Enum REGBITS As Short
        ''' <summary>
        ''' Values of &amp;H8000S and above are negative as Short, but they still act as single-bit
        ''' masks. Several members share a value (for example ELG_NRETURNGROUND and ELG_FloatRetA,
        ''' or ISO_SHLDGND and ISO_ELG3GND), so a bit's meaning depends on which register it is
        ''' applied to.
        ''' </summary>
        STAT_PWR = &H8000S
        STAT_WRFLT0 = &H2000S
        STAT_WRFLT1 = &H4000S
        STAT_CABLE1 = &H1000S
        STAT_CABLE2 = &H800S
        STAT_INDEXt = &H400S
        STAT_INDEXB = &H200S
        STAT_CLAMP1 = &H100S
        STAT_CLAMP2 = &H80S
        STAT_INTADDR = &H7S

        VCLMP_SEL = &H300S
        VCLMP_MASK = &HFFS

        DCMEAS_MUX = &HFFS
        DCMEAS_GAIN = &HF00S
        DCMEAS_G3BAware = &H8000S

        DFH_VOLTMODE = &H1S
        dfh_currentout = &H2S
        DFH_VOLTAGEOUT = &H4S
        DFH_DYNWRITEGATE = &H8S
        dfh_gainctrl = &H10S
        DFH_SENSOR1K = &H20S
        DFH_REFLOADOff = &H40S
        DFH_SOURCEOUT = &H80S
        DFH_NRETURNGROUND = &H200S
        DFH_SWITCHCONSTANTFAST = &H1000S
        DFH_CLMP_EN = &H2000S

        ELG_VOLTMODE = &H1S
        elg_CURRENTOUT = &H2S
        elg_VOLTAGEOUT = &H4S
        ELG_DYNWRITEGATE = &H8S
        ELG_GAINCTRL = &H10S
        ELG_SENSOR1K = &H20S
        elg_refloadoff = &H40S
        ELG_1SOURCEOUT = &H80S
        ELG_2SOURCEOUT = &H100S
        ELG_NRETURNGROUND = &H200S
        ELG_FloatRetA = &H200S
        ELG_FloatRetb = &H400S
        ELG_FloatRetc = &H800S
        ELG_3SourceOUt = &H1000S
        ELG_CLMP_EN = &H2000S
        ELG_AUXB_ON = &H4000S
        ELG_AUXB_out = &H8000S
        ''' <summary>
        ''' Combined mask covering both ELG_AUXB_ON and ELG_AUXB_out.
        ''' </summary>
        ElG_AUXB = &HC000S
        ELG_SWITCHCONSTANTFAST = &H1000S

        ISO_MEASPT = &H7S
        iso_DFHGND = &H8S
        ISO_SHLDGND = &H10S 'reader ground
        ISO_ELG3GND = &H10S
        ISO_ELG1GND = &H20S
        ISO_ELG2GND = &H40S
        ISO_WRGNDDN = &H80S
        ISO_WRGNDUP = &H100S
        ISO_AUXSENSE = &H600
        ISO_GND_A6 = &H800
        ISO_TST2V = &H1000S   '2 volts
        ISO_TST200mV = &H2000S   '200 mvolts
        ISO_TST20mV = &H4000S   '20 mvolts
        ISO_HGA_nBar_CLMP = &H8000S

        ACCH_CHSEL = &H1S
        ACCH_nRDENABLE = &H2S
        ACCH_RnWCH0 = &H4S
        ACCH_RnWCH1 = &H8S
        ACCH_g1 = &H10S
        ACCH_G2 = &H20S
        ACCH_P1L = &H40S
        ACCH_P2L = &H80S
        ACCH_HD0ENAB = &H100S
        ACCH_HD1ENAB = &H200S
        ''' <summary>
        ''' Equal to ACCH_HD0ENAB Or ACCH_HD1ENAB.
        ''' </summary>
        ACCH_HDBOTHENAB = &H300S
        ACCH_BIAS = &H400S
        ACCH_DIAG = &H800S
        ACCH_GRDEN = &H1000S
        ACCH_USEELGFORREAD = &H2000S
        ACCH_ACSTATIC = &H4000S
        ACCH_ADCchnum = &H8000S

        ADC_AVG = &HFFS

        INT6XCONFIG_INTSEL = 7
        int6xSTATUS_POWER = &H3F
        INT6xSTATUS_SNS = &HC0
        INT6xTESTEN_5S = &H3F
        int6xTESTEN_RW = &H3F00
        int6xTESTEN_WRDIS = &H4000
        INT6xTESTEN_WREN = &H8000S

        bpc_powerMon = &H4
        bps_powerMonFB = &H10
    End Enum

    ''' <summary>
    ''' Register addresses passed to the parameter object's register routines, such as SetRegBits
    ''' with ELG1REG.
    ''' </summary>
    Public Enum REGS As Short
        STATUSREG = &H8
        SOFTRESET = &HE
        I2CEE = &H18
        WRHD0 = &H19
        WRHD1 = &H1A
        ADCREG = &H1B

        VCLAMPDAC = &H28
        DACa = &H29
        DACb = &H2A
        DACc = &H2B
        DACd = &H2C
        DACALL = &H2D

        DCMEAS = &H38
        dfh = &H39
        ELG1REG = &H3A
        iso = &H3C
        acch = &H3D
        adcctrl = &H3E

        PAGEADDRESS = &HF   ' this code will work on any paged i2c eeprom

        INT6xCONFIG = &H58
        INT6xSTATUS = &H59
        INT6xTESTENABLE = &H5A

        BiasPulseConfig = &H48
        BiasPulseStatus = &H49
        BiasPulseOnTime = &H4A
        BiasPulseOffTime = &H4B
        BiasPulseCycleCNT = &H4C
        BiasPulseSTART = &H4D
    End Enum


    Public Delegate Function dRemoveBleedOff(res As Double) As Double

    Private Function RemoveBleedOff(res As Double) As Double
        ' Treats the measured value as the device in parallel with a 500000 ohm bleed path and
        ' solves for the device alone. For example, res 1000 gives 1000*500000/499000 ≈ 1002.004.
        ' A res of 500000 divides by zero, and larger values come out negative.
        Return (res * 500000 / (500000 - res))
    End Function

    Private Function ReturnSameValue(res As Double) As Double
        Return res
    End Function

    ''' <summary>
    ''' Callers invoke the returned delegate on each measured resistance. When the f1Gohm feature
    ''' bit is set, the value passes through unchanged; otherwise the bleed-off correction is
    ''' applied.
    ''' </summary>
    Public Function BleedOffRemovalFunction() As dRemoveBleedOff
        If qst.Barx2G3Parameters.CheckFeatureBit(BarIntrfFeatures.f1Gohm) Then
            BleedOffRemovalFunction = AddressOf ReturnSameValue
        Else
            BleedOffRemovalFunction = AddressOf RemoveBleedOff
        End If


    End Function

    ''' <summary>
    ''' Values written to ISOGroundReturns by VBiasSelectDeviceUnderTest to ground the unused ends.
    ''' There is no member for elgc, which uses Shld instead.
    ''' </summary>
    Private Enum eISOGrounds As Short
        Reader = &H1S
        Shld = &H2S
        aux = &H4S
        Writer = &H8S
        elga = &H10S
        elgb = &H20S
        elgd = &H40S
    End Enum

    ''' <summary>
    ''' Math.Sign throws on NaN, so NaN is mapped to 0 first; this overload and the Double one
    ''' otherwise return -1, 0 or 1.
    ''' </summary>
    Friend Function Sign(slope As Single) As Integer
        If Single.IsNaN(slope) Then Return 0
        Return Math.Sign(slope)
    End Function

    Friend Function Sign(slope As Double) As Integer
        If Double.IsNaN(slope) Then Return 0
        Return Math.Sign(slope)
    End Function

    ''' <summary>
    ''' Returns the device's 4-point MUXCOMBO code, masked to the nibble for the requested polarity.
    ''' For example, elga positive gives &amp;HBA And &amp;HF = &amp;HA, and elgb negative gives
    ''' &amp;HDB And &amp;HF0 = &amp;HD0. The reader code depends on the slider direction.
    ''' </summary>
    Private Function GetMuxCombo(probe As eDevices, posProbe As Boolean) As Short
        Dim myMask As Short = CShort(IIf(posProbe, &HF, &HF0))
        'always probe channel
        Select Case probe    ' lookup values for mux
            Case eDevices.Reader
                If qst.Barx2G3Parameters.SliderType = cls2xBarG3.SliderMode.DOWN Then
                    GetMuxCombo = MUXCOMBO.rddown And myMask
                Else
                    GetMuxCombo = MUXCOMBO.rdup And myMask
                End If
            Case eDevices.aux
                GetMuxCombo = MUXCOMBO.DFH4PT And myMask
            Case eDevices.elga
                GetMuxCombo = MUXCOMBO.ELGA4PT And myMask
            Case eDevices.elgb
                GetMuxCombo = MUXCOMBO.ELGb4PT And myMask
            Case eDevices.elgc
                GetMuxCombo = MUXCOMBO.ELGC4PT And myMask
            Case Else
                ' Unsupported devices still return a masked &HFF value after the message, so the
                ' caller carries on with that code.
                GetMuxCombo = &HFF And myMask
                MyMesgBox("[GetMuxCombo] Not supported multichannel selection: " & probe.ToString & " with mask(hex) = " & myMask.ToString("X"))
        End Select

    End Function

    ''' <summary>
    ''' channum And 1 picks offset slot 0 for even channels and 1 for odd ones. The reader always
    ''' adds 1000; other devices add 1000 unless feature bit 64 is set.
    ''' </summary>
    Public Function ISOResOffset(ByVal channum As Byte, ByVal devtype As eDevices) As Single
        Dim noFixedOffset As Boolean = qst.Barx2G3Parameters.CheckFeatureBit(64)
        If devtype = eDevices.Reader Then
            ISOResOffset = qst.Barx2G3Parameters.ISOMeasureOffset(channum And 1) + 1000
        ElseIf noFixedOffset Then
            ISOResOffset = qst.Barx2G3Parameters.ISOMeasureOffset(channum And 1)
        Else
            ISOResOffset = qst.Barx2G3Parameters.ISOMeasureOffset(channum And 1) + 1000
        End If
    End Function

    ''' <summary>
    ''' Saves the current MuxAddr and ISOMuxAddr into the ByRef arguments for the caller to restore.
    ''' It then writes a fixed mux code per device; the decimals match MUXCOMBO 4-point codes
    ''' (84=&amp;H54 rddown, 50=&amp;H32 rdup, 153=&amp;H99, 186=&amp;HBA, 219=&amp;HDB,
    ''' 102=&amp;H66). Only elgd also changes ISOMuxAddr, and devices not listed leave the mux
    ''' unchanged.
    ''' </summary>
    Public Sub VBiasSetMuxforVMeasure(ByVal devtype As eDevices,
                             ByRef savedMux As Short, ByRef savedISO As Short)

        With qst.Barx2G3Parameters
            savedMux = .MuxAddr
            savedISO = .ISOMuxAddr
            Select Case devtype    ' lookup values for mux
                Case eDevices.Reader
                    If .SliderType = cls2xBarG3.SliderMode.DOWN Then
                        .MuxAddr = 84
                    Else
                        .MuxAddr = 50
                    End If
                Case eDevices.aux
                    .MuxAddr = 153
                Case eDevices.elga
                    .MuxAddr = 186
                Case eDevices.elgb
                    .MuxAddr = 219
                Case eDevices.elgc
                    .MuxAddr = 102
                Case eDevices.elgd
                    .MuxAddr = 152
                    .ISOMuxAddr = 48
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Builds a differential selection: the positive device's low nibble Or the negative device's
    ''' high nibble. For example, elga against elgb gives &amp;HA Or &amp;HD0 = &amp;HDA. ISOMuxAddr
    ''' is saved but not changed.
    ''' </summary>
    Public Sub VBiasSetMuxforVMeasure(ByVal pos As eDevices, ByVal neg As eDevices, ByRef savedMux As Short, ByRef savedISO As Short)
        With qst.Barx2G3Parameters
            savedMux = .MuxAddr
            savedISO = .ISOMuxAddr
            Dim posMux As Short = GetMuxCombo(pos, True)
            Dim negMux As Short = GetMuxCombo(neg, False)
            .MuxAddr = posMux Or negMux
        End With
    End Sub
    ''' <summary>
    ''' Does nothing in dual-channel mode, so Saved is left as it was. Otherwise, Restoreparams
    ''' False records the current routing and bias in Saved, then routes the chosen device through
    ''' the isolation mux under aux current bias. Restoreparams True writes the recorded values
    ''' back. Saved must have been Initialized before a save.
    ''' </summary>
    Public Sub VBiasSelectDeviceUnderTest(ByVal devtype As eDevices, ByRef Saved As ELGSaveT, Optional ByRef Restoreparams As Boolean = False)

        If qst.QSTHardware.DualChanMode Then Exit Sub
        With qst.Barx2G3Parameters
            Dim chnum As Short = qst.QSTHardware.MRChannel
            'use device type to select channel 2,3,4 : -1 + select address
            'restore original parameters.
            If Restoreparams Then
                qst.Barx2G3Parameters.MuxAddr = Saved.SavedMuxAddr
                qst.Barx2G3Parameters.ISOMuxAddr = Saved.SavedIsoMux
                qst.Barx2G3Parameters.SafeSwitch(cls2xBarG3.eDACCHAN.bias1, Saved.SavedELGPins,
                                                 Saved.SavedBiasMode, Saved.SavedELGBias(0),
                                                 Saved.SavedELGBias(1), Saved.SavedAuxBiasON)
                ' Only the reader branch zeroes the reader bias below, so only that case puts
                ' SavedRBias back.
                If devtype = eDevices.Reader Then qst.QSTHardware.SetBias(chnum, Saved.SavedRBias)
            Else
                ' The auxiliary DAC channel used here is bias1 offset by the MR channel number.
                Dim auxch As cls2xBarG3.eDACCHAN = CType(cls2xBarG3.eDACCHAN.bias1 + chnum, cls2xBarG3.eDACCHAN)
                'turn off the current bias. 
                Saved.SavedMuxAddr = qst.Barx2G3Parameters.MuxAddr
                Saved.SavedIsoMux = qst.Barx2G3Parameters.ISOMuxAddr
                Saved.SavedELGPins = qst.Barx2G3Parameters.ELGPins(auxch)
                Saved.SavedBiasMode = qst.Barx2G3Parameters.AuxBiasMode(cls2xBarG3.eDACCHAN.bias1)
                Saved.SavedELGBias(0) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.bias1)
                Saved.SavedELGBias(1) = qst.Barx2G3Parameters.AuxBias(cls2xBarG3.eDACCHAN.bias2)
                Saved.SavedAuxBiasON = qst.Barx2G3Parameters.AuxBiasEnable(CType(chnum, cls2xBarG3.eDACCHAN))
                Saved.SavedRBias = qst.QSTHardware.GetBias(chnum)

                ' The active bias is switched off before the aux channel is set to current mode
                ' with no ELG pins. The aux channel is then enabled and kept on in read mode.
                .AuxBiasEnable(CType(chnum, cls2xBarG3.eDACCHAN)) = 0
                .ELGPins(auxch) = 0
                .AuxBiasMode(auxch) = cls2xBarG3.EAuxMode.Current  'biasX
                .AuxBiasEnable(auxch) = 1
                .AuxBiasOnInReadMode(auxch) = 1

                ' STAT_PWR is set in ELG1REG only on Gen3B hardware; the reference load is turned
                ' off on all hardware.
                If .Gen3B Then .SetRegBits(REGS.ELG1REG, REGBITS.STAT_PWR, REGBITS.STAT_PWR)
                .SetRegBits(REGS.ELG1REG, REGBITS.elg_refloadoff, REGBITS.elg_refloadoff)

                ' All isolation ground outputs are cleared before the case below picks which
                ' returns to ground for this device.
                .ISOGroundOutputs = 0

                Select Case devtype
                    Case eDevices.Reader
                        'set to measure top pad
                        If .SliderType = cls2xBarG3.SliderMode.DOWN Then
                            .ISOMuxAddr = 2
                        Else
                            .ISOMuxAddr = 7
                        End If

                        'ground unused ends
                        .ISOGroundReturns = eISOGrounds.Reader
                        ' The reader bias is zeroed while it is being measured through the
                        ' isolation path; the restore branch sets SavedRBias again.
                        qst.QSTHardware.SetBias(chnum, 0)
                    Case eDevices.aux
                        .ISOMuxAddr = 1
                        .ISOGroundReturns = eISOGrounds.aux
                    Case eDevices.elga
                        .ISOMuxAddr = 3
                        .ISOGroundReturns = eISOGrounds.elga
                    Case eDevices.elgb
                        .ISOMuxAddr = 4
                        .ISOGroundReturns = eISOGrounds.elgb
                    Case eDevices.elgc
                        .ISOMuxAddr = 5
                        ' elgc has no isolation ground flag of its own, so the shield flag is
                        ' used.
                        .ISOGroundReturns = eISOGrounds.Shld
                    Case eDevices.elgd
                        .ISOMuxAddr = 6
                        .ISOGroundReturns = eISOGrounds.elgd
                End Select
                ' Every path through this branch ends with the main mux on MUXCOMBO.iso (&HF8). A
                ' device type not listed above leaves ISOMuxAddr unchanged but still has its bias
                ' reconfigured.
                .MuxAddr = MUXCOMBO.iso
            End If
        End With
    End Sub

    ''' <summary>
    ''' A RestoreVal of 0 or more simply reapplies that gain. Otherwise a gain is chosen from
    ''' MeasRange, and RestoreVal returns the previous gain for a later restore call. Both paths
    ''' copy the gain to the amplitude setting and reset the DC gain.
    ''' </summary>
    Public Sub VBiasSelectMeasRange(ByRef MeasRange As Single, Optional ByRef RestoreVal As Short = -1, Optional ByRef lgain As Short = -1)
        Dim rrange As Single
        If RestoreVal >= 0 Then
            qst.Barx2G3Parameters.ResistanceGainSelect = RestoreVal
        Else
            ' convert to real resistance 
            If lgain < 0 Then lgain = Math.Abs(-(MeasRange >= ISOLowRangeThreshold))
            If lgain = 0 Then
                ' With lgain 0 the range is scaled by 100. For example, MeasRange 0.5 with
                ' ISOGainForThresh 2 gives 0.5*100*2 = 100, which selects gain 3; MeasRange 200
                ' with lgain 1 gives 400, which selects gain 1.
                rrange = (MeasRange * LowRangeThreshold)
            Else
                rrange = MeasRange
            End If

            rrange = (Math.Abs(rrange) * ISOGainForThresh)
            RestoreVal = qst.Barx2G3Parameters.ResistanceGainSelect
            If rrange <= LowRangeThreshold Then
                qst.Barx2G3Parameters.ResistanceGainSelect = 3  'G150MV850OHM
            ElseIf rrange <= 300 Then
                qst.Barx2G3Parameters.ResistanceGainSelect = 2  ' g300mv850ohm:
            ElseIf rrange <= 1000 Then
                qst.Barx2G3Parameters.ResistanceGainSelect = 1 ' g200mv250ohm:
            ElseIf rrange <= 3000 Then
                qst.Barx2G3Parameters.ResistanceGainSelect = 0 ' g1v7150ohm:
            Else
                qst.Barx2G3Parameters.ResistanceGainSelect = 4
            End If
        End If

        qst.Barx2G3Parameters.AmplitudeGainSelect = qst.Barx2G3Parameters.ResistanceGainSelect
        qst.Barx2G3Parameters.ResetDCGain(False)
    End Sub

    ''' <summary>
    ''' Searches an ascending array between startIDX and MaxIdx; FirstIDX holds the upper bound and
    ''' LastIDX the lower. It returns the index of an exact match, or otherwise the last pivot,
    ''' which is a neighbour of the value on either side. For {1,3,5,7}, 4 returns 2 (value 5) and 6
    ''' returns 3 (value 7). An empty array throws at index 0.
    ''' </summary>
    Public Function BinarySearch(ByRef ArToSearch() As Double, ByRef ValtoSearch As Double, Optional ByRef MaxIdx As Integer = -1, Optional startIDX As Integer = 0) As Integer
        ' Because MaxIdx is ByRef, a caller's variable passed as -1 receives the upper bound.
        If MaxIdx < 0 Then MaxIdx = ArToSearch.GetUpperBound(0)
        Dim pivotIDX As Integer
        Dim FirstIDX As Integer = MaxIdx
        Dim LastIDX As Integer = startIDX
        Do
            pivotIDX = (FirstIDX + LastIDX) \ 2
            If ArToSearch(pivotIDX) < ValtoSearch Then
                LastIDX = pivotIDX + 1
            Else
                FirstIDX = pivotIDX - 1
            End If
        Loop Until ArToSearch(pivotIDX) = ValtoSearch Or FirstIDX < LastIDX
        Return pivotIDX

    End Function

    ''' <summary>
    ''' Mirror of BinarySearch for a descending array, with the comparison reversed. It also returns
    ''' an exact match or the last pivot next to where the value falls.
    ''' </summary>
    Public Function BinarySearchRevSort(ByRef ArToSearch() As Double, ByRef ValtoSearch As Double, Optional ByRef MaxIdx As Integer = -1, Optional startIDX As Integer = 0) As Integer
        If MaxIdx < 0 Then MaxIdx = ArToSearch.GetUpperBound(0)
        Dim pivotIDX As Integer
        Dim FirstIDX As Integer = MaxIdx
        Dim LastIDX As Integer = startIDX
        Do
            pivotIDX = (FirstIDX + LastIDX) \ 2
            If ArToSearch(pivotIDX) > ValtoSearch Then
                LastIDX = pivotIDX + 1
            Else
                FirstIDX = pivotIDX - 1
            End If
        Loop Until ArToSearch(pivotIDX) = ValtoSearch Or FirstIDX < LastIDX
        Return pivotIDX

    End Function


    ''' <summary>
    ''' DialogResult and MsgBoxResult share numeric values, so the direct cast keeps the button that
    ''' was pressed.
    ''' </summary>
    Public Function MyMesgBox(ByVal Prompt As String,
        Optional style As MessageBoxButtons = MessageBoxButtons.OK,
        Optional title As String = "MagneticSensor", Optional msgboxicons As MessageBoxIcon = MessageBoxIcon.Asterisk) As MsgBoxResult

        If qst Is Nothing Then
            MyMesgBox = CType(MessageBox.Show(Prompt, title, style, msgboxicons), MsgBoxResult)
        Else
            MyMesgBox = qst.UserMsgBox(Prompt, style, title, 0)
        End If

    End Function

    ''' <summary>
    ''' Out-of-range handling follows the global GValidateOption. Normal shows the message and
    ''' returns False; quiet clamps item (ByRef) to min or max and returns True; skip returns True
    ''' unchanged; any other option returns False. For example, in quiet mode with min 0, max 10 and
    ''' item 12, item becomes 10 and the result is True.
    ''' </summary>
    Function ValidateItem(Of T As IComparable)(ByRef item As T, ByVal min As T, ByVal max As T, Optional ByVal label As String = "") As Boolean

        Dim str As String
        Try
            ValidateItem = False
            If label = "" Then
                str = " Value out of range: " & min.ToString & " <= " & item.ToString & " >= " & max.ToString
            Else
                str = label & ": value out of range: " & min.ToString & " <= " & item.ToString & " >= " & max.ToString

            End If
            ' An in-range item falls through to return True whatever the option; an exception is
            ' reported and returns False.
            If item.CompareTo(min) < 0 Or item.CompareTo(max) > 0 Then
                Select Case GValidateOption
                    Case ValidateOptions.enormal
                        MyMesgBox(str, MessageBoxButtons.OK, My.Application.Info.Title)
                        Return False
                    Case ValidateOptions.eQuiet
                        If item.CompareTo(min) < 0 Then item = min
                        If item.CompareTo(max) > 0 Then item = max
                        Return True
                    Case ValidateOptions.eSkip
                        Return True
                    Case Else
                        Return False
                End Select

            End If
            Return True
        Catch ex As Exception
            ExceptionHandler("ValidateItem", ex, ErrModID)
            Return False
        End Try

    End Function

    Public Const MR1 As Short = 0
    Public Const MR2 As Short = 1
    Public Const MR1MR2 As Short = 2
    '---------- Statistics -------------
    Public Const AVGCOL As Short = 1
    Public Const MAXCOL As Short = 2
    Public Const MINCOL As Short = 3
    Public Const RANGECOL As Short = 4
    Public Const STDCOL As Short = 5
    Public Const COVCOL As Short = 6
    Public Const CODCOL As Short = 7

    ''' <summary>
    ''' Equal to the last statistics column index, CODCOL.
    ''' </summary>
    Public Const MAXSTATCOLUMN As Short = 7

    Public Const CONFIGHSA As Short = &H1
    Public Const CONFIG2XHGA As Short = &H3
    Public Const CONFIG2XBAR As Short = &H4
    Public Const CONFIG32xHGA As Short = &H7
    Public Const CONFIG2XBARG3 As Short = &H8

    Public Const OPERATOR_Renamed As Short = 0
    Public Const ENGINEER As Short = 1

    ''' <summary>
    ''' TryParse leaves 0 on failure, so unparsable text becomes 0. Parsing uses the current
    ''' culture.
    ''' </summary>
    Public Function myVal(ByVal s As String) As Double

        Dim rtnval As Double = 0.0#
        Double.TryParse(s, rtnval)
        Return rtnval

    End Function

    ''' <summary>
    ''' Only the first character of sDelim is used, and an empty delimiter means a space. The text
    ''' before the first delimiter is returned, and sLine is shortened to the text after it; "A-B-C"
    ''' with "-" returns "A" and leaves "B-C". With no delimiter, the whole line is returned and
    ''' sLine becomes empty.
    ''' </summary>
    Public Function ParseNext(ByRef sLine As String, ByRef sDelim As String) As String
        Dim sToken As String
        Dim sOut As String
        Dim i As Integer
        Dim Delimiter As String
        If sDelim = "" Then
            Delimiter = " "
        Else
            Delimiter = sDelim(0)
        End If
        i = InStr(sLine, Delimiter)    ' Get position of first delimiter in TheLine.
        If i Then    ' If position not zero, then get TheToken and
            sToken = sLine.Substring(0, i - 1)  ' remove from TheLine.
            sOut = Right(sLine, sLine.Length - i)
        Else
            ' No more tokens.
            sToken = sLine
            sOut = ""
        End If
        sLine = sOut
        Return sToken    ' Return TheToken.

    End Function

    ''' <summary>
    ''' The stack trace is appended after the message so the message shows where the exception came
    ''' from.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal FuncName As String, ByVal ex As Exception, ByVal ErrSource As String)
        If QST IsNot Nothing Then
            QST.UserMsgBox("[" & FuncName & "] " & ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly, ErrSource, 0)
        Else
            MessageBox.Show("[" & FuncName & "] " & ex.Message & vbCrLf & ex.StackTrace, ErrSource, MessageBoxButtons.OK)
        End If
    End Sub

    ''' <summary>
    ''' Reduces each row to min and max over interleaved column groups. For group num, columns
    ''' 2+num, 2+num+stepN and so on are scanned, with column 1 as the seed for both. The minimum
    ''' goes into column 1+num and the maximum into 3+num, then every column from index 5 onward is
    ''' removed. Every cell must convert to Double.
    ''' </summary>
    Public Sub GetRawRange(ByRef rslt As ResultNet, ByVal stepN As Short)

        Dim i, j As Integer
        'use this temporary variable for speed optimization
        Dim result(rslt.Data.Rows.Count - 1, rslt.Data.Columns.Count - 1) As Double

        For i = 0 To result.GetUpperBound(0)
            Dim r As DataRow = rslt.Data.Rows(i)
            For j = 0 To result.GetUpperBound(1)
                result(i, j) = CDbl(r(j))
            Next j
        Next i

        With rslt.Data

            Dim minpntR, maxpntR As Short

            ' Writes go to the DataTable, not the result array, so later groups still compare
            ' against the original column 1 value.
            For j = 0 To result.GetUpperBound(0)
                For num As Integer = 0 To stepN - 1
                    maxpntR = 1
                    minpntR = 1

                    'start search from AC value up to the last places res seen
                    For i = 2 + num To result.GetUpperBound(1) Step stepN
                        If result(j, i) > result(j, maxpntR) Then maxpntR = CShort(i)
                        If result(j, i) < result(j, minpntR) Then minpntR = CShort(i)
                    Next

                    .Rows(j).Item(1 + num) = result(j, minpntR)
                    .Rows(j).Item(3 + num) = result(j, maxpntR)
                Next

            Next
            While .Columns.Count > 5
                .Columns.RemoveAt(5)
            End While
        End With

    End Sub

    ''' <summary>
    ''' Both ends must be double quotes; "\"abc\"" becomes abc and "\"\"" becomes an empty string.
    ''' </summary>
    Public Function RemoveOutsideQuotes(ByVal locstr As String) As String

        ' A string that is a single quote character is returned as it is.
        If locstr.Length >= 2 AndAlso locstr.StartsWith(Chr(34)) And locstr.EndsWith(Chr(34)) Then
            RemoveOutsideQuotes = locstr.Substring(1, locstr.Length - 2)
        Else
            RemoveOutsideQuotes = locstr
        End If
    End Function

    ''' <summary>
    ''' Without qst the message is silently dropped.
    ''' </summary>
    Public Sub SetStatusMessage(ByRef msg As String)
        If QST IsNot Nothing Then
            qst.QstStatus.Message = msg
        End If

    End Sub
    ''' <summary>
    ''' Write-only progress setter keyed by the test object; it needs qst to exist.
    ''' </summary>
    Public WriteOnly Property QSTProgress(ByVal tst As clsQSTTestNET) As Single
        Set(ByVal Value As Single)
            qst.QstStatus.ProgressDual(tst) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the second dash-separated field of a local copy of fld: "ABC-12-X" gives "12", and
    ''' text with no dash gives "".
    ''' </summary>
    Public Function GetSchRev(ByVal fld As String) As String
        Dim Token As String = "-"
        ParseNext(fld, Token)
        Token = "-"
        Return ParseNext(fld, Token)
    End Function

    ''' <summary>
    ''' Flattens a two-column buffer into one trace. A forward pass pairs fBuf with column 0, then a
    ''' backward pass pairs it with column 1; for 3 rows, x is f0,f1,f2,f2,f1,f0 and y is
    ''' v00,v10,v20,v21,v11,v01. Both outputs are sized to all vbuf elements, and any exception is
    ''' reported under the name ConverToOldFormat.
    ''' </summary>
    Public Sub ConvertTC_2Dto1D(ByVal fBuf() As Double, ByVal vbuf(,) As Double, ByRef xData() As Double, ByRef yData() As Double)
        Try
            ' fBuf needs to be sorted for the xData to have the proper order
            Dim x As Integer
            ReDim xData(vbuf.Length - 1)
            ReDim yData(xData.GetUpperBound(0))

            For lp As Integer = 0 To fBuf.GetUpperBound(0)
                xData(x) = fBuf(lp)
                yData(x) = vbuf(lp, 0)
                x += 1
            Next

            For lp As Integer = vbuf.GetUpperBound(0) To 0 Step -1
                xData(x) = fBuf(lp)
                yData(x) = vbuf(lp, 1)
                x += 1
            Next

        Catch ex As Exception
            ExceptionHandler("ConverToOldFormat", ex, ErrModID)
        End Try
    End Sub


End Module

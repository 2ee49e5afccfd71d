' Drives one slot board through register writes at a base address that Initialize computes, using
' the shared interface object objIF. Initialize must run before the other members: it attaches
' objIF, builds the I2C and SPI EEPROM images, sets the base address, creates StatMem and marks
' the board present only when the I2C Board ID matches. Most setters write one masked register
' field and keep a shadow copy that the getters return: mux selections, DUT interface mode,
' regulator voltages and offset DAC values. Serial output is bit-banged on the RDAT register by
' building a buffer of full register words and writing it with one block write. ADC readings are
' converted from 16-bit codes to volts; RelaysSwitch ties interface enabling to a check of the
' regulator voltages.
Partial Public Class clsQSTG5
    Inherits clsUnknownDevice

    Implements IDisposable
    Implements iStartStop
    ''' <summary>
    ''' EEPROM layouts: the I2C board EEPROM (I2CFLDS) and the SPI amplifier gains (eespiFields).
    ''' </summary>
    Private Sub InitEEPROM()
        ' The arguments after the CRC field index come as field name and default text, in the same
        ' order as I2CFLDS, so Board ID is field 0 and CRC is field 1.
        EEI2C = NewEEPROM(EEPROM.EETYPE.EEI2C, I2CFLDS.BRDCRC, "Board ID", BRDIDs(0, 0), "CRC", "0", "Board Rev.", "A-A", "Board SN.", "001")
        EEI2C.ID = BRDIDs(0, 1) & " I2C"
        ' Initialize later sets SubAddress to the slot number, so only this offset from the shared
        ' I2C start address is fixed here.
        EEI2C.Address = CUShort(clsRootCOM.I2CEEStartAddr + 48)
        ' Field order matches eespiFields: CRC at 0 and the two gains at 1 and 2, which
        ' AmplitudeGain reaches as 1 + chan.
        EESPI = NewEEPROM(EEPROM.EETYPE.SPI, eespiFields.crc, "CRC", "0", "Amp Gain 1", "1", "Amp Gain 2", "1")
        EESPI.ID = BRDIDs(0, 1) & " SPI"
    End Sub
    Private Const ErrModID As String = "clsQSTG5: "

    ''' <summary>
    ''' Indexed by a mux selection value 0–7, as in SelectedPathwayGain and ReadVoltLowGain; for
    ''' example MR_HI_GAIN (2) gives 100, MR_LO_GAIN (1) gives 0.5 and MR_SNS_FLT (3) gives 1.
    ''' </summary>
    Private _GainsLUT() As Single = {1, 1 / 2, 100, 1, 1, 10, 1, 1} '0.5
    Public EEI2C As EEPROM
    Public EESPI As EEPROM
    ''' <summary>
    ''' Replaced in Initialize with a value parsed from the Board Rev. field of the I2C EEPROM.
    ''' </summary>
    Private lFabRev As String = "A"

    Public Overrides ReadOnly Property FABNum As String
        Get
            Return EEI2C.EEGetField(I2CFLDS.BRDID)
        End Get
    End Property


    Public Overrides ReadOnly Property FABRev As String
        Get
            Return lFabRev
        End Get
    End Property

    Public Overrides ReadOnly Property FirmwareVersion As UShort
        Get
            ' Read live from the board each time, so it depends on mvarBaseAddr having been set by
            ' Initialize.
            Return objIF.GetRegWord(mvarBaseAddr + Regs.FirmRev)
        End Get
    End Property

    Public Overrides ReadOnly Property StatusRegister As UShort
        Get
            Return objIF.GetRegWord(mvarBaseAddr + Regs.StatReg)
        End Get
    End Property

    Private mvarDutInterface As DUTINTERFMODE
    ''' <summary>
    ''' Shadow of the last code written to each regulator, at index VRegs value minus 1; vReg4 is
    ''' kept as a negative number, and GetVoltReg returns these values rather than a measurement.
    ''' </summary>
    Private ImgVoltReg(3) As Single
    ''' <summary>
    ''' When True, SetVoltReg writes code 0 and leaves the shadow alone, and VerifyVoltReg returns
    ''' False at once.
    ''' </summary>
    Private mvarPtPtMode As Boolean = False

    ''' <summary>
    ''' Shadow of the mux selection for each ADCSources entry; the ADCSource getter returns this
    ''' copy, not the register.
    ''' </summary>
    Private _aDCSource(7) As Byte

    Private _DUTMeasRMS As Boolean

    ''' <summary>
    ''' Created in Initialize at Regs.StatMem plus 256 per slot; LoadADCSamples reads through it.
    ''' </summary>
    Public StatMem As clsStatMem = Nothing

    ''' <summary>
    ''' When True, SerialWrite and SerialRead return without touching the hardware.
    ''' </summary>
    Public Property SkipSerialComm As Boolean = False Implements iStartStop.SkipSerialComm

    Public ReadOnly Property Root As clsRootCOM
        Get
            Return objIF
        End Get
    End Property

    ''' <summary>
    ''' Offset0 to Bias1 map to registers BiasDACA + 0 to 3 (17 to 20); DacAll writes the single
    ''' BiasDACAll register and updates all four shadows.
    ''' </summary>
    Public Enum DacChan As Byte
        Offset0 = 0  'Chan 0
        Offset1 = 1  'Chan 1
        Bias0 = 2 '(A line) Close.   Note: MR1 Cmd voltage = 2 x DAC voltage and logic is reversed.  MR2 Cmd = DAC voltage
        Bias1 = 3 '(Bline** MR1 Pt balnce  MR2 Adjust
        DacAll = 4
    End Enum

    Public Enum VRegs As Short
        vReg1 = 1
        vReg2 = 2
        vReg3 = 3
        vReg4 = 4
    End Enum

#Region "Enumerations"
    ''' <summary>
    ''' Values are offsets added to mvarBaseAddr, except StatMem, which is an absolute base to which
    ''' Initialize adds 256 per slot.
    ''' </summary>
    Public Enum Regs As UShort
        'Read Only
        FirmRev = 1
        BusTest0 = 2
        BusTest1 = 3
        StatReg = 4
        '-----------------------------------
        CTRLReg0 = 5
        CTRLReg1 = 6
        LFADCAverage = 7
        '-----------------------------------
        BiasDACA = 17
        BiasDACAll = 21
        ADCBurstRead = 32
        ADC0Read = 33 'Read ADC 0: Addr + Channel
        '-----------------------------------
        PPTMuxLSB = 47
        PPtMuxMSB = 48
        DUTMux = 49
        DUTDAC = 50
        DUTDDS = 51
        '-----------------------------------
        RDATReg = 63
        MemCtrlReg = 82
        Bank0 = 86
        Bank1 = 87
        Bank2 = 88
        Bank3 = 89
        StatMem = 63056
    End Enum

    Public Enum StatReg As UShort
        UnsafeSNS = 1
        RDAT1 = &H10
        RDAT7 = &H20
        WP_IN = 256
    End Enum

    ''' <summary>
    ''' A1 mux uses the low nibble and A2 mux the next nibble, which is why the ADCSource setter
    ''' shifts the A2 value left by 4.
    ''' </summary>
    Public Enum CTRLReg0 As UShort
        ADDR_A1mux = 15
        ADDR_A2mux = 240
        MR_SE_DIFF = 256
    End Enum

    Public Enum CTRLReg1 As UShort
        Vbias = 1
        CurOut = 2
        VoltOut = 4
        DynamicWrGate = 8
        Gain2not5 = 16
        Gain1000not50 = 32
        RefLoad = 64
        SourceOut = &H80
    End Enum

    Public Enum ADCVA12 As Byte
        MR_BIAS_CRNT_SNS = 0
        MR_LO_GAIN = 1
        MR_HI_GAIN = 2
        MR_SNS_FLT = 3
        OFFSET1 = 4
        MR_LO_CURR = 5
        REF_5V = 6
        GND = 7
    End Enum

    Public Enum ADCVB1 As Byte
        V1SNSA = 0
        V2SNSA = 1
        V3SNSA = 2
        V4SNSA = 3

        CURRENTSENSE = 4
        TEMP = 5
        RDX_RB = 6
        RDY_RB = 7
    End Enum

    Public Enum ADCVB2 As Byte
        VSNSDIFF_10 = 0
        POINTTSTREFB = 1
        TST_DRV = 2
        POINTTSTREFA = 3
        VCSNSDIFF = 4
        MUXBSNS = 5
        VCPOLARITY = 6
    End Enum

    Public Enum MemCtrlReg As UShort
        MemAddrMux = 3  'Mask
        Wr_Burst_Rst = 1 << 2
        PG_Rd_Burst_Rst = 1 << 3
        Bank0AddrEnab = 1 << 4
        Bank1AddrEnab = 1 << 5
        Bank2AddrEnab = 1 << 6
        Bank3AddrEnab = 1 << 7
    End Enum

    ''' <summary>
    ''' Bit-bang lines for the serial port: SDATA is data out, SCLK the clock, SDEN the enable,
    ''' SDATAWRENA enables driving, SDATA_RB reads data back. EXT1 to EXT3 are port-select lines;
    ''' EXTMASK is &amp;H400 + &amp;H1000 + &amp;H2000 = &amp;H3400, so bit 11 is not part of it.
    ''' </summary>
    Public Enum RDatReg As UShort
        SDATA_RB = 1
        SDATA = 2
        SCLK = 4
        SDEN = 8
        HS2 = 1 << 4
        nBE = 1 << 5
        HS3 = 1 << 6
        SDATAWRENA = 1 << 7
        HS1 = 1 << 8
        HS0 = 1 << 9
        EXT1 = 1 << 10
        EXT2 = (1 << 12)
        EXT3 = 1 << 13
        EXTMASK = EXT1 + EXT2 + EXT3
        RSDAT_BB_RSL = 1 << 15
    End Enum

    Public Enum PPTMuxLSB As UShort
        PtMUX = 16383
    End Enum

    ''' <summary>
    ''' Several names share a bit: ENADUTIF equals DUT_GND_IFPWR (256), ENAIFPOWER equals DUT_PWR_ON
    ''' (512) and ENAIFSIGNAL equals GND_IFSIGNLn (4096). The low 3 bits (PPTMux) hold the VB1 mux
    ''' selection.
    ''' </summary>
    Public Enum PPTMuxMSB As UShort
        PPTMux = 7
        TST_DRV_VC = 16
        SNS_MUxBGND = 32
        RMS_DC = 64
        VAC_VDC = 128
        DUT_GND_IFPWR = 256
        DUT_PWR_ON = 512
        GND_IFSIGNLn = 4096
        ENADUTIF = 256
        ENAIFPOWER = 512
        ENAIFSIGNAL = 4096
    End Enum

    Public Enum DUTMUX As UShort
        DUTMux = 31
    End Enum

    Public Enum DUTINTERFMODE As Short
        TRISTATEGND = 0
        TRISTATEUNGND = 1
        NORMALGND = 2
        NORMALUNGND = 3
    End Enum

    ''' <summary>
    ''' Low 8 bits are the regulator code and the bits from 8 up carry the regulator number;
    ''' SetVoltReg writes this register through the mask &amp;H3FF.
    ''' </summary>
    Public Enum DUTDAC As UShort
        DATA = &HFF
        DACSel = 3 << 8
    End Enum

    Public Enum eespiFields As Short
        crc = 0
        AmpGain1 = 1
        AmpGain2 = 2
    End Enum

    Private Enum I2CFLDS As Short
        BRDID
        BRDCRC
        brdRev
        BRDSN
    End Enum

    ''' <summary>
    ''' ADCVA2 is 0 and ADCVA1 is 1. The value is also added to ADC0Read to pick the register for
    ''' single-channel reads, so only 0 to 3 are accepted there.
    ''' </summary>
    Public Enum ADCSources As Byte
        ADCVA2 = 0
        ADCVA1 = 1
        ADCVB1 = 2
        ADCVB2 = 3
    End Enum

#End Region

    Public Property CurrentSenseMode As Boolean = False

    ''' <summary>
    ''' The index must be 0–7 to fit the shadow array; only the four ADCSources values reach
    ''' hardware, and any other index is stored without a register write.
    ''' </summary>
    Default Public Property ADCSource(ByVal chIDX As ADCSources) As Byte
        Get
            Return _aDCSource(chIDX)
        End Get
        Set(ByVal Value As Byte)
            _aDCSource(chIDX) = Value
            Select Case chIDX
                Case ADCSources.ADCVA1
                    objIF.SetRegB(mvarBaseAddr + Regs.CTRLReg0, CTRLReg0.ADDR_A1mux, Value)
                Case ADCSources.ADCVA2
                    ' Example: selecting 3 on ADCVA2 writes 3 << 4 = &H30 into the &HF0 field,
                    ' leaving the A1 nibble unchanged.
                    objIF.SetRegB(mvarBaseAddr + Regs.CTRLReg0, CTRLReg0.ADDR_A2mux, Value << 4)
                Case ADCSources.ADCVB1
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.PPTMux, Value)
                Case ADCSources.ADCVB2
                    objIF.SetRegB(mvarBaseAddr + Regs.DUTMux, DUTMUX.DUTMux, Value)
            End Select
        End Set
    End Property

    Public Property DUTMeasRMS As Boolean
        Get
            Return _DUTMeasRMS
        End Get
        Set(ByVal Value As Boolean)
            _DUTMeasRMS = Value
            If Value Then
                ' Only the RMS_DC bit of PPtMuxMSB changes; the rest of the register is left as it
                ' was through the mask.
                objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.RMS_DC, PPTMuxMSB.RMS_DC)
            Else
                objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.RMS_DC, CType(0, UShort))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bits 0, 1 and 2 of val drive EXT1, EXT2 and EXT3, and higher bits are ignored. Example: val
    ''' = 5 gives &amp;H400 Or &amp;H2000 = &amp;H2400, written under EXTMASK so the other RDAT bits
    ''' keep their values.
    ''' </summary>
    Public Sub ExtCtlIO(ByVal val As Byte)
        Dim ldat As UShort
        Try
            If (val And 1) <> 0 Then ldat = ldat Or CType(RDatReg.EXT1, UShort)
            If (val And 2) <> 0 Then ldat = ldat Or CType(RDatReg.EXT2, UShort)
            If (val And 4) <> 0 Then ldat = ldat Or CType(RDatReg.EXT3, UShort)
            objIF.SetRegB(mvarBaseAddr + Regs.RDATReg, CType(RDatReg.EXTMASK, UShort), ldat)
        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "ExtCtlIO")
        End Try
    End Sub

    Public Property DutInterface As DUTINTERFMODE
        Get
            Return mvarDutInterface
        End Get
        Set(ByVal Value As DUTINTERFMODE)
            ' NORMALGND clears all three enables and TRISTATEGND sets all three. TRISTATEUNGND
            ' sets only ENADUTIF, and NORMALUNGND goes through EnableDUTIF so the regulators are
            ' sequenced. A value outside the enum writes nothing but is still stored at the end.
            Select Case Value
                Case DUTINTERFMODE.NORMALGND
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENADUTIF, CType(0, UShort))
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFPOWER, CType(0, UShort))
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFSIGNAL, CType(0, UShort))
                Case DUTINTERFMODE.NORMALUNGND
                    EnableDUTIF()
                Case DUTINTERFMODE.TRISTATEGND
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENADUTIF, CType(PPTMuxMSB.ENADUTIF, UShort))
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFSIGNAL, CType(PPTMuxMSB.ENAIFSIGNAL, UShort))
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFPOWER, CType(PPTMuxMSB.ENAIFPOWER, UShort))
                Case DUTINTERFMODE.TRISTATEUNGND
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENADUTIF, CType(PPTMuxMSB.ENADUTIF, UShort))
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFSIGNAL, CType(0, UShort))
                    objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFPOWER, CType(0, UShort))
            End Select
            mvarDutInterface = Value
        End Set
    End Property

    Friend Sub EnableDUTIF()
        ' The whole register is read so the test below can see whether interface power or the DUT
        ' interface is currently off.
        Dim lrm As UShort = objIF.RegValue(mvarBaseAddr + Regs.PPtMuxMSB, CType(65535, UShort))
        Dim disabled = ((lrm And PPTMuxMSB.ENAIFPOWER) = 0) Or ((lrm And PPTMuxMSB.ENADUTIF) = 0)
        Dim v4 As Single
        Dim v1 As Single
        Dim v3 As Single
        ' Regulators 1, 2 and 4 are saved from their shadows before being set to zero, because
        ' SetVoltReg overwrites the shadow. Regulator 3 is not touched.
        If disabled Then
            v1 = GetVoltReg(VRegs.vReg1)
            v3 = GetVoltReg(VRegs.vReg2)
            v4 = GetVoltReg(VRegs.vReg4)
            Dim vrefH = GetVoltReg(VRegs.vReg4)

            SetVoltReg(VRegs.vReg1, 0)
            SetVoltReg(VRegs.vReg2, 0)
            SetVoltReg(VRegs.vReg4, 0)
        End If
        ' All three enable bits are set while the saved regulators are at zero.
        objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENADUTIF, CType(PPTMuxMSB.ENADUTIF, UShort))
        objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFSIGNAL, CType(PPTMuxMSB.ENAIFSIGNAL, UShort))
        objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFPOWER, CType(PPTMuxMSB.ENAIFPOWER, UShort))
        objIF.SetRegB(mvarBaseAddr + Regs.PPtMuxMSB, PPTMuxMSB.ENAIFPOWER, CType(PPTMuxMSB.ENAIFPOWER, UShort))

        If disabled Then
            ' After a 3 ms pause the saved voltages are written back. The negative vReg4 shadow is
            ' restored correctly because SetVoltReg uses the magnitude.
            Threading.Thread.Sleep(3)
            SetVoltReg(VRegs.vReg1, v1)
            SetVoltReg(VRegs.vReg2, v3)
            SetVoltReg(VRegs.vReg4, v4)
        End If
    End Sub

    Public Sub New()
        ' This root object is only a placeholder until Initialize replaces it with the one passed
        ' in.
        objIF = New clsRootCOM
        ' Row 0 holds the Board ID that Initialize compares against the I2C EEPROM ("11672") and
        ' the name used in IDs and DeviceName.
        BRDIDs = New String(,) {{"11672", "QST_G5"}}

    End Sub

    Public Function GetVoltReg(ByVal VoltReg As VRegs) As Single
        Try
            ' Returns the last written value from the shadow, negative for vReg4; any other VRegs
            ' value gives 0.
            Select Case VoltReg
                Case VRegs.vReg1
                    Return ImgVoltReg(0)
                Case VRegs.vReg2
                    Return ImgVoltReg(1)
                Case VRegs.vReg3
                    Return ImgVoltReg(2)
                Case VRegs.vReg4
                    Return ImgVoltReg(3)
                Case Else
                    Return 0
            End Select
        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "GetVoltReg")
        End Try
        Return 0
    End Function

    Public Sub SetVoltReg(ByVal VoltReg As VRegs, ByVal Volt As Single)
        '********Write the voltage data to the selected voltage regulator.
        Const VRES As Single = 10 * (1 / 256)

        ' On a board that is not present nothing is written and the shadow keeps its old value.
        If Not mvarPresent Then Exit Sub
        Dim DatOut As UShort

        Try
            If Math.Abs(Volt) < 0 Then Volt = 0 '.2
            ' Only the magnitude is used and it is capped at 10 V, so a negative request gives the
            ' same code as its positive value.
            If Math.Abs(Volt) > 10 Then Volt = 10

            ' CUShort rounds to the nearest code. Example: 5 V gives 5 / 0.0390625 = 128, written
            ' as 128 with vReg1's number above bit 8, and stored back as 128 × 0.0390625 = 5.0 V.
            ' A request of 10 V gives 256, which is clamped to 255, or 9.96 V.
            DatOut = CUShort((Math.Abs(Volt) - 0) / VRES)

            If DatOut > 255 Then DatOut = 255
            If mvarPtPtMode Then DatOut = 0
            objIF.SetRegB(mvarBaseAddr + Regs.DUTDAC, CType(&H3FF, UShort), CType(DatOut Or (VoltReg << 8), UShort))

            If Not mvarPtPtMode Then
                If VoltReg = VRegs.vReg4 Then
                    '4 is inverted.  v4 >0 to negative limit.
                    ImgVoltReg(VoltReg - 1) = -(DatOut * VRES + -0)
                Else
                    ImgVoltReg(VoltReg - 1) = (DatOut * VRES + 0)
                End If
            End If
        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "SetVoltReg")
        End Try
    End Sub

    Public Overridable Sub MiscIO(ByVal p1 As Integer)
    End Sub

    Public Sub SerialEnable(ByVal DoEnable As Boolean)

        'to enable serial data to the board, bit3 needs to be written a one and
        'to disable the bit needs to be written a zero.

        If DoEnable Then
            ' Bit 3 is RDatReg.SDEN; SetSerialRegWord clears the same bit at the start of its own
            ' sequence.
            objIF.SetRegB(mvarBaseAddr + Regs.RDATReg, 8, 8)
        Else
            objIF.SetRegB(mvarBaseAddr + Regs.RDATReg, 8, 0)
        End If

    End Sub

    Public Sub SerialWrite(ByVal data() As UShort)

        Dim Image As Integer
        ' Data elements are bits: any nonzero element is sent as 1. An empty array still produces
        ' the single final word.
        If Not mvarPresent Or SkipSerialComm Then Exit Sub
        Try
            Image = CType(objIF.RegValue(mvarBaseAddr + Regs.RDATReg, CType(65535, UShort)), Integer)
            ' Simplifies to 3 × data.Length + 1 words: three per bit plus one closing word.
            ' Example: two bits make 7 words, with the loop filling indices 0 and 3.
            Dim outbuf(((((data.Length - 1) + 1) * 3 + 1) - 1)) As UShort
            ' The starting word drives the line with the clock high, so each bit below is a
            ' data-with-SCLK-high word, then SCLK low, then SCLK high: a rising edge after the
            ' data is set.
            Dim X = CType(Image Or CType(RDatReg.SDATAWRENA, Integer) Or CType(RDatReg.SCLK, Integer), UShort)
            Dim bit As Short = 0
            For i As Integer = 0 To UBound(outbuf) - 2 Step 3
                'write the bits to the hw in order
                If data(bit) Then
                    outbuf(i) = (X Or CType(RDatReg.SDATA, UShort))
                Else
                    outbuf(i) = (X And Not CType(RDatReg.SDATA, UShort))
                End If
                X = outbuf(i)
                outbuf(i + 1) = (X And Not CType(RDatReg.SCLK, UShort))
                X = outbuf(i + 1)
                outbuf(i + 2) = (X Or CType(RDatReg.SCLK, UShort))
                X = outbuf(i + 2)

                bit += 1
            Next
            'The final bit must be written at SDK high level since there is a positive branch following this bit
            outbuf(UBound(outbuf)) = ((X Or CType(RDatReg.SDATA, UShort)) And Not CType(RDatReg.SDATAWRENA, UShort))
            objIF.SetRegBlock(mvarBaseAddr + Regs.RDATReg, outbuf, 1)
        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "SerialWrite")
        End Try
    End Sub

    Private LastSerialConfigRegister As UShort
    Friend ConfigLineFeature As Boolean = False
    Private LastPortSelect As UShort = 0

    ''' <summary>
    ''' Read-modify-write on the cached word, not on hardware. Example: cache &amp;HA5, mask
    ''' &amp;H0F, val &amp;H03 gives &amp;HA0 Or &amp;H03 = &amp;HA3, which is then sent in full.
    ''' One cache is shared by every address.
    ''' </summary>
    Public Sub SetSerialRegBits(ByVal Addr As UShort, ByVal mask As UShort, ByVal val As UShort)
        LastSerialConfigRegister = LastSerialConfigRegister And (Not mask)
        LastSerialConfigRegister = LastSerialConfigRegister Or (val And mask)
        SetSerialRegWord(Addr, LastSerialConfigRegister)
    End Sub

    Public Function GetSerialRegWord(ByVal Addr As UShort) As UShort
        ' Returns the cached word whatever Addr is; nothing is read back from the board.
        Return LastSerialConfigRegister
    End Function
    ''' <summary>
    ''' Appends newImg and makes it the current Image, so the next word is built from it.
    ''' StartPacket True restarts the buffer with this single word; otherwise OutBuf must already
    ''' exist, since UBound is taken on it.
    ''' </summary>
    Public Sub SerialAddWord(ByRef Image As UShort, ByRef newImg As UShort, ByRef OutBuf() As UShort, Optional ByRef StartPacket As Boolean = False)
        Dim L As Short
        If StartPacket Then
            L = 0
            ReDim OutBuf(L)
        Else

            L = CType(UBound(OutBuf) + 1, Short)
            ReDim Preserve OutBuf(L)
        End If
        OutBuf(L) = newImg
        Image = newImg
    End Sub
    ''' <summary>
    ''' The low three bits of Addr choose EXT1 to EXT3. The DUT interface is forced to NORMALUNGND
    ''' for the transfer and the previous mode is restored in Finally through the property, which
    ''' rewrites the enable bits. The cache takes the new word before sending, even if the send then
    ''' fails.
    ''' </summary>
    Public Sub SetSerialRegWord(ByVal Addr As UShort, ByVal data As UShort)
        Dim bits(7) As UShort
        If Not objIF.Present Then Exit Sub
        Dim SaveIF = DutInterface
        Dim portsel As UShort
        Try
            If ((Addr And 1) <> 0) Then portsel = portsel Or CType(RDatReg.EXT1, UShort)
            If ((Addr And 2) <> 0) Then portsel = portsel Or CType(RDatReg.EXT2, UShort)
            If ((Addr And 4) <> 0) Then portsel = portsel Or CType(RDatReg.EXT3, UShort)

            Dim outBuf() As UShort = Nothing
            Dim Image As UShort

            If DutInterface <> DUTINTERFMODE.NORMALUNGND Then DutInterface = DUTINTERFMODE.NORMALUNGND
            LastSerialConfigRegister = data

            Image = objIF.RegValue(mvarBaseAddr + Regs.RDATReg, CType(65535, UShort))
            '1. Enable serial data writes
            Dim newImg As UShort = (Image Or CType(RDatReg.SDATAWRENA, UShort)) And Not CType(RDatReg.SDEN, UShort)
            SerialAddWord(Image, newImg, outBuf, True)
            ' Passed as SkipIfSelected, this True skips the block when port 0 was the last one
            ' selected, which is the initial case since LastPortSelect starts at 0.
            SerialAddPortSelBlock(0, Image, outBuf, True)
            '   Set the address
            newImg = Image Or portsel
            SerialAddWord(Image, newImg, outBuf)
            'Write MSB -> LSB
            Dim mask As UShort = ((1 << 8) \ 2)
            For i As Short = 0 To bits.Length - 1
                bits(i) = data And mask
                mask = mask >> 1
            Next
            SerialAddBlock(Image, bits, outBuf)
            'Clear the port select bits
            newImg = Image And Not CType(RDatReg.EXTMASK, UShort)
            SerialAddWord(Image, newImg, outBuf)

            ' The whole sequence is written as one block to the RDAT register.
            objIF.SetRegBlock(mvarBaseAddr + Regs.RDATReg, outBuf, 1)

        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "SetSerialRegWord")
        Finally
            DutInterface = SaveIF
        End Try
    End Sub

    ''' <summary>
    ''' Grows OutBuf by three words per element. If SCLK (bit 2) is high in Image, each bit is
    ''' clocked high-low-high, otherwise low-high-low, with SDATA (bit 1) set before the first word.
    ''' Image ends with the clock back at its starting level. Example with SCLK high and data {1,
    ''' 0}: Image|6, Image|2, Image|6, then Image|4, Image, Image|4.
    ''' </summary>
    Public Sub SerialAddBlock(ByRef Image As UShort, ByRef data() As UShort, ByRef OutBuf() As UShort)
        Dim I As Integer
        Dim idx As Integer
        Dim osz As Integer
        Dim ud As UShort() = Nothing
        osz = UBound(OutBuf)
        I = UBound(data) + 1
        ReDim Preserve OutBuf(osz + (I * 3))
        If ((Image And (1 << 2)) <> 0) Then
            ud = {4, 0}
        Else
            ud = {0, 4}
        End If
        Image = Image And Not CType(4, UShort)
        idx = osz + 1

        For J As Integer = 0 To (UBound(data))
            If (data(J)) Then
                Image = Image Or 2
            Else
                Image = Image And Not CType(2, UShort)
            End If
            OutBuf(idx) = Image Or ud(0)
            idx += 1
            OutBuf(idx) = Image Or ud(1)
            idx += 1
            OutBuf(idx) = Image Or ud(0)
            idx += 1
        Next
        Image = Image Or ud(0)
    End Sub

    ''' <summary>
    ''' Only acts when ConfigLineFeature is True. DestinationPort is expanded to 16 bits MSB first,
    ''' so bit 15 lands in mydata(0).
    ''' </summary>
    Public Sub SerialAddPortSelBlock(ByVal DestinationPort As UShort, ByRef Image As UShort, ByRef OutBuf() As UShort, Optional ByVal SkipIfSelected As Boolean = True)
        Dim mydata(15) As UShort
        If Not ConfigLineFeature Then Exit Sub
        Dim portBits As UShort = DestinationPort
        For i As Short = 15 To 0 Step -1
            mydata(i) = CType(portBits And 1, UShort)
            portBits = portBits >> 1
        Next

        ' The sequence raises SDEN and SDATAWRENA, raises all EXT lines, drops SDEN, shifts the 16
        ' bits, raises SDEN, clears the EXT lines and drops SDEN again. It is appended only for a
        ' new port or when SkipIfSelected is False.
        If DestinationPort <> LastPortSelect Or Not SkipIfSelected Then
            SerialAddWord(Image, Image Or CType(1 << 3 Or 1 << 7, UShort), OutBuf, False)
            'Set port sel
            SerialAddWord(Image, Image Or CType(RDatReg.EXTMASK, UShort), OutBuf)
            SerialAddWord(Image, Image And Not CType(1 << 3, UShort), OutBuf)
            SerialAddBlock(Image, mydata, OutBuf) 'Start bit stream

            SerialAddWord(Image, Image Or CType(1 << 3, UShort), OutBuf)
            'Kill port select bits
            SerialAddWord(Image, Image And Not CType(RDatReg.EXTMASK, UShort), OutBuf)
            SerialAddWord(Image, Image And Not CType(1 << 3, UShort), OutBuf)
        End If
        ' Recorded even when the block was skipped, so repeated calls for the same port send
        ' nothing.
        LastPortSelect = DestinationPort
    End Sub

    ''' <summary>
    ''' The caller sets the number of bits by the array length. For each element the drive enable
    ''' and clock go low, SDATA_RB is sampled and stored as 0 or 1, then the clock returns high.
    ''' </summary>
    Public Sub SerialRead(ByRef data() As UShort)
        If Not objIF.Present Or SkipSerialComm Then Exit Sub

        Try
            Dim Image As UShort
            Image = objIF.RegValue(mvarBaseAddr + Regs.RDATReg, CType(65535, UShort))
            For J As Integer = 0 To UBound(data)
                objIF.SetRegB(mvarBaseAddr + Regs.RDATReg, CType(RDatReg.SDATAWRENA, UShort) Or CType(RDatReg.SCLK, UShort), CType(0, UShort))
                If (objIF.GetRegB(mvarBaseAddr + Regs.RDATReg, CType(RDatReg.SDATA_RB, UShort)) <> 0) Then
                    data(J) = 1
                Else
                    data(J) = 0
                End If
                objIF.SetRegB(mvarBaseAddr + Regs.RDATReg, CType(RDatReg.SDATAWRENA, UShort) Or CType(RDatReg.SCLK, UShort), CType(RDatReg.SCLK, UShort))

            Next
        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "SerialRead")
        End Try

    End Sub

    Friend ADCMax As Single = 10
    Friend Const ADCBitDepth As Integer = 2 ^ 16
    Friend Const NumADCChans As Short = 8
    Public Sub ReadADC(ByVal NumPoints As Short, ByRef sbuf() As Single)

        Dim ibuf() As UShort
        ' 20 / 65536 ≈ 0.000305 V per count, so code 0 is −10 V, 32768 is 0 V and 65535 is about
        ' +9.9997 V.
        Dim mult As Single = ADCMax * 2 / ADCBitDepth
        If NumPoints < 0 Then Exit Sub
        Try
            ' Reads 8 × NumPoints codes in one burst; NumPoints = 0 gives empty arrays.
            ReDim ibuf(NumADCChans * NumPoints - 1)
            ReDim sbuf(NumADCChans * NumPoints - 1)
            objIF.GetRegBlock(mvarBaseAddr + Regs.ADCBurstRead, ibuf, 1)
            For I As Integer = 0 To UBound(ibuf)
                sbuf(I) = (ibuf(I) * mult) - ADCMax '* 4)
            Next
        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "ReadADC")
        End Try
    End Sub

    ''' <summary>
    ''' Reads 4 × NumPoints codes from the register ADC0Read + channel and returns their mean in
    ''' volts. Callers that pass Nothing for sbuf get only the mean. With NumPoints = 0 the mean is
    ''' 0 / 0, which is NaN as a Double.
    ''' </summary>
    Public Function ReadADC(ByVal NumPoints As Short, ByRef sbuf() As Single, ByVal SingleChannel As ADCSources) As Double

        Dim ibuf() As UShort
        Dim sum As Double
        Dim mult As Single = ADCMax * 2 / ADCBitDepth
        If NumPoints < 0 Then Return 0
        If CType(SingleChannel, Byte) >= 4 Then Return 0

        Try

            sum = 0
            ReDim ibuf(4 * NumPoints - 1)
            ReDim sbuf(4 * NumPoints - 1)
            objIF.GetRegBlock(mvarBaseAddr + Regs.ADC0Read + CType(SingleChannel, UShort), ibuf, 1)
            For I As Integer = 0 To UBound(ibuf)
                sbuf(I) = (ibuf(I) * mult) - ADCMax '* 4)
                sum += sbuf(I)
            Next
            Return sum / sbuf.Length
        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "ReadADCSingle")
            Return 0
        End Try
    End Function


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only drops references; a second call does nothing beyond setting the flag again.
                objIF = Nothing
                StatMem = Nothing

            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Both A muxes are switched to MR_SNS_FLT and left there. Channel 1 reads ADCVA2 and any other
    ''' value reads ADCVA1. The gain entry for MR_SNS_FLT is 1, so the result is the mean voltage.
    ''' </summary>
    Public Function ReadVoltLowGain(ByVal chan As Byte, ByVal NumAvg As UShort) As Double
        ADCSource(ADCSources.ADCVA1) = ADCVA12.MR_SNS_FLT
        ADCSource(ADCSources.ADCVA2) = ADCVA12.MR_SNS_FLT

        If chan = 1 Then
            Return ReadADC(NumAvg, Nothing, ADCSources.ADCVA2) / _GainsLUT(ADCVA12.MR_SNS_FLT)
        Else
            Return ReadADC(NumAvg, Nothing, ADCSources.ADCVA1) / _GainsLUT(ADCVA12.MR_SNS_FLT)
        End If
    End Function

    Public Sub AdjustOffsetSmart(ByVal MR1MR2 As Byte, ByVal p2 As Boolean)

    End Sub

    Private disposedValue As Boolean ' To detect redundant calls
    Public Sub AdjustOffset()
    End Sub


    Public Sub LoadADCSamples(ByVal startingAddr As UInteger, ByVal numPoints As Integer, ByRef sBuf() As Single)
        Dim ibuf() As UShort
        ' Sized to numPoints + 1 elements, so 100 requested points return 101 samples. StatMem
        ' must already exist, which Initialize ensures.
        ReDim ibuf(numPoints)
        Dim mult As Single = ADCMax * 2 / ADCBitDepth
        '+++Read only+++
        StatMem.MemBurstSelAddr(startingAddr, True)
        StatMem.objIF.GetRegBlock(StatMem.BaseAddr + clsStatMem.Regs.dataRD, ibuf, 1)
        ReDim sBuf(UBound(ibuf))
        'Convert the values to volts
        For I As Integer = 0 To UBound(ibuf)
            sBuf(I) = (ibuf(I) * mult) - ADCMax '* 4)
        Next
    End Sub

    Public Sub StartStop(ByRef doStart As Boolean) Implements iStartStop.StartStop
        ' Start and stop both go through RelaysSwitch, so starting also runs the regulator check.
        RelaysSwitch = doStart
    End Sub

    ''' <summary>
    ''' 10 / 32768 ≈ 305.2 µV per count.
    ''' </summary>
    Private Const PGDACRes As Double = 10 / 2 ^ 15
    Private _dacVals(3) As Single
    Public Property DACOutput(ByVal chan As DacChan) As Single
        Get
            Return _dacVals(CType(chan, Byte) Mod 4)
        End Get
        Set(ByVal Value As Single)
            Dim wrd As Long
            ' Value is in millivolts and the DAC is offset binary with &H8000 as 0 mV. Example:
            ' 1000 mV gives 3276.8, rounded to 3277, so the word is 36045 (&H8CCD), and the shadow
            ' stores 3277 × 10/32768 × 1000 ≈ 1000.06 mV. Beyond ±10000 mV the word is clamped to
            ' 0 or &HFFFF.
            wrd = CType(Value / 1000 / PGDACRes, Long) + &H8000L
            If (wrd > CType(&HFFFF, Long)) Then wrd = &HFFFF
            If (wrd < 0) Then wrd = 0

            Value = CType(((wrd - &H8000L) * PGDACRes * 1000), Single)
            If (chan = DacChan.DacAll) Then
                objIF.SetRegWord(mvarBaseAddr + Regs.BiasDACAll, CType(wrd, UShort))
                For I As Integer = 0 To 3
                    _dacVals(I) = Value
                Next
            Else
                objIF.SetRegWord(mvarBaseAddr + Regs.BiasDACA + CType(chan, UShort), CType(wrd, UShort))
                _dacVals(chan) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Channel 0 uses ADCVA1 and any other value uses ADCVA2, while the DAC is Offset0 + chan, so
    ''' chan should be 0 or 1. The pre-gain comes from the SPI EEPROM; a non-numeric field throws
    ''' and is handled below.
    ''' </summary>
    Public Sub AdjustHighGainOffset(ByVal chan As Byte)
        Dim ch As ADCSources
        If chan = 0 Then
            ch = ADCSources.ADCVA1
        Else
            ch = ADCSources.ADCVA2
        End If

        Dim slesave As Byte = ADCSource(ch)
        Try

            Dim RelPreGain As Single = AmplitudeGain(chan)
            ADCSource(ch) = ADCVA12.MR_SNS_FLT

            'Set DACs to zero and measure the offset
            DACOutput(CType(CType(DacChan.Offset0, Integer) + chan, DacChan)) = 0
            ' With the DAC at zero the offset is read on the MR_SNS_FLT path and negated; it is in
            ' volts, hence the ×1000 for the DAC's millivolt input.
            Dim OffVolt As Single = -ReadADC(10, Nothing, ch)
            DACOutput(CType((CType(DacChan.Offset0, Integer) + chan), DacChan)) = ((1000 * OffVolt))
            'Switch to the hi gain path and measure the remaining offset
            ADCSource(ch) = ADCVA12.MR_HI_GAIN
            GTimer.Wait(1)
            ' The residual on the high-gain path is divided by the pre-gain to refer it back.
            ' Example: +0.020 V first gives −20 mV; a high-gain reading of +0.5 V with gain 100
            ' adds −0.005 V, for a final −25 mV.
            Dim ADCOffv As Single = -ReadADC(10, Nothing, ch) / RelPreGain
            DACOutput(CType(CType(DacChan.Offset0, Integer) + chan, DacChan)) = (1000 * (OffVolt + ADCOffv))

        Catch ex As Exception
            Call ExceptionHandler("AdjustHighGainOffset", ex, ErrModID)

        Finally
            ' The mux selection saved at the start is restored even when a step throws.
            ADCSource(ch) = slesave
        End Try

    End Sub

    Public Sub PrepMemForPG(ByVal enabMap As UShort, ByVal ExpectedPointsPerChan As UInteger, ByRef StartingAddr() As UShort, ByVal numAvg As UShort)
        ' The low 4 bits take log2(numAvg): 8 gives 3, and 10 gives 3.32, rounded to 3. numAvg = 0
        ' gives −Infinity, whose conversion throws out of this method.
        objIF.SetRegB(mvarBaseAddr + Regs.LFADCAverage, CType(&HF, UShort), CType(Math.Log(numAvg, 2), UShort))

        Dim mask As UShort = 1
        Dim bankIDX As UShort = 0
        Dim BankRegs() As UShort = {Regs.Bank1, Regs.Bank0, Regs.Bank2, Regs.Bank3}
        Dim myaddress As UShort = 0
        ReDim StartingAddr(3)
        ' Four passes for mask 1, 2, 4, 8; bank index 0 writes Bank1 and index 1 writes Bank0.
        ' Each enabled bank gets the running address, which then advances by (points >> 3) + 1;
        ' disabled banks get 0. StartingAddr records the running address × 8 for every bank.
        ' Example, enabMap 3 and 100 points: addresses 0 and 13, StartingAddr 0, 104, 208, 208.
        Do While mask <= (1 << 3)
            StartingAddr(bankIDX) = (myaddress) << 3
            If (enabMap And mask) <> 0 Then
                objIF.SetRegWord(mvarBaseAddr + BankRegs(bankIDX), myaddress)
                myaddress += CType((ExpectedPointsPerChan >> 3) + 1, UShort)
            Else
                objIF.SetRegWord(mvarBaseAddr + BankRegs(bankIDX), 0)
            End If
            bankIDX += 1
            mask = mask << 1
        Loop
        'D0(Chan0), D1(chan1) => D1(chan0), D0(Chan1)
        enabMap = (((enabMap And CType(3 << 2, UShort)) Or ((enabMap And CType(1, UShort)) << 1)) Or ((enabMap And CType(2, UShort)) >> 1))
        objIF.SetRegB(mvarBaseAddr + Regs.MemCtrlReg, CType(&HF << 4, UShort), enabMap << 4)

    End Sub

    Private _MRChannel As Short = 0
    Public Property MRChannel As Short
        Get
            Return _MRChannel
        End Get
        Set(ByVal Value As Short)
            ' Only stored; no register is written here.
            _MRChannel = Value
        End Set
    End Property

    Private _RelaysSwitch As Boolean = False
    Public Property RelaysSwitch As Boolean
        Get
            Return _RelaysSwitch
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' The field is set before verifying because VerifyVoltReg returns False while
                ' RelaysSwitch reads False. On True the interface is enabled, a present board gets
                ' 100 ms to settle, and a failed check leaves the field False and grounds the
                ' interface. On False the interface is grounded directly.
                _RelaysSwitch = Value
                If Value Then
                    DutInterface = DUTINTERFMODE.NORMALUNGND
                    If Present Then Threading.Thread.Sleep(100)
                    _RelaysSwitch = VerifyVoltReg()
                    Value = _RelaysSwitch
                End If
                If Not Value Then
                    DutInterface = DUTINTERFMODE.NORMALGND
                End If
            Catch ex As Exception
                Call ExceptionHandler("RelaysSwitch", ex, ErrModID)
            End Try
        End Set
    End Property

    Public Property AmplitudeGain(ByVal chan As Byte) As Single
        Get
            ' Channel 0 reads AmpGain1 and channel 1 reads AmpGain2; the text is parsed with
            ' Single.Parse, so a non-numeric field throws.
            Return (Single.Parse(EESPI.EEGetField(1 + chan)))

        End Get
        Set(ByVal Value As Single)
            EESPI.EESetField(1 + chan, FormatEENum(Value, 8))
        End Set
    End Property


    Public Function SelectedPathwayGain(ByVal ADCSrc As ADCSources) As Single
        ' Uses the shadow selection of that source. Example: ADCVA1 set to MR_HI_GAIN (2) returns
        ' 100.
        Return _GainsLUT(ADCSource(ADCSrc))
    End Function

    ''' <summary>
    ''' Returns False when the board is absent, the relays are off, or point-to-point mode is
    ''' on. Each regulator must read within 0.3 V of its target magnitude; for example, 5 V
    ''' accepts 4.7 to 5.3 V. A miss counts only while ReadInnerSensor() is True, and then it
    ''' grounds the interface and tells the user.
    ''' </summary>
    ''' <summary>
    ''' The tester's inner (head-in-place) sensor, as the host's tester board reads it; True with no host.
    ''' </summary>
    Private Function ReadInnerSensor() As Boolean
        If QST Is Nothing OrElse QST.QSTHardware Is Nothing Then Return True
        Return QST.QSTHardware.ReadInnerSensor()
    End Function

    Public Function VerifyVoltReg() As Boolean
        If Not Present Or Not RelaysSwitch Or mvarPtPtMode Then Return False

        Try
            ' The mask &H300 covers ENADUTIF and ENAIFPOWER; unless both are set, the method
            ' returns True without measuring.
            If (objIF.RegValue(mvarBaseAddr + Regs.PPtMuxMSB, (CType(3, UShort) << 8)) <> CType(3, UShort) << 8) Then
                Return (True)
            End If
            Dim actual As Double

            ' All four regulators are measured, including vReg3, which EnableDUTIF does not
            ' sequence. Comparing magnitudes lets vReg4's negative shadow match its reading.
            For I As VRegs = VRegs.vReg1 To VRegs.vReg4
                actual = HReadVoltRegVoltage(I, 10)

                If (((Math.Abs(actual) > Math.Abs(GetVoltReg(I)) + 0.3) Or (Math.Abs(actual) < Math.Abs(GetVoltReg(I)) - 0.3)) And ReadInnerSensor()) Then
                    DutInterface = DUTINTERFMODE.NORMALGND
                    Call gUserMsgBox("Voltage Regulator " & CType(I, Short) & " failed. Target (V): " & GetVoltReg(I) & " Measured (V): " & actual, MsgBoxStyle.OkOnly, My.Application.Info.Title)
                    Return False
                End If
            Next

            Return (True)

        Catch ex As Exception
            Call ExceptionHandler("VerifyVoltReg ", ex, ErrModID)

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Points the VB1 mux at the matching sense input, averages 4 × Avg single-channel readings,
    ''' and rounds the result to 8 decimals. The previous VB1 selection is restored in Finally. A
    ''' VoltReg outside 1–4 reads whatever VB1 already selects.
    ''' </summary>
    Public Function HReadVoltRegVoltage(ByVal VoltReg As VRegs, ByVal Avg As Short) As Double

        If Not Present Then Return 0
        Dim savedVB1 As Byte = _aDCSource(ADCSources.ADCVB1)

        Try

            '2. Set grnd sel mux to vSNS1
            Select Case VoltReg
                Case VRegs.vReg1
                    'vSns1
                    ADCSource(ADCSources.ADCVB1) = ADCVB1.V1SNSA
                Case VRegs.vReg2
                    'vSns2
                    ADCSource(ADCSources.ADCVB1) = ADCVB1.V2SNSA
                Case VRegs.vReg3
                    'vSns3
                    ADCSource(ADCSources.ADCVB1) = ADCVB1.V3SNSA
                Case VRegs.vReg4
                    'vSns4
                    ADCSource(ADCSources.ADCVB1) = ADCVB1.V4SNSA
            End Select
            'Take readings of volt reg voltage
            Return Math.Round(ReadADC(Avg, Nothing, ADCSources.ADCVB1), 8)
        Catch ex As Exception
            Call ExceptionHandler("HReadVoltRegVoltage", ex, ErrModID)
            Return 0
        Finally
            ADCSource(ADCSources.ADCVB1) = savedVB1
        End Try
    End Function

    Public Overrides Sub ShutDownDevice()
        Try

            ' Any exception here, such as EEPROM objects missing because Initialize never ran, is
            ' swallowed.
            EEI2C.objIF = Nothing
            EESPI.objIF = Nothing
            EEPROMS.Clear()
        Catch
        End Try
    End Sub

    Public Overrides ReadOnly Property DeviceName(Optional ByVal purpose As Byte = 0) As String
        Get
            ' Purpose 0 gives "[slot] QST_G5", purpose 1 the fixed type name, and any other value
            ' an empty string.
            Select Case purpose
                Case 0
                    Return "[" & SlotNumber & "] " & BRDIDs(0, 1)
                Case 1
                    Return "EvteRen.clsQSTG5"
                Case Else
                    Return ""
            End Select

        End Get
    End Property

    Public Overrides ReadOnly Property MaxDTCards As Short
        Get
            Return 2
        End Get
    End Property

    Public Overrides Sub InitSupportedDeviceList(ByRef devcol As System.Collections.Generic.List(Of clsUnknownDevice))
        ' The list is rebuilt with one clsUnivInterf prototype, which DiscoverDevices matches
        ' against the ID it reads.
        devcol.Clear()

        devcol.Add(New clsUnivInterf)
    End Sub

    Public Overrides Sub DiscoverDevices(ByRef devs As System.Collections.Generic.List(Of clsUnknownDevice))
        Dim k As Integer
        Dim l As Integer
        Dim ID As String
        Dim supportdevices As New List(Of clsUnknownDevice)
        Try
            InitSupportedDeviceList(supportdevices)
            ' Only the first prototype whose isMyType accepts the ID is used. A fresh instance of
            ' its type is cast to clsQSTG5DTCard, initialized with this board and l, which stays
            ' 0, then added and asked to discover its own devices. A failed cast or call goes to
            ' the handler.
            ID = DiscoverUI()
            For k = 0 To supportdevices.Count - 1
                If supportdevices.Item(k).isMyType(ID) Then

                    Dim x As clsQSTG5DTCard
                    x = Activator.CreateInstance(supportdevices.Item(k).GetType)
                    x.Initialize(Me, l)
                    devs.Add(x)
                    x.DiscoverDevices(devs)
                    Exit For
                End If
            Next

        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "DiscoverDevices")
        End Try
    End Sub

    Public Function DiscoverUI() As String
        ' Builds a two-field reader (Board ID at 0, CRC at 1) on the external control path at
        ' address 3. It reads the device and returns the Board ID as read. The Board ID default
        ' text is the ID string set just before AddItem.
        Dim forz As New EEFrEnd
        Dim i As Integer


        With forz

            .objIF = objIF

            .qstIF = Me
            .ID = "Universal Board EEPROM"
            .Address = 3
            .AddressType = EEPROM.EETYPE.EEEXTCTL
            .CRCField = 1

            .ID = "addr " & i
            .Initialized = EEPROM.EEINIT.FAILED
            .AddItem("Board ID", .ID)
            .AddItem("CRC", "0")
        End With
        forz.EEReceive()

        Return forz.EEGetReadField(0)

    End Function

    Public Overrides Sub Initialize(ByRef pObj As clsRootCOM, ByRef lSlotNumber As Short)
        Dim lID As String
        Try


            objIF = pObj

            InitEEPROM()

            SlotNumber = lSlotNumber


            ' Example: slot 2 gives &HF600 + &H200 + 1 = &HF801.
            mvarBaseAddr = CType(&HF600 + 256 * SlotNumber + 1, UShort)
            lID = "[" & SlotNumber & "] "

            Call objIF.VerifyBus(mvarBaseAddr + Regs.BusTest0, mvarBaseAddr + Regs.BusTest1, lID)
            StatMem = New clsStatMem(objIF, CType(Regs.StatMem + CType(SlotNumber, UShort) * 256, UShort))
            ' The list is rebuilt and both EEPROMs are added whether or not the board was
            ' detected.
            EEPROMS.Clear()
            EEI2C.ID = lID & EEI2C.ID
            EESPI.ID = lID & EESPI.ID

            EEI2C.objIF = objIF

            EEI2C.SubAddress = SlotNumber
            EEI2C.EEReceive()

            Dim FirstCardID As Short = 0

            ' Presence is set only when the I2C read succeeded and its Board ID equals "11672";
            ' only then is the read image copied into the write image.
            If EEI2C.Initialized = EEPROM.EEINIT.SUCCESS And EEI2C.EEGetReadField(CType(I2CFLDS.BRDID, Short)) = BRDIDs(FirstCardID, 0) Then


                EEI2C.EEImageCopyReadToWrite()

                mvarPresent = True
                objIF.UpdateUserStatus(EEI2C.ID & " was detected")
            End If

            EEPROMS.Add(EEI2C)

            Dim lrev = EEI2C.EEGetField(I2CFLDS.brdRev)
            lFabRev = ParseNext(lrev, "-")

            EESPI.objIF = objIF
            EESPI.Address = CType(&H8030 + SlotNumber, UShort)

            ' The SPI EEPROM is read only for a present board, and its image is copied only on a
            ' successful, matching read.
            If mvarPresent Then
                EESPI.EEReceive()
                If EESPI.Initialized = EEPROM.EEINIT.SUCCESS And EESPI.EEGetReadField(CType(0, Short)) = BRDIDs(FirstCardID, 0) Then

                    EESPI.EEImageCopyReadToWrite()

                    objIF.UpdateUserStatus(EESPI.ID & " was detected")
                End If

            End If
            EEPROMS.Add(EESPI)
            ' Leaves SCLK high, the idle level the note below requires before serial traffic.
            objIF.SetRegB(mvarBaseAddr + Regs.RDATReg, CType(RDatReg.SCLK, UShort), CType(RDatReg.SCLK, UShort))


        Catch ex As Exception
            Call ExceptionHandler(ex, ErrModID, "Initialize")

        End Try
    End Sub

    'Note:  before the bus is available, AD7705 must be idle watting for a command on its DIN
    'input pin and SCLK must be idle high. This means that the port must be in A0 prior to making the call.

    'DIN write (1 X 8 write) to the communication register of the ADC 
    'stating the next access will be a write (R/(\W)=LO) to register 3 (A1,A0,=1,1)
    'DIN write ( 3 X 8) write to registger 4 initiating a write cycle 
    'DIN write ( 2 X 8) write to regisger 4 "

    '5. to read from the registers.
    'In a 1 X 8 write to the communication register stating that the next access will be a read operation to register zero.
    'follow this with a 3 X 8 read.

    'MSB is transmitted first!

End Class

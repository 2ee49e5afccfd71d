''' <summary>
''' The rest of cls2xBarG3 (the 2xBar G3 DT card of the interface board), written from its callers
''' (frm2xBar, cls2xBarHighLev, clsHOption and the channel classes): its register access, its EEPROM
''' images and the enumerations the callers use. Registers are words at the card's base address,
''' written through the root interface and kept in an image (RegImg).
''' </summary>
Partial Public Class cls2xBarG3

#Region "Enumerations"
    ''' <summary>The card's four aux/ELG DACs; elg2 is the ELG pair's second sub-channel (elg0 + 2).</summary>
    Public Enum eDACCHAN As Short
        dfh0 = 0
        dfh1 = 1
        elg0 = 2
        elg1 = 3
        elg2 = 4
    End Enum
    Public Enum EAuxMode As Short
        mode20ma = 0
        mode5V = 1
        mode50ma = 2
        mode5ma = 3
        mode2ma = 4
        current = mode20ma
    End Enum
    Public Enum eELGPins As Short
        none = 0
        ELGA = 1
        ELGB = 2
        RD = 3
        ELGC = 4
        ELGD = 5
    End Enum
    Public Enum MUXCOMBO As Short
        rdup = &H32S
        rddown = &H54S
    End Enum
    Public Enum SliderMode As Byte
        DOWN = 0
        UP = 1
    End Enum
    Public Enum eSlideType As Short
        DownFB = SliderMode.DOWN
        UpFB = SliderMode.UP
    End Enum
    Public Enum eCHAN As Short
        A = 0
        B = 1
    End Enum
#End Region


    ''' <summary>Card registers (word offsets from the card's base address).</summary>
    Private Enum REGS As UShort
        STATUSREG = 8
        VCLAMPDAC = &H28
        DACa = &H29
        DCMEAS = &H38
        dfh = &H39
        ELG1REG = &H3A
        eaniso = &H3B
        iso = &H3C
        acch = &H3D
        BiasPulseOnTime = 74
        BiasPulseOffTime = 75
        BiasPulseCycleCNT = 76
        BiasPulseSTART = 77
    End Enum

    Private Const ErrModID As String = "cls2xBarG3: "
    Private Const VCLAMPDACSTEPS As Integer = 255
    Private Const AuxDacMaxVolt As Single = 5.0
    Private RegImg(255) As UShort

    Public G2EEprom As EEPROM
    Public BarInterfEE As EEPROM
    Public Bar2xWriterEE As EEPROM
    Public PREEprom1 As EEPROM

    Public Sub New()
        MyBase.New()
        ReDim BRDIDs(0, 1)
        BRDIDs(0, BRDIDEnum.BRDID_NUM) = "2xBarG3"
        BRDIDs(0, BRDIDEnum.BRDID_NAME) = "2xBar G3"
        InitEEPROM()
        RdGNDBit(0) = &H100
        RdGNDBit(1) = &H200
    End Sub

    ''' <summary>
    ''' Builds the card's EEPROM images: the bar interface (BarInterfEE, eBarIntEEFields), the board
    ''' EEPROM (G2EEprom: ADC offsets and gains of the tester (QST) and bar ADCs for both channels
    ''' and five gains, the aux DAC offsets/gains per channel, voltage/current and range, then the
    ''' ISO offsets/gains), the writer EEPROM (Bar2xWriterEE: write calibration polynomials of the
    ''' up and down sliders and the ISO existing shorts) and the preamp EEPROM (PREEprom1).
    ''' </summary>
    Public Sub InitEEPROM()
        BarInterfEE = NewEEPROM(EEPROM.EETYPE.EEI2C, eBarIntEEFields.BRDCRC, "Board ID", "2xBarG3", "Board Rev.", "A-A", _
            "Board SN.", "00001", "CRC", "0", "FeatureVector", "0", "QST SN", "00000", "AC Chan Gain", "2.55", _
            "TST +2V", "2000", "TST -2V", "-2000", "TST +200mV", "200", "TST -200mV", "-200", "TST +20mV", "20", "TST -20mV", "-20")
        BarInterfEE.ID = "2xBar G3 Interface Board"
        Dim g2 As New List(Of String) From {"Board ID", BRDIDs(0, BRDIDEnum.BRDID_NUM), "CRC", "0"}
        Dim defGain() As String = {"1.5", "3.3", "10", "30", "100"}
        For Each adc As String In New String() {"QST", "BAR"}
            For Each kind As String In New String() {"Offset", "Gain"}
                For ch As Integer = 0 To 1
                    For g As Integer = 0 To 4
                        g2.Add(adc & " " & ch & " ADC " & kind & " " & g) : g2.Add(If(kind = "Gain", defGain(g), "0"))
                    Next
                Next
            Next
        Next
        Dim defCur() As String = {"0.1", "0.2", "1", "2"}
        For d As Integer = 1 To 4
            For Each vc As String In New String() {"V", "C"}
                For r As Integer = 0 To 3
                    g2.Add("DAC" & d & " " & vc & " Offs " & r) : g2.Add("0")
                    g2.Add("DAC" & d & " " & vc & " Gain " & r) : g2.Add(If(vc = "V", "1", defCur(r)))
                Next
            Next
        Next
        g2.AddRange(New String() {"ISO Offset 0", "1000", "ISO Gain 0", "20000", "ISO Offset 1", "1000", "ISO Gain 1", "20000", _
                                  "ISO Amp Offset 0", "0", "ISO Amp Offset 1", "0"})
        G2EEprom = NewEEPROM(EEPROM.EETYPE.EEI2C, EEBRDFLDS.BRDCRC, g2.ToArray())
        G2EEprom.ID = "2xBar G3 EEPROM 0"
        Dim wr As New List(Of String) From {"Board ID", "2xBar_WR", "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A", "Res 4", "0", "Res 5", "0", "Res 6", "0"}
        For Each sl As String In New String() {"UP", "DOWN"}
            For ch As Integer = 0 To 1
                For n As Integer = 2 To 0 Step -1
                    wr.Add("WR " & sl & " " & ch & " C" & n) : wr.Add(If(n = 1, "1", "0"))
                Next
                If sl = "UP" And ch = 1 Then wr.AddRange(New String() {"ISO Short 0", "0", "ISO Short 1", "0"})
            Next
        Next
        wr.AddRange(New String() {"Res 21", "0", "WR Aux Factor", "1"})
        Bar2xWriterEE = NewEEPROM(EEPROM.EETYPE.EEI2C, EEBRDFLDS.BRDCRC, wr.ToArray())
        Bar2xWriterEE.ID = "2xBar G3 WR Intermediate"
        PREEprom1 = NewEEPROM(EEPROM.EETYPE.EEI2C, EEBRDFLDS.BRDCRC, "Board ID", "2xBar_PR", "CRC", "0", "Board SN.", "001", "Board Rev.", "A-A", _
            "Res 4", "0", "Res 5", "0", "Res 6", "0", "Res 7", "0", "Res 8", "0", "Res 9", "0", "Sense Resistor", "10", "Features", "0")
        PREEprom1.ID = "2xBar G3 Preamp"
        EEPROMS.Clear()
        EEPROMS.AddRange(New EEPROM() {BarInterfEE, G2EEprom, Bar2xWriterEE, PREEprom1})
    End Sub

    Public Function SerialNumber() As String Implements iSerialCom.SerialNumber
        Return G2EEprom.EEGetField(clsUnknownDevice.EEBRDFLDS.BRDSN)
    End Function

    Public Sub SetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort, ByVal data As UShort) Implements iSerialCom.SetRegB
        Dim NewVal As UShort = (RegImg(RegAddr) And Not Mask) Or (data And Mask)
        If objIF Is Nothing Then RegImg(RegAddr) = NewVal : Exit Sub
        objIF.SetRegWord(mvarBaseAddr + RegAddr, NewVal)
        RegImg(RegAddr) = NewVal
    End Sub

    Public Function GetRegB(ByVal RegAddr As UShort, ByVal Mask As UShort) As UShort Implements iSerialCom.GetRegB
        If objIF Is Nothing Then Return RegImg(RegAddr) And Mask
        Return objIF.GetRegWord(mvarBaseAddr + RegAddr) And Mask
    End Function

    Public Function GetRegister(ByVal RegAddr As UShort) As UShort
        Return GetRegB(RegAddr, &HFFFFUS)
    End Function

    Public ReadOnly Property RegValue(ByVal RegAddr As UShort, ByVal Mask As UShort) As UShort Implements iSerialCom.RegValue
        Get
            Return RegImg(RegAddr) And Mask
        End Get
    End Property

    Public Property SkipSerialComm As Boolean = False Implements iStartStop.SkipSerialComm

    ''' <summary>
    ''' At a test's start the registers are written again from the image (unless serial
    ''' communication is skipped); at its end nothing is left to do.
    ''' </summary>
    Public Sub StartStop(ByRef doStart As Boolean) Implements iStartStop.StartStop
        If doStart AndAlso Not SkipSerialComm AndAlso ReprogramRegisters Then
            For a As Integer = 0 To UBound(RegImg)
                If RegImg(a) <> 0 Then objIF.SetRegWord(CUShort(mvarBaseAddr + a), RegImg(a))
            Next
        End If
    End Sub

    Public Property ReprogramRegisters As Boolean = False

#Region "Links to the other boards"
    ''' <summary>The tester front-end board this card sits on (through its interface board).</summary>
    Public ReadOnly Property QSTBrd As clsQSTG5
        Get
            If UIParent Is Nothing Then Return Nothing
            Return UIParent.QSTBrd
        End Get
    End Property
    ''' <summary>The pattern generator (write/read mode, oscillator switch), found among the peers.</summary>
    Public objPG As clsSequencer
    ''' <summary>The preamp driven through this card; the host gives a new one at each setup open.</summary>
    Public CurPreamp As Quasi97.clsPreampControl

    Public Overrides Sub PeersReady(ByVal peers As List(Of clsUnknownDevice), Optional ByVal Disposing As Boolean = False)
        objPG = Nothing
        If Disposing OrElse peers Is Nothing Then Exit Sub
        objPG = peers.OfType(Of clsSequencer)().FirstOrDefault()
    End Sub
#End Region

#Region "Plain settings"
    Public DiagADCOverride As Boolean
    Public DisableSenseRescompforCalibration As Boolean
    Public LowGainExcludeCurOffsetComp As Boolean
    Public DisableTheWriter As Boolean
    Public ConfigPulseBiasON As Single
    Public ConfigPulseBiasOFF As Single
    Public ConfigPulseBiasPercent As Single
    Public MINCLAMPVOLTAGE As Single = 0
    Public MAXCLAMPVOLTAGE As Single = 5
    Public mvarHeadSelect As Short
    ''' <summary>The gain range in use (DCGainSelect); -1 selects none.</summary>
    Public mvarGainSet As Short = -1
    ''' <summary>Read-head ground relay bits of channels 0 and 1 in register acch.</summary>
    Public RdGNDBit(1) As Integer
    Public VoltageSensedatContact(1) As Single
    Public UseQSTADC As Boolean = True
    Public Property EnableCheckContact As Boolean
    Public Property DeviceType As Short
    Public Property MRClampDuringWrite As Boolean
    Public Property SliderType As Short = SliderMode.UP
    Private _ChannelEnabled() As Boolean = {True, True}
    Public Property ChannelEnabled(ByVal Chan0based As Short) As Boolean
        Get
            Return _ChannelEnabled(Chan0based)
        End Get
        Set(ByVal value As Boolean)
            _ChannelEnabled(Chan0based) = value
        End Set
    End Property
    Public ReadOnly Property MaxELGClampV As Single
        Get
            Return 5
        End Get
    End Property
    Public ReadOnly Property MinELGClampV As Single
        Get
            Return 0
        End Get
    End Property
    ''' <summary>The cartridge index bits of the status register.</summary>
    Public ReadOnly Property IndexBT As Short
        Get
            Return CShort(GetRegister(REGS.STATUSREG) And &H600)
        End Get
    End Property
    ''' <summary>A G3B interface board (its ID or feature bit 1 says so).</summary>
    Public ReadOnly Property Gen3B As Boolean
        Get
            Return BarInterfEE.EEGetField(eBarIntEEFields.BRDID) = "2xBarG3B" OrElse (CInt(Val("&H" & BarInterfEE.EEGetField(eBarIntEEFields.FeatureVector))) And 2) <> 0
        End Get
    End Property
    Public ReadOnly Property SenseResistor As Single
        Get
            Return CSng(Val(PREEprom1.EEGetField(10)))
        End Get
    End Property
    Public Sub DiagnosticADCOverride(ByVal DoEnable As Boolean, ByVal qstadc As Boolean)
        DiagADCOverride = DoEnable
        UseQSTADC = qstadc
    End Sub
#End Region

#Region "Registers"
    Private Sub SetRegBits(ByVal Addr As UShort, ByVal mask As Integer, ByVal data As Integer)
        SetRegB(Addr, CUShort(mask And &HFFFF), CUShort(data And mask And &HFFFF))
    End Sub

    ''' <summary>Start of a batch of register writes (0 starts a new one); HSACTLRegPush ends it.</summary>
    Public HSACTLRegQueIndex As Short
    ''' <summary>Writes the whole register image to the card again.</summary>
    Public Sub HSACTLRegPush()
        For a As Integer = 0 To UBound(RegImg)
            If RegImg(a) <> 0 AndAlso objIF IsNot Nothing Then objIF.SetRegWord(CUShort(mvarBaseAddr + a), RegImg(a))
        Next
        HSACTLRegQueIndex = 0
    End Sub

    ''' <summary>Analog input mux address, in the low byte of the clamp DAC register.</summary>
    Public Property MuxAddr As Short
        Get
            Return CShort(RegImg(REGS.VCLAMPDAC) And &HFF)
        End Get
        Set(ByVal value As Short)
            value = CShort(Math.Max(0, Math.Min(VCLAMPDACSTEPS, value)))
            SetRegBits(REGS.VCLAMPDAC, 255, value)
        End Set
    End Property

    Private _ISOMuxAddr As Short
    ''' <summary>ISO mux address: bits 0-2 to register bits 0-2, bits 4-5 to bits 9-10.</summary>
    Public Property ISOMuxAddr As Short
        Get
            Return _ISOMuxAddr
        End Get
        Set(ByVal value As Short)
            _ISOMuxAddr = value And 63S
            SetRegBits(REGS.iso, (1 << 10 Or 1 << 9) Or 7, (_ISOMuxAddr And 7) Or ((_ISOMuxAddr And 48) >> 4 << 9))
        End Set
    End Property

    Private _ISOGroundOutputs As Short
    Public Property ISOGroundOutputs As Short
        Get
            Return _ISOGroundOutputs
        End Get
        Set(ByVal value As Short)
            Dim bm As Integer = 0
            If (value And 2) <> 0 Then bm = bm Or 1 << 4
            If (value And 1 << 4) <> 0 Then bm = bm Or 1 << 5
            If (value And 1 << 5) <> 0 Then bm = bm Or 1 << 6
            If (value And 1 << 2) <> 0 Then bm = bm Or 1 << 3
            If (value And 1 << 6) <> 0 Then bm = bm Or 1 << 11
            SetRegBits(REGS.iso, (1 << 3) Or (1 << 4) Or (1 << 5) Or (1 << 6) Or (1 << 11), bm)
            _ISOGroundOutputs = value
        End Set
    End Property

    Private _ISOGroundReturns As Short
    Public Property ISOGroundReturns As Short
        Get
            Return _ISOGroundReturns
        End Get
        Set(ByVal value As Short)
            SetRegBits(REGS.ELG1REG, 1 << 9, If((value And (1 << 4 Or 1 << 5)) <> 0, 0, 1 << 9))
            SetRegBits(REGS.dfh, 1 << 9, If((value And 1 << 2) <> 0, 0, 1 << 9))
            _ISOGroundReturns = value
        End Set
    End Property

    ''' <summary>The low-gain range: one-hot in bits 8-11 of the DC measure register; -1 selects none.</summary>
    Public Property DCGainSelect As Short
        Get
            Return mvarGainSet
        End Get
        Set(ByVal value As Short)
            SetRegBits(REGS.DCMEAS, &HF00, If(value < 0 Or value > 3, 0, (1 << value) << 8))
            mvarGainSet = value
        End Set
    End Property

    Private _SelectChannel As Short
    ''' <summary>The head channel in use (0 or 1), bits 0 and 2/3 of register acch.</summary>
    Public Property SelectChannel As Short
        Get
            Return _SelectChannel
        End Get
        Set(ByVal value As Short)
            _SelectChannel = value
            If QSTBrd IsNot Nothing Then QSTBrd.MRChannel = value
            SetRegBits(REGS.acch, 1 Or 12, If(value = 0, 4, 1 Or 8))
        End Set
    End Property

    Public Property BiasOnDuringWrite As Boolean
        Get
            Return (RegImg(REGS.acch) And (1 << 10)) = 0
        End Get
        Set(ByVal value As Boolean)
            SetRegBits(REGS.acch, (1 << 10) Or (1 << 14), If(value, 0, (1 << 10) Or (1 << 14)))
        End Set
    End Property

    ''' <summary>Grounds both read heads, or releases the enabled ones.</summary>
    Public Sub FastReadHeadGround(Optional ByVal doground As Boolean = False)
        If doground Then
            SetRegBits(REGS.acch, &H300, 0)
        ElseIf ChannelEnabled(0) And ChannelEnabled(1) Then
            SetRegBits(REGS.acch, &H300, &H300)
        ElseIf ChannelEnabled(0) Then
            SetRegBits(REGS.acch, RdGNDBit(0), RdGNDBit(0))
        ElseIf ChannelEnabled(1) Then
            SetRegBits(REGS.acch, RdGNDBit(1), RdGNDBit(1))
        End If
    End Sub

    Public Sub PulseReadBias(ByVal Cycles As Integer)
        SetRegBits(REGS.BiasPulseOnTime, &HFFFF, CInt(ConfigPulseBiasON))
        SetRegBits(REGS.BiasPulseOffTime, &HFFFF, CInt(ConfigPulseBiasOFF))
        SetRegBits(REGS.BiasPulseCycleCNT, &HFFFF, Cycles)
        SetRegBits(REGS.BiasPulseSTART, 1, 1)
    End Sub

    Private _PowerIsOn As Boolean
    ''' <summary>Powers the card's preamp and writes the register image (again when reprogram is set).</summary>
    Public Sub PowerOn(Optional ByVal POR As Boolean = False)
        If CurPreamp IsNot Nothing Then CurPreamp.PowerUp()
        If POR OrElse ReprogramRegisters OrElse Not _PowerIsOn Then HSACTLRegPush()
        _PowerIsOn = True
    End Sub
    Public Sub PowerOff()
        FastReadHeadGround(True)
        If CurPreamp IsNot Nothing Then CurPreamp.PowerDown()
        _PowerIsOn = False
    End Sub
#End Region

#Region "Clamps"
    Private _ClampVoltage As Single
    Private _ClampV(3) As Single
    ''' <summary>Writes clamp DAC dSel (0 reader, 2 aux, 3 ELG) with value predac (0-254).</summary>
    Public Sub SetClampDACDirect(ByVal dSel As Byte, ByRef predac As Short)
        If dSel > 7 Then Exit Sub
        predac = CShort(Math.Max(0, Math.Min(254, predac)))
        SetRegBits(REGS.VCLAMPDAC, 2047, dSel * 256 Or predac)
    End Sub
    Public Property ClampVoltage As Single
        Get
            Return _ClampVoltage
        End Get
        Set(ByVal value As Single)
            Dim stepv As Single = (MAXCLAMPVOLTAGE - MINCLAMPVOLTAGE) / 255
            Dim dacv As Short = CShort((value - MINCLAMPVOLTAGE) / stepv)
            SetClampDACDirect(0, dacv)
            _ClampVoltage = dacv * stepv + MINCLAMPVOLTAGE
        End Set
    End Property
    Public Property AuxClampVoltage(ByVal AuxChan As Short) As Single
        Get
            Return If(AuxChan >= 0 And AuxChan <= 3, CSng(Math.Round(_ClampV(AuxChan), 3)), 0)
        End Get
        Set(ByVal Value As Single)
            Dim stepv As Single = (MaxELGClampV - MinELGClampV) / 255
            Dim dacv As Short = CShort((Value - MinELGClampV) / stepv)
            Dim blck As Short = AuxChan And Not 1S
            SetClampDACDirect(CByte(If(AuxChan < 2, 2, 3)), dacv)
            _ClampV(blck) = dacv * stepv + MinELGClampV
            _ClampV(blck + 1) = _ClampV(blck)
            ' The clamp grounds the channel unless it is at full scale.
            SetRegBits(If(AuxChan < 2, REGS.dfh, REGS.ELG1REG), 1 << 13, If(dacv < 254, 1 << 13, 0))
        End Set
    End Property
#End Region

#Region "Aux / ELG DACs"
    Private _AuxBiasMode(3) As EAuxMode
    Private _AuxBiasEnable(3) As Short
    Private _ELGPins(3) As eELGPins
    Private _AuxDAC(3) As Single
    Private _DeviceBias(3) As Single
    Private SafeSwitchrunning As Boolean

    ''' <summary>The EEPROM index of a bias range (50, 20, 5, 2 mA; the voltage mode is 4).</summary>
    Private Shared Function DacEEFieldIDX(ByVal mode As EAuxMode) As Short
        Select Case mode
            Case EAuxMode.mode20ma : Return 1
            Case EAuxMode.mode5V : Return 4
            Case EAuxMode.mode5ma : Return 2
            Case EAuxMode.mode2ma : Return 3
            Case Else : Return 0
        End Select
    End Function
    ''' <summary>G2EEprom field of the offset of a DAC's range; the gain is the next field. Each DAC has
    ''' a voltage block (CurnVolt 0) and a current block of four offset/gain pairs.</summary>
    Private Function DacEEField(ByVal chan As Short, ByVal mode As Short, ByVal CurnVolt As Short) As Short
        If mode < 0 Then mode = _AuxBiasMode(chan And 3)
        Return CShort(42 + 16 * (chan And 3) + If(CurnVolt = 0, 0, 8) + 2 * (DacEEFieldIDX(CType(mode, EAuxMode)) Mod 4))
    End Function
    Public Property AuxBiasDACGain(ByVal chan As Short, Optional ByVal lBiasmode As Short = -1, Optional ByVal CurnVolt As Short = 0) As Single
        Get
            Return CSng(Val(G2EEprom.EEGetField(CShort(DacEEField(chan, lBiasmode, CurnVolt) + 1))))
        End Get
        Set(ByVal Value As Single)
            G2EEprom.EESetField(CShort(DacEEField(chan, lBiasmode, CurnVolt) + 1), FormatEENum(Value, 8))
        End Set
    End Property
    Public Property AuxBiasDACOffs(ByVal chan As Short, Optional ByVal lBiasmode As Short = -1, Optional ByVal CurnVolt As Short = 0) As Single
        Get
            Return CSng(Val(G2EEprom.EEGetField(DacEEField(chan, lBiasmode, CurnVolt))))
        End Get
        Set(ByVal Value As Single)
            G2EEprom.EESetField(DacEEField(chan, lBiasmode, CurnVolt), FormatEENum(Value, 8))
        End Set
    End Property

    ''' <summary>A DAC's output in volts (-5..5 V over 16 bits), registers DACa to DACd.</summary>
    Private Property AuxDAC(ByVal chan As Short) As Single
        Get
            Return _AuxDAC(chan And 3)
        End Get
        Set(ByVal Value As Single)
            Dim dacv As Integer = CInt((Value + AuxDacMaxVolt) * 65536 / 10)
            dacv = Math.Max(0, Math.Min(65535, dacv))
            SetRegBits(CUShort(REGS.DACa + (chan And 3)), &HFFFF, dacv)
            _AuxDAC(chan And 3) = CSng(dacv * 10.0 / 65536 - AuxDacMaxVolt)
        End Set
    End Property

    ''' <summary>
    ''' The bias of an aux/ELG DAC channel (mA in the current ranges, mV in the voltage mode); channels
    ''' above 3 fold onto 2 and 3. The DAC value is computed through the range's calibration, clamped
    ''' to the DAC's span, and the bias kept is the one that clamped value gives.
    ''' </summary>
    Public Property AuxBias(ByVal chan As Short) As Single
        Get
            Return _DeviceBias(If(chan > 3, 2 + (chan And 1), chan))
        End Get
        Set(ByVal Value As Single)
            Dim idx As Short = CShort(If(chan > 3, 2 + (chan And 1), chan))
            Dim volt As Boolean = (_AuxBiasMode(idx) = EAuxMode.mode5V)
            Dim gain As Double = AuxBiasDACGain(idx, _AuxBiasMode(idx), CShort(If(volt, 0, 1))) / If(volt, 1000, 1)
            Dim offs As Double = AuxBiasDACOffs(idx, _AuxBiasMode(idx), CShort(If(volt, 0, 1))) / 1000
            Dim dacVolt As Double = If(volt, Value * gain + offs, -(Value * gain) + offs)
            AuxDAC(idx) = CSng(Math.Max(-AuxDacMaxVolt, Math.Min(AuxDacMaxVolt, dacVolt)))
            _DeviceBias(idx) = CSng(If(volt, (_AuxDAC(idx) - offs) / gain, -(_AuxDAC(idx) - offs) / gain))
        End Set
    End Property

    ''' <summary>The largest bias a channel's range gives at full DAC span.</summary>
    Public Function AuxBiasMaxVal(ByVal chan As Short, Optional ByVal lAuxBiasMode As EAuxMode = -1) As Single
        If lAuxBiasMode < 0 Then lAuxBiasMode = _AuxBiasMode(chan And 3)
        If lAuxBiasMode = EAuxMode.mode5V Then Return CSng(Math.Round(1000 * AuxDacMaxVolt / AuxBiasDACGain(chan, lAuxBiasMode, 0), 1))
        Return CSng(Math.Round(AuxDacMaxVolt / AuxBiasDACGain(chan, lAuxBiasMode, 1), 0))
    End Function

    ''' <summary>The range of a DAC pair (mode bits 4-5 of register dfh or ELG1REG).</summary>
    Public Property AuxBiasMode(ByVal chan As Short) As EAuxMode
        Get
            Return _AuxBiasMode(chan And 3)
        End Get
        Set(ByVal lBiasmode As EAuxMode)
            Dim i As Short = CShort((chan And 3) And Not 1)
            If _AuxBiasMode(chan And 3) <> lBiasmode AndAlso Not SafeSwitchrunning Then
                SafeSwitch(chan, _ELGPins(chan And 3), lBiasmode, AuxBias(i), AuxBias(i + 1), _AuxBiasEnable(chan And 3))
                Exit Property
            End If
            Dim modeBits() As Integer = {&H10, 0, &H30, &H20, &H20}
            SetRegBits(If(i >= 2, REGS.ELG1REG, REGS.dfh), &H30, modeBits(DacEEFieldIDX(lBiasmode)))
            _AuxBiasMode(i) = lBiasmode
            _AuxBiasMode(i + 1) = lBiasmode
        End Set
    End Property

    ''' <summary>The pin a DAC channel drives (bits 12-14 of its pin register).</summary>
    Public Property ELGPins(ByVal idx As Short) As eELGPins
        Get
            Return _ELGPins(idx And 3)
        End Get
        Set(ByVal value As eELGPins)
            If _ELGPins(idx And 3) <> value AndAlso Not SafeSwitchrunning Then
                Dim b As Short = CShort((idx And 3) And Not 1)
                SafeSwitch(idx, value, _AuxBiasMode(idx And 3), AuxBias(b), AuxBias(b + 1), _AuxBiasEnable(idx And 3))
                Exit Property
            End If
            SetRegBits(If((idx And 3) >= 2, REGS.eaniso, REGS.iso), &H7000, CInt(value) << 12)
            _ELGPins(idx And 3) = value
        End Set
    End Property

    ''' <summary>Connects a channel's source output (bit 0 or 1 of its register).</summary>
    Public Property AuxBiasEnable(ByVal dacchan As Short) As Short
        Get
            Return _AuxBiasEnable(dacchan And 3)
        End Get
        Set(ByVal Value As Short)
            Value = CLogic(Value <> 0)
            SetRegBits(If((dacchan And 3) >= 2, REGS.ELG1REG, REGS.dfh), 1 << (dacchan And 1), If(Value <> 0, 1 << (dacchan And 1), 0))
            _AuxBiasEnable(dacchan And 3) = Value
        End Set
    End Property

    ''' <summary>Whether a channel stays connected to the analog input mux while reading (bit 3 low).</summary>
    Public Property AuxBiasOnInReadMode(ByVal chan As Short) As Short
        Get
            Return CLogic((RegImg(If(chan <= 1, REGS.dfh, REGS.ELG1REG)) And (1 << 3)) = 0)
        End Get
        Set(ByVal Value As Short)
            SetRegBits(If(chan <= 1, REGS.dfh, REGS.ELG1REG), 1 << 3, If(Value <> 0, 0, 1 << 3))
        End Set
    End Property

    ''' <summary>
    ''' Changes a channel's range or pin safely: with a new range or pin, both DACs of the pair go to
    ''' zero and the output off first, then range, pin, the two biases and the enable are set;
    ''' otherwise only the biases and the enable are.
    ''' </summary>
    Public Sub SafeSwitch(ByVal chan As Short, ByVal Pin As eELGPins, ByVal mode As EAuxMode, ByVal BIAS1 As Single, ByVal BIAS2 As Single, ByVal Enable As Short)
        Dim m2 As Short = CShort((chan And 3) And Not 1)
        If SafeSwitchrunning Then Exit Sub
        SafeSwitchrunning = True
        Try
            If _AuxBiasMode(chan And 3) <> mode Or _ELGPins(chan And 3) <> Pin Then
                AuxDAC(m2) = 0
                AuxDAC(m2 + 1) = 0
                AuxBiasEnable(chan) = 0
                AuxBiasMode(chan) = mode
                ELGPins(chan) = Pin
            End If
            AuxBias(m2) = BIAS1
            AuxBias(m2 + 1) = BIAS2
            AuxBiasEnable(chan) = Enable
        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "SafeSwitch")
        End Try
        SafeSwitchrunning = False
    End Sub
#End Region

#Region "Measurement and calibration"
    ''' <summary>Low-gain offset (mV) of an ADC (0 tester, 1 bar) channel at a gain range (-1: the one in use).</summary>
    Public Property LowGainOffs(ByVal chan As Short, Optional ByVal ADCsel As Short = 0, Optional ByVal gainselection As Short = -1) As Single
        Get
            Return CSng(Val(G2EEprom.EEGetField(AdcEEField(chan, ADCsel, gainselection, False))))
        End Get
        Set(ByVal Value As Single)
            G2EEprom.EESetField(AdcEEField(chan, ADCsel, gainselection, False), FormatEENum(Value, 8))
        End Set
    End Property
    ''' <summary>Low-gain gain of an ADC channel; compensated for the sense resistor unless that is disabled.</summary>
    Public Property DCGain(ByVal chan As Short, Optional ByVal ADCSel As Short = 0, Optional ByVal gainselection As Short = -1) As Single
        Get
            Dim gain As Single = CSng(Val(G2EEprom.EEGetField(AdcEEField(CShort(chan Mod 2), ADCSel, gainselection, True))))
            If Not DisableSenseRescompforCalibration Then gain = CSng(gain * 1000.0 / (SenseResistor + 1000.0))
            Return gain
        End Get
        Set(ByVal Value As Single)
            G2EEprom.EESetField(AdcEEField(CShort(chan Mod 2), ADCSel, gainselection, True), FormatEENum(Value, 8))
        End Set
    End Property
    ''' <summary>G2EEprom field of an ADC offset or gain: tester ADC from field 2, bar ADC from 22; in
    ''' each, the offsets of channel 0 and 1 (five gain ranges each) and then their gains.</summary>
    Private Function AdcEEField(ByVal chan As Short, ByVal ADCsel As Short, ByVal gainselection As Short, ByVal gain As Boolean) As Short
        If gainselection < 0 Then gainselection = mvarGainSet
        Return CShort(If(ADCsel = 0, 2, 22) + If(gain, 10, 0) + (chan Mod 2) * 5 + (gainselection + 1) Mod 5)
    End Function

    Public Property ISOMeasureOffset(ByVal chan As Short) As Single
        Get
            Return CSng(Val(G2EEprom.EEGetField(CShort(106 + 2 * chan))))
        End Get
        Set(ByVal Value As Single)
            G2EEprom.EESetField(CShort(106 + 2 * chan), FormatEENum(Value, 8))
        End Set
    End Property
    Public Property ISOMeasureGain(ByVal chan As Short) As Single
        Get
            Return CSng(Val(G2EEprom.EEGetField(CShort(107 + 2 * chan))))
        End Get
        Set(ByVal Value As Single)
            G2EEprom.EESetField(CShort(107 + 2 * chan), FormatEENum(Value, 8))
        End Set
    End Property
    Public Property ISOAmpOffset(ByVal chan As Short) As Single
        Get
            Return CSng(Val(G2EEprom.EEGetField(CShort(110 + chan))))
        End Get
        Set(ByVal Value As Single)
            G2EEprom.EESetField(CShort(110 + chan), FormatEENum(Value, 8))
        End Set
    End Property
    ''' <summary>Resistance already across an ISO path: the stored one for points 2 and 7, 500 Ohm for the
    ''' other switched points, none otherwise.</summary>
    Public Property ISOExistingShort(ByVal ChanNum As Short, ByVal isopt As Short) As Single
        Get
            Select Case isopt
                Case 2, 7 : Return CSng(Val(Bar2xWriterEE.EEGetField(CShort(13 + ChanNum))))
                Case 1, 3, 4, 5, 6 : Return 500
                Case Else : Return 0
            End Select
        End Get
        Set(ByVal Value As Single)
            If isopt = 2 Or isopt = 7 Then Bar2xWriterEE.EESetField(CShort(13 + ChanNum), CStr(Value))
        End Set
    End Property
    ''' <summary>Write current calibration polynomial coefficient Npolynom (0-2) of a channel for the
    ''' fitted slider (up or down); channels above 1 share one factor.</summary>
    Public Property WriteCalibrationFactor(ByVal ChanNum As Short, ByVal Npolynom As Short) As Single
        Get
            Return CSng(Val(Bar2xWriterEE.EEGetField(WrCalField(ChanNum, Npolynom))))
        End Get
        Set(ByVal Value As Single)
            Bar2xWriterEE.EESetField(WrCalField(ChanNum, Npolynom), FormatEENum(Value, 8))
        End Set
    End Property
    Private Function WrCalField(ByVal ChanNum As Short, ByVal Npolynom As Short) As Short
        If ChanNum < 0 Then ChanNum = _SelectChannel
        If ChanNum > 1 Then Return 22
        Return CShort(If(SliderType = SliderMode.UP, 7, 15) + 3 * ChanNum + (2 - Math.Min(2, Npolynom)))
    End Function

    ''' <summary>The bar ADC's reading of a channel in volts, uncalibrated (16 bits over +/-5 V).</summary>
    Public Function ReadADCRaw(ByVal chan As Short, ByVal numAvg As Integer) As Double
        Dim sum As Double = 0
        SetRegBits(&H3E, 1, chan And 1)
        For i As Integer = 1 To Math.Max(1, numAvg)
            sum += GetRegB(&H1B, &HFFFF)
        Next
        Return (sum / Math.Max(1, numAvg)) * 10.0 / 65536 - 5.0
    End Function
    ''' <summary>
    ''' A channel's voltage: adcSel 0 reads it through the tester board's ADC, 2 (or any other) through
    ''' the bar ADC with its calibration; with no adcSel UseQSTADC picks.
    ''' </summary>
    Public Function ReadVolt(ByVal chan As Short, ByVal numAvg As Integer, Optional ByVal adcSel As Short = -1) As Double
        If adcSel < 0 Then adcSel = CShort(If(UseQSTADC, 0, 2))
        If adcSel = 0 AndAlso QSTBrd IsNot Nothing Then Return QSTBrd.ReadVoltLowGain(CByte(chan), CUShort(numAvg))
        Return (ReadADCRaw(chan, numAvg) - LowGainOffs(chan, 1) / 1000) / DCGain(chan, 1)
    End Function

    ''' <summary>The reference voltage (mV) of range refidx (0-2) and polarity, from the interface EEPROM.</summary>
    Private Function RefVoltage(ByVal refidx As Short, ByVal pos As Boolean) As Single
        Return CSng(Val(BarInterfEE.EEGetField(CShort(eBarIntEEFields.di_Vp0 + 2 * refidx + If(pos, 0, 1)))))
    End Function
    ''' <summary>Gain of an ADC channel measured on reference refidx: the difference of the positive and
    ''' negative reference readings over the difference of their values.</summary>
    Public Function ADCGainCalibration(ByVal channel As Short, ByVal devicenum As Short, ByVal refidx As Short) As Single
        Dim reading(1) As Double
        For p As Integer = 0 To 1
            SetRegBits(REGS.iso, &H7000, (1 + 2 * refidx + p) << 12)
            reading(p) = 1000 * If(devicenum = 0 AndAlso QSTBrd IsNot Nothing, QSTBrd.ReadVoltLowGain(CByte(channel), CUShort(VCLAMPDACSTEPS)), ReadADCRaw(channel, VCLAMPDACSTEPS))
        Next
        SetRegBits(REGS.iso, &H7000, 0)
        Return CSng((reading(0) - reading(1)) / (RefVoltage(refidx, True) - RefVoltage(refidx, False)))
    End Function

    ''' <summary>The resistance and amplitude ranges in DCGainSelect order (0 = 3V ... 4 = 6.5V).</summary>
    Public Sub GetResAndAmpRanges(ByRef Rval() As String, ByRef ampVal() As String)
        Rval = New String() {"+/-3V", "+/-1V", "+/-300mV", "+/-100mV", "+/-6.5V"}
        ampVal = New String() {"+/-30mV", "+/-10mV", "+/-3mV", "+/-1mV", "+/-65mV"}
    End Sub

    Private Sub CalLog(ByVal lst As ListBox, ByVal useFile As Boolean, ByVal line As String)
        If lst IsNot Nothing Then lst.Items.Insert(0, line)
        If useFile Then
            Using w As New IO.StreamWriter(AppDataUserPath & "\BarG3Cal.csv", True)
                w.WriteLine(line)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Current-range offsets of a DAC channel: with the source connected and the bias at zero, the
    ''' voltage read over numAvg samples is the offset of that range (row -1: all four ranges).
    ''' </summary>
    Public Sub SelfCalibrateIOffsets(ByVal FileOption As Boolean, ByVal channel As Short, ByVal row As Short, ByVal lst As ListBox, ByVal numAvg As Integer)
        Dim modes() As EAuxMode = {EAuxMode.mode50ma, EAuxMode.mode20ma, EAuxMode.mode5ma, EAuxMode.mode2ma}
        For r As Integer = 0 To 3
            If row >= 0 AndAlso r <> row Then Continue For
            AuxBiasMode(channel) = modes(r)
            AuxBiasEnable(channel) = 1
            AuxBiasOnInReadMode(channel) = 1
            AuxBias(channel) = 0
            Dim offs As Double = 1000 * ReadVolt(CShort(channel And 1), numAvg)
            AuxBiasDACOffs(channel, modes(r), 1) = CSng(AuxBiasDACOffs(channel, modes(r), 1) - offs)
            CalLog(lst, FileOption, "DAC" & channel & " range " & r & " offset," & FormatEENum(AuxBiasDACOffs(channel, modes(r), 1), 8))
        Next
        AuxBias(channel) = 0
    End Sub

    ''' <summary>
    ''' Voltage-mode calibration of a DAC channel: two DAC settings (-2 V and +2 V) are read back and
    ''' the line through them gives the gain (per 1000) and offset (mV) stored for the voltage mode.
    ''' </summary>
    Public Sub CalVSingleRow(ByVal dacchan As Short, ByRef offs As Double, ByRef Gain As Double, Optional ByVal writeToFile As Boolean = False, Optional ByVal lst As ListBox = Nothing)
        Dim setV() As Double = {-2.0, 2.0}
        Dim readV(1) As Double
        AuxBiasMode(dacchan) = EAuxMode.mode5V
        AuxBiasEnable(dacchan) = 1
        AuxBiasOnInReadMode(dacchan) = 1
        For k As Integer = 0 To 1
            AuxDAC(dacchan) = CSng(setV(k))
            readV(k) = ReadVolt(CShort(dacchan And 1), VCLAMPDACSTEPS)
        Next
        AuxDAC(dacchan) = 0
        ' DAC volts = reading * gain / 1000 + offset / 1000, as AuxBias uses them.
        Gain = 1000 * (setV(1) - setV(0)) / (readV(1) - readV(0))
        offs = 1000 * (setV(0) - readV(0) * Gain / 1000)
        AuxBiasDACGain(dacchan, EAuxMode.mode5V, 0) = CSng(Gain)
        AuxBiasDACOffs(dacchan, EAuxMode.mode5V, 0) = CSng(offs)
        CalLog(lst, writeToFile, "DAC" & dacchan & " V gain," & FormatEENum(Gain, 8) & ",offset," & FormatEENum(offs, 8))
    End Sub
#End Region
End Class

''' <summary>Fields of the bar interface EEPROM (BarInterfEE): board ID, revision, serial
''' number, CRC, feature vector, tester serial number, AC gain, the reference voltages of
''' the three ranges and the existing-short resistance of the ISO path.</summary>
Public Enum eBarIntEEFields As Short
    BRDID = 0
    brdRev = 1
    BRDSN = 2
    BRDCRC = 3
    FeatureVector = 4
    QSTSN = 5
    ACGain = 6
    di_Vp0 = 7
    di_Vn0 = 8
    di_Vp1 = 9
    di_Vn1 = 10
    di_Vp2 = 11
    di_Vn2 = 12
    di_R0_LSB_5V = 2
End Enum
